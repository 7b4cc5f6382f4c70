' The daily job's start and stop.
Public Class DailyJobTests

    ''' <summary>
    ''' With the start time one minute ahead and an interval of 2, the next-run label first shows
    ''' the start time. After the run it must show the start time plus 2 hours.
    ''' </summary>
    <Fact>
    Public Sub StartConvertsAtTheStartTimeAndMovesTheNextRunOn()
        NewDatabase()
        Dim dStart As Date = Now.AddMinutes(1)
        ClassCMR.SaveConfig("SYS_StartTime", dStart.ToShortTimeString())
        ClassCMR.SaveConfig("SYS_Intervall", "2")
        Using main As FormMain = OpenMain()
            Click(main, "btnStart")
            Assert.Equal("läuft", FormMain.lbStatus.Text)
            WaitFor(Function() FormMain.lbNextRun.Text = dStart.ToShortTimeString(), 10)
            ' The recording is made only after Start, so it is the scheduled run that converts it.
            Record("Show")
            WaitFor(Function() File.Exists(Path.Combine(Dest, "Show.mpg")), 90)
            WaitFor(Function() FormMain.lbNextRun.Text = dStart.AddHours(2).ToShortTimeString(), 10)
            WaitFor(Function() Not CMR_Parameter.bThreadConvertingIsRunning, 30)
            PressStop(main)
        End Using
        Assert.Equal(Now.ToShortDateString(), Query("select R_ConvertDate from R_Records").Single())
    End Sub

    <Fact>
    Public Sub ARunIsSkippedWhileAConversionIsBusy()
        NewDatabase()
        Record("First")
        ' The start of a minute between 15 and 75 seconds from now.
        Dim dStart As Date = Now.AddSeconds(75)
        ' Cutting the time down to the whole minute works like this: at 10:00:30, adding 75
        ' seconds gives 10:01:45, which becomes 10:01:00, 30 seconds ahead.
        dStart = dStart.Date.AddHours(dStart.Hour).AddMinutes(dStart.Minute)
        ClassCMR.SaveConfig("SYS_StartTime", dStart.ToShortTimeString())
        ClassCMR.SaveConfig("SYS_Intervall", "2")
        Using main As FormMain = OpenMain()
            Click(main, "btnStart")
            ' The conversion waits 15 seconds before it looks at the converter again.
            WaitFor(Function() Now > dStart.AddSeconds(-8), 80)
            ' The manual conversion of "First" starts 8 seconds before the scheduled time and is
            ' still busy when that time comes. "Second" is recorded after the click, so the
            ' scheduled run is skipped, yet the next run still moves on by 2 hours and R_Records
            ' holds only "First".
            Click(main, "btnConvert")
            Record("Second")
            WaitFor(Function() FormMain.lbNextRun.Text = dStart.AddHours(2).ToShortTimeString(), 20)
            WaitFor(Function() Not CMR_Parameter.bThreadConvertingIsRunning, 30)
            PressStop(main)
        End Using
        Assert.Equal(Now.ToShortDateString(), Query("select R_ConvertDate from R_Records").Single())
        Assert.False(File.Exists(Path.Combine(Dest, "Second.mpg")))
    End Sub

    ''' <summary>
    ''' The schema's default start time shows as "01:00". Stop must set the status back to
    ''' "gestoppt" and clear the next run.
    ''' </summary>
    <Fact>
    Public Sub StopEndsTheJob()
        NewDatabase()
        Using main As FormMain = OpenMain()
            Click(main, "btnStart")
            WaitFor(Function() FormMain.lbNextRun.Text = "01:00", 10)
            PressStop(main)
            WaitFor(Function() FormMain.lbStatus.Text = "gestoppt", 5)
            Assert.Equal("", FormMain.lbNextRun.Text)
        End Using
    End Sub

End Class
