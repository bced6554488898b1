<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_EnterRegCode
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
        Me.lbl_SerNums = New System.Windows.Forms.Label()
        Me.txt_SerNums = New System.Windows.Forms.TextBox()
        Me.lbl_Code = New System.Windows.Forms.Label()
        Me.txt_Code = New System.Windows.Forms.TextBox()
        Me.cmd_OK = New System.Windows.Forms.Button()
        Me.cmd_Cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbl_SerNums
        '
        Me.lbl_SerNums.Location = New System.Drawing.Point(12, 9)
        Me.lbl_SerNums.Name = "lbl_SerNums"
        Me.lbl_SerNums.Size = New System.Drawing.Size(371, 30)
        Me.lbl_SerNums.TabIndex = 0
        Me.lbl_SerNums.Text = "Seriennummern dieses Rechners (bitte für den Code per Mail an hotline@support.example senden):"
        '
        'txt_SerNums
        '
        Me.txt_SerNums.Location = New System.Drawing.Point(12, 42)
        Me.txt_SerNums.Multiline = True
        Me.txt_SerNums.Name = "txt_SerNums"
        Me.txt_SerNums.ReadOnly = True
        Me.txt_SerNums.Size = New System.Drawing.Size(371, 59)
        Me.txt_SerNums.TabIndex = 1
        '
        'lbl_Code
        '
        Me.lbl_Code.Location = New System.Drawing.Point(12, 110)
        Me.lbl_Code.Name = "lbl_Code"
        Me.lbl_Code.Size = New System.Drawing.Size(371, 15)
        Me.lbl_Code.TabIndex = 2
        Me.lbl_Code.Text = "Code aus der Mail:"
        '
        'txt_Code
        '
        Me.txt_Code.Location = New System.Drawing.Point(12, 128)
        Me.txt_Code.Name = "txt_Code"
        Me.txt_Code.Size = New System.Drawing.Size(371, 20)
        Me.txt_Code.TabIndex = 3
        '
        'cmd_OK
        '
        Me.cmd_OK.Location = New System.Drawing.Point(298, 158)
        Me.cmd_OK.Name = "cmd_OK"
        Me.cmd_OK.Size = New System.Drawing.Size(85, 23)
        Me.cmd_OK.TabIndex = 4
        Me.cmd_OK.Text = "OK"
        '
        'cmd_Cancel
        '
        Me.cmd_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmd_Cancel.Location = New System.Drawing.Point(12, 158)
        Me.cmd_Cancel.Name = "cmd_Cancel"
        Me.cmd_Cancel.Size = New System.Drawing.Size(85, 23)
        Me.cmd_Cancel.TabIndex = 5
        Me.cmd_Cancel.Text = "Abbrechen"
        '
        'F_EnterRegCode
        '
        Me.AcceptButton = Me.cmd_OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmd_Cancel
        Me.ClientSize = New System.Drawing.Size(395, 191)
        Me.Controls.Add(Me.cmd_Cancel)
        Me.Controls.Add(Me.cmd_OK)
        Me.Controls.Add(Me.txt_Code)
        Me.Controls.Add(Me.lbl_Code)
        Me.Controls.Add(Me.txt_SerNums)
        Me.Controls.Add(Me.lbl_SerNums)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "F_EnterRegCode"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Code eingeben"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbl_SerNums As System.Windows.Forms.Label
    Friend WithEvents txt_SerNums As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Code As System.Windows.Forms.Label
    Friend WithEvents txt_Code As System.Windows.Forms.TextBox
    Friend WithEvents cmd_OK As System.Windows.Forms.Button
    Friend WithEvents cmd_Cancel As System.Windows.Forms.Button
End Class
