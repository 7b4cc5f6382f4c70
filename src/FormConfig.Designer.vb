Partial Class FormConfig
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Me.Hide()
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormConfig))
        Me.lbDVRMtoMPEG_Path = New System.Windows.Forms.Label()
        Me.lbHeadline = New System.Windows.Forms.Label()
        Me.lbIntervall = New System.Windows.Forms.Label()
        Me.lbStartTime = New System.Windows.Forms.Label()
        Me.lbFilepathDest = New System.Windows.Forms.Label()
        Me.lbFilepathSource = New System.Windows.Forms.Label()
        Me.tbDVRMtoMPEGPath = New System.Windows.Forms.TextBox()
        Me.tbFilePathDest = New System.Windows.Forms.TextBox()
        Me.tbFilePathSource = New System.Windows.Forms.TextBox()
        Me.tbStartTime = New System.Windows.Forms.TextBox()
        Me.tbIntervall = New System.Windows.Forms.TextBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.lbLanguage = New System.Windows.Forms.Label()
        Me.cbLanguage = New System.Windows.Forms.ComboBox()
        Me.lbDeleteSource = New System.Windows.Forms.Label()
        Me.chbDeleteSource = New System.Windows.Forms.CheckBox()
        Me.lbLicencekey = New System.Windows.Forms.Label()
        Me.tbLicencekey = New System.Windows.Forms.TextBox()
        Me.btnLicence = New System.Windows.Forms.Button()
        Me.tbKundennr = New System.Windows.Forms.TextBox()
        Me.lbKundennr = New System.Windows.Forms.Label()
        Me.btnDBEmpty = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbDVRMtoMPEG_Path
        '
        Me.lbDVRMtoMPEG_Path.Image = CType(resources.GetObject("lbDVRMtoMPEG_Path.Image"), System.Drawing.Image)
        Me.lbDVRMtoMPEG_Path.Location = New System.Drawing.Point(16, 72)
        Me.lbDVRMtoMPEG_Path.Name = "lbDVRMtoMPEG_Path"
        Me.lbDVRMtoMPEG_Path.Size = New System.Drawing.Size(120, 16)
        Me.lbDVRMtoMPEG_Path.TabIndex = 0
        '
        'lbHeadline
        '
        Me.lbHeadline.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbHeadline.Image = CType(resources.GetObject("lbHeadline.Image"), System.Drawing.Image)
        Me.lbHeadline.Location = New System.Drawing.Point(16, 24)
        Me.lbHeadline.Name = "lbHeadline"
        Me.lbHeadline.Size = New System.Drawing.Size(128, 24)
        Me.lbHeadline.TabIndex = 1
        '
        'lbIntervall
        '
        Me.lbIntervall.Image = CType(resources.GetObject("lbIntervall.Image"), System.Drawing.Image)
        Me.lbIntervall.Location = New System.Drawing.Point(16, 200)
        Me.lbIntervall.Name = "lbIntervall"
        Me.lbIntervall.Size = New System.Drawing.Size(120, 16)
        Me.lbIntervall.TabIndex = 2
        '
        'lbStartTime
        '
        Me.lbStartTime.Image = CType(resources.GetObject("lbStartTime.Image"), System.Drawing.Image)
        Me.lbStartTime.Location = New System.Drawing.Point(16, 168)
        Me.lbStartTime.Name = "lbStartTime"
        Me.lbStartTime.Size = New System.Drawing.Size(120, 16)
        Me.lbStartTime.TabIndex = 3
        '
        'lbFilepathDest
        '
        Me.lbFilepathDest.Image = CType(resources.GetObject("lbFilepathDest.Image"), System.Drawing.Image)
        Me.lbFilepathDest.Location = New System.Drawing.Point(16, 136)
        Me.lbFilepathDest.Name = "lbFilepathDest"
        Me.lbFilepathDest.Size = New System.Drawing.Size(120, 16)
        Me.lbFilepathDest.TabIndex = 5
        '
        'lbFilepathSource
        '
        Me.lbFilepathSource.Image = CType(resources.GetObject("lbFilepathSource.Image"), System.Drawing.Image)
        Me.lbFilepathSource.Location = New System.Drawing.Point(16, 104)
        Me.lbFilepathSource.Name = "lbFilepathSource"
        Me.lbFilepathSource.Size = New System.Drawing.Size(120, 16)
        Me.lbFilepathSource.TabIndex = 6
        '
        'tbDVRMtoMPEGPath
        '
        Me.tbDVRMtoMPEGPath.Location = New System.Drawing.Point(144, 64)
        Me.tbDVRMtoMPEGPath.Name = "tbDVRMtoMPEGPath"
        Me.tbDVRMtoMPEGPath.Size = New System.Drawing.Size(200, 20)
        Me.tbDVRMtoMPEGPath.TabIndex = 7
        Me.tbDVRMtoMPEGPath.Text = ""
        '
        'tbFilePathDest
        '
        Me.tbFilePathDest.Location = New System.Drawing.Point(144, 128)
        Me.tbFilePathDest.Name = "tbFilePathDest"
        Me.tbFilePathDest.Size = New System.Drawing.Size(200, 20)
        Me.tbFilePathDest.TabIndex = 8
        Me.tbFilePathDest.Text = ""
        '
        'tbFilePathSource
        '
        Me.tbFilePathSource.Location = New System.Drawing.Point(144, 96)
        Me.tbFilePathSource.Name = "tbFilePathSource"
        Me.tbFilePathSource.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tbFilePathSource.Size = New System.Drawing.Size(200, 20)
        Me.tbFilePathSource.TabIndex = 10
        Me.tbFilePathSource.Text = ""
        '
        'tbStartTime
        '
        Me.tbStartTime.Location = New System.Drawing.Point(144, 160)
        Me.tbStartTime.Name = "tbStartTime"
        Me.tbStartTime.Size = New System.Drawing.Size(200, 20)
        Me.tbStartTime.TabIndex = 11
        Me.tbStartTime.Text = ""
        '
        'tbIntervall
        '
        Me.tbIntervall.Location = New System.Drawing.Point(144, 192)
        Me.tbIntervall.Name = "tbIntervall"
        Me.tbIntervall.Size = New System.Drawing.Size(200, 20)
        Me.tbIntervall.TabIndex = 12
        Me.tbIntervall.Text = ""
        '
        'btnSave
        '
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.Location = New System.Drawing.Point(272, 320)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(72, 24)
        Me.btnSave.TabIndex = 13
        Me.btnSave.Text = "Save"
        '
        'lbLanguage
        '
        Me.lbLanguage.Image = CType(resources.GetObject("lbLanguage.Image"), System.Drawing.Image)
        Me.lbLanguage.Location = New System.Drawing.Point(16, 232)
        Me.lbLanguage.Name = "lbLanguage"
        Me.lbLanguage.Size = New System.Drawing.Size(120, 16)
        Me.lbLanguage.TabIndex = 14
        '
        'cbLanguage
        '
        Me.cbLanguage.Location = New System.Drawing.Point(144, 224)
        Me.cbLanguage.Name = "cbLanguage"
        Me.cbLanguage.Size = New System.Drawing.Size(200, 21)
        Me.cbLanguage.TabIndex = 15
        '
        'lbDeleteSource
        '
        Me.lbDeleteSource.Image = CType(resources.GetObject("lbDeleteSource.Image"), System.Drawing.Image)
        Me.lbDeleteSource.Location = New System.Drawing.Point(16, 320)
        Me.lbDeleteSource.Name = "lbDeleteSource"
        Me.lbDeleteSource.Size = New System.Drawing.Size(120, 16)
        Me.lbDeleteSource.TabIndex = 16
        '
        'chbDeleteSource
        '
        Me.chbDeleteSource.Image = CType(resources.GetObject("chbDeleteSource.Image"), System.Drawing.Image)
        Me.chbDeleteSource.Location = New System.Drawing.Point(144, 320)
        Me.chbDeleteSource.Name = "chbDeleteSource"
        Me.chbDeleteSource.Size = New System.Drawing.Size(16, 16)
        Me.chbDeleteSource.TabIndex = 17
        '
        'lbLicencekey
        '
        Me.lbLicencekey.Image = CType(resources.GetObject("lbLicencekey.Image"), System.Drawing.Image)
        Me.lbLicencekey.Location = New System.Drawing.Point(16, 264)
        Me.lbLicencekey.Name = "lbLicencekey"
        Me.lbLicencekey.Size = New System.Drawing.Size(120, 16)
        Me.lbLicencekey.TabIndex = 18
        '
        'tbLicencekey
        '
        Me.tbLicencekey.Location = New System.Drawing.Point(144, 256)
        Me.tbLicencekey.Name = "tbLicencekey"
        Me.tbLicencekey.Size = New System.Drawing.Size(200, 20)
        Me.tbLicencekey.TabIndex = 19
        Me.tbLicencekey.Text = ""
        '
        'btnLicence
        '
        Me.btnLicence.Image = CType(resources.GetObject("btnLicence.Image"), System.Drawing.Image)
        Me.btnLicence.Location = New System.Drawing.Point(192, 352)
        Me.btnLicence.Name = "btnLicence"
        Me.btnLicence.Size = New System.Drawing.Size(152, 24)
        Me.btnLicence.TabIndex = 20
        '
        'tbKundennr
        '
        Me.tbKundennr.Location = New System.Drawing.Point(144, 288)
        Me.tbKundennr.Name = "tbKundennr"
        Me.tbKundennr.Size = New System.Drawing.Size(200, 20)
        Me.tbKundennr.TabIndex = 22
        Me.tbKundennr.Text = ""
        '
        'lbKundennr
        '
        Me.lbKundennr.Image = CType(resources.GetObject("lbKundennr.Image"), System.Drawing.Image)
        Me.lbKundennr.Location = New System.Drawing.Point(16, 296)
        Me.lbKundennr.Name = "lbKundennr"
        Me.lbKundennr.Size = New System.Drawing.Size(120, 16)
        Me.lbKundennr.TabIndex = 21
        '
        'btnDBEmpty
        '
        Me.btnDBEmpty.Image = CType(resources.GetObject("btnDBEmpty.Image"), System.Drawing.Image)
        Me.btnDBEmpty.Location = New System.Drawing.Point(16, 352)
        Me.btnDBEmpty.Name = "btnDBEmpty"
        Me.btnDBEmpty.Size = New System.Drawing.Size(152, 23)
        Me.btnDBEmpty.TabIndex = 23
        '
        'FormConfig
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(360, 406)
        Me.Controls.Add(Me.btnDBEmpty)
        Me.Controls.Add(Me.tbKundennr)
        Me.Controls.Add(Me.lbKundennr)
        Me.Controls.Add(Me.btnLicence)
        Me.Controls.Add(Me.tbLicencekey)
        Me.Controls.Add(Me.lbLicencekey)
        Me.Controls.Add(Me.chbDeleteSource)
        Me.Controls.Add(Me.lbDeleteSource)
        Me.Controls.Add(Me.cbLanguage)
        Me.Controls.Add(Me.lbLanguage)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.tbIntervall)
        Me.Controls.Add(Me.tbStartTime)
        Me.Controls.Add(Me.tbFilePathSource)
        Me.Controls.Add(Me.tbFilePathDest)
        Me.Controls.Add(Me.tbDVRMtoMPEGPath)
        Me.Controls.Add(Me.lbFilepathSource)
        Me.Controls.Add(Me.lbFilepathDest)
        Me.Controls.Add(Me.lbStartTime)
        Me.Controls.Add(Me.lbIntervall)
        Me.Controls.Add(Me.lbHeadline)
        Me.Controls.Add(Me.lbDVRMtoMPEG_Path)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormConfig"
        Me.Text = "FormConfig"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lbHeadline As System.Windows.Forms.Label
    Friend WithEvents lbDVRMtoMPEG_Path As System.Windows.Forms.Label
    Friend WithEvents lbFilepathDest As System.Windows.Forms.Label
    Friend WithEvents lbFilepathSource As System.Windows.Forms.Label
    Friend WithEvents lbIntervall As System.Windows.Forms.Label
    Friend WithEvents chbDeleteSource As System.Windows.Forms.CheckBox
    Friend WithEvents lbStartTime As System.Windows.Forms.Label
    Friend WithEvents tbDVRMtoMPEGPath As System.Windows.Forms.TextBox
    Friend WithEvents tbFilePathDest As System.Windows.Forms.TextBox
    Friend WithEvents tbFilePathSource As System.Windows.Forms.TextBox
    Friend WithEvents tbStartTime As System.Windows.Forms.TextBox
    Friend WithEvents tbIntervall As System.Windows.Forms.TextBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents tbKundennr As System.Windows.Forms.TextBox
    Friend WithEvents cbLanguage As System.Windows.Forms.ComboBox
    Friend WithEvents lbLanguage As System.Windows.Forms.Label
    Friend WithEvents lbDeleteSource As System.Windows.Forms.Label
    Friend WithEvents lbLicencekey As System.Windows.Forms.Label
    Friend WithEvents tbLicencekey As System.Windows.Forms.TextBox
    Friend WithEvents btnLicence As System.Windows.Forms.Button
    Friend WithEvents lbKundennr As System.Windows.Forms.Label
    Friend WithEvents btnDBEmpty As System.Windows.Forms.Button

End Class
