Imports System.Data.OleDb
Imports System.IO
Imports System.Runtime.InteropServices

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.tcMain = New System.Windows.Forms.TabControl
        Me.tpEditor = New System.Windows.Forms.TabPage
        Me.pnlEditor = New System.Windows.Forms.Panel
        Me.tcTextToEdit = New System.Windows.Forms.TabControl
        Me.spltHelp = New System.Windows.Forms.Splitter
        Me.pnlHelp = New System.Windows.Forms.Panel
        Me.tcHelp = New System.Windows.Forms.TabControl
        Me.tpZ80 = New System.Windows.Forms.TabPage
        Me.rtbZ80 = New System.Windows.Forms.RichTextBox
        Me.cmbZ80 = New System.Windows.Forms.ComboBox
        Me.tpSnips = New System.Windows.Forms.TabPage
        Me.txtSnip = New System.Windows.Forms.TextBox
        Me.pnlSnipDetails = New System.Windows.Forms.Panel
        Me.txtSnipDescription = New System.Windows.Forms.TextBox
        Me.lblSnipAuthor = New System.Windows.Forms.Label
        Me.cmbSelectSnip = New System.Windows.Forms.ComboBox
        Me.cmdCopySnip = New System.Windows.Forms.Button
        Me.tpLibs = New System.Windows.Forms.TabPage
        Me.rtbRoutine = New System.Windows.Forms.RichTextBox
        Me.cmbLibRoutine = New System.Windows.Forms.ComboBox
        Me.cmbLibrary = New System.Windows.Forms.ComboBox
        Me.ilIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.spltOutput = New System.Windows.Forms.Splitter
        Me.tcOutput = New System.Windows.Forms.TabControl
        Me.tpOutput = New System.Windows.Forms.TabPage
        Me.txtOutput = New System.Windows.Forms.TextBox
        Me.tpErrors = New System.Windows.Forms.TabPage
        Me.lvErrors = New System.Windows.Forms.ListView
        Me.chDetails = New System.Windows.Forms.ColumnHeader
        Me.chSourceFile = New System.Windows.Forms.ColumnHeader
        Me.chLineNumber = New System.Windows.Forms.ColumnHeader
        Me.tpFind = New System.Windows.Forms.TabPage
        Me.pnlGoTo = New System.Windows.Forms.Panel
        Me.txtLineNumber = New System.Windows.Forms.TextBox
        Me.cmdGoToLine = New System.Windows.Forms.Button
        Me.lblLineNumber = New System.Windows.Forms.Label
        Me.pnlFind = New System.Windows.Forms.Panel
        Me.txtSearchTerm = New System.Windows.Forms.TextBox
        Me.cmdFindNext = New System.Windows.Forms.Button
        Me.lblSearchTerm = New System.Windows.Forms.Label
        Me.tpHelp = New System.Windows.Forms.TabPage
        Me.mainMenu = New System.Windows.Forms.MainMenu
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuFileNew = New System.Windows.Forms.MenuItem
        Me.mnuFileNewBlankFile = New System.Windows.Forms.MenuItem
        Me.mnuFileNewSep0 = New System.Windows.Forms.MenuItem
        Me.mnuFileOpen = New System.Windows.Forms.MenuItem
        Me.mnuFileClose = New System.Windows.Forms.MenuItem
        Me.mnuFileSep0 = New System.Windows.Forms.MenuItem
        Me.mnuFileSave = New System.Windows.Forms.MenuItem
        Me.mnuFileSaveAs = New System.Windows.Forms.MenuItem
        Me.mnuFileSaveAll = New System.Windows.Forms.MenuItem
        Me.mnuFileSep1 = New System.Windows.Forms.MenuItem
        Me.mnuCopyIncludes = New System.Windows.Forms.MenuItem
        Me.mnuEdit = New System.Windows.Forms.MenuItem
        Me.mnuEditUndo = New System.Windows.Forms.MenuItem
        Me.mnuEditSep0 = New System.Windows.Forms.MenuItem
        Me.mnuCut = New System.Windows.Forms.MenuItem
        Me.mnuCopy = New System.Windows.Forms.MenuItem
        Me.mnuPaste = New System.Windows.Forms.MenuItem
        Me.mnuEditSep1 = New System.Windows.Forms.MenuItem
        Me.mnuSelectAll = New System.Windows.Forms.MenuItem
        Me.mnuEditSep2 = New System.Windows.Forms.MenuItem
        Me.mnuEditFind = New System.Windows.Forms.MenuItem
        Me.mnuFind = New System.Windows.Forms.MenuItem
        Me.mnuEditFindNext = New System.Windows.Forms.MenuItem
        Me.mnuEditGoTo = New System.Windows.Forms.MenuItem
        Me.mnuEditSep3 = New System.Windows.Forms.MenuItem
        Me.mnuSetEditorFont = New System.Windows.Forms.MenuItem
        Me.mnuSetForeColour = New System.Windows.Forms.MenuItem
        Me.mnuSetBackColour = New System.Windows.Forms.MenuItem
        Me.mnuCompile = New System.Windows.Forms.MenuItem
        Me.mnuTools = New System.Windows.Forms.MenuItem
        Me.mnuBuildDefault = New System.Windows.Forms.MenuItem
        Me.openFile = New System.Windows.Forms.OpenFileDialog
        Me.tbToolbar = New System.Windows.Forms.ToolBar
        Me.tbbNew = New System.Windows.Forms.ToolBarButton
        Me.ctxNew = New System.Windows.Forms.ContextMenu
        Me.tbbOpen = New System.Windows.Forms.ToolBarButton
        Me.tbbSave = New System.Windows.Forms.ToolBarButton
        Me.tbbSaveAll = New System.Windows.Forms.ToolBarButton
        Me.tbbSep0 = New System.Windows.Forms.ToolBarButton
        Me.tbbCut = New System.Windows.Forms.ToolBarButton
        Me.tbbCopy = New System.Windows.Forms.ToolBarButton
        Me.tbbPaste = New System.Windows.Forms.ToolBarButton
        Me.tbbSep1 = New System.Windows.Forms.ToolBarButton
        Me.tbbUndo = New System.Windows.Forms.ToolBarButton
        Me.tbbSep2 = New System.Windows.Forms.ToolBarButton
        Me.tbbBuild = New System.Windows.Forms.ToolBarButton
        Me.ctxBuild = New System.Windows.Forms.ContextMenu
        Me.saveFile = New System.Windows.Forms.SaveFileDialog
        Me.fntSetEditorFont = New System.Windows.Forms.FontDialog
        Me.clrSetEditorColours = New System.Windows.Forms.ColorDialog
        Me.ctxJumps = New System.Windows.Forms.ContextMenu
        Me.mnuLookupInstruction = New System.Windows.Forms.MenuItem
        Me.mnuLookupRoutine = New System.Windows.Forms.MenuItem
        Me.mnuJumpLabel = New System.Windows.Forms.MenuItem
        Me.mnuOpenInclude = New System.Windows.Forms.MenuItem
        Me.pnlBrowser = New System.Windows.Forms.Panel
        Me.axWbHelp = New AxSHDocVw.AxWebBrowser
        Me.tcMain.SuspendLayout()
        Me.tpEditor.SuspendLayout()
        Me.pnlEditor.SuspendLayout()
        Me.pnlHelp.SuspendLayout()
        Me.tcHelp.SuspendLayout()
        Me.tpZ80.SuspendLayout()
        Me.tpSnips.SuspendLayout()
        Me.pnlSnipDetails.SuspendLayout()
        Me.tpLibs.SuspendLayout()
        Me.tcOutput.SuspendLayout()
        Me.tpOutput.SuspendLayout()
        Me.tpErrors.SuspendLayout()
        Me.tpFind.SuspendLayout()
        Me.pnlGoTo.SuspendLayout()
        Me.pnlFind.SuspendLayout()
        Me.tpHelp.SuspendLayout()
        Me.pnlBrowser.SuspendLayout()
        CType(Me.axWbHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tcMain
        '
        Me.tcMain.Alignment = System.Windows.Forms.TabAlignment.Left
        Me.tcMain.Controls.Add(Me.tpEditor)
        Me.tcMain.Controls.Add(Me.tpHelp)
        Me.tcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcMain.ImageList = Me.ilIcons
        Me.tcMain.Location = New System.Drawing.Point(0, 28)
        Me.tcMain.Multiline = True
        Me.tcMain.Name = "tcMain"
        Me.tcMain.SelectedIndex = 0
        Me.tcMain.Size = New System.Drawing.Size(664, 397)
        Me.tcMain.TabIndex = 2
        '
        'tpEditor
        '
        Me.tpEditor.Controls.Add(Me.pnlEditor)
        Me.tpEditor.Controls.Add(Me.spltOutput)
        Me.tpEditor.Controls.Add(Me.tcOutput)
        Me.tpEditor.ImageIndex = 8
        Me.tpEditor.Location = New System.Drawing.Point(24, 4)
        Me.tpEditor.Name = "tpEditor"
        Me.tpEditor.Size = New System.Drawing.Size(636, 389)
        Me.tpEditor.TabIndex = 0
        Me.tpEditor.Text = "Editor"
        '
        'pnlEditor
        '
        Me.pnlEditor.Controls.Add(Me.tcTextToEdit)
        Me.pnlEditor.Controls.Add(Me.spltHelp)
        Me.pnlEditor.Controls.Add(Me.pnlHelp)
        Me.pnlEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlEditor.Location = New System.Drawing.Point(0, 0)
        Me.pnlEditor.Name = "pnlEditor"
        Me.pnlEditor.Size = New System.Drawing.Size(636, 258)
        Me.pnlEditor.TabIndex = 4
        '
        'tcTextToEdit
        '
        Me.tcTextToEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcTextToEdit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tcTextToEdit.ItemSize = New System.Drawing.Size(0, 18)
        Me.tcTextToEdit.Location = New System.Drawing.Point(0, 0)
        Me.tcTextToEdit.Name = "tcTextToEdit"
        Me.tcTextToEdit.SelectedIndex = 0
        Me.tcTextToEdit.Size = New System.Drawing.Size(409, 258)
        Me.tcTextToEdit.TabIndex = 2
        '
        'spltHelp
        '
        Me.spltHelp.Dock = System.Windows.Forms.DockStyle.Right
        Me.spltHelp.Location = New System.Drawing.Point(409, 0)
        Me.spltHelp.Name = "spltHelp"
        Me.spltHelp.Size = New System.Drawing.Size(3, 258)
        Me.spltHelp.TabIndex = 3
        Me.spltHelp.TabStop = False
        '
        'pnlHelp
        '
        Me.pnlHelp.Controls.Add(Me.tcHelp)
        Me.pnlHelp.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlHelp.Location = New System.Drawing.Point(412, 0)
        Me.pnlHelp.Name = "pnlHelp"
        Me.pnlHelp.Size = New System.Drawing.Size(224, 258)
        Me.pnlHelp.TabIndex = 4
        '
        'tcHelp
        '
        Me.tcHelp.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.tcHelp.Controls.Add(Me.tpZ80)
        Me.tcHelp.Controls.Add(Me.tpSnips)
        Me.tcHelp.Controls.Add(Me.tpLibs)
        Me.tcHelp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcHelp.ImageList = Me.ilIcons
        Me.tcHelp.Location = New System.Drawing.Point(0, 0)
        Me.tcHelp.Name = "tcHelp"
        Me.tcHelp.SelectedIndex = 0
        Me.tcHelp.Size = New System.Drawing.Size(224, 258)
        Me.tcHelp.TabIndex = 0
        '
        'tpZ80
        '
        Me.tpZ80.Controls.Add(Me.rtbZ80)
        Me.tpZ80.Controls.Add(Me.cmbZ80)
        Me.tpZ80.ImageIndex = 16
        Me.tpZ80.Location = New System.Drawing.Point(4, 4)
        Me.tpZ80.Name = "tpZ80"
        Me.tpZ80.Size = New System.Drawing.Size(216, 231)
        Me.tpZ80.TabIndex = 0
        Me.tpZ80.Text = "Z80"
        '
        'rtbZ80
        '
        Me.rtbZ80.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.rtbZ80.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbZ80.Location = New System.Drawing.Point(0, 21)
        Me.rtbZ80.Name = "rtbZ80"
        Me.rtbZ80.ReadOnly = True
        Me.rtbZ80.Size = New System.Drawing.Size(216, 210)
        Me.rtbZ80.TabIndex = 1
        Me.rtbZ80.Text = ""
        '
        'cmbZ80
        '
        Me.cmbZ80.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmbZ80.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbZ80.Location = New System.Drawing.Point(0, 0)
        Me.cmbZ80.Name = "cmbZ80"
        Me.cmbZ80.Size = New System.Drawing.Size(216, 21)
        Me.cmbZ80.TabIndex = 0
        '
        'tpSnips
        '
        Me.tpSnips.Controls.Add(Me.txtSnip)
        Me.tpSnips.Controls.Add(Me.pnlSnipDetails)
        Me.tpSnips.Controls.Add(Me.cmbSelectSnip)
        Me.tpSnips.Controls.Add(Me.cmdCopySnip)
        Me.tpSnips.DockPadding.Bottom = 2
        Me.tpSnips.ImageIndex = 18
        Me.tpSnips.Location = New System.Drawing.Point(4, 4)
        Me.tpSnips.Name = "tpSnips"
        Me.tpSnips.Size = New System.Drawing.Size(216, 231)
        Me.tpSnips.TabIndex = 1
        Me.tpSnips.Text = "Snips"
        '
        'txtSnip
        '
        Me.txtSnip.BackColor = System.Drawing.Color.White
        Me.txtSnip.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSnip.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSnip.Location = New System.Drawing.Point(0, 112)
        Me.txtSnip.Multiline = True
        Me.txtSnip.Name = "txtSnip"
        Me.txtSnip.ReadOnly = True
        Me.txtSnip.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtSnip.Size = New System.Drawing.Size(216, 94)
        Me.txtSnip.TabIndex = 1
        Me.txtSnip.Text = ""
        Me.txtSnip.WordWrap = False
        '
        'pnlSnipDetails
        '
        Me.pnlSnipDetails.Controls.Add(Me.txtSnipDescription)
        Me.pnlSnipDetails.Controls.Add(Me.lblSnipAuthor)
        Me.pnlSnipDetails.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSnipDetails.DockPadding.Right = 2
        Me.pnlSnipDetails.DockPadding.Top = 2
        Me.pnlSnipDetails.Location = New System.Drawing.Point(0, 21)
        Me.pnlSnipDetails.Name = "pnlSnipDetails"
        Me.pnlSnipDetails.Size = New System.Drawing.Size(216, 91)
        Me.pnlSnipDetails.TabIndex = 2
        '
        'txtSnipDescription
        '
        Me.txtSnipDescription.BackColor = System.Drawing.SystemColors.Control
        Me.txtSnipDescription.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtSnipDescription.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.txtSnipDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSnipDescription.Location = New System.Drawing.Point(0, 2)
        Me.txtSnipDescription.Multiline = True
        Me.txtSnipDescription.Name = "txtSnipDescription"
        Me.txtSnipDescription.ReadOnly = True
        Me.txtSnipDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtSnipDescription.Size = New System.Drawing.Size(214, 73)
        Me.txtSnipDescription.TabIndex = 4
        Me.txtSnipDescription.Text = ""
        '
        'lblSnipAuthor
        '
        Me.lblSnipAuthor.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblSnipAuthor.Location = New System.Drawing.Point(0, 75)
        Me.lblSnipAuthor.Name = "lblSnipAuthor"
        Me.lblSnipAuthor.Size = New System.Drawing.Size(214, 16)
        Me.lblSnipAuthor.TabIndex = 5
        '
        'cmbSelectSnip
        '
        Me.cmbSelectSnip.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmbSelectSnip.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSelectSnip.Location = New System.Drawing.Point(0, 0)
        Me.cmbSelectSnip.Name = "cmbSelectSnip"
        Me.cmbSelectSnip.Size = New System.Drawing.Size(216, 21)
        Me.cmbSelectSnip.TabIndex = 0
        '
        'cmdCopySnip
        '
        Me.cmdCopySnip.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.cmdCopySnip.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdCopySnip.Location = New System.Drawing.Point(0, 206)
        Me.cmdCopySnip.Name = "cmdCopySnip"
        Me.cmdCopySnip.Size = New System.Drawing.Size(216, 23)
        Me.cmdCopySnip.TabIndex = 3
        Me.cmdCopySnip.Text = "Copy to Clipboard"
        '
        'tpLibs
        '
        Me.tpLibs.Controls.Add(Me.rtbRoutine)
        Me.tpLibs.Controls.Add(Me.cmbLibRoutine)
        Me.tpLibs.Controls.Add(Me.cmbLibrary)
        Me.tpLibs.ImageIndex = 17
        Me.tpLibs.Location = New System.Drawing.Point(4, 4)
        Me.tpLibs.Name = "tpLibs"
        Me.tpLibs.Size = New System.Drawing.Size(216, 231)
        Me.tpLibs.TabIndex = 2
        Me.tpLibs.Text = "Libraries"
        '
        'rtbRoutine
        '
        Me.rtbRoutine.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.rtbRoutine.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbRoutine.Location = New System.Drawing.Point(0, 42)
        Me.rtbRoutine.Name = "rtbRoutine"
        Me.rtbRoutine.ReadOnly = True
        Me.rtbRoutine.Size = New System.Drawing.Size(216, 189)
        Me.rtbRoutine.TabIndex = 2
        Me.rtbRoutine.Text = ""
        '
        'cmbLibRoutine
        '
        Me.cmbLibRoutine.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmbLibRoutine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLibRoutine.Location = New System.Drawing.Point(0, 21)
        Me.cmbLibRoutine.Name = "cmbLibRoutine"
        Me.cmbLibRoutine.Size = New System.Drawing.Size(216, 21)
        Me.cmbLibRoutine.TabIndex = 1
        '
        'cmbLibrary
        '
        Me.cmbLibrary.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmbLibrary.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLibrary.Location = New System.Drawing.Point(0, 0)
        Me.cmbLibrary.Name = "cmbLibrary"
        Me.cmbLibrary.Size = New System.Drawing.Size(216, 21)
        Me.cmbLibrary.TabIndex = 0
        '
        'ilIcons
        '
        Me.ilIcons.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ilIcons.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilIcons.ImageStream = CType(resources.GetObject("ilIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilIcons.TransparentColor = System.Drawing.Color.Magenta
        '
        'spltOutput
        '
        Me.spltOutput.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.spltOutput.Location = New System.Drawing.Point(0, 258)
        Me.spltOutput.Name = "spltOutput"
        Me.spltOutput.Size = New System.Drawing.Size(636, 3)
        Me.spltOutput.TabIndex = 6
        Me.spltOutput.TabStop = False
        '
        'tcOutput
        '
        Me.tcOutput.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.tcOutput.Controls.Add(Me.tpOutput)
        Me.tcOutput.Controls.Add(Me.tpErrors)
        Me.tcOutput.Controls.Add(Me.tpFind)
        Me.tcOutput.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tcOutput.ImageList = Me.ilIcons
        Me.tcOutput.Location = New System.Drawing.Point(0, 261)
        Me.tcOutput.Multiline = True
        Me.tcOutput.Name = "tcOutput"
        Me.tcOutput.SelectedIndex = 0
        Me.tcOutput.Size = New System.Drawing.Size(636, 128)
        Me.tcOutput.TabIndex = 5
        '
        'tpOutput
        '
        Me.tpOutput.Controls.Add(Me.txtOutput)
        Me.tpOutput.ImageIndex = 5
        Me.tpOutput.Location = New System.Drawing.Point(4, 4)
        Me.tpOutput.Name = "tpOutput"
        Me.tpOutput.Size = New System.Drawing.Size(628, 101)
        Me.tpOutput.TabIndex = 0
        Me.tpOutput.Text = "Output"
        '
        'txtOutput
        '
        Me.txtOutput.BackColor = System.Drawing.Color.White
        Me.txtOutput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtOutput.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOutput.Location = New System.Drawing.Point(0, 0)
        Me.txtOutput.Multiline = True
        Me.txtOutput.Name = "txtOutput"
        Me.txtOutput.ReadOnly = True
        Me.txtOutput.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtOutput.Size = New System.Drawing.Size(628, 101)
        Me.txtOutput.TabIndex = 0
        Me.txtOutput.Text = ""
        Me.txtOutput.WordWrap = False
        '
        'tpErrors
        '
        Me.tpErrors.Controls.Add(Me.lvErrors)
        Me.tpErrors.ImageIndex = 6
        Me.tpErrors.Location = New System.Drawing.Point(4, 4)
        Me.tpErrors.Name = "tpErrors"
        Me.tpErrors.Size = New System.Drawing.Size(629, 101)
        Me.tpErrors.TabIndex = 1
        Me.tpErrors.Text = "Errors"
        '
        'lvErrors
        '
        Me.lvErrors.AllowColumnReorder = True
        Me.lvErrors.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chDetails, Me.chSourceFile, Me.chLineNumber})
        Me.lvErrors.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvErrors.FullRowSelect = True
        Me.lvErrors.GridLines = True
        Me.lvErrors.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvErrors.HideSelection = False
        Me.lvErrors.LabelWrap = False
        Me.lvErrors.Location = New System.Drawing.Point(0, 0)
        Me.lvErrors.MultiSelect = False
        Me.lvErrors.Name = "lvErrors"
        Me.lvErrors.Size = New System.Drawing.Size(629, 101)
        Me.lvErrors.TabIndex = 0
        Me.lvErrors.View = System.Windows.Forms.View.Details
        '
        'chDetails
        '
        Me.chDetails.Text = "Details"
        Me.chDetails.Width = 372
        '
        'chSourceFile
        '
        Me.chSourceFile.Text = "Source File"
        Me.chSourceFile.Width = 120
        '
        'chLineNumber
        '
        Me.chLineNumber.Text = "Line"
        '
        'tpFind
        '
        Me.tpFind.Controls.Add(Me.pnlGoTo)
        Me.tpFind.Controls.Add(Me.pnlFind)
        Me.tpFind.ImageIndex = 7
        Me.tpFind.Location = New System.Drawing.Point(4, 4)
        Me.tpFind.Name = "tpFind"
        Me.tpFind.Size = New System.Drawing.Size(629, 101)
        Me.tpFind.TabIndex = 2
        Me.tpFind.Text = "Find"
        '
        'pnlGoTo
        '
        Me.pnlGoTo.Controls.Add(Me.txtLineNumber)
        Me.pnlGoTo.Controls.Add(Me.cmdGoToLine)
        Me.pnlGoTo.Controls.Add(Me.lblLineNumber)
        Me.pnlGoTo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlGoTo.DockPadding.Bottom = 4
        Me.pnlGoTo.DockPadding.Top = 4
        Me.pnlGoTo.Location = New System.Drawing.Point(0, 29)
        Me.pnlGoTo.Name = "pnlGoTo"
        Me.pnlGoTo.Size = New System.Drawing.Size(629, 29)
        Me.pnlGoTo.TabIndex = 4
        '
        'txtLineNumber
        '
        Me.txtLineNumber.AcceptsReturn = True
        Me.txtLineNumber.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtLineNumber.Location = New System.Drawing.Point(72, 4)
        Me.txtLineNumber.Name = "txtLineNumber"
        Me.txtLineNumber.Size = New System.Drawing.Size(477, 21)
        Me.txtLineNumber.TabIndex = 4
        Me.txtLineNumber.Text = ""
        '
        'cmdGoToLine
        '
        Me.cmdGoToLine.Dock = System.Windows.Forms.DockStyle.Right
        Me.cmdGoToLine.Location = New System.Drawing.Point(549, 4)
        Me.cmdGoToLine.Name = "cmdGoToLine"
        Me.cmdGoToLine.Size = New System.Drawing.Size(80, 21)
        Me.cmdGoToLine.TabIndex = 6
        Me.cmdGoToLine.Text = "Go to Line"
        '
        'lblLineNumber
        '
        Me.lblLineNumber.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblLineNumber.Location = New System.Drawing.Point(0, 4)
        Me.lblLineNumber.Name = "lblLineNumber"
        Me.lblLineNumber.Size = New System.Drawing.Size(72, 21)
        Me.lblLineNumber.TabIndex = 3
        Me.lblLineNumber.Text = "Line Number:"
        Me.lblLineNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlFind
        '
        Me.pnlFind.Controls.Add(Me.txtSearchTerm)
        Me.pnlFind.Controls.Add(Me.cmdFindNext)
        Me.pnlFind.Controls.Add(Me.lblSearchTerm)
        Me.pnlFind.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFind.DockPadding.Bottom = 4
        Me.pnlFind.DockPadding.Top = 4
        Me.pnlFind.Location = New System.Drawing.Point(0, 0)
        Me.pnlFind.Name = "pnlFind"
        Me.pnlFind.Size = New System.Drawing.Size(629, 29)
        Me.pnlFind.TabIndex = 3
        '
        'txtSearchTerm
        '
        Me.txtSearchTerm.AcceptsReturn = True
        Me.txtSearchTerm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSearchTerm.Location = New System.Drawing.Point(72, 4)
        Me.txtSearchTerm.Name = "txtSearchTerm"
        Me.txtSearchTerm.Size = New System.Drawing.Size(477, 21)
        Me.txtSearchTerm.TabIndex = 4
        Me.txtSearchTerm.Text = ""
        '
        'cmdFindNext
        '
        Me.cmdFindNext.Dock = System.Windows.Forms.DockStyle.Right
        Me.cmdFindNext.Location = New System.Drawing.Point(549, 4)
        Me.cmdFindNext.Name = "cmdFindNext"
        Me.cmdFindNext.Size = New System.Drawing.Size(80, 21)
        Me.cmdFindNext.TabIndex = 6
        Me.cmdFindNext.Text = "Find Next"
        '
        'lblSearchTerm
        '
        Me.lblSearchTerm.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblSearchTerm.Location = New System.Drawing.Point(0, 4)
        Me.lblSearchTerm.Name = "lblSearchTerm"
        Me.lblSearchTerm.Size = New System.Drawing.Size(72, 21)
        Me.lblSearchTerm.TabIndex = 3
        Me.lblSearchTerm.Text = "Search Term:"
        Me.lblSearchTerm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tpHelp
        '
        Me.tpHelp.Controls.Add(Me.pnlBrowser)
        Me.tpHelp.DockPadding.All = 3
        Me.tpHelp.ImageIndex = 11
        Me.tpHelp.Location = New System.Drawing.Point(24, 4)
        Me.tpHelp.Name = "tpHelp"
        Me.tpHelp.Size = New System.Drawing.Size(636, 389)
        Me.tpHelp.TabIndex = 2
        Me.tpHelp.Text = "Help"
        '
        'mainMenu
        '
        Me.mainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuEdit, Me.mnuCompile, Me.mnuTools, Me.mnuBuildDefault})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFileNew, Me.mnuFileOpen, Me.mnuFileClose, Me.mnuFileSep0, Me.mnuFileSave, Me.mnuFileSaveAs, Me.mnuFileSaveAll, Me.mnuFileSep1, Me.mnuCopyIncludes})
        Me.mnuFile.Text = "&File"
        '
        'mnuFileNew
        '
        Me.mnuFileNew.Index = 0
        Me.mnuFileNew.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFileNewBlankFile, Me.mnuFileNewSep0})
        Me.mnuFileNew.Text = "&New"
        '
        'mnuFileNewBlankFile
        '
        Me.mnuFileNewBlankFile.Index = 0
        Me.mnuFileNewBlankFile.Shortcut = System.Windows.Forms.Shortcut.CtrlN
        Me.mnuFileNewBlankFile.Text = "Blank File"
        '
        'mnuFileNewSep0
        '
        Me.mnuFileNewSep0.Index = 1
        Me.mnuFileNewSep0.Text = "-"
        '
        'mnuFileOpen
        '
        Me.mnuFileOpen.Index = 1
        Me.mnuFileOpen.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.mnuFileOpen.Text = "&Open"
        '
        'mnuFileClose
        '
        Me.mnuFileClose.Index = 2
        Me.mnuFileClose.Shortcut = System.Windows.Forms.Shortcut.CtrlW
        Me.mnuFileClose.Text = "&Close"
        '
        'mnuFileSep0
        '
        Me.mnuFileSep0.Index = 3
        Me.mnuFileSep0.Text = "-"
        '
        'mnuFileSave
        '
        Me.mnuFileSave.Index = 4
        Me.mnuFileSave.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.mnuFileSave.Text = "&Save"
        '
        'mnuFileSaveAs
        '
        Me.mnuFileSaveAs.Index = 5
        Me.mnuFileSaveAs.Shortcut = System.Windows.Forms.Shortcut.F12
        Me.mnuFileSaveAs.Text = "Save &As"
        '
        'mnuFileSaveAll
        '
        Me.mnuFileSaveAll.Index = 6
        Me.mnuFileSaveAll.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftS
        Me.mnuFileSaveAll.Text = "Save A&ll"
        '
        'mnuFileSep1
        '
        Me.mnuFileSep1.Index = 7
        Me.mnuFileSep1.Text = "-"
        '
        'mnuCopyIncludes
        '
        Me.mnuCopyIncludes.Index = 8
        Me.mnuCopyIncludes.Text = "Co&py Include File"
        '
        'mnuEdit
        '
        Me.mnuEdit.Index = 1
        Me.mnuEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuEditUndo, Me.mnuEditSep0, Me.mnuCut, Me.mnuCopy, Me.mnuPaste, Me.mnuEditSep1, Me.mnuSelectAll, Me.mnuEditSep2, Me.mnuEditFind, Me.mnuEditGoTo, Me.mnuEditSep3, Me.mnuSetEditorFont, Me.mnuSetForeColour, Me.mnuSetBackColour})
        Me.mnuEdit.Text = "&Edit"
        '
        'mnuEditUndo
        '
        Me.mnuEditUndo.Index = 0
        Me.mnuEditUndo.Shortcut = System.Windows.Forms.Shortcut.CtrlZ
        Me.mnuEditUndo.Text = "&Undo"
        '
        'mnuEditSep0
        '
        Me.mnuEditSep0.Index = 1
        Me.mnuEditSep0.Text = "-"
        '
        'mnuCut
        '
        Me.mnuCut.Index = 2
        Me.mnuCut.Text = "Cu&t"
        '
        'mnuCopy
        '
        Me.mnuCopy.Index = 3
        Me.mnuCopy.Text = "&Copy"
        '
        'mnuPaste
        '
        Me.mnuPaste.Index = 4
        Me.mnuPaste.Text = "&Paste"
        '
        'mnuEditSep1
        '
        Me.mnuEditSep1.Index = 5
        Me.mnuEditSep1.Text = "-"
        '
        'mnuSelectAll
        '
        Me.mnuSelectAll.Index = 6
        Me.mnuSelectAll.Shortcut = System.Windows.Forms.Shortcut.CtrlA
        Me.mnuSelectAll.Text = "Select &All"
        '
        'mnuEditSep2
        '
        Me.mnuEditSep2.Index = 7
        Me.mnuEditSep2.Text = "-"
        '
        'mnuEditFind
        '
        Me.mnuEditFind.Index = 8
        Me.mnuEditFind.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFind, Me.mnuEditFindNext})
        Me.mnuEditFind.Text = "&Find"
        '
        'mnuFind
        '
        Me.mnuFind.Index = 0
        Me.mnuFind.Shortcut = System.Windows.Forms.Shortcut.CtrlF
        Me.mnuFind.Text = "&Find..."
        '
        'mnuEditFindNext
        '
        Me.mnuEditFindNext.Index = 1
        Me.mnuEditFindNext.Shortcut = System.Windows.Forms.Shortcut.F3
        Me.mnuEditFindNext.Text = "Find &Next"
        '
        'mnuEditGoTo
        '
        Me.mnuEditGoTo.Index = 9
        Me.mnuEditGoTo.Shortcut = System.Windows.Forms.Shortcut.CtrlG
        Me.mnuEditGoTo.Text = "&Go To..."
        '
        'mnuEditSep3
        '
        Me.mnuEditSep3.Index = 10
        Me.mnuEditSep3.Text = "-"
        '
        'mnuSetEditorFont
        '
        Me.mnuSetEditorFont.Index = 11
        Me.mnuSetEditorFont.Text = "Set &Editor Font..."
        '
        'mnuSetForeColour
        '
        Me.mnuSetForeColour.Index = 12
        Me.mnuSetForeColour.Text = "Set Editor &Text Colour..."
        '
        'mnuSetBackColour
        '
        Me.mnuSetBackColour.Index = 13
        Me.mnuSetBackColour.Text = "Set Editor &Background Colour..."
        '
        'mnuCompile
        '
        Me.mnuCompile.Index = 2
        Me.mnuCompile.Text = "&Build"
        '
        'mnuTools
        '
        Me.mnuTools.Index = 3
        Me.mnuTools.Text = "&Tools"
        '
        'mnuBuildDefault
        '
        Me.mnuBuildDefault.Index = 4
        Me.mnuBuildDefault.Shortcut = System.Windows.Forms.Shortcut.F5
        Me.mnuBuildDefault.Text = "Build (Default)"
        Me.mnuBuildDefault.Visible = False
        '
        'openFile
        '
        Me.openFile.DefaultExt = "*.z80"
        Me.openFile.Filter = "All Compatible Files (*.z80, *.asm, *.inc)|*.z80;*.asm;*.inc|Z80 ASM Source Files " & _
        "(*.z80, *.asm)|*.z80;*.asm|Include Files (*.inc)|*.inc|All Files (*.*)|*.*"
        Me.openFile.Multiselect = True
        '
        'tbToolbar
        '
        Me.tbToolbar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.tbToolbar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbbNew, Me.tbbOpen, Me.tbbSave, Me.tbbSaveAll, Me.tbbSep0, Me.tbbCut, Me.tbbCopy, Me.tbbPaste, Me.tbbSep1, Me.tbbUndo, Me.tbbSep2, Me.tbbBuild})
        Me.tbToolbar.DropDownArrows = True
        Me.tbToolbar.ImageList = Me.ilIcons
        Me.tbToolbar.Location = New System.Drawing.Point(0, 0)
        Me.tbToolbar.Name = "tbToolbar"
        Me.tbToolbar.ShowToolTips = True
        Me.tbToolbar.Size = New System.Drawing.Size(664, 28)
        Me.tbToolbar.TabIndex = 3
        '
        'tbbNew
        '
        Me.tbbNew.DropDownMenu = Me.ctxNew
        Me.tbbNew.ImageIndex = 0
        Me.tbbNew.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        Me.tbbNew.Tag = "new"
        Me.tbbNew.ToolTipText = "Create a new file"
        '
        'tbbOpen
        '
        Me.tbbOpen.ImageIndex = 1
        Me.tbbOpen.Tag = "open"
        Me.tbbOpen.ToolTipText = "Open an existing file"
        '
        'tbbSave
        '
        Me.tbbSave.ImageIndex = 3
        Me.tbbSave.Tag = "save"
        Me.tbbSave.ToolTipText = "Save the current file"
        '
        'tbbSaveAll
        '
        Me.tbbSaveAll.ImageIndex = 4
        Me.tbbSaveAll.Tag = "saveall"
        Me.tbbSaveAll.ToolTipText = "Save all the opened files"
        '
        'tbbSep0
        '
        Me.tbbSep0.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbCut
        '
        Me.tbbCut.ImageIndex = 12
        Me.tbbCut.Tag = "cut"
        Me.tbbCut.ToolTipText = "Cut the selected text to the clipboard"
        '
        'tbbCopy
        '
        Me.tbbCopy.ImageIndex = 13
        Me.tbbCopy.Tag = "copy"
        Me.tbbCopy.ToolTipText = "Copy the selected text to the clipboard"
        '
        'tbbPaste
        '
        Me.tbbPaste.ImageIndex = 14
        Me.tbbPaste.Tag = "paste"
        Me.tbbPaste.ToolTipText = "Paste the text from the clipboard"
        '
        'tbbSep1
        '
        Me.tbbSep1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbUndo
        '
        Me.tbbUndo.ImageIndex = 15
        Me.tbbUndo.Tag = "undo"
        Me.tbbUndo.ToolTipText = "Undo the last text edit"
        '
        'tbbSep2
        '
        Me.tbbSep2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbBuild
        '
        Me.tbbBuild.DropDownMenu = Me.ctxBuild
        Me.tbbBuild.ImageIndex = 10
        Me.tbbBuild.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        Me.tbbBuild.Tag = "build"
        Me.tbbBuild.ToolTipText = "Build the current file"
        '
        'saveFile
        '
        Me.saveFile.Filter = "Z80 ASM Source Files (*.z80)|*.z80|Include Files (*.inc)|*.inc|All Files (*.*)|*." & _
        "*"
        '
        'fntSetEditorFont
        '
        Me.fntSetEditorFont.FixedPitchOnly = True
        Me.fntSetEditorFont.FontMustExist = True
        '
        'clrSetEditorColours
        '
        Me.clrSetEditorColours.AnyColor = True
        Me.clrSetEditorColours.FullOpen = True
        '
        'ctxJumps
        '
        Me.ctxJumps.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuLookupInstruction, Me.mnuLookupRoutine, Me.mnuJumpLabel, Me.mnuOpenInclude})
        '
        'mnuLookupInstruction
        '
        Me.mnuLookupInstruction.Index = 0
        Me.mnuLookupInstruction.Text = "Look Up &Instruction"
        '
        'mnuLookupRoutine
        '
        Me.mnuLookupRoutine.Index = 1
        Me.mnuLookupRoutine.Text = "Look Up &Routine"
        '
        'mnuJumpLabel
        '
        Me.mnuJumpLabel.Index = 2
        Me.mnuJumpLabel.Text = "&Jump to Label"
        '
        'mnuOpenInclude
        '
        Me.mnuOpenInclude.Index = 3
        Me.mnuOpenInclude.Text = "&Open this Include File"
        '
        'pnlBrowser
        '
        Me.pnlBrowser.Controls.Add(Me.axWbHelp)
        Me.pnlBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBrowser.Location = New System.Drawing.Point(3, 3)
        Me.pnlBrowser.Name = "pnlBrowser"
        Me.pnlBrowser.Size = New System.Drawing.Size(630, 383)
        Me.pnlBrowser.TabIndex = 3
        '
        'axWbHelp
        '
        Me.axWbHelp.ContainingControl = Me
        Me.axWbHelp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.axWbHelp.Enabled = True
        Me.axWbHelp.Location = New System.Drawing.Point(0, 0)
        Me.axWbHelp.OcxState = CType(resources.GetObject("axWbHelp.OcxState"), System.Windows.Forms.AxHost.State)
        Me.axWbHelp.Size = New System.Drawing.Size(630, 383)
        Me.axWbHelp.TabIndex = 3
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(664, 425)
        Me.Controls.Add(Me.tcMain)
        Me.Controls.Add(Me.tbToolbar)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.mainMenu
        Me.Name = "frmMain"
        Me.Text = "Latenite Z80 Editor"
        Me.tcMain.ResumeLayout(False)
        Me.tpEditor.ResumeLayout(False)
        Me.pnlEditor.ResumeLayout(False)
        Me.pnlHelp.ResumeLayout(False)
        Me.tcHelp.ResumeLayout(False)
        Me.tpZ80.ResumeLayout(False)
        Me.tpSnips.ResumeLayout(False)
        Me.pnlSnipDetails.ResumeLayout(False)
        Me.tpLibs.ResumeLayout(False)
        Me.tcOutput.ResumeLayout(False)
        Me.tpOutput.ResumeLayout(False)
        Me.tpErrors.ResumeLayout(False)
        Me.tpFind.ResumeLayout(False)
        Me.pnlGoTo.ResumeLayout(False)
        Me.pnlFind.ResumeLayout(False)
        Me.tpHelp.ResumeLayout(False)
        Me.pnlBrowser.ResumeLayout(False)
        CType(Me.axWbHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
