<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmTrialversion
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmTrialversion))
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtRegCodePart4 = New System.Windows.Forms.TextBox()
        Me.txtRegCodePart3 = New System.Windows.Forms.TextBox()
        Me.txtRegCodePart2 = New System.Windows.Forms.TextBox()
        Me.txtRegCodePart1 = New System.Windows.Forms.TextBox()
        Me.txtTestzeitraum = New System.Windows.Forms.TextBox()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.ChkProxyAnmeldung = New System.Windows.Forms.CheckBox()
        Me.txtProxyPassword = New System.Windows.Forms.TextBox()
        Me.LblPasswort = New System.Windows.Forms.Label()
        Me.txtProxyUserName = New System.Windows.Forms.TextBox()
        Me.LblUser = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtProxyPort = New System.Windows.Forms.TextBox()
        Me.txtProxyIP = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.chkProxyserver = New System.Windows.Forms.CheckBox()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.BtnProxy = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.OK_Button.Location = New System.Drawing.Point(157, 303)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Padding = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.OK_Button.Size = New System.Drawing.Size(127, 23)
        Me.OK_Button.TabIndex = 5
        Me.OK_Button.Text = "Lizenz registrieren"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(290, 303)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 6
        Me.Cancel_Button.Text = "Abbrechen"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.ImageList = Me.ImageList1
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(349, 285)
        Me.TabControl1.TabIndex = 100
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 23)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(341, 258)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Lizenz"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.LinkLabel1)
        Me.GroupBox1.Controls.Add(Me.TextBox6)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtRegCodePart4)
        Me.GroupBox1.Controls.Add(Me.txtRegCodePart3)
        Me.GroupBox1.Controls.Add(Me.txtRegCodePart2)
        Me.GroupBox1.Controls.Add(Me.txtRegCodePart1)
        Me.GroupBox1.Controls.Add(Me.txtTestzeitraum)
        Me.GroupBox1.Controls.Add(Me.lblVersion)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(329, 246)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Lizenzinformationen"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.LinkColor = System.Drawing.SystemColors.ControlText
        Me.LinkLabel1.Location = New System.Drawing.Point(7, 201)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(100, 13)
        Me.LinkLabel1.TabIndex = 108
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "www.melraro.de"
        '
        'TextBox6
        '
        Me.TextBox6.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox6.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox6.Location = New System.Drawing.Point(10, 164)
        Me.TextBox6.Multiline = True
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.ReadOnly = True
        Me.TextBox6.Size = New System.Drawing.Size(288, 34)
        Me.TextBox6.TabIndex = 107
        Me.TextBox6.TabStop = False
        Me.TextBox6.Text = "Sie erhalten Ihren persönlichen Produktcode nach Ihrer Bestellung unter:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 108)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(71, 13)
        Me.Label2.TabIndex = 106
        Me.Label2.Text = "Produktcode:"
        '
        'txtRegCodePart4
        '
        Me.txtRegCodePart4.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtRegCodePart4.Location = New System.Drawing.Point(226, 133)
        Me.txtRegCodePart4.MaxLength = 5
        Me.txtRegCodePart4.Name = "txtRegCodePart4"
        Me.txtRegCodePart4.Size = New System.Drawing.Size(66, 20)
        Me.txtRegCodePart4.TabIndex = 105
        Me.txtRegCodePart4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtRegCodePart3
        '
        Me.txtRegCodePart3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtRegCodePart3.Location = New System.Drawing.Point(154, 133)
        Me.txtRegCodePart3.MaxLength = 5
        Me.txtRegCodePart3.Name = "txtRegCodePart3"
        Me.txtRegCodePart3.Size = New System.Drawing.Size(66, 20)
        Me.txtRegCodePart3.TabIndex = 104
        Me.txtRegCodePart3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtRegCodePart2
        '
        Me.txtRegCodePart2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtRegCodePart2.Location = New System.Drawing.Point(82, 133)
        Me.txtRegCodePart2.MaxLength = 5
        Me.txtRegCodePart2.Name = "txtRegCodePart2"
        Me.txtRegCodePart2.Size = New System.Drawing.Size(66, 20)
        Me.txtRegCodePart2.TabIndex = 103
        Me.txtRegCodePart2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtRegCodePart1
        '
        Me.txtRegCodePart1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtRegCodePart1.Location = New System.Drawing.Point(10, 133)
        Me.txtRegCodePart1.MaxLength = 5
        Me.txtRegCodePart1.Name = "txtRegCodePart1"
        Me.txtRegCodePart1.Size = New System.Drawing.Size(66, 20)
        Me.txtRegCodePart1.TabIndex = 102
        Me.txtRegCodePart1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtTestzeitraum
        '
        Me.txtTestzeitraum.BackColor = System.Drawing.SystemColors.Window
        Me.txtTestzeitraum.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtTestzeitraum.Location = New System.Drawing.Point(10, 61)
        Me.txtTestzeitraum.Multiline = True
        Me.txtTestzeitraum.Name = "txtTestzeitraum"
        Me.txtTestzeitraum.ReadOnly = True
        Me.txtTestzeitraum.Size = New System.Drawing.Size(282, 44)
        Me.txtTestzeitraum.TabIndex = 101
        Me.txtTestzeitraum.TabStop = False
        Me.txtTestzeitraum.Text = "txtTestzeitraum"
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.Location = New System.Drawing.Point(6, 28)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(94, 24)
        Me.lblVersion.TabIndex = 100
        Me.lblVersion.Text = "lblVersion"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox9)
        Me.TabPage2.ImageIndex = 1
        Me.TabPage2.Location = New System.Drawing.Point(4, 23)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(341, 258)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Proxy"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        Me.GroupBox9.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox9.Controls.Add(Me.ChkProxyAnmeldung)
        Me.GroupBox9.Controls.Add(Me.txtProxyPassword)
        Me.GroupBox9.Controls.Add(Me.LblPasswort)
        Me.GroupBox9.Controls.Add(Me.txtProxyUserName)
        Me.GroupBox9.Controls.Add(Me.LblUser)
        Me.GroupBox9.Controls.Add(Me.Label8)
        Me.GroupBox9.Controls.Add(Me.txtProxyPort)
        Me.GroupBox9.Controls.Add(Me.txtProxyIP)
        Me.GroupBox9.Controls.Add(Me.Label7)
        Me.GroupBox9.Controls.Add(Me.chkProxyserver)
        Me.GroupBox9.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(329, 213)
        Me.GroupBox9.TabIndex = 1
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Proxyserver"
        '
        'ChkProxyAnmeldung
        '
        Me.ChkProxyAnmeldung.AutoSize = True
        Me.ChkProxyAnmeldung.Enabled = False
        Me.ChkProxyAnmeldung.Location = New System.Drawing.Point(14, 102)
        Me.ChkProxyAnmeldung.Name = "ChkProxyAnmeldung"
        Me.ChkProxyAnmeldung.Size = New System.Drawing.Size(134, 17)
        Me.ChkProxyAnmeldung.TabIndex = 9
        Me.ChkProxyAnmeldung.Text = "Anmeldung erforderlich"
        Me.ChkProxyAnmeldung.UseVisualStyleBackColor = True
        '
        'txtProxyPassword
        '
        Me.txtProxyPassword.Location = New System.Drawing.Point(73, 154)
        Me.txtProxyPassword.Name = "txtProxyPassword"
        Me.txtProxyPassword.Size = New System.Drawing.Size(240, 20)
        Me.txtProxyPassword.TabIndex = 8
        Me.txtProxyPassword.UseSystemPasswordChar = True
        '
        'LblPasswort
        '
        Me.LblPasswort.AutoSize = True
        Me.LblPasswort.Enabled = False
        Me.LblPasswort.Location = New System.Drawing.Point(11, 157)
        Me.LblPasswort.Name = "LblPasswort"
        Me.LblPasswort.Size = New System.Drawing.Size(53, 13)
        Me.LblPasswort.TabIndex = 7
        Me.LblPasswort.Text = "Passwort:"
        '
        'txtProxyUserName
        '
        Me.txtProxyUserName.Location = New System.Drawing.Point(73, 128)
        Me.txtProxyUserName.Name = "txtProxyUserName"
        Me.txtProxyUserName.Size = New System.Drawing.Size(240, 20)
        Me.txtProxyUserName.TabIndex = 6
        '
        'LblUser
        '
        Me.LblUser.AutoSize = True
        Me.LblUser.Enabled = False
        Me.LblUser.Location = New System.Drawing.Point(11, 131)
        Me.LblUser.Name = "LblUser"
        Me.LblUser.Size = New System.Drawing.Size(32, 13)
        Me.LblUser.TabIndex = 5
        Me.LblUser.Text = "User:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(223, 53)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(32, 13)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "Port: "
        '
        'txtProxyPort
        '
        Me.txtProxyPort.Location = New System.Drawing.Point(261, 50)
        Me.txtProxyPort.MaxLength = 4
        Me.txtProxyPort.Name = "txtProxyPort"
        Me.txtProxyPort.Size = New System.Drawing.Size(52, 20)
        Me.txtProxyPort.TabIndex = 3
        '
        'txtProxyIP
        '
        Me.txtProxyIP.Location = New System.Drawing.Point(73, 50)
        Me.txtProxyIP.Name = "txtProxyIP"
        Me.txtProxyIP.Size = New System.Drawing.Size(144, 20)
        Me.txtProxyIP.TabIndex = 2
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(11, 53)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(51, 13)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Adresse: "
        '
        'chkProxyserver
        '
        Me.chkProxyserver.AutoSize = True
        Me.chkProxyserver.Location = New System.Drawing.Point(14, 22)
        Me.chkProxyserver.Name = "chkProxyserver"
        Me.chkProxyserver.Size = New System.Drawing.Size(137, 17)
        Me.chkProxyserver.TabIndex = 0
        Me.chkProxyserver.Text = "Proxyserver verwenden"
        Me.chkProxyserver.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "09718_network_on.png")
        Me.ImageList1.Images.SetKeyName(1, "09719_network_off.png")
        '
        'BtnProxy
        '
        Me.BtnProxy.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnProxy.ImageIndex = 1
        Me.BtnProxy.ImageList = Me.ImageList1
        Me.BtnProxy.Location = New System.Drawing.Point(12, 303)
        Me.BtnProxy.Name = "BtnProxy"
        Me.BtnProxy.Padding = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.BtnProxy.Size = New System.Drawing.Size(139, 23)
        Me.BtnProxy.TabIndex = 101
        Me.BtnProxy.Text = "Verbindung prüfen"
        Me.BtnProxy.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnProxy.UseVisualStyleBackColor = True
        Me.BtnProxy.Visible = False
        '
        'FrmTrialversion
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(373, 344)
        Me.Controls.Add(Me.BtnProxy)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmTrialversion"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "HOAI-HonorarXLA Produktregistrierung"
        Me.TopMost = True
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtRegCodePart4 As System.Windows.Forms.TextBox
    Friend WithEvents txtRegCodePart3 As System.Windows.Forms.TextBox
    Friend WithEvents txtRegCodePart2 As System.Windows.Forms.TextBox
    Friend WithEvents txtRegCodePart1 As System.Windows.Forms.TextBox
    Friend WithEvents txtTestzeitraum As System.Windows.Forms.TextBox
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents ChkProxyAnmeldung As System.Windows.Forms.CheckBox
    Friend WithEvents txtProxyPassword As System.Windows.Forms.TextBox
    Friend WithEvents LblPasswort As System.Windows.Forms.Label
    Friend WithEvents txtProxyUserName As System.Windows.Forms.TextBox
    Friend WithEvents LblUser As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtProxyPort As System.Windows.Forms.TextBox
    Friend WithEvents txtProxyIP As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents chkProxyserver As System.Windows.Forms.CheckBox
    Friend WithEvents BtnProxy As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
End Class
