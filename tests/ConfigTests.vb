' The settings window, opened from the main window.
Public Class ConfigTests

    ''' <summary>
    ''' The window is expected to show the source folder that NewDatabase saved, with German
    ''' captions. A second press of the config button, made while a conversion counts as running,
    ''' must bring the "locked" message and leave the hidden window hidden.
    ''' </summary>
    <Fact>
    Public Sub OpenShowsTheSettingsAndIsRefusedWhileConverting()
        NewDatabase()
        Using main As FormMain = OpenMain()
            Dim config As FormConfig = OpenConfig(main)
            Assert.Equal(Source, config.Controls("tbFilePathSource").Text)
            Assert.Equal("Sprache", config.Controls("lbLanguage").Text)
            Assert.Equal("deutsch", config.Controls("cbLanguage").Text)
            config.Hide()

            ' The flag is set only for this one click and cleared straight after, so no later step
            ' or test sees a conversion as running.
            CMR_Parameter.bThreadConvertingIsRunning = True
            Click(main, "btnConfig")
            CMR_Parameter.bThreadConvertingIsRunning = False
            WaitFor(Function() Shown("Während einer Umwandlung sind die Einstellungen gesperrt."), 5)
            Assert.False(config.Visible)
        End Using
    End Sub

    ''' <summary>
    ''' One field of each kind is changed: a new destination, an empty source, a start time that is
    ''' no time, and the delete checkbox.
    ''' </summary>
    <Fact>
    Public Sub SaveWritesChangedFieldsAndReadsThemBack()
        NewDatabase()
        Dim strNewDest As String = NewFolder()
        Using main As FormMain = OpenMain()
            Dim config As FormConfig = OpenConfig(main)
            config.Controls("tbFilePathDest").Text = strNewDest
            config.Controls("tbFilePathSource").Text = ""
            config.Controls("tbStartTime").Text = "no time"
            CType(config.Controls("chbDeleteSource"), CheckBox).Checked = True
            Click(config, "btnSave")
            ' The invalid time is reported and the window still closes. The new destination and
            ' the delete flag are saved to SYS_System and to CMR_Parameter, while the emptied
            ' source and the bad time keep their old values, the source folder and "01:00".
            WaitFor(Function() Shown("Ungültige Startzeit!"), 5)
            Assert.False(config.Visible)
            Assert.Equal(strNewDest, Query("select SYS_Destpath from SYS_System").Single())
            Assert.Equal(Source, Query("select SYS_Sourcpath from SYS_System").Single())
            Assert.Equal("01:00", Query("select SYS_StartTime from SYS_System").Single())
            Assert.Equal(strNewDest, CMR_Parameter.strFilepathDest)
            Assert.True(CMR_Parameter.bDeleteConverted)

            ' Opening the window again and clearing the checkbox tests the reverse: the flag is
            ' stored as "0" and read back as False.
            config = OpenConfig(main)
            CType(config.Controls("chbDeleteSource"), CheckBox).Checked = False
            Click(config, "btnSave")
            Assert.Equal("0", Query("select SYS_DeleteConverted from SYS_System").Single())
            Assert.False(CMR_Parameter.bDeleteConverted)
        End Using
    End Sub

    ''' <summary>
    ''' Key "100100" with customer number 42 must be refused, and the program must stay in demo mode
    ''' with the mode label showing "Demoversion".
    ''' </summary>
    <Fact>
    Public Sub WrongLicenceKeyKeepsTheDemo()
        NewDatabase()
        Using main As FormMain = OpenMain()
            Dim config As FormConfig = OpenConfig(main)
            config.Controls("tbLicencekey").Text = "100100"
            config.Controls("tbKundennr").Text = "42"
            Click(config, "btnLicence")
            WaitFor(Function() Shown("Sie haben einen falschen Lizenzschlüssel eingegeben!"), 5)
            Assert.False(bLicenceMode)
            Assert.True(FormMain.lbModus.Visible)
            Assert.Equal("Demoversion", FormMain.lbModus.Text)
            config.Hide()
        End Using
    End Sub

    ''' <summary>
    ''' AddNewRecords is expected to list both .dvr-ms files in R_Records, even though they are
    ''' empty, and the empty-database button must then leave no row.
    ''' </summary>
    <Fact>
    Public Sub EmptyDatabaseDeletesEveryRecording()
        NewDatabase()
        File.WriteAllText(Path.Combine(Source, "A.dvr-ms"), "")
        File.WriteAllText(Path.Combine(Source, "B.dvr-ms"), "")
        Using main As FormMain = OpenMain()
            ClassCMR.AddNewRecords()
            Assert.Equal(2, Query("select R_ID from R_Records").Count)
            Dim config As FormConfig = OpenConfig(main)
            Click(config, "btnDBEmpty")
            Assert.Empty(Query("select R_ID from R_Records"))
            config.Hide()
        End Using
    End Sub

End Class
