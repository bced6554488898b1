<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_Wait
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lbl_WaitDesc = New System.Windows.Forms.Label()
        Me.prgBar_All = New System.Windows.Forms.ProgressBar()
        Me.cmd_Cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbl_WaitDesc
        '
        Me.lbl_WaitDesc.Location = New System.Drawing.Point(12, 9)
        Me.lbl_WaitDesc.Name = "lbl_WaitDesc"
        Me.lbl_WaitDesc.Size = New System.Drawing.Size(371, 45)
        Me.lbl_WaitDesc.TabIndex = 0
        Me.lbl_WaitDesc.Text = "Bitte beenden Sie %PROCESSNAME%." & vbCrLf & "Das Update wird danach fortgesetzt."
        '
        'prgBar_All
        '
        Me.prgBar_All.Location = New System.Drawing.Point(12, 57)
        Me.prgBar_All.Name = "prgBar_All"
        Me.prgBar_All.Size = New System.Drawing.Size(371, 17)
        Me.prgBar_All.TabIndex = 1
        '
        'cmd_Cancel
        '
        Me.cmd_Cancel.Location = New System.Drawing.Point(298, 84)
        Me.cmd_Cancel.Name = "cmd_Cancel"
        Me.cmd_Cancel.Size = New System.Drawing.Size(85, 23)
        Me.cmd_Cancel.TabIndex = 2
        Me.cmd_Cancel.Text = "Abbrechen"
        '
        'F_Wait
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(395, 117)
        Me.Controls.Add(Me.cmd_Cancel)
        Me.Controls.Add(Me.prgBar_All)
        Me.Controls.Add(Me.lbl_WaitDesc)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "F_Wait"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "IxmeRen"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbl_WaitDesc As System.Windows.Forms.Label
    Friend WithEvents prgBar_All As System.Windows.Forms.ProgressBar
    Friend WithEvents cmd_Cancel As System.Windows.Forms.Button
End Class
