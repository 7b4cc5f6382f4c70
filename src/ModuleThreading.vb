Module ModuleThreading
    'Dim for Threading
    Public trdConvertMyFile As Threading.Thread 'Thread that starts the MPEG-File Conversion
    Public trdConvertJob As Threading.Thread 'Thread that has to wake up in a defined Time, will call Methode from Thread to convert a File
    Public trdConvertSingleJob As Threading.Thread 'Thread that will convert the saved Files 

    Sub ThreadStartMyProgram()
        Call ClassCMR.StartProgram(CMR_Parameter.strDVRMtoMPEG_Path, CMR_Parameter.strSourceFile, CMR_Parameter.strDestFile)

    End Sub

    '----------------------------------------------------------------------------------------------------------------
    'Methode for Filehandling Thread, to Start or Create Threaded Sub.
    'This Methode will be called from any other Methode for making new Threaded job
    '----------------------------------------------------------------------------------------------------------------
    Sub StartFileConvertThread()
        trdConvertMyFile = New Threading.Thread(AddressOf ThreadStartMyProgram)
        trdConvertMyFile.Start()

    End Sub

    '----------------------------------------------------------------------------------------------------------------
    'Methode for Filehandling Thread, to Start or Create Threaded Sub.
    'This Methode will be called from any other Methode for making new Threaded job
    '----------------------------------------------------------------------------------------------------------------
    Sub ThreadConvertJob()
        Dim lEndTime As Long
        Dim ex As Exception

        CMR_Parameter.bThreadIsRunning = True 'Repräsentiert den Zustand in dem sich der Thread befindet. Solange das Programm am Laufen ist wird der Thread immer ausgeführt.
        CMR_Parameter.bRunEndless = True

        While CMR_Parameter.bRunEndless = True
            FormMain.lbNextRun.Text = CMR_Parameter.dNextRun.ToShortTimeString()

            If Date.Now.ToShortTimeString() < CMR_Parameter.dNextRun Then
                ' The wait is the gap in milliseconds between two times of day. For a next run at
                ' 14:30 and a current time of 14:00, that is 52,200,000 - 50,400,000 = 1,800,000
                ' ms.
                lEndTime = (CMR_Parameter.dNextRun.Hour * 60 * 60 * 1000) + (CMR_Parameter.dNextRun.Minute * 60 * 1000) + (CMR_Parameter.dNextRun.Second * 1000) + (CMR_Parameter.dNextRun.Millisecond)
                lEndTime -= ((Date.Now.Hour * 60 * 60 * 1000) + (Date.Now.Minute * 60 * 1000) + (Date.Now.Second * 1000) + (Date.Now.Millisecond))
            Else
                ' The run time has already passed today, so a full day is added. For a next run at
                ' 02:00 and a current time of 23:00: 86,400,000 + 7,200,000 - 82,800,000 =
                ' 10,800,000 ms, which is 3 hours.
                lEndTime = (24 * 60 * 60 * 1000)
                lEndTime += (CMR_Parameter.dNextRun.Hour * 60 * 60 * 1000) + (CMR_Parameter.dNextRun.Minute * 60 * 1000) + (CMR_Parameter.dNextRun.Second * 1000) + (CMR_Parameter.dNextRun.Millisecond)
                lEndTime -= ((Date.Now.Hour * 60 * 60 * 1000) + (Date.Now.Minute * 60 * 1000) + (Date.Now.Second * 1000) + (Date.Now.Millisecond))
            End If

            Try
                ' StopConvertJob interrupts this sleep. The exception is swallowed so the loop can
                ' re-check bRunEndless and end.
                System.Threading.Thread.Sleep(CInt(lEndTime))
            Catch ex
            End Try

            ' The job only runs if the wake-up falls in the same minute as the run time. After an
            ' interrupt or an early wake, the loop just works out the wait again.
            If DateTime.Now.ToShortTimeString = CMR_Parameter.dNextRun.ToShortTimeString Then
                ' A run that falls while a conversion is still busy is skipped, as the convert
                ' button is: both threads would share the file fields and the record list.
                If CMR_Parameter.bThreadConvertingIsRunning = False Then
                    ClassCMR.AddNewRecords()
                    ClassCMR.GetRecords()
                    ' Conversion runs on its own thread, so scheduling carries on without waiting
                    ' for it.
                    Call ThreadMySingleJob()
                End If

                'add a day to next run Time
                If CMR_Parameter.dNextRun.Hour + CMR_Parameter.nIntervall >= 24 Then
                    ' The hour wraps past midnight. For hour 22 with an interval of 4, the next
                    ' run is 2:mm. Seconds are dropped.
                    CMR_Parameter.dNextRun = (CMR_Parameter.dNextRun.Hour + CMR_Parameter.nIntervall - 24) & ":" & CMR_Parameter.dNextRun.Minute
                Else
                    CMR_Parameter.dNextRun = (CMR_Parameter.dNextRun.Hour + CMR_Parameter.nIntervall) & ":" & CMR_Parameter.dNextRun.Minute
                End If
            End If
        End While

        CMR_Parameter.bThreadIsRunning = False
        FormMain.lbNextRun.Text = ""
        FormMain.lbStatus.Text = ModuleDeclare.get_string("LB_STATUS2")
    End Sub

    '----------------------------------------------------------------------------------------------------------------
    'Methode for Sub ConvertJob to Create New Thread.
    '----------------------------------------------------------------------------------------------------------------
    Sub StartConvertJob()
        trdConvertJob = New Threading.Thread(AddressOf ThreadConvertJob)
        trdConvertJob.Start()

    End Sub


    '----------------------------------------------------------------------------------------------------------------
    'Methode for Sub ConvertJob to Create New Thread.
    '----------------------------------------------------------------------------------------------------------------
    Sub ThreadMySingleJob()

        trdConvertSingleJob = New Threading.Thread(AddressOf ThreadConverting)
        trdConvertSingleJob.Start()
    End Sub

    '----------------------------------------------------------------------------------------------------------------
    'Methoe to Stop a running Thread.
    '----------------------------------------------------------------------------------------------------------------
    Sub StopConvertJob()
        Dim ex As Exception

        ' The flag must be cleared before the interrupt. Otherwise the woken thread would schedule
        ' again, and ThreadConverting would not stop after its current file.
        CMR_Parameter.bRunEndless = False

        Try
            ' This throws if the job thread was never started, so the error is ignored.
            trdConvertJob.Interrupt()
        Catch ex

        End Try
    End Sub
    '---------------------------------------------------------------------------------------
    'Methode for Converting a alreadyRecorded File
    'runs inside a Thread
    '---------------------------------------------------------------------------------------
    Sub ThreadConverting()
        Dim oConn As New System.Data.OleDb.OleDbConnection 'connection to Database Object
        Dim oComm As New System.Data.OleDb.OleDbCommand
        Dim sConnectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" _
            & "Data Source=" & CMR_Parameter.strAppPath & "\MyRecords.mdb"
        Dim i As Integer = 0
        Dim bEnough As Boolean
        Dim SourceFile As System.IO.FileInfo
        Dim DestFile As System.IO.FileInfo
        Dim FreeBytes As Long
        Dim oFSO As IWshRuntimeLibrary.FileSystemObject
        Dim CurrentDrive As IWshRuntimeLibrary.Drive
        Dim AllDrives As IWshRuntimeLibrary.Drives
        Dim sFilePath As String
        Dim loFile As System.IO.FileStream
        Dim bNotReady As Boolean

        bEnough = True
        CMR_Parameter.bThreadConvertingIsRunning = True
        oConn.ConnectionString = sConnectionString

        Do While i < CMR_Parameter.nRecordCount And CMR_Parameter.bRunEndless = True

            CMR_Parameter.strSourceFile = CMR_Parameter.saMyRecords(i) 'take one by one from my actuall dimmed Array.
            ' The target path is derived from the source. With source folder "C:\Rec" and
            ' destination "D:\Mpg", "C:\Rec\Show.dvr-ms" becomes "D:\Mpg\Show.mpg".
            CMR_Parameter.strDestFile = CMR_Parameter.saMyRecords(i) 'copy filenpath to destinationpath

            CMR_Parameter.strDestFile = CMR_Parameter.strDestFile.Replace(".dvr-ms", ".mpg")
            CMR_Parameter.strDestFile = CMR_Parameter.strDestFile.Replace(CMR_Parameter.strFilepathSource, CMR_Parameter.strFilepathDest)

            SourceFile = New System.IO.FileInfo(CMR_Parameter.strSourceFile)
            DestFile = New System.IO.FileInfo(CMR_Parameter.strDestFile)

            If SourceFile.Exists Then
                FreeBytes = SourceFile.Length
            Else
                ' With -1 any drive passes the space check. A missing source is still skipped
                ' below.
                FreeBytes = -1
            End If

            ' This is reset for each file, so after the loop it holds only the last file's result.
            bEnough = False 'not enough space on disk 
            oFSO = New IWshRuntimeLibrary.FileSystemObject
            AllDrives = oFSO.Drives

            For Each CurrentDrive In AllDrives
                ' The drive is matched by the first character of the destination path, so that
                ' path must start with a drive letter.
                sFilePath = CMR_Parameter.strFilepathDest.Chars(0)
                If (CurrentDrive.DriveLetter.ToLower = sFilePath.ToLower) AndAlso (CurrentDrive.FreeSpace > FreeBytes) Then
                    bEnough = True
                End If
            Next

            'Try to open the file to write (if transfer still runs, program will jump to  "catch" reason it refuses to open)

            Try
                ' Write access is refused while the recording is still being written. Such a file
                ' is left for a later run.
                loFile = SourceFile.Open(System.IO.FileMode.Open, System.IO.FileAccess.Write)
                loFile.Close()
                bNotReady = False
            Catch ex As Exception
                bNotReady = True
            End Try

            'if file is not already converted go on 
            If DestFile.Exists = False And SourceFile.Exists = True And bEnough = True And bNotReady = False Then
                ' The conversion thread reads strSourceFile and strDestFile, so both must be set
                ' before this call.
                Call StartFileConvertThread()
                'sleep 15 sec
                System.Threading.Thread.Sleep(15000)

                While ClassCMR.pProcess.HasExited = False 'wait A wile
                    System.Threading.Thread.Sleep(15000)
                End While

                ' FileInfo keeps the Exists state from before the conversion. Without Refresh the
                ' new file would not be seen.
                DestFile.Refresh()

                If DestFile.Exists = True Then 'check if new File is there, then work
                    If CMR_Parameter.bDeleteConverted = True Then
                        ' The source is deleted only after the converted file exists.
                        SourceFile.Delete() 'delete source
                    End If

                    oConn.Open() ' open Database Connection, set new Filename in database and Convert Date, close Connection
                    oComm.Connection = oConn
                    oComm.CommandText = "update R_Records set R_ConvertDate=? where R_Filename=?"
                    oComm.Parameters.Clear()
                    ' OleDb binds "?" parameters by their order, not their names, so the add order
                    ' must match the SQL.
                    oComm.Parameters.Add(New System.Data.OleDb.OleDbParameter("@ConvertDate", Date.Now.ToShortDateString))
                    oComm.Parameters.Add(New System.Data.OleDb.OleDbParameter("@Filename", CMR_Parameter.strSourceFile))
                    oComm.ExecuteNonQuery()
                    oConn.Close()
                End If
            End If
            i += 1 'count array +1
        Loop

        If bEnough = False Then
            MessageBox.Show("Out of Diskspace, nicht genug Speicherplatz!")
        End If

        CMR_Parameter.bThreadConvertingIsRunning = False
    End Sub

End Module
