' The start of the program, its languages and its 20-day demo.
Public Class StartTests

    ''' <summary>
    ''' A fresh database opens in German with no message box. After SYS_Language is set to "EN", the
    ''' next window shows English captions and status.
    ''' </summary>
    <Fact>
    Public Sub StartShowsCaptionsStatusAndDemoInGermanOrEnglish()
        NewDatabase()
        Using main As FormMain = OpenMain()
            Assert.Equal("Umwandeln", main.Controls("btnConvert").Text)
            Assert.Equal("Optionen", main.Controls("btnConfig").Text)
            Assert.Equal("gestoppt", FormMain.lbStatus.Text)
            Assert.Equal("Demoversion", FormMain.lbModus.Text)
        End Using
        ' This check comes after the window has closed, so it covers every box shown during the
        ' first start.
        Assert.Empty(Messages)
        ' The first demo start saves today.
        Assert.Equal(Now.ToShortDateString(), Query("select SYS_StartDate from SYS_System").Single())

        ClassCMR.SaveConfig("SYS_Language", "EN")
        Using main As FormMain = OpenMain()
            Assert.Equal("Convert", main.Controls("btnConvert").Text)
            Assert.Equal("Settings", main.Controls("btnConfig").Text)
            Assert.Equal("stopped", FormMain.lbStatus.Text)
            Assert.Equal("Demo version", FormMain.lbModus.Text)
        End Using
    End Sub

    ''' <summary>
    ''' A first start 21 days back is past the 20 days. The expired message is expected at opening
    ''' and again at Start, which must start no thread.
    ''' </summary>
    <Fact>
    Public Sub DemoEndsTwentyDaysAfterTheFirstStart()
        NewDatabase()
        ClassCMR.SaveConfig("SYS_StartDate", Now.AddDays(-21).ToShortDateString())
        Using main As FormMain = OpenMain()
            WaitFor(Function() Shown("Die Demoversion ist abgelaufen."), 5)
            Assert.Equal("Demo abgelaufen", FormMain.lbModus.Text)
            ' The list is cleared so that the next check passes only if Start shows the message
            ' again.
            Messages.Clear()
            Click(main, "btnStart")
            WaitFor(Function() Shown("Die Demoversion ist abgelaufen."), 5)
            Assert.False(CMR_Parameter.bThreadIsRunning)
            Assert.Equal("gestoppt", FormMain.lbStatus.Text)
        End Using
    End Sub

    ''' <summary>
    ''' Without the source folder, opening reports the error and sets bErrorConfig. Once the folder
    ''' is recreated, Start must clear the flag and run, which shows that it reads the settings
    ''' again.
    ''' </summary>
    <Fact>
    Public Sub MissingSettingIsReportedAndStartReadsTheSettingsAgain()
        NewDatabase()
        Directory.Delete(Source)
        Using main As FormMain = OpenMain()
            WaitFor(Function() Shown("Error locating Sourcepath!"), 5)
            Assert.True(CMR_Parameter.bErrorConfig)
            Directory.CreateDirectory(Source)
            Click(main, "btnStart")
            Assert.False(CMR_Parameter.bErrorConfig)
            Assert.Equal("läuft", FormMain.lbStatus.Text)
            PressStop(main)
        End Using
    End Sub

End Class
