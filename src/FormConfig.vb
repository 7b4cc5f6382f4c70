''' <summary>
''' Shows and edits the program's stored settings. On load it copies the current values from
''' CMR_Parameter into the controls and takes every label text from get_string. On save it writes
''' each changed, non-empty field through ClassCMR.SaveConfig under its own key, then calls
''' ClassCMR.GetSystemVars and hides the form. Two more buttons check the licence, which updates the
''' mode label on FormMain, and empty the database.
''' </summary>
Public Class FormConfig

    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

    End Sub

    Private Sub FormConfig_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.tbDVRMtoMPEGPath.Text = CMR_Parameter.strDVRMtoMPEG_Path
        Me.tbFilePathSource.Text = CMR_Parameter.strFilepathSource
        Me.tbFilePathDest.Text = CMR_Parameter.strFilepathDest
        ' The date and the number are put into Text by implicit conversion to string, and
        ' btnSave_Click compares them back the same way.
        Me.tbStartTime.Text = CMR_Parameter.dNextRun
        Me.tbIntervall.Text = CMR_Parameter.nIntervall
        Me.tbLicencekey.Text = CMR_Parameter.strLicencekey
        Me.tbKundennr.Text = CMR_Parameter.strKundennr

        Me.lbFilepathSource.Text = get_string("LB_FILEPATHSOURCE")
        Me.lbFilepathDest.Text = get_string("LB_FILEPATHDEST")
        Me.lbStartTime.Text = get_string("LB_STARTTIME")
        Me.lbIntervall.Text = get_string("LB_INTERVALL")
        Me.lbHeadline.Text = get_string("FORMCONFIG")
        Me.lbDVRMtoMPEG_Path.Text = get_string("LB_DVRMTOMPEGPATH")
        Me.lbLanguage.Text = get_string("LB_LANGUAGE")
        Me.lbDeleteSource.Text = get_string("LB_DELETESOURCE")
        Me.lbLicencekey.Text = get_string("LB_LICENCEKEY")
        Me.lbKundennr.Text = get_string("LB_KUNDENNR")
        Me.btnLicence.Text = get_string("LB_LICENCE")
        Me.btnDBEmpty.Text = get_string("LB_DBDELETE")

        Me.cbLanguage.Items.Clear()
        Me.cbLanguage.Items.Add(get_string("LANGUAGE_D"))
        Me.cbLanguage.Items.Add(get_string("LANGUAGE_E"))
        ' Only the codes "DE" and "EN" pick an entry; any other stored code leaves the combo text
        ' unset.
        If CMR_Parameter.strLanguage = "DE" Then
            Me.cbLanguage.Text = get_string("LANGUAGE_D")
        ElseIf CMR_Parameter.strLanguage = "EN" Then
            Me.cbLanguage.Text = get_string("LANGUAGE_E")
        End If

        If CMR_Parameter.bDeleteConverted = True Then
            Me.chbDeleteSource.Checked = True
        Else
            Me.chbDeleteSource.Checked = False
        End If
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' A field is written only when it is non-empty and differs from the loaded value, so an
        ' existing setting can never be cleared to empty from this form.
        If Me.tbDVRMtoMPEGPath.Text <> CMR_Parameter.strDVRMtoMPEG_Path And Me.tbDVRMtoMPEGPath.Text <> "" Then
            ClassCMR.SaveConfig("SYS_DVRM_Path", Me.tbDVRMtoMPEGPath.Text)
        End If

        If Me.tbFilePathSource.Text <> CMR_Parameter.strFilepathSource And Me.tbFilePathSource.Text <> "" Then
            ClassCMR.SaveConfig("SYS_Sourcpath", Me.tbFilePathSource.Text)
        End If

        If Me.tbFilePathDest.Text <> CMR_Parameter.strFilepathDest And Me.tbFilePathDest.Text <> "" Then
            ClassCMR.SaveConfig("SYS_Destpath", Me.tbFilePathDest.Text)
        End If

        If Me.tbKundennr.Text <> CMR_Parameter.strKundennr And Me.tbKundennr.Text <> "" Then
            ClassCMR.SaveConfig("SYS_Kundennr", Me.tbKundennr.Text)
        End If

        ' The combo shows a display name but is compared with the stored code, so a save is issued
        ' whenever the display name is not literally that code.
        If Me.cbLanguage.Text <> CMR_Parameter.strLanguage And Me.cbLanguage.Text <> "" Then
            ' Only the exact texts "deutsch" or "german" store "DE"; any other non-empty text,
            ' whatever the language, stores "EN".
            If cbLanguage.Text = "deutsch" Or cbLanguage.Text = "german" Then
                ClassCMR.SaveConfig("SYS_Language", "DE")
            Else
                ClassCMR.SaveConfig("SYS_Language", "EN")
            End If
        End If

        If Me.tbLicencekey.Text <> CMR_Parameter.strLicencekey And Me.tbLicencekey.Text <> "" Then
            ClassCMR.SaveConfig("SYS_Licencekey", Me.tbLicencekey.Text)
        End If

        ' The flag is stored as the string "1" or "0".
        If Me.chbDeleteSource.Checked <> CMR_Parameter.bDeleteConverted Then
            If Me.chbDeleteSource.Checked = True Then
                ClassCMR.SaveConfig("SYS_DeleteConverted", "1")
            Else
                ClassCMR.SaveConfig("SYS_DeleteConverted", "0")
            End If
        End If

        Try
            ' Comparing the text with the stored date converts between them; a failed conversion
            ' or a SaveConfig exception shows the message, and the later settings are still
            ' processed.
            If Me.tbStartTime.Text <> CMR_Parameter.dNextRun And Me.tbStartTime.Text <> "" Then
                ClassCMR.SaveConfig("SYS_StartTime", Me.tbStartTime.Text)
            End If
        Catch ex As Exception
            MessageBox.Show(get_string("ERR_TB_STARTTIME"))
        End Try

        Try
            If Me.tbIntervall.Text <> CMR_Parameter.nIntervall And Me.tbIntervall.Text <> "" Then
                ClassCMR.SaveConfig("SYS_Intervall", Me.tbIntervall.Text)
            End If
        Catch ex As Exception
            MessageBox.Show(get_string("ERR_INTERVALL"))
        End Try

        ' Runs after every save attempt, including ones that failed above.
        ClassCMR.GetSystemVars()
        Me.Hide()
    End Sub


    Private Sub btnLicence_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLicence.Click
        ' bLicenceMode is not declared in this form and keeps the check result. If the check
        ' fails, the label shows LB_MODUS2 when the demo has ended, otherwise LB_MODUS1.
        bLicenceMode = ClassLicence.Check_Licence(tbLicencekey.Text, tbKundennr.Text)
        If bLicenceMode = False Then
            If CMR_Parameter.bDemoEnd = True Then
                FormMain.lbModus.Text = get_string("LB_MODUS2")
            Else
                FormMain.lbModus.Text = get_string("LB_MODUS1")
            End If
            FormMain.lbModus.Visible = True
        Else
            FormMain.lbModus.Text = ""
            FormMain.lbModus.Visible = False
        End If
    End Sub

    Private Sub btnDBEmpty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDBEmpty.Click
        ' Runs at once on click, with no confirmation.
        ClassCMR.EmptyDatabase()
    End Sub
End Class
