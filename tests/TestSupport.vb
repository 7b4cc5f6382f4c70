' What the tests share: a fresh MyRecords.mdb beside the exe, recordings made by ffmpeg, the
' program's windows and buttons, and a watcher that closes every message box and keeps its text.
Imports System.Reflection
Imports System.Data.OleDb

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module TestSupport
    Public ReadOnly AppPath As String = Path.GetDirectoryName(GetType(FormMain).Assembly.Location)
    Public ReadOnly Messages As New List(Of String)
    Public Source As String
    Public Dest As String
    Private ReadOnly ClosedBoxes As New HashSet(Of Form)
    Private ReadOnly Watcher As New Threading.Timer(AddressOf CloseMessageBoxes, Nothing, 100, 100)

    Private Sub CloseMessageBoxes(ByVal state As Object)
        Try
            For Each box As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                Dim text As FieldInfo = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                If text IsNot Nothing AndAlso ClosedBoxes.Add(box) Then
                    SyncLock Messages
                        Messages.Add(CStr(text.GetValue(box)))
                    End SyncLock
                    box.BeginInvoke(New MethodInvoker(AddressOf box.Close))
                End If
            Next
        Catch ex As InvalidOperationException
            ' The list of open forms changed while it was read: the next tick reads it again.
        End Try
    End Sub

    Public Function Shown(ByVal strMessage As String) As Boolean
        SyncLock Messages
            Return Messages.Contains(strMessage)
        End SyncLock
    End Function

    ''' <summary>
    ''' A database made from the shipped schema, with the converter stand-in and two new, empty
    ''' folders as its settings.
    ''' </summary>
    Public Sub NewDatabase()
        SyncLock Messages
            Messages.Clear()
        End SyncLock
        CMR_Parameter.strAppPath = AppPath
        File.Delete(Path.Combine(AppPath, "MyRecords.mdb"))
        Query(File.ReadAllText(Path.Combine(AppPath, "MyRecords.sql")))
        Source = NewFolder()
        Dest = NewFolder()
        ClassCMR.SaveConfig("SYS_Sourcpath", Source)
        ClassCMR.SaveConfig("SYS_Destpath", Dest)
        ClassCMR.SaveConfig("SYS_DVRM_Path", Path.Combine(AppPath, "DVRMtoMPEG.exe"))
    End Sub

    Public Function NewFolder() As String
        NewFolder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(NewFolder)
    End Function

    ''' <summary>Runs SQL on MyRecords.mdb and gives the first column of each row.</summary>
    Public Function Query(ByVal strSql As String) As List(Of String)
        Dim con As New OleDbConnection With {.ConnectionString = "Data Source=" & AppPath & "\MyRecords.mdb"}
        Dim cmd As New OleDbCommand With {.Connection = con, .CommandText = strSql}
        con.Open()
        Dim reader As OleDbDataReader = cmd.ExecuteReader()
        Query = New List(Of String)
        While reader.Read()
            Query.Add(CStr(reader.GetValue(0)))
        End While
        con.Close()
    End Function

    ''' <summary>A one-second recording in the source folder: MPEG-2 video in ASF, as a .dvr-ms file.</summary>
    Public Function Record(ByVal strName As String) As String
        Record = Path.Combine(Source, strName & ".dvr-ms")
        Dim ffmpeg As New ProcessStartInfo("ffmpeg", "-nostdin -loglevel error -f lavfi -i testsrc=duration=1:size=160x120:rate=25 -c:v mpeg2video -f asf """ & Record & """")
        ffmpeg.UseShellExecute = False
        Process.Start(ffmpeg).WaitForExit()
    End Function

    Public Function OpenMain() As FormMain
        OpenMain = New FormMain
        OpenMain.Show()
    End Function

    Public Function OpenConfig(ByVal main As FormMain) As FormConfig
        Click(main, "btnConfig")
        OpenConfig = Application.OpenForms.OfType(Of FormConfig)().Single(Function(f) f.Visible)
        ' FormConfig's Dispose only hides the window: run by Mono's finalizer after the display
        ' has closed, it would end the test run with an error.
        GC.SuppressFinalize(OpenConfig)
    End Function

    Public Sub Click(ByVal window As Form, ByVal strButton As String)
        CType(window.Controls(strButton), Button).PerformClick()
    End Sub

    ''' <summary>
    ''' Presses Stop once the job thread sleeps: ThreadConvertJob catches Stop's interrupt only there,
    ''' and one that meets it while it sets a label ends the test run.
    ''' </summary>
    Public Sub PressStop(ByVal main As FormMain)
        WaitFor(Function() trdConvertJob.ThreadState = Threading.ThreadState.WaitSleepJoin, 10)
        ' A thread that waits for the display's lock looks the same; without the windows working it gets it at once.
        Threading.Thread.Sleep(300)
        Click(main, "btnStop")
        WaitFor(Function() Not trdConvertJob.IsAlive, 10)
    End Sub

    ''' <summary>Lets the windows work until done gives True, for at most the given seconds.</summary>
    Public Sub WaitFor(ByVal done As Func(Of Boolean), ByVal nSeconds As Integer)
        Dim dEnd As Date = Date.Now.AddSeconds(nSeconds)
        While Not done() AndAlso Date.Now < dEnd
            Application.DoEvents()
            Threading.Thread.Sleep(100)
        End While
        Assert.True(done(), "timed out")
    End Sub
End Module
