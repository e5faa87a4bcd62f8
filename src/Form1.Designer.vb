<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.MenuOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.Menu2Cols = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuNight = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuTopmost = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuFont = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuKBFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuDefHeight = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSaveHeight = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSnipper = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuImport = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMUndo = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMRedo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMBold = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMColour = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMNormal = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMRed = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMGreen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMChooseColour = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMHighlight = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMIndent = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMOutdent = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMBullet = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMAlignment = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMLeft = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMCentre = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMRight = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMTable = New System.Windows.Forms.ToolStripMenuItem()
        Me.CM2Cols = New System.Windows.Forms.ToolStripMenuItem()
        Me.CM3Cols = New System.Windows.Forms.ToolStripMenuItem()
        Me.CM4Cols = New System.Windows.Forms.ToolStripMenuItem()
        Me.CM5Cols = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMFontIncrease = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMFontDecrease = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMFontChange = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMBackground = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.CMCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.DGVStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DGVFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.DGVCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.DGVRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.DGVName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGVLocation = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGVChecked = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DGVCols = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGVDay = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.MenuStrip1.SuspendLayout()
        Me.CMStrip.SuspendLayout()
        Me.DGVStrip.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel1.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.Single
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 24)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(1)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(540, 813)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'MenuStrip1
        '
        Me.MenuStrip1.AutoSize = False
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuOptions, Me.ToolStripMenuItem1, Me.MenuDelete, Me.MenuSave, Me.MenuNew, Me.MenuSnipper, Me.MenuImport})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(897, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'MenuOptions
        '
        Me.MenuOptions.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.MenuOptions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.MenuOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Menu2Cols, Me.MenuNight, Me.MenuTopmost, Me.ToolStripSeparator1, Me.MenuFont, Me.MenuKBFolder, Me.ToolStripSeparator5, Me.MenuDefHeight, Me.MenuSaveHeight})
        Me.MenuOptions.Name = "MenuOptions"
        Me.MenuOptions.Size = New System.Drawing.Size(61, 20)
        Me.MenuOptions.Text = "Options"
        Me.MenuOptions.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Menu2Cols
        '
        Me.Menu2Cols.Name = "Menu2Cols"
        Me.Menu2Cols.Size = New System.Drawing.Size(231, 22)
        Me.Menu2Cols.Text = "2 Columns"
        '
        'MenuNight
        '
        Me.MenuNight.Name = "MenuNight"
        Me.MenuNight.Size = New System.Drawing.Size(231, 22)
        Me.MenuNight.Text = "Night Version (B/W Text Only)"
        '
        'MenuTopmost
        '
        Me.MenuTopmost.Name = "MenuTopmost"
        Me.MenuTopmost.Size = New System.Drawing.Size(231, 22)
        Me.MenuTopmost.Text = "Always on Top"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(228, 6)
        '
        'MenuFont
        '
        Me.MenuFont.Name = "MenuFont"
        Me.MenuFont.Size = New System.Drawing.Size(231, 22)
        Me.MenuFont.Text = "Set Default Font"
        '
        'MenuKBFolder
        '
        Me.MenuKBFolder.Name = "MenuKBFolder"
        Me.MenuKBFolder.Size = New System.Drawing.Size(231, 22)
        Me.MenuKBFolder.Text = "Reset Kneeboard Folder"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(228, 6)
        '
        'MenuDefHeight
        '
        Me.MenuDefHeight.Name = "MenuDefHeight"
        Me.MenuDefHeight.Size = New System.Drawing.Size(231, 22)
        Me.MenuDefHeight.Text = "Default Height"
        '
        'MenuSaveHeight
        '
        Me.MenuSaveHeight.Name = "MenuSaveHeight"
        Me.MenuSaveHeight.Size = New System.Drawing.Size(231, 22)
        Me.MenuSaveHeight.Text = "Save Height"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(85, 20)
        Me.ToolStripMenuItem1.Text = "                      "
        '
        'MenuDelete
        '
        Me.MenuDelete.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.MenuDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.MenuDelete.Name = "MenuDelete"
        Me.MenuDelete.Size = New System.Drawing.Size(52, 20)
        Me.MenuDelete.Text = "Delete"
        '
        'MenuSave
        '
        Me.MenuSave.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.MenuSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.MenuSave.Name = "MenuSave"
        Me.MenuSave.Size = New System.Drawing.Size(43, 20)
        Me.MenuSave.Text = "Save"
        '
        'MenuNew
        '
        Me.MenuNew.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.MenuNew.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.MenuNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.MenuNew.Name = "MenuNew"
        Me.MenuNew.Size = New System.Drawing.Size(43, 20)
        Me.MenuNew.Text = "New"
        '
        'MenuSnipper
        '
        Me.MenuSnipper.Name = "MenuSnipper"
        Me.MenuSnipper.Size = New System.Drawing.Size(45, 20)
        Me.MenuSnipper.Text = "Snip!"
        '
        'MenuImport
        '
        Me.MenuImport.Name = "MenuImport"
        Me.MenuImport.Size = New System.Drawing.Size(55, 20)
        Me.MenuImport.Text = "Import"
        '
        'CMStrip
        '
        Me.CMStrip.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CMStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMUndo, Me.CMRedo, Me.ToolStripSeparator7, Me.CMBold, Me.CMColour, Me.CMHighlight, Me.ToolStripSeparator2, Me.CMIndent, Me.CMOutdent, Me.CMBullet, Me.CMAlignment, Me.CMTable, Me.ToolStripSeparator3, Me.CMFontIncrease, Me.CMFontDecrease, Me.CMFontChange, Me.CMBackground, Me.ToolStripSeparator4, Me.CMCut, Me.CMCopy, Me.CMPaste})
        Me.CMStrip.Name = "CMStrip"
        Me.CMStrip.ShowImageMargin = False
        Me.CMStrip.Size = New System.Drawing.Size(153, 402)
        '
        'CMUndo
        '
        Me.CMUndo.Name = "CMUndo"
        Me.CMUndo.Size = New System.Drawing.Size(152, 22)
        Me.CMUndo.Text = "Undo"
        '
        'CMRedo
        '
        Me.CMRedo.Name = "CMRedo"
        Me.CMRedo.Size = New System.Drawing.Size(152, 22)
        Me.CMRedo.Text = "Redo"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(149, 6)
        '
        'CMBold
        '
        Me.CMBold.Name = "CMBold"
        Me.CMBold.Size = New System.Drawing.Size(152, 22)
        Me.CMBold.Text = "Bold/Normal"
        '
        'CMColour
        '
        Me.CMColour.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMNormal, Me.CMRed, Me.CMGreen, Me.ToolStripSeparator6, Me.CMChooseColour})
        Me.CMColour.Name = "CMColour"
        Me.CMColour.Size = New System.Drawing.Size(152, 22)
        Me.CMColour.Text = "Colour"
        '
        'CMNormal
        '
        Me.CMNormal.Name = "CMNormal"
        Me.CMNormal.Size = New System.Drawing.Size(153, 22)
        Me.CMNormal.Text = "Normal"
        '
        'CMRed
        '
        Me.CMRed.Name = "CMRed"
        Me.CMRed.Size = New System.Drawing.Size(153, 22)
        Me.CMRed.Text = "Red"
        '
        'CMGreen
        '
        Me.CMGreen.Name = "CMGreen"
        Me.CMGreen.Size = New System.Drawing.Size(153, 22)
        Me.CMGreen.Text = "Green"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(150, 6)
        '
        'CMChooseColour
        '
        Me.CMChooseColour.Name = "CMChooseColour"
        Me.CMChooseColour.Size = New System.Drawing.Size(153, 22)
        Me.CMChooseColour.Text = "Choose Colour"
        '
        'CMHighlight
        '
        Me.CMHighlight.Name = "CMHighlight"
        Me.CMHighlight.Size = New System.Drawing.Size(152, 22)
        Me.CMHighlight.Text = "Highlight Colour"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(149, 6)
        '
        'CMIndent
        '
        Me.CMIndent.Name = "CMIndent"
        Me.CMIndent.Size = New System.Drawing.Size(152, 22)
        Me.CMIndent.Text = "Indent-->"
        '
        'CMOutdent
        '
        Me.CMOutdent.Name = "CMOutdent"
        Me.CMOutdent.Size = New System.Drawing.Size(152, 22)
        Me.CMOutdent.Text = "<--Outdent"
        '
        'CMBullet
        '
        Me.CMBullet.Name = "CMBullet"
        Me.CMBullet.Size = New System.Drawing.Size(152, 22)
        Me.CMBullet.Text = "Bullet"
        '
        'CMAlignment
        '
        Me.CMAlignment.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMLeft, Me.CMCentre, Me.CMRight})
        Me.CMAlignment.Name = "CMAlignment"
        Me.CMAlignment.Size = New System.Drawing.Size(152, 22)
        Me.CMAlignment.Text = "Alignment"
        '
        'CMLeft
        '
        Me.CMLeft.Name = "CMLeft"
        Me.CMLeft.Size = New System.Drawing.Size(109, 22)
        Me.CMLeft.Text = "Left"
        '
        'CMCentre
        '
        Me.CMCentre.Name = "CMCentre"
        Me.CMCentre.Size = New System.Drawing.Size(109, 22)
        Me.CMCentre.Text = "Centre"
        '
        'CMRight
        '
        Me.CMRight.Name = "CMRight"
        Me.CMRight.Size = New System.Drawing.Size(109, 22)
        Me.CMRight.Text = "Right"
        '
        'CMTable
        '
        Me.CMTable.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CM2Cols, Me.CM3Cols, Me.CM4Cols, Me.CM5Cols})
        Me.CMTable.Name = "CMTable"
        Me.CMTable.Size = New System.Drawing.Size(152, 22)
        Me.CMTable.Text = "Insert Table"
        '
        'CM2Cols
        '
        Me.CM2Cols.Name = "CM2Cols"
        Me.CM2Cols.Size = New System.Drawing.Size(106, 22)
        Me.CM2Cols.Text = "2 Cols"
        '
        'CM3Cols
        '
        Me.CM3Cols.Name = "CM3Cols"
        Me.CM3Cols.Size = New System.Drawing.Size(106, 22)
        Me.CM3Cols.Text = "3 Cols"
        '
        'CM4Cols
        '
        Me.CM4Cols.Name = "CM4Cols"
        Me.CM4Cols.Size = New System.Drawing.Size(106, 22)
        Me.CM4Cols.Text = "4 Cols"
        '
        'CM5Cols
        '
        Me.CM5Cols.Name = "CM5Cols"
        Me.CM5Cols.Size = New System.Drawing.Size(106, 22)
        Me.CM5Cols.Text = "5 Cols"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(149, 6)
        '
        'CMFontIncrease
        '
        Me.CMFontIncrease.Name = "CMFontIncrease"
        Me.CMFontIncrease.Size = New System.Drawing.Size(152, 22)
        Me.CMFontIncrease.Text = "Increase Font"
        '
        'CMFontDecrease
        '
        Me.CMFontDecrease.Name = "CMFontDecrease"
        Me.CMFontDecrease.Size = New System.Drawing.Size(152, 22)
        Me.CMFontDecrease.Text = "Decrease Font"
        '
        'CMFontChange
        '
        Me.CMFontChange.Name = "CMFontChange"
        Me.CMFontChange.Size = New System.Drawing.Size(152, 22)
        Me.CMFontChange.Text = "Change Font"
        '
        'CMBackground
        '
        Me.CMBackground.Name = "CMBackground"
        Me.CMBackground.Size = New System.Drawing.Size(152, 22)
        Me.CMBackground.Text = "Background Colour"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(149, 6)
        '
        'CMCut
        '
        Me.CMCut.Name = "CMCut"
        Me.CMCut.Size = New System.Drawing.Size(152, 22)
        Me.CMCut.Text = "Cut"
        '
        'CMCopy
        '
        Me.CMCopy.Name = "CMCopy"
        Me.CMCopy.Size = New System.Drawing.Size(152, 22)
        Me.CMCopy.Text = "Copy"
        '
        'CMPaste
        '
        Me.CMPaste.Name = "CMPaste"
        Me.CMPaste.Size = New System.Drawing.Size(152, 22)
        Me.CMPaste.Text = "Paste"
        '
        'DGVStrip
        '
        Me.DGVStrip.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.DGVStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DGVFolder, Me.DGVCopy, Me.DGVRename})
        Me.DGVStrip.Name = "LVMStrip"
        Me.DGVStrip.ShowImageMargin = False
        Me.DGVStrip.Size = New System.Drawing.Size(138, 70)
        '
        'DGVFolder
        '
        Me.DGVFolder.Name = "DGVFolder"
        Me.DGVFolder.Size = New System.Drawing.Size(137, 22)
        Me.DGVFolder.Text = "Target Folder"
        '
        'DGVCopy
        '
        Me.DGVCopy.Name = "DGVCopy"
        Me.DGVCopy.Size = New System.Drawing.Size(137, 22)
        Me.DGVCopy.Text = "Copy Kneeboard"
        '
        'DGVRename
        '
        Me.DGVRename.Name = "DGVRename"
        Me.DGVRename.Size = New System.Drawing.Size(137, 22)
        Me.DGVRename.Text = "Rename"
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.AllowUserToDeleteRows = False
        Me.DGV.AllowUserToResizeRows = False
        Me.DGV.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.DGV.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders
        Me.DGV.BackgroundColor = System.Drawing.SystemColors.Control
        Me.DGV.ColumnHeadersHeight = 29
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGVName, Me.DGVLocation, Me.DGVChecked, Me.DGVCols, Me.DGVDay})
        Me.DGV.ContextMenuStrip = Me.DGVStrip
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV.DefaultCellStyle = DataGridViewCellStyle1
        Me.DGV.Location = New System.Drawing.Point(540, 24)
        Me.DGV.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.DGV.MultiSelect = False
        Me.DGV.Name = "DGV"
        Me.DGV.RowHeadersVisible = False
        Me.DGV.RowHeadersWidth = 51
        Me.DGV.RowTemplate.Height = 29
        Me.DGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV.ShowCellToolTips = False
        Me.DGV.ShowRowErrors = False
        Me.DGV.Size = New System.Drawing.Size(357, 813)
        Me.DGV.TabIndex = 6
        '
        'DGVName
        '
        Me.DGVName.HeaderText = "Kneeboard Name"
        Me.DGVName.MinimumWidth = 6
        Me.DGVName.Name = "DGVName"
        Me.DGVName.ReadOnly = True
        Me.DGVName.Width = 124
        '
        'DGVLocation
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.DGVLocation.DefaultCellStyle = DataGridViewCellStyle2
        Me.DGVLocation.HeaderText = "Target Folder"
        Me.DGVLocation.MinimumWidth = 6
        Me.DGVLocation.Name = "DGVLocation"
        Me.DGVLocation.ReadOnly = True
        '
        'DGVChecked
        '
        Me.DGVChecked.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DGVChecked.FalseValue = "0"
        Me.DGVChecked.HeaderText = "KB"
        Me.DGVChecked.MinimumWidth = 6
        Me.DGVChecked.Name = "DGVChecked"
        Me.DGVChecked.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGVChecked.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DGVChecked.TrueValue = "1"
        Me.DGVChecked.Width = 48
        '
        'DGVCols
        '
        Me.DGVCols.HeaderText = "Cols"
        Me.DGVCols.MinimumWidth = 6
        Me.DGVCols.Name = "DGVCols"
        Me.DGVCols.Visible = False
        Me.DGVCols.Width = 125
        '
        'DGVDay
        '
        Me.DGVDay.HeaderText = "Day"
        Me.DGVDay.MinimumWidth = 6
        Me.DGVDay.Name = "DGVDay"
        Me.DGVDay.Visible = False
        Me.DGVDay.Width = 125
        '
        'Timer1
        '
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(897, 837)
        Me.Controls.Add(Me.DGV)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(913, 1000)
        Me.MinimumSize = New System.Drawing.Size(913, 650)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "KB Quick"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.CMStrip.ResumeLayout(False)
        Me.DGVStrip.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents MenuNew As ToolStripMenuItem
    Friend WithEvents MenuSave As ToolStripMenuItem
    Friend WithEvents MenuDelete As ToolStripMenuItem
    Friend WithEvents MenuOptions As ToolStripMenuItem
    Friend WithEvents Menu2Cols As ToolStripMenuItem
    Friend WithEvents MenuNight As ToolStripMenuItem
    Friend WithEvents MenuTopmost As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents MenuFont As ToolStripMenuItem
    Friend WithEvents MenuKBFolder As ToolStripMenuItem
    Friend WithEvents CMStrip As ContextMenuStrip
    Friend WithEvents CMBold As ToolStripMenuItem
    Friend WithEvents CMColour As ToolStripMenuItem
    Friend WithEvents CMNormal As ToolStripMenuItem
    Friend WithEvents CMRed As ToolStripMenuItem
    Friend WithEvents CMGreen As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents CMIndent As ToolStripMenuItem
    Friend WithEvents CMOutdent As ToolStripMenuItem
    Friend WithEvents CMBullet As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents CMFontIncrease As ToolStripMenuItem
    Friend WithEvents CMFontDecrease As ToolStripMenuItem
    Friend WithEvents CMFontChange As ToolStripMenuItem
    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog
    Friend WithEvents DGVStrip As ContextMenuStrip
    Friend WithEvents CMAlignment As ToolStripMenuItem
    Friend WithEvents CMLeft As ToolStripMenuItem
    Friend WithEvents CMCentre As ToolStripMenuItem
    Friend WithEvents CMRight As ToolStripMenuItem
    Friend WithEvents FontDialog1 As FontDialog
    Friend WithEvents DGV As DataGridView
    Friend WithEvents DGVFolder As ToolStripMenuItem
    Friend WithEvents DGVName As DataGridViewTextBoxColumn
    Friend WithEvents DGVLocation As DataGridViewTextBoxColumn
    Friend WithEvents DGVChecked As DataGridViewCheckBoxColumn
    Friend WithEvents DGVCols As DataGridViewTextBoxColumn
    Friend WithEvents DGVDay As DataGridViewTextBoxColumn
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents CMCut As ToolStripMenuItem
    Friend WithEvents CMCopy As ToolStripMenuItem
    Friend WithEvents CMPaste As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents DGVCopy As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents MenuDefHeight As ToolStripMenuItem
    Friend WithEvents MenuSaveHeight As ToolStripMenuItem
    Friend WithEvents MenuSnipper As ToolStripMenuItem
    Friend WithEvents Timer1 As Timer
    Friend WithEvents DGVRename As ToolStripMenuItem
    Friend WithEvents MenuImport As ToolStripMenuItem
    Friend WithEvents CMBackground As ToolStripMenuItem
    Friend WithEvents ColorDialog1 As ColorDialog
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents CMChooseColour As ToolStripMenuItem
    Friend WithEvents CMHighlight As ToolStripMenuItem
    Friend WithEvents CMUndo As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents CMRedo As ToolStripMenuItem
    Friend WithEvents CMTable As ToolStripMenuItem
    Friend WithEvents CM2Cols As ToolStripMenuItem
    Friend WithEvents CM3Cols As ToolStripMenuItem
    Friend WithEvents CM4Cols As ToolStripMenuItem
    Friend WithEvents CM5Cols As ToolStripMenuItem
End Class
