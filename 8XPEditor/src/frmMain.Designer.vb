Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSave As System.Windows.Forms.MenuItem
    Private WithEvents mnuSep0 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents ofdOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tmrRefresh As System.Windows.Forms.Timer
    Friend WithEvents sfdSave As System.Windows.Forms.SaveFileDialog
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents tpFileDetails As System.Windows.Forms.TabPage
    Friend WithEvents ckLocked As System.Windows.Forms.CheckBox
    Friend WithEvents lblFileDescription As System.Windows.Forms.Label
    Friend WithEvents txtFileDescription As System.Windows.Forms.TextBox
    Friend WithEvents lblProgName As System.Windows.Forms.Label
    Friend WithEvents txtProgName As System.Windows.Forms.TextBox
    Friend WithEvents txtFileSize As System.Windows.Forms.TextBox
    Friend WithEvents lblFileSize As System.Windows.Forms.Label
    Friend WithEvents lblProgType As System.Windows.Forms.Label
    Friend WithEvents txtProgType As System.Windows.Forms.TextBox
    Friend WithEvents tpShellOptions As System.Windows.Forms.TabPage
    Friend WithEvents pnlProgIcon As System.Windows.Forms.Panel
    Friend WithEvents picProgIcon As System.Windows.Forms.PictureBox
    Friend WithEvents picIconBorder As System.Windows.Forms.PictureBox
    Friend WithEvents lblProgIcon As System.Windows.Forms.Label
    Friend WithEvents tcPages As System.Windows.Forms.TabControl
    Friend WithEvents lblProgCap As System.Windows.Forms.Label
    Friend WithEvents txtProgCap As System.Windows.Forms.TextBox
    Friend WithEvents tpHelp As System.Windows.Forms.TabPage
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.mnuMain = New System.Windows.Forms.MainMenu
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuSave = New System.Windows.Forms.MenuItem
        Me.mnuSep0 = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.ofdOpen = New System.Windows.Forms.OpenFileDialog
        Me.sfdSave = New System.Windows.Forms.SaveFileDialog
        Me.tmrRefresh = New System.Windows.Forms.Timer(Me.components)
        Me.tpFileDetails = New System.Windows.Forms.TabPage
        Me.ckLocked = New System.Windows.Forms.CheckBox
        Me.lblFileDescription = New System.Windows.Forms.Label
        Me.txtFileDescription = New System.Windows.Forms.TextBox
        Me.lblProgName = New System.Windows.Forms.Label
        Me.txtProgName = New System.Windows.Forms.TextBox
        Me.txtFileSize = New System.Windows.Forms.TextBox
        Me.lblFileSize = New System.Windows.Forms.Label
        Me.lblProgType = New System.Windows.Forms.Label
        Me.txtProgType = New System.Windows.Forms.TextBox
        Me.tpShellOptions = New System.Windows.Forms.TabPage
        Me.lblProgCap = New System.Windows.Forms.Label
        Me.txtProgCap = New System.Windows.Forms.TextBox
        Me.pnlProgIcon = New System.Windows.Forms.Panel
        Me.picProgIcon = New System.Windows.Forms.PictureBox
        Me.picIconBorder = New System.Windows.Forms.PictureBox
        Me.lblProgIcon = New System.Windows.Forms.Label
        Me.tcPages = New System.Windows.Forms.TabControl
        Me.tpHelp = New System.Windows.Forms.TabPage
        Me.lblWarning = New System.Windows.Forms.Label
        Me.tpFileDetails.SuspendLayout()
        Me.tpShellOptions.SuspendLayout()
        Me.pnlProgIcon.SuspendLayout()
        Me.tcPages.SuspendLayout()
        Me.tpHelp.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuHelp})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSave, Me.mnuSep0, Me.mnuExit})
        Me.mnuFile.Text = "&File"
        '
        'mnuSave
        '
        Me.mnuSave.Index = 0
        Me.mnuSave.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.mnuSave.Text = "&Save"
        '
        'mnuSep0
        '
        Me.mnuSep0.Index = 1
        Me.mnuSep0.Text = "-"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 2
        Me.mnuExit.Text = "E&xit"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 1
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAbout})
        Me.mnuHelp.Text = "&Help"
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 0
        Me.mnuAbout.Text = "&About"
        '
        'ofdOpen
        '
        Me.ofdOpen.DefaultExt = "*.8xp"
        Me.ofdOpen.Filter = "TI-83 Plus Program Files (*.8xp)|*.8xp"
        '
        'sfdSave
        '
        Me.sfdSave.DefaultExt = "*.8xp"
        Me.sfdSave.Filter = "TI-83 Plus Program Files (*.8xp)|*.8xp"
        '
        'tmrRefresh
        '
        Me.tmrRefresh.Enabled = True
        '
        'tpFileDetails
        '
        Me.tpFileDetails.Controls.Add(Me.ckLocked)
        Me.tpFileDetails.Controls.Add(Me.lblFileDescription)
        Me.tpFileDetails.Controls.Add(Me.txtFileDescription)
        Me.tpFileDetails.Controls.Add(Me.lblProgName)
        Me.tpFileDetails.Controls.Add(Me.txtProgName)
        Me.tpFileDetails.Controls.Add(Me.txtFileSize)
        Me.tpFileDetails.Controls.Add(Me.lblFileSize)
        Me.tpFileDetails.Controls.Add(Me.lblProgType)
        Me.tpFileDetails.Controls.Add(Me.txtProgType)
        Me.tpFileDetails.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tpFileDetails.Location = New System.Drawing.Point(4, 22)
        Me.tpFileDetails.Name = "tpFileDetails"
        Me.tpFileDetails.Size = New System.Drawing.Size(338, 185)
        Me.tpFileDetails.TabIndex = 0
        Me.tpFileDetails.Text = "File Details"
        '
        'ckLocked
        '
        Me.ckLocked.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckLocked.Location = New System.Drawing.Point(8, 136)
        Me.ckLocked.Name = "ckLocked"
        Me.ckLocked.Size = New System.Drawing.Size(320, 21)
        Me.ckLocked.TabIndex = 14
        Me.ckLocked.Text = "Locked Program:"
        '
        'lblFileDescription
        '
        Me.lblFileDescription.Location = New System.Drawing.Point(8, 40)
        Me.lblFileDescription.Name = "lblFileDescription"
        Me.lblFileDescription.Size = New System.Drawing.Size(96, 21)
        Me.lblFileDescription.TabIndex = 13
        Me.lblFileDescription.Text = "File description:"
        Me.lblFileDescription.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFileDescription
        '
        Me.txtFileDescription.Location = New System.Drawing.Point(112, 40)
        Me.txtFileDescription.MaxLength = 41
        Me.txtFileDescription.Name = "txtFileDescription"
        Me.txtFileDescription.Size = New System.Drawing.Size(216, 21)
        Me.txtFileDescription.TabIndex = 10
        Me.txtFileDescription.Text = ""
        '
        'lblProgName
        '
        Me.lblProgName.Location = New System.Drawing.Point(8, 8)
        Me.lblProgName.Name = "lblProgName"
        Me.lblProgName.Size = New System.Drawing.Size(88, 21)
        Me.lblProgName.TabIndex = 7
        Me.lblProgName.Text = "Program name:"
        Me.lblProgName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtProgName
        '
        Me.txtProgName.Location = New System.Drawing.Point(112, 8)
        Me.txtProgName.MaxLength = 8
        Me.txtProgName.Name = "txtProgName"
        Me.txtProgName.Size = New System.Drawing.Size(216, 21)
        Me.txtProgName.TabIndex = 6
        Me.txtProgName.Text = ""
        '
        'txtFileSize
        '
        Me.txtFileSize.Location = New System.Drawing.Point(112, 72)
        Me.txtFileSize.MaxLength = 100
        Me.txtFileSize.Name = "txtFileSize"
        Me.txtFileSize.ReadOnly = True
        Me.txtFileSize.Size = New System.Drawing.Size(216, 21)
        Me.txtFileSize.TabIndex = 9
        Me.txtFileSize.Text = ""
        '
        'lblFileSize
        '
        Me.lblFileSize.Location = New System.Drawing.Point(8, 72)
        Me.lblFileSize.Name = "lblFileSize"
        Me.lblFileSize.Size = New System.Drawing.Size(96, 21)
        Me.lblFileSize.TabIndex = 12
        Me.lblFileSize.Text = "Program size:"
        Me.lblFileSize.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblProgType
        '
        Me.lblProgType.Location = New System.Drawing.Point(8, 104)
        Me.lblProgType.Name = "lblProgType"
        Me.lblProgType.Size = New System.Drawing.Size(96, 21)
        Me.lblProgType.TabIndex = 11
        Me.lblProgType.Text = "Program type:"
        Me.lblProgType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtProgType
        '
        Me.txtProgType.Location = New System.Drawing.Point(112, 104)
        Me.txtProgType.MaxLength = 100
        Me.txtProgType.Name = "txtProgType"
        Me.txtProgType.ReadOnly = True
        Me.txtProgType.Size = New System.Drawing.Size(216, 21)
        Me.txtProgType.TabIndex = 8
        Me.txtProgType.Text = ""
        '
        'tpShellOptions
        '
        Me.tpShellOptions.Controls.Add(Me.lblProgCap)
        Me.tpShellOptions.Controls.Add(Me.txtProgCap)
        Me.tpShellOptions.Controls.Add(Me.pnlProgIcon)
        Me.tpShellOptions.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tpShellOptions.Location = New System.Drawing.Point(4, 22)
        Me.tpShellOptions.Name = "tpShellOptions"
        Me.tpShellOptions.Size = New System.Drawing.Size(338, 185)
        Me.tpShellOptions.TabIndex = 1
        Me.tpShellOptions.Text = "Shell Options"
        '
        'lblProgCap
        '
        Me.lblProgCap.Location = New System.Drawing.Point(8, 8)
        Me.lblProgCap.Name = "lblProgCap"
        Me.lblProgCap.Size = New System.Drawing.Size(96, 21)
        Me.lblProgCap.TabIndex = 18
        Me.lblProgCap.Text = "Program caption:"
        Me.lblProgCap.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtProgCap
        '
        Me.txtProgCap.Location = New System.Drawing.Point(112, 8)
        Me.txtProgCap.MaxLength = 42
        Me.txtProgCap.Name = "txtProgCap"
        Me.txtProgCap.Size = New System.Drawing.Size(216, 21)
        Me.txtProgCap.TabIndex = 17
        Me.txtProgCap.Text = ""
        '
        'pnlProgIcon
        '
        Me.pnlProgIcon.Controls.Add(Me.picProgIcon)
        Me.pnlProgIcon.Controls.Add(Me.picIconBorder)
        Me.pnlProgIcon.Controls.Add(Me.lblProgIcon)
        Me.pnlProgIcon.Location = New System.Drawing.Point(8, 40)
        Me.pnlProgIcon.Name = "pnlProgIcon"
        Me.pnlProgIcon.Size = New System.Drawing.Size(328, 136)
        Me.pnlProgIcon.TabIndex = 13
        '
        'picProgIcon
        '
        Me.picProgIcon.BackColor = System.Drawing.SystemColors.ControlDark
        Me.picProgIcon.Location = New System.Drawing.Point(192, 8)
        Me.picProgIcon.Name = "picProgIcon"
        Me.picProgIcon.Size = New System.Drawing.Size(120, 120)
        Me.picProgIcon.TabIndex = 12
        Me.picProgIcon.TabStop = False
        '
        'picIconBorder
        '
        Me.picIconBorder.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picIconBorder.Location = New System.Drawing.Point(184, 0)
        Me.picIconBorder.Name = "picIconBorder"
        Me.picIconBorder.Size = New System.Drawing.Size(136, 136)
        Me.picIconBorder.TabIndex = 11
        Me.picIconBorder.TabStop = False
        '
        'lblProgIcon
        '
        Me.lblProgIcon.Location = New System.Drawing.Point(0, 0)
        Me.lblProgIcon.Name = "lblProgIcon"
        Me.lblProgIcon.Size = New System.Drawing.Size(96, 21)
        Me.lblProgIcon.TabIndex = 10
        Me.lblProgIcon.Text = "Program icon:"
        Me.lblProgIcon.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tcPages
        '
        Me.tcPages.Controls.Add(Me.tpFileDetails)
        Me.tcPages.Controls.Add(Me.tpShellOptions)
        Me.tcPages.Controls.Add(Me.tpHelp)
        Me.tcPages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcPages.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tcPages.ItemSize = New System.Drawing.Size(63, 18)
        Me.tcPages.Location = New System.Drawing.Point(0, 0)
        Me.tcPages.Name = "tcPages"
        Me.tcPages.SelectedIndex = 0
        Me.tcPages.Size = New System.Drawing.Size(346, 211)
        Me.tcPages.TabIndex = 3
        '
        'tpHelp
        '
        Me.tpHelp.Controls.Add(Me.lblWarning)
        Me.tpHelp.Location = New System.Drawing.Point(4, 22)
        Me.tpHelp.Name = "tpHelp"
        Me.tpHelp.Size = New System.Drawing.Size(338, 185)
        Me.tpHelp.TabIndex = 2
        Me.tpHelp.Text = "Warning"
        '
        'lblWarning
        '
        Me.lblWarning.Location = New System.Drawing.Point(8, 16)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(320, 168)
        Me.lblWarning.TabIndex = 0
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(346, 211)
        Me.Controls.Add(Me.tcPages)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Menu = Me.mnuMain
        Me.Name = "frmMain"
        Me.Text = "8XP Editor"
        Me.tpFileDetails.ResumeLayout(False)
        Me.tpShellOptions.ResumeLayout(False)
        Me.pnlProgIcon.ResumeLayout(False)
        Me.tcPages.ResumeLayout(False)
        Me.tpHelp.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
