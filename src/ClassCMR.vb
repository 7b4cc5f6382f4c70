Imports System.Environment
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports IWshRuntimeLibrary


''' <summary>
''' Shared helpers that move data between the Jet database MyRecords.mdb and the CMR_Parameter
''' fields: settings are loaded from SYS_System, source-folder files are registered in R_Records,
''' rows still carrying the placeholder date are listed, and an external program is started for one
''' file.
''' </summary>
Public Class ClassCMR
    ''' <summary>
    ''' Holds the process from the latest StartProgram call; each call replaces it, and it becomes
    ''' Nothing if Process.Start returns Nothing.
    ''' </summary>
    Public Shared pProcess As New Process
    ' Program-Start of "DVRMtoMPEG.exe"
    Public Shared Function StartProgram(ByVal strProgPath As String, ByVal strFileSource As String, ByVal strFileDest As String) As Boolean
        ' Each path is wrapped in Chr(34) quotes so paths with spaces stay one argument, e.g.
        ' C:\Rec\a b.dvr-ms and D:\Out\a b.mpg give /if="C:\Rec\a b.dvr-ms" /of="D:\Out\a b.mpg"
        ' /act=dvrmstompg.
        Dim sCommand As String = "/if=" & Chr(34) & strFileSource & Chr(34) & " /of=" & Chr(34) & strFileDest & Chr(34) & " /act=dvrmstompg"
        pProcess = Process.Start(strProgPath, sCommand)
        ' True only means a process object came back; the method does not wait for the program to
        ' finish.
        Return pProcess IsNot Nothing
    End Function

    ' get Recordstodo
    Public Shared Sub GetRecords()
        ' Every method builds this same connection string, so MyRecords.mdb must sit directly in
        ' CMR_Parameter.strAppPath.
        Dim dbconnectionstring As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & CMR_Parameter.strAppPath & "\MyRecords.mdb"
        Dim con As New OleDbConnection
        Dim cmd As New OleDbCommand
        con.ConnectionString = dbconnectionstring
        con.Open()
        cmd.Connection = con
        cmd.CommandText = "select * from R_Records"
        Dim reader As OleDbDataReader = cmd.ExecuteReader
        Dim mhasrows As Boolean = reader.Read
        ' The lists are rebuilt on each call with 101 slots (indices 0 to 100); nRecordCount tells
        ' how many are filled and unused slots stay Nothing.
        CMR_Parameter.saMyRecords = New String(100) {}
        CMR_Parameter.saMyRecordsSize = New String(100) {}
        CMR_Parameter.nRecordCount = 0
        While mhasrows
            ' Columns are read by position from select *, so column 2 must be the convert date;
            ' '01.01.1950' is the value AddNewRecords inserts for files not yet converted.
            If reader.GetString(2) = "01.01.1950" Then
                ' The lists grow by one slot once their 101 are full.
                If CMR_Parameter.nRecordCount > UBound(CMR_Parameter.saMyRecords) Then
                    ' Redimming to nRecordCount makes the new upper bound equal the index about to
                    ' be written, e.g. with 101 entries UBound 100 becomes 101.
                    ReDim Preserve CMR_Parameter.saMyRecords(CMR_Parameter.nRecordCount)
                    ReDim Preserve CMR_Parameter.saMyRecordsSize(CMR_Parameter.nRecordCount)
                End If
                CMR_Parameter.saMyRecords(CMR_Parameter.nRecordCount) = reader.GetString(1)
                ' Column 1 is taken as the file name and column 3 as the size, converted to text
                ' on assignment; both lists share the same index.
                CMR_Parameter.saMyRecordsSize(CMR_Parameter.nRecordCount) = reader.GetValue(3)
                CMR_Parameter.nRecordCount = CMR_Parameter.nRecordCount + 1
            End If
            mhasrows = reader.Read
        End While
        con.Close()
    End Sub

    ' Read Sys-Vars from Database
    Public Shared Sub GetSystemVars()
        ' Cleared first so the read loop below is not stopped by a failure from an earlier call.
        CMR_Parameter.bErrorConfig = False
        Dim dbconnectionstring As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & CMR_Parameter.strAppPath & "\MyRecords.mdb"
        Dim con As New OleDbConnection
        Dim cmd As New OleDbCommand
        con.ConnectionString = dbconnectionstring
        con.Open()
        cmd.Connection = con
        cmd.CommandText = "select * from SYS_System"
        Dim reader As OleDbDataReader = cmd.ExecuteReader
        Dim mhasrows As Boolean = reader.Read
        ' read all records
        While mhasrows And CMR_Parameter.bErrorConfig = False
            Try
                If reader.HasRows Then
                    ' The three path columns are required: a failure here lands in the outer
                    ' Catch, which shows ERR_DBCON, sets bErrorConfig and ends the loop.
                    CMR_Parameter.strDVRMtoMPEG_Path = reader.GetString(6)
                    CMR_Parameter.strFilepathSource = reader.GetString(3)
                    CMR_Parameter.strFilepathDest = reader.GetString(4)
                    ' Each optional column has its own Try, so a null or unconvertible value only
                    ' leaves that one setting at its previous value.
                    Try
                        CMR_Parameter.strStartTime = reader.GetString(8)
                    Catch ex As Exception
                    End Try
                    Try
                        CMR_Parameter.strStartDate = reader.GetString(7)
                    Catch ex As Exception
                    End Try
                    Try
                        CMR_Parameter.nIntervall = reader.GetValue(9)
                    Catch ex As Exception
                    End Try
                    Try
                        CMR_Parameter.strLanguage = reader.GetString(11)
                    Catch ex As Exception
                    End Try
                    Try
                        CMR_Parameter.strLicencekey = reader.GetString(12)
                    Catch ex As Exception
                    End Try
                    Try
                        CMR_Parameter.strKundennr = reader.GetString(1)
                    Catch ex As Exception
                    End Try
                    ' read field DeleteConverted
                    Try
                        ' Only a stored value of 1 turns deletion on; any other number gives
                        ' False.
                        CMR_Parameter.bDeleteConverted = (reader.GetValue(10) = 1)
                    Catch ex2 As Exception
                    End Try
                End If
                mhasrows = reader.Read
            Catch ex As Exception
                MessageBox.Show(get_string("ERR_DBCON"))
                CMR_Parameter.bErrorConfig = True
            End Try
        End While
        con.Close()

        ' Now validate all vars
        ' - chck if all pathes exist
        Dim fRef As System.IO.FileInfo = New System.IO.FileInfo(CMR_Parameter.strDVRMtoMPEG_Path)
        If fRef.Exists = False Then
            MessageBox.Show("Error locating DVRMtoMPEG!")
            CMR_Parameter.bErrorConfig = True
        End If
        If System.IO.Directory.Exists(CMR_Parameter.strFilepathSource) = False Then
            MessageBox.Show("Error locating Sourcepath!")
            CMR_Parameter.bErrorConfig = True
        End If
        If System.IO.Directory.Exists(CMR_Parameter.strFilepathDest) = False Then
            MessageBox.Show("Error locating Destinationpath!")
            CMR_Parameter.bErrorConfig = True
        End If
        ' - check StartTime
        If Not IsDate(CMR_Parameter.strStartTime) Then
            ' An unparsable start time is replaced rather than flagged, so it does not set
            ' bErrorConfig.
            MessageBox.Show("Error reading StartTime, using default!")
            CMR_Parameter.strStartTime = "01:00"
        End If
        ' - check Language
        If (CMR_Parameter.strLanguage <> "DE") And (CMR_Parameter.strLanguage <> "EN") Then
            ' Any value other than DE or EN, including a missing one, falls back to DE.
            CMR_Parameter.strLanguage = "DE"
        End If
        ' - RERUN-Time
        Try
            CMR_Parameter.dNextRun = CType(CMR_Parameter.strStartTime, DateTime)
        Catch ex As Exception
            ' If the start time still cannot be converted, the next run is set to the current
            ' moment.
            CMR_Parameter.dNextRun = DateTime.Now
        End Try
    End Sub

    Public Shared Sub EmptyDatabase()
        Try
            Dim dbconnectionstring As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & CMR_Parameter.strAppPath & "\MyRecords.mdb"
            Dim con As New OleDbConnection
            Dim cmd As New OleDbCommand
            con.ConnectionString = dbconnectionstring
            con.Open()
            cmd.Connection = con
            ' Only R_Records is cleared and the SYS_System settings are kept; any error is shown
            ' through the ERR_DBCON message instead of being thrown.
            cmd.CommandText = "delete from R_Records where R_ID>0"
            cmd.ExecuteNonQuery()
            con.Close()
        Catch ex As Exception
            MessageBox.Show(get_string("ERR_DBCON"))
        End Try
    End Sub

    Public Shared Sub GetSystemLanguage()
        ' Reads only the language column, without the path checks of GetSystemVars; a read error
        ' ends the loop quietly without a message.
        CMR_Parameter.bErrorConfig = False
        Dim dbconnectionstring As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & CMR_Parameter.strAppPath & "\MyRecords.mdb"
        Dim con As New OleDbConnection
        Dim cmd As New OleDbCommand
        con.ConnectionString = dbconnectionstring
        con.Open()
        cmd.Connection = con
        cmd.CommandText = "select * from SYS_System"
        Dim reader As OleDbDataReader = cmd.ExecuteReader
        Dim mhasrows As Boolean = reader.Read
        ' read all records
        While mhasrows And CMR_Parameter.bErrorConfig = False
            Try
                If reader.HasRows Then
                    CMR_Parameter.strLanguage = reader.GetString(11)
                End If
                mhasrows = reader.Read
            Catch ex As Exception
                mhasrows = False
            End Try
        End While
        con.Close()
        ' - check Language
        If (CMR_Parameter.strLanguage <> "DE") And (CMR_Parameter.strLanguage <> "EN") Then
            CMR_Parameter.strLanguage = "DE"
        End If
    End Sub

    ' Add new Files to Database
    Public Shared Sub AddNewRecords()
        Dim connection As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & CMR_Parameter.strAppPath & "\MyRecords.mdb"
        Dim con As New OleDbConnection
        ' The insert runs on con2 because the reader from cmd is still open on con while a new
        ' file is handled.
        Dim con2 As New OleDbConnection
        Dim cmd As New OleDbCommand
        Dim cmd2 As New OleDbCommand
        Dim fi As System.IO.FileInfo
        Dim fs As Long
        Dim reader As OleDbDataReader=Nothing
        Dim strFilename As String

        ' Get Files
        Dim saFiles() As String
        ' Only the top folder is listed and GetFiles returns full paths, so R_Filename stores and
        ' matches full paths.
        saFiles = System.IO.Directory.GetFiles(CMR_Parameter.strFilepathSource)
        con.ConnectionString = connection
        con2.ConnectionString = connection

        For Each strFilename In saFiles
            ' only use avaible recording!
            If strFilename.LastIndexOf(".dvr-ms") > 0 Then
                con.Open()
                cmd.Connection = con
                ' OleDb binds ? placeholders by position, so the parameter names are only labels
                ' and the order of AddWithValue calls matters.
                cmd.CommandText = "select * from R_Records where R_Filename=?"
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@R_Filename", strFilename)
                reader = cmd.ExecuteReader
                If Not reader.HasRows Then
                    fi = New System.IO.FileInfo(strFilename)
                    ' -1 marks a file that disappeared between the listing and this check.
                    fs = -1
                    If fi.Exists Then
                        fs = fi.Length
                    End If
                    con2.Open()
                    cmd2.Connection = con2
                    ' New rows carry the placeholder convert date that GetRecords uses to select
                    ' work still to do.
                    cmd2.CommandText = "insert into R_Records (R_Filename, R_ConvertDate, R_Size) values (?, '01.01.1950', ?)"
                    cmd2.Parameters.Clear()
                    cmd2.Parameters.AddWithValue("@R_Filename", strFilename)
                    cmd2.Parameters.AddWithValue("@R_Size", CStr(fs))
                    cmd2.ExecuteNonQuery()
                    con2.Close()
                End If
                con.Close()
            End If
        Next

    End Sub

    ''' <summary>
    ''' Writes one setting to SYS_System; the update has no Where clause, so every row in the table
    ''' receives the value.
    ''' </summary>
    Public Shared Sub SaveConfig(ByVal strAttribute As String, ByVal strValue As String)
        Dim dbconnectionstring As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & CMR_Parameter.strAppPath & "\MyRecords.mdb"
        Dim con As New OleDbConnection
        Dim cmd As New OleDbCommand
        con.ConnectionString = dbconnectionstring
        ' The column name is concatenated into the SQL, so only these listed names are accepted;
        ' any other name does nothing.
        If (strAttribute = "SYS_Sourcpath") Or _
            (strAttribute = "SYS_Destpath") Or _
            (strAttribute = "SYS_DVRM_Path") Or _
            (strAttribute = "SYS_StartDate") Or _
            (strAttribute = "SYS_StartTime") Or _
            (strAttribute = "SYS_Language") Or _
            (strAttribute = "SYS_Intervall") Or _
            (strAttribute = "SYS_DeleteConverted") Or _
            (strAttribute = "SYS_Licencekey") Or _
            (strAttribute = "SYS_Kundennr") Then
            ' An empty value is ignored, so a setting cannot be cleared through this method.
            If strValue <> "" Then
                con.Open()
                cmd.Connection = con
                If (strAttribute = "SYS_Intervall") Or (strAttribute = "SYS_DeleteConverted") Then
                    ' Numeric columns are written as literals, e.g. ("SYS_Intervall", "15") gives
                    ' update SYS_System set SYS_Intervall=15; a non-numeric value makes CInt throw
                    ' out of this method.
                    cmd.CommandText = "update SYS_System set " & strAttribute & "=" & CInt(strValue)
                Else
                    cmd.CommandText = "update SYS_System set " & strAttribute & "=?"
                    cmd.Parameters.AddWithValue("@Value", strValue)
                End If
                cmd.ExecuteNonQuery()
                con.Close()
            End If
        End If
    End Sub

End Class
