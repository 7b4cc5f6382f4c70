' Main window that sets up the shared application state on load, adds three status labels in code,
' and runs conversions from its buttons. Load must run first: it sets CMR_Parameter.strAppPath,
' which load_applicationonce uses to find the resource files, and get_string depends on those
' resources for every caption. The buttons read and set flags in the shared CMR_Parameter
' structure (bErrorConfig, bDemoEnd, bThreadIsRunning, bThreadConvertingIsRunning, bRunEndless) to
' decide whether a job may start. The labels are Public Shared fields, so they can be reached
' without a form instance.
Option Strict On
Option Explicit On 

Imports System.IO

Partial Public Class FormMain

    ''' <summary>
    ''' Shared labels are created only in FormMain_Load, so they are Nothing until the form has
    ''' loaded.
    ''' </summary>
    Public Shared WithEvents lbStatus As System.Windows.Forms.Label
    Public Shared WithEvents lbNextRun As System.Windows.Forms.Label

    ''' <summary>
    ''' One config window is kept for the form's lifetime, and btnConfig shows this same instance
    ''' each time instead of making a new one.
    ''' </summary>
    Dim ConfigForm As New FormConfig
    Public Shared WithEvents lbModus As System.Windows.Forms.Label

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region "Application startcontrols"

    Private Sub FormMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Change Cursor
        Me.Cursor = Cursors.WaitCursor

        ' get settings -> start initialising application
        ' CodeBase is a file URI. Its local path gives the exe's folder, such as "C:\App", which the
        ' resource paths build on.
        CMR_Parameter.strAppPath = System.IO.Path.GetDirectoryName(New Uri(System.Reflection.Assembly.GetExecutingAssembly.GetName.CodeBase).LocalPath)

        ' Must come after the strAppPath assignment because the resource file paths are built from
        ' it. The captions below also come from get_string, which needs rm to be set by this call.
        load_applicationonce()

        ' Add statuslabels
        lbNextRun = New Label
        With lbNextRun
            .Location = New System.Drawing.Point(112, 192)
            .Name = "lbNextRun"
            .Size = New System.Drawing.Size(80, 16)
            .BackColor = SystemColors.ActiveBorder
            .TabIndex = 4
            .Text = ""
            .Visible = True
            .BringToFront()
        End With
        Me.Controls.Add(lbNextRun)

        lbStatus = New Label
        With lbStatus
            .Location = New System.Drawing.Point(16, 192)
            .Name = "lbStatus"
            .Size = New System.Drawing.Size(72, 16)
            .BackColor = SystemColors.ActiveBorder
            .TabIndex = 5
            .Text = get_string("LB_STATUS2")
            .Visible = True
            .BringToFront()
        End With
        Me.Controls.Add(lbStatus)

        lbModus = New Label
        With lbModus
            .Location = New System.Drawing.Point(112, 210)
            .Name = "lbModus"
            .Size = New System.Drawing.Size(80, 16)
            .BackColor = SystemColors.ActiveBorder
            .TabIndex = 6
        End With
        Me.Controls.Add(lbModus)

        ' set button captions
        btnStart.Text = get_string("BTN_START")
        btnStop.Text = get_string("BTN_STOP")
        btnConvert.Text = get_string("BTN_CONVERT")
        btnConfig.Text = get_string("BTN_CONFIG")

        ' bLicenceMode is set inside load_applicationonce above. Without a licence, the default
        ' start date means a first run, so today's date is stored. Later runs parse the stored
        ' date and end the demo once Now is past start plus 20 days. For example, a start on the
        ' 1st at midnight ends the demo from the 21st on.
        If bLicenceMode = False Then
            ' if the program is not in licence-mode -> DEMO-MODUS
            lbModus.Text = get_string("LB_MODUS1")
            If CMR_Parameter.strStartDate = "01.01.1950" Then
                ClassCMR.SaveConfig("SYS_StartDate", Now.ToShortDateString())
            Else
                Dim StartDate As Date
                StartDate = CDate(CMR_Parameter.strStartDate)
                If Now > StartDate.AddDays(20) Then
                    MessageBox.Show(get_string("ERR_DEMOEND"))
                    CMR_Parameter.bDemoEnd = True
                    lbModus.Text = get_string("LB_MODUS2")
                    ' Moves and widens the mode label so the end-of-demo text fits.
                    lbModus.Location = New System.Drawing.Point(32, 210)
                    lbModus.Size = New System.Drawing.Size(140, 16)
                End If
            End If
        Else
            lbModus.Text = ""
            lbModus.Visible = False    'hide label
        End If

        ' Change Cursor
        Me.Cursor = Cursors.Default
    End Sub

#End Region

#Region "Button's"

    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        ' Change Cursor
        Me.Cursor = Cursors.WaitCursor

        ' A failed config load is retried on each start: GetSystemVars runs again before
        ' bErrorConfig is checked below.
        If CMR_Parameter.bErrorConfig = True Then
            ClassCMR.GetSystemVars()
        End If

        If CMR_Parameter.bDemoEnd = False Then
            ' Parameters set -> start scheduled job 
            If CMR_Parameter.bThreadIsRunning = False And CMR_Parameter.bErrorConfig = False Then
                lbStatus.Text = get_string("LB_STATUS1")
                ' Starts only when no scheduled job is running and the config flag is clear.
                ' Otherwise the click changes nothing and shows no message.
                StartConvertJob()
            End If
        Else
            MessageBox.Show(get_string("ERR_DEMOEND"))
        End If

        ' Change Cursor
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click

        ' Change Cursor
        Me.Cursor = Cursors.WaitCursor

        ' Stop scheduled job
        StopConvertJob()

        ' Change Cursor
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConvert.Click
        ' check if is running
        If CMR_Parameter.bThreadConvertingIsRunning = False Then

            ' Change Cursor
            Me.Cursor = Cursors.WaitCursor

            ' To be sure get current values from XML configfile
            If CMR_Parameter.bErrorConfig = False Then
                ' Settings and the record list are refreshed in this order before the single job
                ' runs, so the job works on current values.
                ClassCMR.GetSystemVars()
                ClassCMR.AddNewRecords()
                ClassCMR.GetRecords()
                ' Stop clears this flag to end a conversion after its file; a new one may run again.
                CMR_Parameter.bRunEndless = True
                ThreadMySingleJob()
            End If
        Else
            MessageBox.Show(get_string("MSG_RUNNING_THREAD_1"))
        End If

        ' Change Cursor
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfig.Click

        ' check if is running
        If CMR_Parameter.bThreadConvertingIsRunning = False Then
            ' Opening the settings is refused while bThreadConvertingIsRunning is set.
            ConfigForm.Show()
            ConfigForm.BringToFront()
        Else
            MessageBox.Show(get_string("MSG_RUNNING_THREAD_2"))
        End If


    End Sub

#End Region

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        ' Chr(13) puts the registration text on its own line in the message box.
        MessageBox.Show(get_string("SYS_INFO") + Chr(13) + get_string("SYS_REGISTER"))

        ' open webbrowser
        System.Diagnostics.Process.Start(get_string("LB_MODUS_HREF"), "")
    End Sub

    ''' <summary>
    ''' Must be Shared because lbModus is a Shared WithEvents field. Clicking the mode label opens
    ''' the same LB_MODUS_HREF target as the picture.
    ''' </summary>
    Public Shared Sub lbModus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbModus.Click
        ' open webbrowser
        System.Diagnostics.Process.Start(get_string("LB_MODUS_HREF"), "")
    End Sub

End Class
