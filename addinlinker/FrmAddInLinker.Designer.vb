<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FrmAddInLinker
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            If Disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAddInLinker))
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdAktivieren = New System.Windows.Forms.Button()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.txtStatusLIB = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtStatusDLL = New System.Windows.Forms.TextBox()
        Me.txtAktiviert = New System.Windows.Forms.TextBox()
        Me.txtStatusXLA = New System.Windows.Forms.TextBox()
        Me.txtSource = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.txtBitVersion = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtStartUpPath = New System.Windows.Forms.TextBox()
        Me.txtLibraryPath = New System.Windows.Forms.TextBox()
        Me.txtVersion = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdDeaktivieren = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.txtFunktionen = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkFunktionsmeldungenOff = New System.Windows.Forms.CheckBox()
        Me.chkMenubandOnOff = New System.Windows.Forms.CheckBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOK.Location = New System.Drawing.Point(450, 350)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 28)
        Me.cmdOK.TabIndex = 29
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdAktivieren
        '
        Me.cmdAktivieren.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAktivieren.Enabled = False
        Me.cmdAktivieren.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdAktivieren.Location = New System.Drawing.Point(206, 350)
        Me.cmdAktivieren.Name = "cmdAktivieren"
        Me.cmdAktivieren.Size = New System.Drawing.Size(116, 28)
        Me.cmdAktivieren.TabIndex = 28
        Me.cmdAktivieren.Text = "Add-In aktivieren"
        Me.cmdAktivieren.UseVisualStyleBackColor = True
        '
        'Frame2
        '
        Me.Frame2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Frame2.BackColor = System.Drawing.Color.Transparent
        Me.Frame2.Controls.Add(Me.txtStatusLIB)
        Me.Frame2.Controls.Add(Me.Label9)
        Me.Frame2.Controls.Add(Me.txtStatusDLL)
        Me.Frame2.Controls.Add(Me.txtAktiviert)
        Me.Frame2.Controls.Add(Me.txtStatusXLA)
        Me.Frame2.Controls.Add(Me.txtSource)
        Me.Frame2.Controls.Add(Me.Label7)
        Me.Frame2.Controls.Add(Me.Label6)
        Me.Frame2.Controls.Add(Me.Label5)
        Me.Frame2.Controls.Add(Me.Label4)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(6, 6)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(500, 294)
        Me.Frame2.TabIndex = 26
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Allgemein"
        '
        'txtStatusLIB
        '
        Me.txtStatusLIB.AcceptsReturn = True
        Me.txtStatusLIB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtStatusLIB.BackColor = System.Drawing.SystemColors.Window
        Me.txtStatusLIB.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStatusLIB.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStatusLIB.Location = New System.Drawing.Point(97, 58)
        Me.txtStatusLIB.MaxLength = 0
        Me.txtStatusLIB.Name = "txtStatusLIB"
        Me.txtStatusLIB.ReadOnly = True
        Me.txtStatusLIB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtStatusLIB.Size = New System.Drawing.Size(387, 20)
        Me.txtStatusLIB.TabIndex = 19
        Me.txtStatusLIB.Text = "..."
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(11, 61)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(80, 16)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "Status LIB:"
        '
        'txtStatusDLL
        '
        Me.txtStatusDLL.AcceptsReturn = True
        Me.txtStatusDLL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtStatusDLL.BackColor = System.Drawing.SystemColors.Window
        Me.txtStatusDLL.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStatusDLL.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStatusDLL.Location = New System.Drawing.Point(97, 79)
        Me.txtStatusDLL.MaxLength = 0
        Me.txtStatusDLL.Name = "txtStatusDLL"
        Me.txtStatusDLL.ReadOnly = True
        Me.txtStatusDLL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtStatusDLL.Size = New System.Drawing.Size(387, 20)
        Me.txtStatusDLL.TabIndex = 17
        Me.txtStatusDLL.Text = "..."
        '
        'txtAktiviert
        '
        Me.txtAktiviert.AcceptsReturn = True
        Me.txtAktiviert.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAktiviert.BackColor = System.Drawing.SystemColors.Window
        Me.txtAktiviert.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAktiviert.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAktiviert.Location = New System.Drawing.Point(97, 100)
        Me.txtAktiviert.MaxLength = 0
        Me.txtAktiviert.Name = "txtAktiviert"
        Me.txtAktiviert.ReadOnly = True
        Me.txtAktiviert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAktiviert.Size = New System.Drawing.Size(387, 20)
        Me.txtAktiviert.TabIndex = 15
        Me.txtAktiviert.Text = "..."
        '
        'txtStatusXLA
        '
        Me.txtStatusXLA.AcceptsReturn = True
        Me.txtStatusXLA.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtStatusXLA.BackColor = System.Drawing.SystemColors.Window
        Me.txtStatusXLA.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStatusXLA.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStatusXLA.Location = New System.Drawing.Point(97, 37)
        Me.txtStatusXLA.MaxLength = 0
        Me.txtStatusXLA.Name = "txtStatusXLA"
        Me.txtStatusXLA.ReadOnly = True
        Me.txtStatusXLA.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtStatusXLA.Size = New System.Drawing.Size(387, 20)
        Me.txtStatusXLA.TabIndex = 14
        Me.txtStatusXLA.Text = "..."
        '
        'txtSource
        '
        Me.txtSource.AcceptsReturn = True
        Me.txtSource.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSource.BackColor = System.Drawing.SystemColors.Window
        Me.txtSource.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSource.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSource.Location = New System.Drawing.Point(97, 16)
        Me.txtSource.MaxLength = 0
        Me.txtSource.Name = "txtSource"
        Me.txtSource.ReadOnly = True
        Me.txtSource.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSource.Size = New System.Drawing.Size(387, 20)
        Me.txtSource.TabIndex = 11
        Me.txtSource.Text = "..."
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(11, 82)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(80, 16)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Status DLL:"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(11, 103)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(80, 16)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Aktiviert:"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(11, 40)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(80, 16)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Status XLA:"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(11, 19)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(80, 16)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Verzeichnis:"
        '
        'Frame1
        '
        Me.Frame1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Frame1.BackColor = System.Drawing.Color.Transparent
        Me.Frame1.Controls.Add(Me.txtBitVersion)
        Me.Frame1.Controls.Add(Me.Label10)
        Me.Frame1.Controls.Add(Me.txtStartUpPath)
        Me.Frame1.Controls.Add(Me.txtLibraryPath)
        Me.Frame1.Controls.Add(Me.txtVersion)
        Me.Frame1.Controls.Add(Me.Label3)
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(6, 6)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(500, 112)
        Me.Frame1.TabIndex = 25
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Allgemein"
        '
        'txtBitVersion
        '
        Me.txtBitVersion.AcceptsReturn = True
        Me.txtBitVersion.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBitVersion.BackColor = System.Drawing.SystemColors.Window
        Me.txtBitVersion.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBitVersion.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBitVersion.Location = New System.Drawing.Point(444, 16)
        Me.txtBitVersion.MaxLength = 0
        Me.txtBitVersion.Name = "txtBitVersion"
        Me.txtBitVersion.ReadOnly = True
        Me.txtBitVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBitVersion.Size = New System.Drawing.Size(40, 20)
        Me.txtBitVersion.TabIndex = 9
        Me.txtBitVersion.Text = "..."
        Me.txtBitVersion.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(358, 19)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(80, 16)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "Bitness:"
        '
        'txtStartUpPath
        '
        Me.txtStartUpPath.AcceptsReturn = True
        Me.txtStartUpPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtStartUpPath.BackColor = System.Drawing.SystemColors.Window
        Me.txtStartUpPath.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStartUpPath.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStartUpPath.Location = New System.Drawing.Point(97, 58)
        Me.txtStartUpPath.MaxLength = 0
        Me.txtStartUpPath.Name = "txtStartUpPath"
        Me.txtStartUpPath.ReadOnly = True
        Me.txtStartUpPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtStartUpPath.Size = New System.Drawing.Size(387, 20)
        Me.txtStartUpPath.TabIndex = 7
        Me.txtStartUpPath.Text = "..."
        '
        'txtLibraryPath
        '
        Me.txtLibraryPath.AcceptsReturn = True
        Me.txtLibraryPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLibraryPath.BackColor = System.Drawing.SystemColors.Window
        Me.txtLibraryPath.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLibraryPath.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLibraryPath.Location = New System.Drawing.Point(97, 37)
        Me.txtLibraryPath.MaxLength = 0
        Me.txtLibraryPath.Name = "txtLibraryPath"
        Me.txtLibraryPath.ReadOnly = True
        Me.txtLibraryPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLibraryPath.Size = New System.Drawing.Size(387, 20)
        Me.txtLibraryPath.TabIndex = 5
        Me.txtLibraryPath.Text = "..."
        '
        'txtVersion
        '
        Me.txtVersion.AcceptsReturn = True
        Me.txtVersion.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVersion.BackColor = System.Drawing.SystemColors.Window
        Me.txtVersion.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtVersion.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtVersion.Location = New System.Drawing.Point(97, 16)
        Me.txtVersion.MaxLength = 0
        Me.txtVersion.Name = "txtVersion"
        Me.txtVersion.ReadOnly = True
        Me.txtVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtVersion.Size = New System.Drawing.Size(255, 20)
        Me.txtVersion.TabIndex = 4
        Me.txtVersion.Text = "..."
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(11, 61)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(80, 16)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "StartUpPath:"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(11, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(80, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "LibraryPath:"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(11, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(80, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Version:"
        '
        'cmdDeaktivieren
        '
        Me.cmdDeaktivieren.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDeaktivieren.Enabled = False
        Me.cmdDeaktivieren.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDeaktivieren.Location = New System.Drawing.Point(328, 350)
        Me.cmdDeaktivieren.Name = "cmdDeaktivieren"
        Me.cmdDeaktivieren.Size = New System.Drawing.Size(116, 28)
        Me.cmdDeaktivieren.TabIndex = 31
        Me.cmdDeaktivieren.Text = "Add-In deaktivieren"
        Me.cmdDeaktivieren.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Cursor = System.Windows.Forms.Cursors.Default
        Me.TabControl1.Location = New System.Drawing.Point(10, 10)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(520, 332)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Window
        Me.TabPage2.Controls.Add(Me.Frame2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(512, 306)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "HOAI-HonorarXLA"
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.SystemColors.Window
        Me.TabPage3.Controls.Add(Me.Frame3)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(512, 306)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = MyXLAName
        '
        'Frame3
        '
        Me.Frame3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Frame3.BackColor = System.Drawing.Color.Transparent
        Me.Frame3.Controls.Add(Me.txtFunktionen)
        Me.Frame3.Controls.Add(Me.Label8)
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(6, 6)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(503, 297)
        Me.Frame3.TabIndex = 28
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Allgemein"
        '
        'txtFunktionen
        '
        Me.txtFunktionen.AcceptsReturn = True
        Me.txtFunktionen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFunktionen.BackColor = System.Drawing.SystemColors.Window
        Me.txtFunktionen.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFunktionen.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFunktionen.Location = New System.Drawing.Point(97, 16)
        Me.txtFunktionen.MaxLength = 0
        Me.txtFunktionen.Multiline = True
        Me.txtFunktionen.Name = "txtFunktionen"
        Me.txtFunktionen.ReadOnly = True
        Me.txtFunktionen.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFunktionen.Size = New System.Drawing.Size(390, 20)
        Me.txtFunktionen.TabIndex = 19
        Me.txtFunktionen.Text = "..."
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(11, 19)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(80, 16)
        Me.Label8.TabIndex = 20
        Me.Label8.Text = "Status:"
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Window
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.Frame1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(512, 306)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Microsoft Excel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.chkFunktionsmeldungenOff)
        Me.GroupBox1.Controls.Add(Me.chkMenubandOnOff)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 124)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(500, 176)
        Me.GroupBox1.TabIndex = 26
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Optionen"
        '
        'chkFunktionsmeldungenOff
        '
        Me.chkFunktionsmeldungenOff.AutoSize = True
        Me.chkFunktionsmeldungenOff.Checked = True
        Me.chkFunktionsmeldungenOff.CheckState = System.Windows.Forms.CheckState.Indeterminate
        Me.chkFunktionsmeldungenOff.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkFunktionsmeldungenOff.Location = New System.Drawing.Point(14, 43)
        Me.chkFunktionsmeldungenOff.Name = "chkFunktionsmeldungenOff"
        Me.chkFunktionsmeldungenOff.Size = New System.Drawing.Size(220, 18)
        Me.chkFunktionsmeldungenOff.TabIndex = 23
        Me.chkFunktionsmeldungenOff.Text = "HOAI-Funktionsmeldungen deaktivieren"
        Me.chkFunktionsmeldungenOff.UseVisualStyleBackColor = True
        '
        'chkMenubandOnOff
        '
        Me.chkMenubandOnOff.AutoSize = True
        Me.chkMenubandOnOff.Checked = True
        Me.chkMenubandOnOff.CheckState = System.Windows.Forms.CheckState.Indeterminate
        Me.chkMenubandOnOff.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkMenubandOnOff.Location = New System.Drawing.Point(14, 19)
        Me.chkMenubandOnOff.Name = "chkMenubandOnOff"
        Me.chkMenubandOnOff.Size = New System.Drawing.Size(158, 18)
        Me.chkMenubandOnOff.TabIndex = 21
        Me.chkMenubandOnOff.Text = "HOAI-Menüband anzeigen"
        Me.chkMenubandOnOff.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(10, 350)
        Me.ProgressBar1.Maximum = 3
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(190, 28)
        Me.ProgressBar1.Step = 1
        Me.ProgressBar1.TabIndex = 20
        '
        'FrmAddInLinker
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(542, 390)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.cmdDeaktivieren)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdAktivieren)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FrmAddInLinker"
        Me.Text = "HOAI-HonorarXLA AddInLinker"
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
	Friend WithEvents cmdOK As System.Windows.Forms.Button
	Friend WithEvents cmdAktivieren As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents txtStatusDLL As System.Windows.Forms.TextBox
	Public WithEvents txtAktiviert As System.Windows.Forms.TextBox
	Public WithEvents txtStatusXLA As System.Windows.Forms.TextBox
	Public WithEvents txtSource As System.Windows.Forms.TextBox
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents txtStatusLIB As System.Windows.Forms.TextBox
	Public WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents cmdDeaktivieren As System.Windows.Forms.Button
	Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
	Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
	Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
	Public WithEvents txtStartUpPath As System.Windows.Forms.TextBox
	Public WithEvents txtLibraryPath As System.Windows.Forms.TextBox
	Public WithEvents txtVersion As System.Windows.Forms.TextBox
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents txtFunktionen As System.Windows.Forms.TextBox
	Public WithEvents Label8 As System.Windows.Forms.Label
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents chkFunktionsmeldungenOff As System.Windows.Forms.CheckBox
	Friend WithEvents chkMenubandOnOff As System.Windows.Forms.CheckBox
	Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
	Public WithEvents txtBitVersion As System.Windows.Forms.TextBox
	Public WithEvents Label10 As System.Windows.Forms.Label
#End Region
End Class
