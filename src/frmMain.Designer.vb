<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.staMain = New System.Windows.Forms.StatusStrip()
        Me.staStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tbMain = New System.Windows.Forms.ToolStrip()
        Me.bExecute = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.bConnect = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.bConnectString = New System.Windows.Forms.ToolStripTextBox()
        Me.bBuild = New System.Windows.Forms.ToolStripLabel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.lstTable = New System.Windows.Forms.ListBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblTotal = New System.Windows.Forms.Label()
        Me.btnExcute = New System.Windows.Forms.Button()
        Me.grpOptions = New System.Windows.Forms.GroupBox()
        Me.chkFacade = New System.Windows.Forms.CheckBox()
        Me.chkEmbedded = New System.Windows.Forms.CheckBox()
        Me.txtNamed = New System.Windows.Forms.TextBox()
        Me.btnBuild = New System.Windows.Forms.Button()
        Me.radOp2 = New System.Windows.Forms.RadioButton()
        Me.radOp1 = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkGetPaged = New System.Windows.Forms.CheckBox()
        Me.chkSelectAll = New System.Windows.Forms.CheckBox()
        Me.chkSelectOne = New System.Windows.Forms.CheckBox()
        Me.chkDelete = New System.Windows.Forms.CheckBox()
        Me.chkUpdate = New System.Windows.Forms.CheckBox()
        Me.chkAddnew = New System.Windows.Forms.CheckBox()
        Me.TabMain = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.txtResult = New System.Windows.Forms.RichTextBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtDefaultTSQLPath = New System.Windows.Forms.TextBox()
        Me.btnSaveTSQL = New System.Windows.Forms.Button()
        Me.btnRun = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.txtBLL = New System.Windows.Forms.RichTextBox()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.txtDAL = New System.Windows.Forms.RichTextBox()
        Me.txtFacade = New System.Windows.Forms.RichTextBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.txtFileLocation = New System.Windows.Forms.TextBox()
        Me.btnSavetoFile = New System.Windows.Forms.Button()
        Me.txtRootNameSpace = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuTodo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTableListing = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCheck = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRegister = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuShowHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.staMain.SuspendLayout()
        Me.tbMain.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.grpOptions.SuspendLayout()
        Me.TabMain.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'staMain
        '
        Me.staMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.staStatus})
        Me.staMain.Location = New System.Drawing.Point(0, 605)
        Me.staMain.Name = "staMain"
        Me.staMain.Padding = New System.Windows.Forms.Padding(1, 0, 16, 0)
        Me.staMain.Size = New System.Drawing.Size(900, 22)
        Me.staMain.TabIndex = 0
        Me.staMain.Text = "StatusStrip1"
        '
        'staStatus
        '
        Me.staStatus.Name = "staStatus"
        Me.staStatus.Size = New System.Drawing.Size(883, 17)
        Me.staStatus.Spring = True
        Me.staStatus.Text = "Ready"
        Me.staStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbMain
        '
        Me.tbMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.bExecute, Me.ToolStripSeparator1, Me.bConnect, Me.ToolStripSeparator2, Me.ToolStripLabel1, Me.bConnectString, Me.bBuild})
        Me.tbMain.Location = New System.Drawing.Point(0, 24)
        Me.tbMain.Name = "tbMain"
        Me.tbMain.Size = New System.Drawing.Size(900, 25)
        Me.tbMain.TabIndex = 1
        Me.tbMain.Text = "ToolStrip1"
        '
        'bExecute
        '
        Me.bExecute.Image = CType(resources.GetObject("bExecute.Image"), System.Drawing.Image)
        Me.bExecute.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bExecute.Name = "bExecute"
        Me.bExecute.Size = New System.Drawing.Size(109, 22)
        Me.bExecute.Text = "Data&Table Listing"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'bConnect
        '
        Me.bConnect.Image = CType(resources.GetObject("bConnect.Image"), System.Drawing.Image)
        Me.bConnect.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bConnect.Name = "bConnect"
        Me.bConnect.Size = New System.Drawing.Size(121, 22)
        Me.bConnect.Text = "&Test Connect string"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(81, 22)
        Me.ToolStripLabel1.Text = "Connect string:"
        '
        'bConnectString
        '
        Me.bConnectString.Name = "bConnectString"
        Me.bConnectString.ReadOnly = True
        Me.bConnectString.Size = New System.Drawing.Size(300, 25)
        '
        'bBuild
        '
        Me.bBuild.IsLink = True
        Me.bBuild.Name = "bBuild"
        Me.bBuild.Size = New System.Drawing.Size(41, 22)
        Me.bBuild.Text = "&Build..."
        Me.bBuild.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.SplitContainer1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 49)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(900, 556)
        Me.Panel1.TabIndex = 2
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.lstTable)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.grpOptions)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabMain)
        Me.SplitContainer1.Size = New System.Drawing.Size(900, 556)
        Me.SplitContainer1.SplitterDistance = 227
        Me.SplitContainer1.SplitterWidth = 5
        Me.SplitContainer1.TabIndex = 0
        '
        'lstTable
        '
        Me.lstTable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstTable.FormattingEnabled = True
        Me.lstTable.ItemHeight = 15
        Me.lstTable.Location = New System.Drawing.Point(0, 283)
        Me.lstTable.Name = "lstTable"
        Me.lstTable.Size = New System.Drawing.Size(225, 229)
        Me.lstTable.TabIndex = 1
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lblTotal)
        Me.Panel2.Controls.Add(Me.btnExcute)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 525)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(225, 29)
        Me.Panel2.TabIndex = 3
        '
        'lblTotal
        '
        Me.lblTotal.AutoSize = True
        Me.lblTotal.Location = New System.Drawing.Point(4, 9)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(0, 15)
        Me.lblTotal.TabIndex = 3
        '
        'btnExcute
        '
        Me.btnExcute.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExcute.Image = CType(resources.GetObject("btnExcute.Image"), System.Drawing.Image)
        Me.btnExcute.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnExcute.Location = New System.Drawing.Point(120, 4)
        Me.btnExcute.Name = "btnExcute"
        Me.btnExcute.Size = New System.Drawing.Size(92, 23)
        Me.btnExcute.TabIndex = 2
        Me.btnExcute.Text = "Excute!"
        Me.ToolTip1.SetToolTip(Me.btnExcute, "Press Enter or Double Click on table name to auto generating")
        Me.btnExcute.UseVisualStyleBackColor = True
        '
        'grpOptions
        '
        Me.grpOptions.Controls.Add(Me.chkFacade)
        Me.grpOptions.Controls.Add(Me.chkEmbedded)
        Me.grpOptions.Controls.Add(Me.txtNamed)
        Me.grpOptions.Controls.Add(Me.btnBuild)
        Me.grpOptions.Controls.Add(Me.radOp2)
        Me.grpOptions.Controls.Add(Me.radOp1)
        Me.grpOptions.Controls.Add(Me.Label3)
        Me.grpOptions.Controls.Add(Me.Label2)
        Me.grpOptions.Controls.Add(Me.Label1)
        Me.grpOptions.Controls.Add(Me.chkGetPaged)
        Me.grpOptions.Controls.Add(Me.chkSelectAll)
        Me.grpOptions.Controls.Add(Me.chkSelectOne)
        Me.grpOptions.Controls.Add(Me.chkDelete)
        Me.grpOptions.Controls.Add(Me.chkUpdate)
        Me.grpOptions.Controls.Add(Me.chkAddnew)
        Me.grpOptions.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpOptions.Location = New System.Drawing.Point(0, 0)
        Me.grpOptions.Name = "grpOptions"
        Me.grpOptions.Size = New System.Drawing.Size(225, 283)
        Me.grpOptions.TabIndex = 0
        Me.grpOptions.TabStop = False
        Me.grpOptions.Text = "Options"
        '
        'chkFacade
        '
        Me.chkFacade.AutoSize = True
        Me.chkFacade.Checked = True
        Me.chkFacade.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFacade.Location = New System.Drawing.Point(15, 216)
        Me.chkFacade.Name = "chkFacade"
        Me.chkFacade.Size = New System.Drawing.Size(113, 19)
        Me.chkFacade.TabIndex = 5
        Me.chkFacade.Text = "&Exclude Facade"
        Me.chkFacade.UseVisualStyleBackColor = True
        '
        'chkEmbedded
        '
        Me.chkEmbedded.AutoSize = True
        Me.chkEmbedded.Location = New System.Drawing.Point(15, 191)
        Me.chkEmbedded.Name = "chkEmbedded"
        Me.chkEmbedded.Size = New System.Drawing.Size(163, 19)
        Me.chkEmbedded.TabIndex = 5
        Me.chkEmbedded.Text = "&Embedded TSQL in  DAL"
        Me.chkEmbedded.UseVisualStyleBackColor = True
        '
        'txtNamed
        '
        Me.txtNamed.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNamed.Location = New System.Drawing.Point(10, 257)
        Me.txtNamed.Name = "txtNamed"
        Me.txtNamed.Size = New System.Drawing.Size(161, 21)
        Me.txtNamed.TabIndex = 4
        Me.txtNamed.Visible = False
        '
        'btnBuild
        '
        Me.btnBuild.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBuild.Location = New System.Drawing.Point(177, 254)
        Me.btnBuild.Name = "btnBuild"
        Me.btnBuild.Size = New System.Drawing.Size(42, 23)
        Me.btnBuild.TabIndex = 3
        Me.btnBuild.Text = "&build"
        Me.btnBuild.UseVisualStyleBackColor = True
        Me.btnBuild.Visible = False
        '
        'radOp2
        '
        Me.radOp2.AutoSize = True
        Me.radOp2.Location = New System.Drawing.Point(8, 151)
        Me.radOp2.Name = "radOp2"
        Me.radOp2.Size = New System.Drawing.Size(220, 34)
        Me.radOp2.TabIndex = 2
        Me.radOp2.Text = "Genarate to  green and create " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "store procdedure direct to database"
        Me.radOp2.UseVisualStyleBackColor = True
        '
        'radOp1
        '
        Me.radOp1.AutoSize = True
        Me.radOp1.Checked = True
        Me.radOp1.Location = New System.Drawing.Point(8, 126)
        Me.radOp1.Name = "radOp1"
        Me.radOp1.Size = New System.Drawing.Size(130, 19)
        Me.radOp1.TabIndex = 2
        Me.radOp1.TabStop = True
        Me.radOp1.Text = "Genarate to screen"
        Me.radOp1.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(7, 241)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(118, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Store procedure named"
        Me.Label3.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(9, 112)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(74, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Generate type"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(129, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Function to auto generate"
        '
        'chkGetPaged
        '
        Me.chkGetPaged.AutoSize = True
        Me.chkGetPaged.Location = New System.Drawing.Point(100, 90)
        Me.chkGetPaged.Name = "chkGetPaged"
        Me.chkGetPaged.Size = New System.Drawing.Size(84, 19)
        Me.chkGetPaged.TabIndex = 0
        Me.chkGetPaged.Text = "Get Paged"
        Me.ToolTip1.SetToolTip(Me.chkGetPaged, "get records by page")
        Me.chkGetPaged.UseVisualStyleBackColor = True
        '
        'chkSelectAll
        '
        Me.chkSelectAll.AutoSize = True
        Me.chkSelectAll.Location = New System.Drawing.Point(100, 65)
        Me.chkSelectAll.Name = "chkSelectAll"
        Me.chkSelectAll.Size = New System.Drawing.Size(76, 19)
        Me.chkSelectAll.TabIndex = 0
        Me.chkSelectAll.Text = "Select &All"
        Me.chkSelectAll.UseVisualStyleBackColor = True
        '
        'chkSelectOne
        '
        Me.chkSelectOne.AutoSize = True
        Me.chkSelectOne.Location = New System.Drawing.Point(100, 39)
        Me.chkSelectOne.Name = "chkSelectOne"
        Me.chkSelectOne.Size = New System.Drawing.Size(86, 19)
        Me.chkSelectOne.TabIndex = 0
        Me.chkSelectOne.Text = "Select &One"
        Me.chkSelectOne.UseVisualStyleBackColor = True
        '
        'chkDelete
        '
        Me.chkDelete.AutoSize = True
        Me.chkDelete.Checked = True
        Me.chkDelete.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDelete.Location = New System.Drawing.Point(12, 91)
        Me.chkDelete.Name = "chkDelete"
        Me.chkDelete.Size = New System.Drawing.Size(62, 19)
        Me.chkDelete.TabIndex = 0
        Me.chkDelete.Text = "&Detete"
        Me.chkDelete.UseVisualStyleBackColor = True
        '
        'chkUpdate
        '
        Me.chkUpdate.AutoSize = True
        Me.chkUpdate.Checked = True
        Me.chkUpdate.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUpdate.Location = New System.Drawing.Point(12, 64)
        Me.chkUpdate.Name = "chkUpdate"
        Me.chkUpdate.Size = New System.Drawing.Size(66, 19)
        Me.chkUpdate.TabIndex = 0
        Me.chkUpdate.Text = "&Update"
        Me.chkUpdate.UseVisualStyleBackColor = True
        '
        'chkAddnew
        '
        Me.chkAddnew.AutoSize = True
        Me.chkAddnew.Checked = True
        Me.chkAddnew.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAddnew.Location = New System.Drawing.Point(12, 39)
        Me.chkAddnew.Name = "chkAddnew"
        Me.chkAddnew.Size = New System.Drawing.Size(75, 19)
        Me.chkAddnew.TabIndex = 0
        Me.chkAddnew.Text = "&Add New"
        Me.chkAddnew.UseVisualStyleBackColor = True
        '
        'TabMain
        '
        Me.TabMain.Controls.Add(Me.TabPage1)
        Me.TabMain.Controls.Add(Me.TabPage2)
        Me.TabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabMain.Location = New System.Drawing.Point(0, 0)
        Me.TabMain.Name = "TabMain"
        Me.TabMain.SelectedIndex = 0
        Me.TabMain.Size = New System.Drawing.Size(666, 554)
        Me.TabMain.TabIndex = 2
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.txtResult)
        Me.TabPage1.Controls.Add(Me.Panel3)
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(658, 526)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "SQL"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'txtResult
        '
        Me.txtResult.AutoWordSelection = True
        Me.txtResult.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtResult.EnableAutoDragDrop = True
        Me.txtResult.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResult.Location = New System.Drawing.Point(3, 3)
        Me.txtResult.MaxLength = 100000
        Me.txtResult.Name = "txtResult"
        Me.txtResult.Size = New System.Drawing.Size(652, 487)
        Me.txtResult.TabIndex = 0
        Me.txtResult.Text = ""
        Me.txtResult.WordWrap = False
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label6)
        Me.Panel3.Controls.Add(Me.txtDefaultTSQLPath)
        Me.Panel3.Controls.Add(Me.btnSaveTSQL)
        Me.Panel3.Controls.Add(Me.btnRun)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(3, 490)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(652, 33)
        Me.Panel3.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 11)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 15)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "File Location:"
        '
        'txtDefaultTSQLPath
        '
        Me.txtDefaultTSQLPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDefaultTSQLPath.Location = New System.Drawing.Point(89, 6)
        Me.txtDefaultTSQLPath.Name = "txtDefaultTSQLPath"
        Me.txtDefaultTSQLPath.Size = New System.Drawing.Size(306, 21)
        Me.txtDefaultTSQLPath.TabIndex = 3
        '
        'btnSaveTSQL
        '
        Me.btnSaveTSQL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveTSQL.Image = CType(resources.GetObject("btnSaveTSQL.Image"), System.Drawing.Image)
        Me.btnSaveTSQL.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSaveTSQL.Location = New System.Drawing.Point(401, 6)
        Me.btnSaveTSQL.Name = "btnSaveTSQL"
        Me.btnSaveTSQL.Size = New System.Drawing.Size(110, 23)
        Me.btnSaveTSQL.TabIndex = 2
        Me.btnSaveTSQL.Text = "Save TSQL"
        Me.btnSaveTSQL.UseVisualStyleBackColor = True
        '
        'btnRun
        '
        Me.btnRun.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRun.Image = CType(resources.GetObject("btnRun.Image"), System.Drawing.Image)
        Me.btnRun.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRun.Location = New System.Drawing.Point(517, 4)
        Me.btnRun.Name = "btnRun"
        Me.btnRun.Size = New System.Drawing.Size(124, 23)
        Me.btnRun.TabIndex = 2
        Me.btnRun.Text = "Run TSQL!"
        Me.btnRun.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.SplitContainer2)
        Me.TabPage2.Controls.Add(Me.Panel4)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(658, 528)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "BLL & DAL - C#"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtBLL)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer3)
        Me.SplitContainer2.Size = New System.Drawing.Size(652, 489)
        Me.SplitContainer2.SplitterDistance = 235
        Me.SplitContainer2.TabIndex = 2
        '
        'txtBLL
        '
        Me.txtBLL.AutoWordSelection = True
        Me.txtBLL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtBLL.EnableAutoDragDrop = True
        Me.txtBLL.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBLL.Location = New System.Drawing.Point(0, 0)
        Me.txtBLL.MaxLength = 100000
        Me.txtBLL.Name = "txtBLL"
        Me.txtBLL.Size = New System.Drawing.Size(652, 235)
        Me.txtBLL.TabIndex = 1
        Me.txtBLL.Text = ""
        Me.txtBLL.WordWrap = False
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.txtDAL)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.txtFacade)
        Me.SplitContainer3.Size = New System.Drawing.Size(652, 250)
        Me.SplitContainer3.SplitterDistance = 216
        Me.SplitContainer3.TabIndex = 3
        '
        'txtDAL
        '
        Me.txtDAL.AutoWordSelection = True
        Me.txtDAL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDAL.EnableAutoDragDrop = True
        Me.txtDAL.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDAL.Location = New System.Drawing.Point(0, 0)
        Me.txtDAL.MaxLength = 100000
        Me.txtDAL.Name = "txtDAL"
        Me.txtDAL.Size = New System.Drawing.Size(216, 250)
        Me.txtDAL.TabIndex = 2
        Me.txtDAL.Text = ""
        Me.txtDAL.WordWrap = False
        '
        'txtFacade
        '
        Me.txtFacade.AutoWordSelection = True
        Me.txtFacade.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFacade.EnableAutoDragDrop = True
        Me.txtFacade.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFacade.Location = New System.Drawing.Point(0, 0)
        Me.txtFacade.MaxLength = 100000
        Me.txtFacade.Name = "txtFacade"
        Me.txtFacade.Size = New System.Drawing.Size(432, 250)
        Me.txtFacade.TabIndex = 3
        Me.txtFacade.Text = ""
        Me.txtFacade.WordWrap = False
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.txtFileLocation)
        Me.Panel4.Controls.Add(Me.btnSavetoFile)
        Me.Panel4.Controls.Add(Me.txtRootNameSpace)
        Me.Panel4.Controls.Add(Me.Label5)
        Me.Panel4.Controls.Add(Me.Label4)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Location = New System.Drawing.Point(3, 492)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(652, 33)
        Me.Panel4.TabIndex = 0
        '
        'txtFileLocation
        '
        Me.txtFileLocation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFileLocation.Location = New System.Drawing.Point(347, 6)
        Me.txtFileLocation.Name = "txtFileLocation"
        Me.txtFileLocation.Size = New System.Drawing.Size(193, 21)
        Me.txtFileLocation.TabIndex = 4
        '
        'btnSavetoFile
        '
        Me.btnSavetoFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSavetoFile.Image = CType(resources.GetObject("btnSavetoFile.Image"), System.Drawing.Image)
        Me.btnSavetoFile.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSavetoFile.Location = New System.Drawing.Point(546, 4)
        Me.btnSavetoFile.Name = "btnSavetoFile"
        Me.btnSavetoFile.Size = New System.Drawing.Size(102, 23)
        Me.btnSavetoFile.TabIndex = 2
        Me.btnSavetoFile.Text = "Save Code"
        Me.btnSavetoFile.UseVisualStyleBackColor = True
        '
        'txtRootNameSpace
        '
        Me.txtRootNameSpace.Location = New System.Drawing.Point(126, 8)
        Me.txtRootNameSpace.Name = "txtRootNameSpace"
        Me.txtRootNameSpace.Size = New System.Drawing.Size(126, 21)
        Me.txtRootNameSpace.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(261, 11)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 15)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "File Location:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 11)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(107, 15)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Root Namespace:"
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTodo, Me.mnuHelp})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(900, 24)
        Me.MenuStrip1.TabIndex = 3
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuTodo
        '
        Me.mnuTodo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTableListing, Me.mnuSave, Me.mnuCheck, Me.ToolStripMenuItem3, Me.ExitToolStripMenuItem})
        Me.mnuTodo.Name = "mnuTodo"
        Me.mnuTodo.Size = New System.Drawing.Size(67, 20)
        Me.mnuTodo.Text = "&Todo Lists"
        '
        'mnuTableListing
        '
        Me.mnuTableListing.Image = CType(resources.GetObject("mnuTableListing.Image"), System.Drawing.Image)
        Me.mnuTableListing.Name = "mnuTableListing"
        Me.mnuTableListing.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.mnuTableListing.Size = New System.Drawing.Size(210, 22)
        Me.mnuTableListing.Text = "&Datatable Listing"
        '
        'mnuSave
        '
        Me.mnuSave.Image = CType(resources.GetObject("mnuSave.Image"), System.Drawing.Image)
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuSave.Size = New System.Drawing.Size(210, 22)
        Me.mnuSave.Text = "&Save Connect String"
        '
        'mnuCheck
        '
        Me.mnuCheck.Image = CType(resources.GetObject("mnuCheck.Image"), System.Drawing.Image)
        Me.mnuCheck.Name = "mnuCheck"
        Me.mnuCheck.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.mnuCheck.Size = New System.Drawing.Size(210, 22)
        Me.mnuCheck.Text = "&Check Connect..."
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(207, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F4), System.Windows.Forms.Keys)
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.ExitToolStripMenuItem.Text = "&Exit"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRegister, Me.ToolStripMenuItem1, Me.mnuShowHelp, Me.ToolStripMenuItem2, Me.mnuAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(40, 20)
        Me.mnuHelp.Text = "&Help"
        '
        'mnuRegister
        '
        Me.mnuRegister.Name = "mnuRegister"
        Me.mnuRegister.Size = New System.Drawing.Size(126, 22)
        Me.mnuRegister.Text = "Register..."
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(123, 6)
        '
        'mnuShowHelp
        '
        Me.mnuShowHelp.Name = "mnuShowHelp"
        Me.mnuShowHelp.Size = New System.Drawing.Size(126, 22)
        Me.mnuShowHelp.Text = "Help..."
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(123, 6)
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(126, 22)
        Me.mnuAbout.Text = "About..."
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 627)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.tbMain)
        Me.Controls.Add(Me.staMain)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmMain"
        Me.Text = "SQL Auto Scripting"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.staMain.ResumeLayout(False)
        Me.staMain.PerformLayout()
        Me.tbMain.ResumeLayout(False)
        Me.tbMain.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.grpOptions.ResumeLayout(False)
        Me.grpOptions.PerformLayout()
        Me.TabMain.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents staMain As System.Windows.Forms.StatusStrip
    Friend WithEvents tbMain As System.Windows.Forms.ToolStrip
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents staStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents bExecute As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents bConnect As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents grpOptions As System.Windows.Forms.GroupBox
    Friend WithEvents chkSelectOne As System.Windows.Forms.CheckBox
    Friend WithEvents chkDelete As System.Windows.Forms.CheckBox
    Friend WithEvents chkUpdate As System.Windows.Forms.CheckBox
    Friend WithEvents chkAddnew As System.Windows.Forms.CheckBox
    Friend WithEvents chkSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents bConnectString As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents radOp2 As System.Windows.Forms.RadioButton
    Friend WithEvents radOp1 As System.Windows.Forms.RadioButton
    Friend WithEvents lstTable As System.Windows.Forms.ListBox
    Friend WithEvents txtResult As System.Windows.Forms.RichTextBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuTodo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTableListing As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCheck As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnExcute As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents mnuRegister As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuShowHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents bBuild As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnBuild As System.Windows.Forms.Button
    Friend WithEvents txtNamed As System.Windows.Forms.TextBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents btnRun As System.Windows.Forms.Button
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabMain As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents txtFileLocation As System.Windows.Forms.TextBox
    Friend WithEvents txtRootNameSpace As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents btnSavetoFile As System.Windows.Forms.Button
    Friend WithEvents txtBLL As System.Windows.Forms.RichTextBox
    Friend WithEvents txtDAL As System.Windows.Forms.RichTextBox
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents txtFacade As System.Windows.Forms.RichTextBox
    Friend WithEvents chkGetPaged As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtDefaultTSQLPath As System.Windows.Forms.TextBox
    Friend WithEvents btnSaveTSQL As System.Windows.Forms.Button
    Friend WithEvents chkEmbedded As System.Windows.Forms.CheckBox
    Friend WithEvents chkFacade As System.Windows.Forms.CheckBox

End Class
