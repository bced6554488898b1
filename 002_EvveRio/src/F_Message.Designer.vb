<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_Message
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents txtCodes As System.Windows.Forms.TextBox
	Public WithEvents txt_Schutz As System.Windows.Forms.TextBox
	Public WithEvents txt_AppID As System.Windows.Forms.TextBox
	Public WithEvents cmd_Cancel As System.Windows.Forms.Button
	Public WithEvents cmd_send As System.Windows.Forms.Button
	Public WithEvents txt_kommentar As System.Windows.Forms.TextBox
	Public WithEvents txt_company As System.Windows.Forms.TextBox
	Public WithEvents txt_name As System.Windows.Forms.TextBox
	Public WithEvents txt_email As System.Windows.Forms.TextBox
	Public WithEvents txt_tel As System.Windows.Forms.TextBox
	Public WithEvents txt_date As System.Windows.Forms.TextBox
	Public WithEvents txt_version As System.Windows.Forms.TextBox
	Public WithEvents txt_Application As System.Windows.Forms.TextBox
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(F_Message))
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.txtCodes = New System.Windows.Forms.TextBox
		Me.txt_Schutz = New System.Windows.Forms.TextBox
		Me.txt_AppID = New System.Windows.Forms.TextBox
		Me.cmd_Cancel = New System.Windows.Forms.Button
		Me.cmd_send = New System.Windows.Forms.Button
		Me.txt_kommentar = New System.Windows.Forms.TextBox
		Me.txt_company = New System.Windows.Forms.TextBox
		Me.txt_name = New System.Windows.Forms.TextBox
		Me.txt_email = New System.Windows.Forms.TextBox
		Me.txt_tel = New System.Windows.Forms.TextBox
		Me.txt_date = New System.Windows.Forms.TextBox
		Me.txt_version = New System.Windows.Forms.TextBox
		Me.txt_Application = New System.Windows.Forms.TextBox
		Me.Label4 = New System.Windows.Forms.Label
		Me.Label9 = New System.Windows.Forms.Label
		Me.Label8 = New System.Windows.Forms.Label
		Me.Label7 = New System.Windows.Forms.Label
		Me.Label6 = New System.Windows.Forms.Label
		Me.Label5 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.SuspendLayout()
		Me.ToolTip1.Active = True
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Text = "Nachricht verfassen"
		Me.ClientSize = New System.Drawing.Size(320, 347)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.Icon = CType(resources.GetObject("F_Message.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultLocation
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ControlBox = True
		Me.Enabled = True
		Me.KeyPreview = False
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = True
		Me.HelpButton = False
		Me.WindowState = System.Windows.Forms.FormWindowState.Normal
		Me.Name = "F_Message"
		Me.txtCodes.AutoSize = False
		Me.txtCodes.Enabled = False
		Me.txtCodes.Size = New System.Drawing.Size(234, 59)
		Me.txtCodes.Location = New System.Drawing.Point(84, 144)
		Me.txtCodes.Multiline = True
		Me.txtCodes.TabIndex = 20
		Me.ToolTip1.SetToolTip(Me.txtCodes, "Firmenname")
		Me.txtCodes.AcceptsReturn = True
		Me.txtCodes.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		Me.txtCodes.BackColor = System.Drawing.SystemColors.Window
		Me.txtCodes.CausesValidation = True
		Me.txtCodes.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtCodes.HideSelection = True
		Me.txtCodes.ReadOnly = False
		Me.txtCodes.MaxLength = 0
		Me.txtCodes.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtCodes.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtCodes.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.txtCodes.TabStop = True
		Me.txtCodes.Visible = True
		Me.txtCodes.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtCodes.Name = "txtCodes"
		Me.txt_Schutz.AutoSize = False
		Me.txt_Schutz.BackColor = System.Drawing.Color.Red
		Me.txt_Schutz.Size = New System.Drawing.Size(73, 19)
		Me.txt_Schutz.Location = New System.Drawing.Point(8, 248)
		Me.txt_Schutz.TabIndex = 19
		Me.txt_Schutz.Text = "Schutz"
		Me.txt_Schutz.Visible = False
		Me.txt_Schutz.AcceptsReturn = True
		Me.txt_Schutz.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		Me.txt_Schutz.CausesValidation = True
		Me.txt_Schutz.Enabled = True
		Me.txt_Schutz.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txt_Schutz.HideSelection = True
		Me.txt_Schutz.ReadOnly = False
		Me.txt_Schutz.MaxLength = 0
		Me.txt_Schutz.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txt_Schutz.MultiLine = False
		Me.txt_Schutz.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txt_Schutz.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.txt_Schutz.TabStop = True
		Me.txt_Schutz.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txt_Schutz.Name = "txt_Schutz"
		Me.txt_AppID.AutoSize = False
		Me.txt_AppID.BackColor = System.Drawing.Color.Red
		Me.txt_AppID.Size = New System.Drawing.Size(73, 19)
		Me.txt_AppID.Location = New System.Drawing.Point(8, 232)
		Me.txt_AppID.TabIndex = 18
		Me.txt_AppID.Text = "AppID"
		Me.txt_AppID.Visible = False
		Me.txt_AppID.AcceptsReturn = True
		Me.txt_AppID.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		Me.txt_AppID.CausesValidation = True
		Me.txt_AppID.Enabled = True
		Me.txt_AppID.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txt_AppID.HideSelection = True
		Me.txt_AppID.ReadOnly = False
		Me.txt_AppID.MaxLength = 0
		Me.txt_AppID.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txt_AppID.MultiLine = False
		Me.txt_AppID.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txt_AppID.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.txt_AppID.TabStop = True
		Me.txt_AppID.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txt_AppID.Name = "txt_AppID"
		Me.cmd_Cancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.cmd_Cancel.Text = "Abbrechen"
		Me.cmd_Cancel.Size = New System.Drawing.Size(90, 17)
		Me.cmd_Cancel.Location = New System.Drawing.Point(136, 330)
		Me.cmd_Cancel.TabIndex = 9
		Me.cmd_Cancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmd_Cancel.CausesValidation = True
		Me.cmd_Cancel.Enabled = True
		Me.cmd_Cancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmd_Cancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmd_Cancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmd_Cancel.TabStop = True
		Me.cmd_Cancel.Name = "cmd_Cancel"
		Me.cmd_send.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.cmd_send.Text = "Absenden"
		Me.cmd_send.Size = New System.Drawing.Size(90, 17)
		Me.cmd_send.Location = New System.Drawing.Point(226, 330)
		Me.cmd_send.TabIndex = 8
		Me.cmd_send.BackColor = System.Drawing.SystemColors.Control
		Me.cmd_send.CausesValidation = True
		Me.cmd_send.Enabled = True
		Me.cmd_send.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmd_send.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmd_send.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmd_send.TabStop = True
		Me.cmd_send.Name = "cmd_send"
		Me.txt_kommentar.AutoSize = False
		Me.txt_kommentar.Size = New System.Drawing.Size(234, 113)
		Me.txt_kommentar.Location = New System.Drawing.Point(84, 208)
		Me.txt_kommentar.Multiline = True
		Me.txt_kommentar.TabIndex = 7
		Me.ToolTip1.SetToolTip(Me.txt_kommentar, "Zusatzbeschreibung")
		Me.txt_kommentar.AcceptsReturn = True
		Me.txt_kommentar.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		Me.txt_kommentar.BackColor = System.Drawing.SystemColors.Window
		Me.txt_kommentar.CausesValidation = True
		Me.txt_kommentar.Enabled = True
		Me.txt_kommentar.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txt_kommentar.HideSelection = True
		Me.txt_kommentar.ReadOnly = False
		Me.txt_kommentar.MaxLength = 0
		Me.txt_kommentar.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txt_kommentar.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txt_kommentar.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.txt_kommentar.TabStop = True
		Me.txt_kommentar.Visible = True
		Me.txt_kommentar.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txt_kommentar.Name = "txt_kommentar"
		Me.txt_company.AutoSize = False
		Me.txt_company.Size = New System.Drawing.Size(234, 19)
		Me.txt_company.Location = New System.Drawing.Point(84, 124)
		Me.txt_company.TabIndex = 6
		Me.ToolTip1.SetToolTip(Me.txt_company, "Firmenname")
		Me.txt_company.AcceptsReturn = True
		Me.txt_company.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		Me.txt_company.BackColor = System.Drawing.SystemColors.Window
		Me.txt_company.CausesValidation = True
		Me.txt_company.Enabled = True
		Me.txt_company.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txt_company.HideSelection = True
		Me.txt_company.ReadOnly = False
		Me.txt_company.MaxLength = 0
		Me.txt_company.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txt_company.MultiLine = False
		Me.txt_company.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txt_company.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.txt_company.TabStop = True
		Me.txt_company.Visible = True
		Me.txt_company.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txt_company.Name = "txt_company"
		Me.txt_name.AutoSize = False
		Me.txt_name.Size = New System.Drawing.Size(234, 19)
		Me.txt_name.Location = New System.Drawing.Point(84, 64)
		Me.txt_name.TabIndex = 3
		Me.ToolTip1.SetToolTip(Me.txt_name, "Name des Anwenders")
		Me.txt_name.AcceptsReturn = True
		Me.txt_name.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		Me.txt_name.BackColor = System.Drawing.SystemColors.Window
		Me.txt_name.CausesValidation = True
		Me.txt_name.Enabled = True
		Me.txt_name.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txt_name.HideSelection = True
		Me.txt_name.ReadOnly = False
		Me.txt_name.MaxLength = 0
		Me.txt_name.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txt_name.MultiLine = False
		Me.txt_name.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txt_name.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.txt_name.TabStop = True
		Me.txt_name.Visible = True
		Me.txt_name.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txt_name.Name = "txt_name"
		Me.txt_email.AutoSize = False
		Me.txt_email.Size = New System.Drawing.Size(234, 19)
		Me.txt_email.Location = New System.Drawing.Point(84, 84)
		Me.txt_email.TabIndex = 4
		Me.ToolTip1.SetToolTip(Me.txt_email, "Mailadresse des Anwenders")
		Me.txt_email.AcceptsReturn = True
		Me.txt_email.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		Me.txt_email.BackColor = System.Drawing.SystemColors.Window
		Me.txt_email.CausesValidation = True
		Me.txt_email.Enabled = True
		Me.txt_email.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txt_email.HideSelection = True
		Me.txt_email.ReadOnly = False
		Me.txt_email.MaxLength = 0
		Me.txt_email.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txt_email.MultiLine = False
		Me.txt_email.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txt_email.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.txt_email.TabStop = True
		Me.txt_email.Visible = True
		Me.txt_email.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txt_email.Name = "txt_email"
		Me.txt_tel.AutoSize = False
		Me.txt_tel.Size = New System.Drawing.Size(234, 19)
		Me.txt_tel.Location = New System.Drawing.Point(84, 104)
		Me.txt_tel.TabIndex = 5
		Me.ToolTip1.SetToolTip(Me.txt_tel, "Telefonnummer (incl. internationale Vorwahl)")
		Me.txt_tel.AcceptsReturn = True
		Me.txt_tel.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		Me.txt_tel.BackColor = System.Drawing.SystemColors.Window
		Me.txt_tel.CausesValidation = True
		Me.txt_tel.Enabled = True
		Me.txt_tel.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txt_tel.HideSelection = True
		Me.txt_tel.ReadOnly = False
		Me.txt_tel.MaxLength = 0
		Me.txt_tel.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txt_tel.MultiLine = False
		Me.txt_tel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txt_tel.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.txt_tel.TabStop = True
		Me.txt_tel.Visible = True
		Me.txt_tel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txt_tel.Name = "txt_tel"
		Me.txt_date.AutoSize = False
		Me.txt_date.Enabled = False
		Me.txt_date.Size = New System.Drawing.Size(234, 19)
		Me.txt_date.Location = New System.Drawing.Point(84, 44)
		Me.txt_date.TabIndex = 2
		Me.ToolTip1.SetToolTip(Me.txt_date, "Datum aktuell")
		Me.txt_date.AcceptsReturn = True
		Me.txt_date.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		Me.txt_date.BackColor = System.Drawing.SystemColors.Window
		Me.txt_date.CausesValidation = True
		Me.txt_date.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txt_date.HideSelection = True
		Me.txt_date.ReadOnly = False
		Me.txt_date.MaxLength = 0
		Me.txt_date.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txt_date.MultiLine = False
		Me.txt_date.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txt_date.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.txt_date.TabStop = True
		Me.txt_date.Visible = True
		Me.txt_date.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txt_date.Name = "txt_date"
		Me.txt_version.AutoSize = False
		Me.txt_version.Size = New System.Drawing.Size(234, 19)
		Me.txt_version.Location = New System.Drawing.Point(84, 24)
		Me.txt_version.TabIndex = 1
		Me.ToolTip1.SetToolTip(Me.txt_version, "Versionsnummer der Anwendung")
		Me.txt_version.AcceptsReturn = True
		Me.txt_version.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		Me.txt_version.BackColor = System.Drawing.SystemColors.Window
		Me.txt_version.CausesValidation = True
		Me.txt_version.Enabled = True
		Me.txt_version.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txt_version.HideSelection = True
		Me.txt_version.ReadOnly = False
		Me.txt_version.MaxLength = 0
		Me.txt_version.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txt_version.MultiLine = False
		Me.txt_version.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txt_version.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.txt_version.TabStop = True
		Me.txt_version.Visible = True
		Me.txt_version.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txt_version.Name = "txt_version"
		Me.txt_Application.AutoSize = False
		Me.txt_Application.Size = New System.Drawing.Size(234, 19)
		Me.txt_Application.Location = New System.Drawing.Point(84, 4)
		Me.txt_Application.TabIndex = 0
		Me.ToolTip1.SetToolTip(Me.txt_Application, "Name der Anwendung")
		Me.txt_Application.AcceptsReturn = True
		Me.txt_Application.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		Me.txt_Application.BackColor = System.Drawing.SystemColors.Window
		Me.txt_Application.CausesValidation = True
		Me.txt_Application.Enabled = True
		Me.txt_Application.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txt_Application.HideSelection = True
		Me.txt_Application.ReadOnly = False
		Me.txt_Application.MaxLength = 0
		Me.txt_Application.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txt_Application.MultiLine = False
		Me.txt_Application.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txt_Application.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.txt_Application.TabStop = True
		Me.txt_Application.Visible = True
		Me.txt_Application.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txt_Application.Name = "txt_Application"
		Me.Label4.Text = "Codes:"
		Me.Label4.Size = New System.Drawing.Size(75, 19)
		Me.Label4.Location = New System.Drawing.Point(4, 147)
		Me.Label4.TabIndex = 21
		Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Enabled = True
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.UseMnemonic = True
		Me.Label4.Visible = True
		Me.Label4.AutoSize = False
		Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.Label4.Name = "Label4"
		Me.Label9.Text = "Kommentar:"
		Me.Label9.Size = New System.Drawing.Size(75, 19)
		Me.Label9.Location = New System.Drawing.Point(4, 208)
		Me.Label9.TabIndex = 16
		Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.Label9.BackColor = System.Drawing.SystemColors.Control
		Me.Label9.Enabled = True
		Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label9.UseMnemonic = True
		Me.Label9.Visible = True
		Me.Label9.AutoSize = False
		Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.Label9.Name = "Label9"
		Me.Label8.Text = "Firma:*"
		Me.Label8.Size = New System.Drawing.Size(75, 19)
		Me.Label8.Location = New System.Drawing.Point(4, 127)
		Me.Label8.TabIndex = 15
		Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.Label8.BackColor = System.Drawing.SystemColors.Control
		Me.Label8.Enabled = True
		Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label8.UseMnemonic = True
		Me.Label8.Visible = True
		Me.Label8.AutoSize = False
		Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.Label8.Name = "Label8"
		Me.Label7.Text = "Name:*"
		Me.Label7.Size = New System.Drawing.Size(75, 19)
		Me.Label7.Location = New System.Drawing.Point(4, 67)
		Me.Label7.TabIndex = 13
		Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.Label7.BackColor = System.Drawing.SystemColors.Control
		Me.Label7.Enabled = True
		Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label7.UseMnemonic = True
		Me.Label7.Visible = True
		Me.Label7.AutoSize = False
		Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.Label7.Name = "Label7"
		Me.Label6.Text = "E-Mail:"
		Me.Label6.Size = New System.Drawing.Size(75, 19)
		Me.Label6.Location = New System.Drawing.Point(4, 87)
		Me.Label6.TabIndex = 14
		Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.Label6.BackColor = System.Drawing.SystemColors.Control
		Me.Label6.Enabled = True
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label6.UseMnemonic = True
		Me.Label6.Visible = True
		Me.Label6.AutoSize = False
		Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.Label6.Name = "Label6"
		Me.Label5.Text = "Tel.:"
		Me.Label5.Size = New System.Drawing.Size(75, 19)
		Me.Label5.Location = New System.Drawing.Point(4, 107)
		Me.Label5.TabIndex = 17
		Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.Enabled = True
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.UseMnemonic = True
		Me.Label5.Visible = True
		Me.Label5.AutoSize = False
		Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.Label5.Name = "Label5"
		Me.Label3.Text = "Datum:"
		Me.Label3.Size = New System.Drawing.Size(75, 19)
		Me.Label3.Location = New System.Drawing.Point(4, 47)
		Me.Label3.TabIndex = 12
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Enabled = True
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.UseMnemonic = True
		Me.Label3.Visible = True
		Me.Label3.AutoSize = False
		Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.Label3.Name = "Label3"
		Me.Label2.Text = "Version:"
		Me.Label2.Size = New System.Drawing.Size(75, 19)
		Me.Label2.Location = New System.Drawing.Point(4, 27)
		Me.Label2.TabIndex = 11
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Enabled = True
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.UseMnemonic = True
		Me.Label2.Visible = True
		Me.Label2.AutoSize = False
		Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.Label2.Name = "Label2"
		Me.Label1.Text = "Anwendung:*"
		Me.Label1.Size = New System.Drawing.Size(75, 19)
		Me.Label1.Location = New System.Drawing.Point(4, 7)
		Me.Label1.TabIndex = 10
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Enabled = True
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.UseMnemonic = True
		Me.Label1.Visible = True
		Me.Label1.AutoSize = False
		Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.Label1.Name = "Label1"
		Me.Controls.Add(txtCodes)
		Me.Controls.Add(txt_Schutz)
		Me.Controls.Add(txt_AppID)
		Me.Controls.Add(cmd_Cancel)
		Me.Controls.Add(cmd_send)
		Me.Controls.Add(txt_kommentar)
		Me.Controls.Add(txt_company)
		Me.Controls.Add(txt_name)
		Me.Controls.Add(txt_email)
		Me.Controls.Add(txt_tel)
		Me.Controls.Add(txt_date)
		Me.Controls.Add(txt_version)
		Me.Controls.Add(txt_Application)
		Me.Controls.Add(Label4)
		Me.Controls.Add(Label9)
		Me.Controls.Add(Label8)
		Me.Controls.Add(Label7)
		Me.Controls.Add(Label6)
		Me.Controls.Add(Label5)
		Me.Controls.Add(Label3)
		Me.Controls.Add(Label2)
		Me.Controls.Add(Label1)
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
#End Region 
End Class
