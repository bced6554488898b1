<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_Main
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdReRegister As System.Windows.Forms.Button
    Public WithEvents cmd_StartIE As System.Windows.Forms.Button
    Public WithEvents cmd_OK As System.Windows.Forms.Button
    Public WithEvents cmd_doDownload As System.Windows.Forms.Button
    Public WithEvents cmd_cancel As System.Windows.Forms.Button
    Public WithEvents _StatusBar1_Panel1 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents _StatusBar1_Panel2 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents _StatusBar1_Panel3 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents StatusBar1 As System.Windows.Forms.StatusStrip
    Public WithEvents prgBar_All As System.Windows.Forms.ProgressBar
    Public WithEvents lbl_Message As System.Windows.Forms.Label
    Public WithEvents lbl_descfortsch As System.Windows.Forms.Label
    Public WithEvents lbl_transfermenge As System.Windows.Forms.Label
    Public WithEvents lbl_Error As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(F_Main))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdReRegister = New System.Windows.Forms.Button()
        Me.cmd_StartIE = New System.Windows.Forms.Button()
        Me.cmd_OK = New System.Windows.Forms.Button()
        Me.cmd_doDownload = New System.Windows.Forms.Button()
        Me.cmd_cancel = New System.Windows.Forms.Button()
        Me.StatusBar1 = New System.Windows.Forms.StatusStrip()
        Me._StatusBar1_Panel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me._StatusBar1_Panel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me._StatusBar1_Panel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.prgBar_All = New System.Windows.Forms.ProgressBar()
        Me.lbl_Message = New System.Windows.Forms.Label()
        Me.lbl_descfortsch = New System.Windows.Forms.Label()
        Me.lbl_transfermenge = New System.Windows.Forms.Label()
        Me.lbl_Error = New System.Windows.Forms.Label()
        Me.chkLFiles = New System.Windows.Forms.ListBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.StatusBar1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdReRegister
        '
        Me.cmdReRegister.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReRegister.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReRegister.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReRegister.Location = New System.Drawing.Point(128, 176)
        Me.cmdReRegister.Name = "cmdReRegister"
        Me.cmdReRegister.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReRegister.Size = New System.Drawing.Size(131, 17)
        Me.cmdReRegister.TabIndex = 13
        Me.cmdReRegister.Text = "Neuen Code anfordern"
        Me.cmdReRegister.UseVisualStyleBackColor = False
        Me.cmdReRegister.Visible = False
        '
        'cmd_StartIE
        '
        Me.cmd_StartIE.BackColor = System.Drawing.SystemColors.Control
        Me.cmd_StartIE.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmd_StartIE.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd_StartIE.Location = New System.Drawing.Point(152, 176)
        Me.cmd_StartIE.Name = "cmd_StartIE"
        Me.cmd_StartIE.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmd_StartIE.Size = New System.Drawing.Size(73, 17)
        Me.cmd_StartIE.TabIndex = 11
        Me.cmd_StartIE.Text = "StartIE"
        Me.cmd_StartIE.UseVisualStyleBackColor = False
        Me.cmd_StartIE.Visible = False
        '
        'cmd_OK
        '
        Me.cmd_OK.BackColor = System.Drawing.SystemColors.Control
        Me.cmd_OK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmd_OK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd_OK.Location = New System.Drawing.Point(316, 176)
        Me.cmd_OK.Name = "cmd_OK"
        Me.cmd_OK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmd_OK.Size = New System.Drawing.Size(67, 17)
        Me.cmd_OK.TabIndex = 9
        Me.cmd_OK.Text = "OK"
        Me.cmd_OK.UseVisualStyleBackColor = False
        '
        'cmd_doDownload
        '
        Me.cmd_doDownload.BackColor = System.Drawing.SystemColors.Control
        Me.cmd_doDownload.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmd_doDownload.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd_doDownload.Location = New System.Drawing.Point(292, 176)
        Me.cmd_doDownload.Name = "cmd_doDownload"
        Me.cmd_doDownload.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmd_doDownload.Size = New System.Drawing.Size(91, 17)
        Me.cmd_doDownload.TabIndex = 6
        Me.cmd_doDownload.Text = "Download"
        Me.cmd_doDownload.UseVisualStyleBackColor = False
        '
        'cmd_cancel
        '
        Me.cmd_cancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmd_cancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmd_cancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd_cancel.Location = New System.Drawing.Point(6, 176)
        Me.cmd_cancel.Name = "cmd_cancel"
        Me.cmd_cancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmd_cancel.Size = New System.Drawing.Size(73, 17)
        Me.cmd_cancel.TabIndex = 5
        Me.cmd_cancel.Text = "Abbrechen"
        Me.cmd_cancel.UseVisualStyleBackColor = False
        '
        'StatusBar1
        '
        Me.StatusBar1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me._StatusBar1_Panel1, Me._StatusBar1_Panel2, Me._StatusBar1_Panel3})
        Me.StatusBar1.Location = New System.Drawing.Point(0, 213)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(557, 22)
        Me.StatusBar1.TabIndex = 0
        Me.StatusBar1.Visible = False
        '
        '_StatusBar1_Panel1
        '
        Me._StatusBar1_Panel1.AutoSize = False
        Me._StatusBar1_Panel1.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me._StatusBar1_Panel1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me._StatusBar1_Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me._StatusBar1_Panel1.Name = "_StatusBar1_Panel1"
        Me._StatusBar1_Panel1.Size = New System.Drawing.Size(96, 22)
        '
        '_StatusBar1_Panel2
        '
        Me._StatusBar1_Panel2.AutoSize = False
        Me._StatusBar1_Panel2.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me._StatusBar1_Panel2.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me._StatusBar1_Panel2.Margin = New System.Windows.Forms.Padding(0)
        Me._StatusBar1_Panel2.Name = "_StatusBar1_Panel2"
        Me._StatusBar1_Panel2.Size = New System.Drawing.Size(446, 22)
        Me._StatusBar1_Panel2.Spring = True
        Me._StatusBar1_Panel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_StatusBar1_Panel3
        '
        Me._StatusBar1_Panel3.AutoSize = False
        Me._StatusBar1_Panel3.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me._StatusBar1_Panel3.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me._StatusBar1_Panel3.Margin = New System.Windows.Forms.Padding(0)
        Me._StatusBar1_Panel3.Name = "_StatusBar1_Panel3"
        Me._StatusBar1_Panel3.Size = New System.Drawing.Size(96, 19)
        '
        'prgBar_All
        '
        Me.prgBar_All.Location = New System.Drawing.Point(12, 46)
        Me.prgBar_All.Name = "prgBar_All"
        Me.prgBar_All.Size = New System.Drawing.Size(455, 17)
        Me.prgBar_All.TabIndex = 2
        '
        'lbl_Message
        '
        Me.lbl_Message.BackColor = System.Drawing.Color.Transparent
        Me.lbl_Message.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbl_Message.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_Message.Location = New System.Drawing.Point(16, 24)
        Me.lbl_Message.Name = "lbl_Message"
        Me.lbl_Message.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl_Message.Size = New System.Drawing.Size(377, 145)
        Me.lbl_Message.TabIndex = 12
        Me.lbl_Message.Text = "Label1"
        Me.lbl_Message.Visible = False
        '
        'lbl_descfortsch
        '
        Me.lbl_descfortsch.AutoSize = True
        Me.lbl_descfortsch.BackColor = System.Drawing.Color.Transparent
        Me.lbl_descfortsch.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbl_descfortsch.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lbl_descfortsch.Location = New System.Drawing.Point(8, 8)
        Me.lbl_descfortsch.Name = "lbl_descfortsch"
        Me.lbl_descfortsch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl_descfortsch.Size = New System.Drawing.Size(90, 13)
        Me.lbl_descfortsch.TabIndex = 8
        Me.lbl_descfortsch.Text = "Downloadmenge:"
        '
        'lbl_transfermenge
        '
        Me.lbl_transfermenge.BackColor = System.Drawing.Color.Transparent
        Me.lbl_transfermenge.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbl_transfermenge.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lbl_transfermenge.Location = New System.Drawing.Point(104, 8)
        Me.lbl_transfermenge.Name = "lbl_transfermenge"
        Me.lbl_transfermenge.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl_transfermenge.Size = New System.Drawing.Size(439, 15)
        Me.lbl_transfermenge.TabIndex = 7
        Me.lbl_transfermenge.Text = "<hier dateianzahl zaehler und gesamt, z.b. 27 von 153>"
        '
        'lbl_Error
        '
        Me.lbl_Error.BackColor = System.Drawing.Color.Transparent
        Me.lbl_Error.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbl_Error.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lbl_Error.Location = New System.Drawing.Point(4, 94)
        Me.lbl_Error.Name = "lbl_Error"
        Me.lbl_Error.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl_Error.Size = New System.Drawing.Size(385, 67)
        Me.lbl_Error.TabIndex = 3
        Me.lbl_Error.Text = "<hier meldungen, wenn fehler auftreten oder sonstige hinweise ausgegeben werden s" &
    "ollen>"
        Me.lbl_Error.Visible = False
        '
        'chkLFiles
        '
        Me.chkLFiles.FormattingEnabled = True
        Me.chkLFiles.Location = New System.Drawing.Point(12, 26)
        Me.chkLFiles.Name = "chkLFiles"
        Me.chkLFiles.Size = New System.Drawing.Size(371, 134)
        Me.chkLFiles.TabIndex = 14
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Control
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button1.Location = New System.Drawing.Point(389, 69)
        Me.Button1.Name = "Button1"
        Me.Button1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button1.Size = New System.Drawing.Size(67, 22)
        Me.Button1.TabIndex = 15
        Me.Button1.Text = "All"
        Me.Button1.UseVisualStyleBackColor = False
        Me.Button1.Visible = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.SystemColors.Control
        Me.Button2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button2.Location = New System.Drawing.Point(389, 92)
        Me.Button2.Name = "Button2"
        Me.Button2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button2.Size = New System.Drawing.Size(67, 22)
        Me.Button2.TabIndex = 16
        Me.Button2.Text = "None"
        Me.Button2.UseVisualStyleBackColor = False
        Me.Button2.Visible = False
        '
        'F_Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(557, 213)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.chkLFiles)
        Me.Controls.Add(Me.cmdReRegister)
        Me.Controls.Add(Me.cmd_StartIE)
        Me.Controls.Add(Me.cmd_OK)
        Me.Controls.Add(Me.cmd_doDownload)
        Me.Controls.Add(Me.cmd_cancel)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.prgBar_All)
        Me.Controls.Add(Me.lbl_Message)
        Me.Controls.Add(Me.lbl_descfortsch)
        Me.Controls.Add(Me.lbl_transfermenge)
        Me.Controls.Add(Me.lbl_Error)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Location = New System.Drawing.Point(3, 19)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "F_Main"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "IxmeRen"
        Me.TopMost = True
        Me.StatusBar1.ResumeLayout(False)
        Me.StatusBar1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Button1 As Button
    Public WithEvents Button2 As Button
    Friend WithEvents chkLFiles As ListBox
End Class
