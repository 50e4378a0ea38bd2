<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.Program = New System.Windows.Forms.Button
        Me.StatusText = New System.Windows.Forms.Label
        Me.CurrentFileText = New System.Windows.Forms.Label
        Me.CurrentFileSizeText = New System.Windows.Forms.Label
        Me.CurrentFileLabel = New System.Windows.Forms.Label
        Me.FileSizeLabel = New System.Windows.Forms.Label
        Me.ComPortList = New System.Windows.Forms.ComboBox
        Me.ComPortLabel = New System.Windows.Forms.Label
        Me.LoadProgressBar = New System.Windows.Forms.ProgressBar
        Me.FolderBrowserDlg = New System.Windows.Forms.FolderBrowserDialog
        Me.SelFolderBtn = New System.Windows.Forms.Button
        Me.FolderText = New System.Windows.Forms.TextBox
        Me.MenuStrip = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.VersionText = New System.Windows.Forms.TextBox
        Me.VersionLabel = New System.Windows.Forms.Label
        Me.FolderToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.lblModel = New System.Windows.Forms.Label
        Me.cmbModel = New System.Windows.Forms.ComboBox
        Me.MenuStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'Program
        '
        Me.Program.Enabled = False
        Me.Program.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Program.Location = New System.Drawing.Point(24, 201)
        Me.Program.Name = "Program"
        Me.Program.Size = New System.Drawing.Size(279, 32)
        Me.Program.TabIndex = 2
        Me.Program.Text = "Start Bootload"
        '
        'StatusText
        '
        Me.StatusText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusText.ForeColor = System.Drawing.Color.Blue
        Me.StatusText.Location = New System.Drawing.Point(24, 356)
        Me.StatusText.Name = "StatusText"
        Me.StatusText.Size = New System.Drawing.Size(270, 48)
        Me.StatusText.TabIndex = 3
        Me.StatusText.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CurrentFileText
        '
        Me.CurrentFileText.BackColor = System.Drawing.SystemColors.Control
        Me.CurrentFileText.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CurrentFileText.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CurrentFileText.Location = New System.Drawing.Point(121, 296)
        Me.CurrentFileText.Name = "CurrentFileText"
        Me.CurrentFileText.Size = New System.Drawing.Size(182, 20)
        Me.CurrentFileText.TabIndex = 5
        '
        'CurrentFileSizeText
        '
        Me.CurrentFileSizeText.BackColor = System.Drawing.SystemColors.Control
        Me.CurrentFileSizeText.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CurrentFileSizeText.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CurrentFileSizeText.Location = New System.Drawing.Point(121, 326)
        Me.CurrentFileSizeText.Name = "CurrentFileSizeText"
        Me.CurrentFileSizeText.Size = New System.Drawing.Size(182, 20)
        Me.CurrentFileSizeText.TabIndex = 6
        '
        'CurrentFileLabel
        '
        Me.CurrentFileLabel.AutoSize = True
        Me.CurrentFileLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CurrentFileLabel.Location = New System.Drawing.Point(20, 296)
        Me.CurrentFileLabel.Name = "CurrentFileLabel"
        Me.CurrentFileLabel.Size = New System.Drawing.Size(95, 20)
        Me.CurrentFileLabel.TabIndex = 7
        Me.CurrentFileLabel.Text = "Current File:"
        '
        'FileSizeLabel
        '
        Me.FileSizeLabel.AutoSize = True
        Me.FileSizeLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FileSizeLabel.Location = New System.Drawing.Point(20, 326)
        Me.FileSizeLabel.Name = "FileSizeLabel"
        Me.FileSizeLabel.Size = New System.Drawing.Size(73, 20)
        Me.FileSizeLabel.TabIndex = 8
        Me.FileSizeLabel.Text = "File Size:"
        '
        'ComPortList
        '
        Me.ComPortList.FormattingEnabled = True
        Me.ComPortList.Location = New System.Drawing.Point(180, 40)
        Me.ComPortList.Name = "ComPortList"
        Me.ComPortList.Size = New System.Drawing.Size(123, 21)
        Me.ComPortList.TabIndex = 9
        '
        'ComPortLabel
        '
        Me.ComPortLabel.AutoSize = True
        Me.ComPortLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComPortLabel.Location = New System.Drawing.Point(20, 41)
        Me.ComPortLabel.Name = "ComPortLabel"
        Me.ComPortLabel.Size = New System.Drawing.Size(128, 20)
        Me.ComPortLabel.TabIndex = 10
        Me.ComPortLabel.Text = "Select Com Port:"
        '
        'LoadProgressBar
        '
        Me.LoadProgressBar.Location = New System.Drawing.Point(24, 252)
        Me.LoadProgressBar.Name = "LoadProgressBar"
        Me.LoadProgressBar.Size = New System.Drawing.Size(279, 23)
        Me.LoadProgressBar.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.LoadProgressBar.TabIndex = 13
        Me.LoadProgressBar.UseWaitCursor = True
        Me.LoadProgressBar.Visible = False
        '
        'FolderBrowserDlg
        '
        Me.FolderBrowserDlg.Description = "Select the folder containing the firmware files."
        Me.FolderBrowserDlg.ShowNewFolderButton = False
        '
        'SelFolderBtn
        '
        Me.SelFolderBtn.Enabled = False
        Me.SelFolderBtn.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SelFolderBtn.Location = New System.Drawing.Point(24, 120)
        Me.SelFolderBtn.Name = "SelFolderBtn"
        Me.SelFolderBtn.Size = New System.Drawing.Size(130, 28)
        Me.SelFolderBtn.TabIndex = 14
        Me.SelFolderBtn.Text = "Select Folder"
        Me.SelFolderBtn.UseVisualStyleBackColor = True
        '
        'FolderText
        '
        Me.FolderText.BackColor = System.Drawing.SystemColors.Control
        Me.FolderText.Location = New System.Drawing.Point(180, 126)
        Me.FolderText.Name = "FolderText"
        Me.FolderText.ReadOnly = True
        Me.FolderText.Size = New System.Drawing.Size(123, 20)
        Me.FolderText.TabIndex = 15
        '
        'MenuStrip
        '
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(331, 24)
        Me.MenuStrip.TabIndex = 16
        Me.MenuStrip.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator1, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(149, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.ExitToolStripMenuItem.Text = "&Exit"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(115, 22)
        Me.AboutToolStripMenuItem.Text = "&About..."
        '
        'VersionText
        '
        Me.VersionText.BackColor = System.Drawing.SystemColors.Control
        Me.VersionText.Location = New System.Drawing.Point(180, 163)
        Me.VersionText.Name = "VersionText"
        Me.VersionText.ReadOnly = True
        Me.VersionText.Size = New System.Drawing.Size(123, 20)
        Me.VersionText.TabIndex = 17
        Me.VersionText.Visible = False
        '
        'VersionLabel
        '
        Me.VersionLabel.AutoSize = True
        Me.VersionLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VersionLabel.Location = New System.Drawing.Point(20, 161)
        Me.VersionLabel.Name = "VersionLabel"
        Me.VersionLabel.Size = New System.Drawing.Size(136, 20)
        Me.VersionLabel.TabIndex = 18
        Me.VersionLabel.Text = "Firmware Version:"
        Me.VersionLabel.Visible = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'lblModel
        '
        Me.lblModel.AutoSize = True
        Me.lblModel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModel.Location = New System.Drawing.Point(20, 79)
        Me.lblModel.Name = "lblModel"
        Me.lblModel.Size = New System.Drawing.Size(154, 20)
        Me.lblModel.TabIndex = 20
        Me.lblModel.Text = "Select Model Series:"
        '
        'cmbModel
        '
        Me.cmbModel.FormattingEnabled = True
        Me.cmbModel.Items.AddRange(New Object() {"ML243xx", "ML248xA", "ML248xB_ML249xA"})
        Me.cmbModel.Location = New System.Drawing.Point(180, 81)
        Me.cmbModel.Name = "cmbModel"
        Me.cmbModel.Size = New System.Drawing.Size(123, 21)
        Me.cmbModel.TabIndex = 19
        '
        'MainForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(331, 448)
        Me.Controls.Add(Me.lblModel)
        Me.Controls.Add(Me.cmbModel)
        Me.Controls.Add(Me.VersionLabel)
        Me.Controls.Add(Me.VersionText)
        Me.Controls.Add(Me.FolderText)
        Me.Controls.Add(Me.SelFolderBtn)
        Me.Controls.Add(Me.LoadProgressBar)
        Me.Controls.Add(Me.ComPortLabel)
        Me.Controls.Add(Me.ComPortList)
        Me.Controls.Add(Me.FileSizeLabel)
        Me.Controls.Add(Me.CurrentFileLabel)
        Me.Controls.Add(Me.CurrentFileSizeText)
        Me.Controls.Add(Me.CurrentFileText)
        Me.Controls.Add(Me.StatusText)
        Me.Controls.Add(Me.Program)
        Me.Controls.Add(Me.MenuStrip)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Rendalor Bootloader"
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Program As System.Windows.Forms.Button
    Friend WithEvents StatusText As System.Windows.Forms.Label
    Friend WithEvents CurrentFileText As System.Windows.Forms.Label
    Friend WithEvents CurrentFileSizeText As System.Windows.Forms.Label
    Friend WithEvents CurrentFileLabel As System.Windows.Forms.Label
    Friend WithEvents FileSizeLabel As System.Windows.Forms.Label
    Friend WithEvents ComPortList As System.Windows.Forms.ComboBox
    Friend WithEvents LoadProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents FolderBrowserDlg As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents SelFolderBtn As System.Windows.Forms.Button
    Friend WithEvents FolderText As System.Windows.Forms.TextBox
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents VersionText As System.Windows.Forms.TextBox
    Friend WithEvents VersionLabel As System.Windows.Forms.Label
    Friend WithEvents FolderToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblModel As System.Windows.Forms.Label
    Friend WithEvents cmbModel As System.Windows.Forms.ComboBox
    Friend WithEvents ComPortLabel As System.Windows.Forms.Label

End Class
