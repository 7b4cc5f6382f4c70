' Stand-in for the Jet OLEDB provider (System.Data.OleDb), which can't be had here: the classes and
' members that Convert My Records calls, handing the SQL on to SQLite through Mono.Data.Sqlite.
Imports System.Collections.Generic
Imports Mono.Data.Sqlite

Namespace System.Data.OleDb

    Public Class OleDbConnection
        Public Property ConnectionString As String
        Friend Connection As SqliteConnection

        ' Opens the SQLite file named by "Data Source=" of the Jet connection string. SQLite does
        ' not see Mono's path mapping, so the backslash the code joins the path with is mapped here.
        Public Sub Open()
            Dim strFile As String = ConnectionString.Substring(ConnectionString.IndexOf("Data Source=") + 12)
            Connection = New SqliteConnection("Data Source=" & strFile.Replace("\"c, IO.Path.DirectorySeparatorChar))
            Connection.Open()
        End Sub

        Public Sub Close()
            Connection.Close()
        End Sub
    End Class

    Public Class OleDbCommand
        Public Property Connection As OleDbConnection
        Public Property CommandText As String
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        ' OleDb binds "?" parameters by their order, so they go to SQLite without their names.
        Private Function CreateSqliteCommand() As SqliteCommand
            Dim cmd As SqliteCommand = Connection.Connection.CreateCommand()
            cmd.CommandText = CommandText
            For Each p As OleDbParameter In Parameters
                cmd.Parameters.Add(New SqliteParameter With {.Value = p.Value})
            Next
            Return cmd
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(CreateSqliteCommand().ExecuteReader())
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return CreateSqliteCommand().ExecuteNonQuery()
        End Function
    End Class

    Public Class OleDbParameter
        Public ReadOnly Value As Object

        Public Sub New(ByVal name As String, ByVal value As Object)
            Me.Value = value
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Inherits List(Of OleDbParameter)

        Public Sub AddWithValue(ByVal name As String, ByVal value As Object)
            Add(New OleDbParameter(name, value))
        End Sub
    End Class

    Public Class OleDbDataReader
        Private ReadOnly Reader As SqliteDataReader

        Friend Sub New(ByVal reader As SqliteDataReader)
            Me.Reader = reader
        End Sub

        Public ReadOnly Property HasRows As Boolean
            Get
                Return Reader.HasRows
            End Get
        End Property

        Public Function Read() As Boolean
            Return Reader.Read()
        End Function

        Public Function GetString(ByVal i As Integer) As String
            Return Reader.GetString(i)
        End Function

        Public Function GetValue(ByVal i As Integer) As Object
            Return Reader.GetValue(i)
        End Function
    End Class

End Namespace
