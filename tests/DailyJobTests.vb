' Jobs 3 and 4: the daily job's start and stop.
Public Class DailyJobTests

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
            Record("Show")
            WaitFor(Function() File.Exists(Path.Combine(Dest, "Show.mpg")), 90)
            WaitFor(Function() FormMain.lbNextRun.Text = dStart.AddHours(2).ToShortTimeString(), 10)
            WaitFor(Function() Not CMR_Parameter.bThreadConvertingIsRunning, 30)
            PressStop(main)
        End Using
        Assert.Equal(Now.ToShortDateString(), Query("select R_ConvertDate from R_Records").Single())
    End Sub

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
