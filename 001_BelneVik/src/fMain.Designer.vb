<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fMain
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fMain))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.cmdInstallUpdate = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.cmdUpdateApps = New System.Windows.Forms.Button()
        Me.dgApps = New System.Windows.Forms.DataGridView()
        Me.AppName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AppID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AppVersion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LizCount = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colUpdate = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.InstallAcad = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.WWW = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmdUpdateAll = New System.Windows.Forms.Button()
        Me.cmdUpdateNone = New System.Windows.Forms.Button()
        Me.cmdInstallAll = New System.Windows.Forms.Button()
        Me.cmdInstallNone = New System.Windows.Forms.Button()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.cmdFernwartung = New System.Windows.Forms.Button()
        Me.cmdOpenMail = New System.Windows.Forms.Button()
        Me.txt_ProgramPath = New System.Windows.Forms.TextBox()
        Me.txt_CustomerName = New System.Windows.Forms.TextBox()
        CType(Me.dgApps, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdInstallUpdate
        '
        resources.ApplyResources(Me.cmdInstallUpdate, "cmdInstallUpdate")
        Me.cmdInstallUpdate.BackColor = System.Drawing.Color.MintCream
        Me.cmdInstallUpdate.FlatAppearance.BorderSize = 0
        Me.cmdInstallUpdate.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.cmdInstallUpdate.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.cmdInstallUpdate.Name = "cmdInstallUpdate"
        Me.cmdInstallUpdate.UseVisualStyleBackColor = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.BackColor = System.Drawing.Color.MintCream
        Me.Button2.FlatAppearance.BorderSize = 0
        Me.Button2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.Button2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'cmdUpdateApps
        '
        resources.ApplyResources(Me.cmdUpdateApps, "cmdUpdateApps")
        Me.cmdUpdateApps.BackColor = System.Drawing.Color.MintCream
        Me.cmdUpdateApps.FlatAppearance.BorderSize = 0
        Me.cmdUpdateApps.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.cmdUpdateApps.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.cmdUpdateApps.Name = "cmdUpdateApps"
        Me.cmdUpdateApps.UseVisualStyleBackColor = False
        '
        'dgApps
        '
        resources.ApplyResources(Me.dgApps, "dgApps")
        Me.dgApps.BackgroundColor = System.Drawing.Color.White
        Me.dgApps.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgApps.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.dgApps.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.MintCream
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgApps.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgApps.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.AppName, Me.AppID, Me.AppVersion, Me.LizCount, Me.colUpdate, Me.InstallAcad, Me.WWW})
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgApps.DefaultCellStyle = DataGridViewCellStyle4
        Me.dgApps.GridColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.dgApps.Name = "dgApps"
        Me.dgApps.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(197, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgApps.RowHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgApps.RowTemplate.DefaultCellStyle.BackColor = System.Drawing.Color.White
        Me.dgApps.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.Black
        Me.dgApps.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.dgApps.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black
        Me.dgApps.RowTemplate.Height = 24
        '
        'AppName
        '
        Me.AppName.DataPropertyName = "AppName"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.AppName.DefaultCellStyle = DataGridViewCellStyle3
        resources.ApplyResources(Me.AppName, "AppName")
        Me.AppName.Name = "AppName"
        '
        'AppID
        '
        Me.AppID.DataPropertyName = "AppID"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.AppID.DefaultCellStyle = DataGridViewCellStyle5
        resources.ApplyResources(Me.AppID, "AppID")
        Me.AppID.Name = "AppID"
        '
        'AppVersion
        '
        Me.AppVersion.DataPropertyName = "AppVersion"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.AppVersion.DefaultCellStyle = DataGridViewCellStyle6
        resources.ApplyResources(Me.AppVersion, "AppVersion")
        Me.AppVersion.Name = "AppVersion"
        '
        'LizCount
        '
        Me.LizCount.DataPropertyName = "LicenseCount"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.LizCount.DefaultCellStyle = DataGridViewCellStyle7
        resources.ApplyResources(Me.LizCount, "LizCount")
        Me.LizCount.Name = "LizCount"
        '
        'colUpdate
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle8.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle8.NullValue = False
        Me.colUpdate.DefaultCellStyle = DataGridViewCellStyle8
        Me.colUpdate.FillWeight = 120.0!
        Me.colUpdate.FlatStyle = System.Windows.Forms.FlatStyle.System
        resources.ApplyResources(Me.colUpdate, "colUpdate")
        Me.colUpdate.Name = "colUpdate"
        Me.colUpdate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'InstallAcad
        '
        resources.ApplyResources(Me.InstallAcad, "InstallAcad")
        Me.InstallAcad.Name = "InstallAcad"
        Me.InstallAcad.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.InstallAcad.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'WWW
        '
        Me.WWW.DataPropertyName = "www"
        resources.ApplyResources(Me.WWW, "WWW")
        Me.WWW.Name = "WWW"
        '
        'cmdUpdateAll
        '
        resources.ApplyResources(Me.cmdUpdateAll, "cmdUpdateAll")
        Me.cmdUpdateAll.BackColor = System.Drawing.Color.MintCream
        Me.cmdUpdateAll.FlatAppearance.BorderSize = 0
        Me.cmdUpdateAll.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.cmdUpdateAll.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.cmdUpdateAll.Name = "cmdUpdateAll"
        Me.cmdUpdateAll.UseVisualStyleBackColor = False
        '
        'cmdUpdateNone
        '
        resources.ApplyResources(Me.cmdUpdateNone, "cmdUpdateNone")
        Me.cmdUpdateNone.BackColor = System.Drawing.Color.MintCream
        Me.cmdUpdateNone.FlatAppearance.BorderSize = 0
        Me.cmdUpdateNone.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.cmdUpdateNone.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.cmdUpdateNone.Name = "cmdUpdateNone"
        Me.cmdUpdateNone.UseVisualStyleBackColor = False
        '
        'cmdInstallAll
        '
        resources.ApplyResources(Me.cmdInstallAll, "cmdInstallAll")
        Me.cmdInstallAll.BackColor = System.Drawing.Color.MintCream
        Me.cmdInstallAll.FlatAppearance.BorderSize = 0
        Me.cmdInstallAll.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.cmdInstallAll.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.cmdInstallAll.Name = "cmdInstallAll"
        Me.cmdInstallAll.UseVisualStyleBackColor = False
        '
        'cmdInstallNone
        '
        resources.ApplyResources(Me.cmdInstallNone, "cmdInstallNone")
        Me.cmdInstallNone.BackColor = System.Drawing.Color.MintCream
        Me.cmdInstallNone.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.cmdInstallNone.FlatAppearance.BorderSize = 0
        Me.cmdInstallNone.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.cmdInstallNone.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.cmdInstallNone.Name = "cmdInstallNone"
        Me.cmdInstallNone.UseVisualStyleBackColor = False
        '
        'PictureBox2
        '
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.BackColor = System.Drawing.Color.White
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'PictureBox3
        '
        resources.ApplyResources(Me.PictureBox3, "PictureBox3")
        Me.PictureBox3.BackColor = System.Drawing.Color.White
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.TabStop = False
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'PictureBox4
        '
        resources.ApplyResources(Me.PictureBox4, "PictureBox4")
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.TabStop = False
        '
        'PictureBox5
        '
        resources.ApplyResources(Me.PictureBox5, "PictureBox5")
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.TabStop = False
        '
        'PictureBox6
        '
        resources.ApplyResources(Me.PictureBox6, "PictureBox6")
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.TabStop = False
        '
        'cmdFernwartung
        '
        resources.ApplyResources(Me.cmdFernwartung, "cmdFernwartung")
        Me.cmdFernwartung.BackColor = System.Drawing.Color.MintCream
        Me.cmdFernwartung.FlatAppearance.BorderSize = 0
        Me.cmdFernwartung.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.cmdFernwartung.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.cmdFernwartung.Name = "cmdFernwartung"
        Me.cmdFernwartung.UseVisualStyleBackColor = False
        '
        'cmdOpenMail
        '
        resources.ApplyResources(Me.cmdOpenMail, "cmdOpenMail")
        Me.cmdOpenMail.BackColor = System.Drawing.Color.MintCream
        Me.cmdOpenMail.FlatAppearance.BorderSize = 0
        Me.cmdOpenMail.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.cmdOpenMail.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.cmdOpenMail.Name = "cmdOpenMail"
        Me.cmdOpenMail.UseVisualStyleBackColor = False
        '
        'txt_ProgramPath
        '
        resources.ApplyResources(Me.txt_ProgramPath, "txt_ProgramPath")
        Me.txt_ProgramPath.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_ProgramPath.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "as_txtProgPath", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.txt_ProgramPath.Name = "txt_ProgramPath"
        Me.txt_ProgramPath.Text = My.MySettings.Default.as_txtProgPath
        '
        'txt_CustomerName
        '
        resources.ApplyResources(Me.txt_CustomerName, "txt_CustomerName")
        Me.txt_CustomerName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_CustomerName.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "as_txtCustomername", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.txt_CustomerName.Name = "txt_CustomerName"
        Me.txt_CustomerName.Text = My.MySettings.Default.as_txtCustomername
        '
        'fMain
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Controls.Add(Me.PictureBox6)
        Me.Controls.Add(Me.PictureBox5)
        Me.Controls.Add(Me.cmdOpenMail)
        Me.Controls.Add(Me.cmdFernwartung)
        Me.Controls.Add(Me.PictureBox4)
        Me.Controls.Add(Me.cmdInstallNone)
        Me.Controls.Add(Me.cmdInstallAll)
        Me.Controls.Add(Me.cmdUpdateNone)
        Me.Controls.Add(Me.cmdUpdateAll)
        Me.Controls.Add(Me.cmdUpdateApps)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txt_ProgramPath)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txt_CustomerName)
        Me.Controls.Add(Me.cmdInstallUpdate)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.dgApps)
        Me.Name = "fMain"
        CType(Me.dgApps, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdInstallUpdate As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_ProgramPath As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents cmdUpdateApps As System.Windows.Forms.Button
    Friend WithEvents dgApps As System.Windows.Forms.DataGridView
    Friend WithEvents cmdUpdateAll As System.Windows.Forms.Button
    Friend WithEvents cmdUpdateNone As System.Windows.Forms.Button
    Friend WithEvents cmdInstallAll As System.Windows.Forms.Button
    Friend WithEvents cmdInstallNone As System.Windows.Forms.Button
    Friend WithEvents txt_CustomerName As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents cmdFernwartung As System.Windows.Forms.Button
    Friend WithEvents cmdOpenMail As System.Windows.Forms.Button
    Friend WithEvents AppName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents AppID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents AppVersion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LizCount As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUpdate As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents InstallAcad As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents WWW As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
