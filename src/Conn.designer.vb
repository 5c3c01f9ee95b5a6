<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Conn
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Conn))
        Me.btnTestConnection = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.bwMain = New System.ComponentModel.BackgroundWorker
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtTimeLive = New System.Windows.Forms.TextBox
        Me.txtTimeOut = New System.Windows.Forms.TextBox
        Me.txtDatabasePassword = New System.Windows.Forms.TextBox
        Me.txtDatabaseUserName = New System.Windows.Forms.TextBox
        Me.radOp2 = New System.Windows.Forms.RadioButton
        Me.radOp1 = New System.Windows.Forms.RadioButton
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbDatabaseName = New System.Windows.Forms.ComboBox
        Me.cmbServerName = New System.Windows.Forms.ComboBox
        Me.stbMain = New System.Windows.Forms.StatusStrip
        Me.Status = New System.Windows.Forms.ToolStripStatusLabel
        Me.btnSaveConfiguration = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.txtDefaultPath = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtRootNamespace = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtDefaultTSQLPath = New System.Windows.Forms.TextBox
        Me.GroupBox1.SuspendLayout()
        Me.stbMain.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnTestConnection
        '
        Me.btnTestConnection.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnTestConnection.Location = New System.Drawing.Point(174, 380)
        Me.btnTestConnection.Name = "btnTestConnection"
        Me.btnTestConnection.Size = New System.Drawing.Size(153, 27)
        Me.btnTestConnection.TabIndex = 9
        Me.btnTestConnection.Text = "Test Connection"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(502, 380)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(78, 27)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "Cancel"
        '
        'bwMain
        '
        Me.bwMain.WorkerReportsProgress = True
        Me.bwMain.WorkerSupportsCancellation = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtTimeLive)
        Me.GroupBox1.Controls.Add(Me.txtTimeOut)
        Me.GroupBox1.Controls.Add(Me.txtDatabasePassword)
        Me.GroupBox1.Controls.Add(Me.txtDatabaseUserName)
        Me.GroupBox1.Controls.Add(Me.radOp2)
        Me.GroupBox1.Controls.Add(Me.radOp1)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.cmbDatabaseName)
        Me.GroupBox1.Controls.Add(Me.cmbServerName)
        Me.GroupBox1.Location = New System.Drawing.Point(14, 14)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(549, 238)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Making Connection string parameter"
        '
        'txtTimeLive
        '
        Me.txtTimeLive.Location = New System.Drawing.Point(188, 202)
        Me.txtTimeLive.MaxLength = 200
        Me.txtTimeLive.Name = "txtTimeLive"
        Me.txtTimeLive.Size = New System.Drawing.Size(354, 21)
        Me.txtTimeLive.TabIndex = 7
        Me.txtTimeLive.Text = "100"
        '
        'txtTimeOut
        '
        Me.txtTimeOut.Location = New System.Drawing.Point(188, 172)
        Me.txtTimeOut.Name = "txtTimeOut"
        Me.txtTimeOut.Size = New System.Drawing.Size(354, 21)
        Me.txtTimeOut.TabIndex = 6
        Me.txtTimeOut.Text = "500"
        '
        'txtDatabasePassword
        '
        Me.txtDatabasePassword.Location = New System.Drawing.Point(188, 111)
        Me.txtDatabasePassword.MaxLength = 200
        Me.txtDatabasePassword.Name = "txtDatabasePassword"
        Me.txtDatabasePassword.Size = New System.Drawing.Size(354, 21)
        Me.txtDatabasePassword.TabIndex = 4
        '
        'txtDatabaseUserName
        '
        Me.txtDatabaseUserName.Location = New System.Drawing.Point(188, 81)
        Me.txtDatabaseUserName.MaxLength = 200
        Me.txtDatabaseUserName.Name = "txtDatabaseUserName"
        Me.txtDatabaseUserName.Size = New System.Drawing.Size(354, 21)
        Me.txtDatabaseUserName.TabIndex = 3
        '
        'radOp2
        '
        Me.radOp2.AutoSize = True
        Me.radOp2.Location = New System.Drawing.Point(356, 52)
        Me.radOp2.Name = "radOp2"
        Me.radOp2.Size = New System.Drawing.Size(167, 19)
        Me.radOp2.TabIndex = 2
        Me.radOp2.Text = "SQL Server Authentication"
        Me.radOp2.UseVisualStyleBackColor = True
        '
        'radOp1
        '
        Me.radOp1.AutoSize = True
        Me.radOp1.Checked = True
        Me.radOp1.Location = New System.Drawing.Point(188, 53)
        Me.radOp1.Name = "radOp1"
        Me.radOp1.Size = New System.Drawing.Size(149, 19)
        Me.radOp1.TabIndex = 1
        Me.radOp1.TabStop = True
        Me.radOp1.Text = "Window Authentication"
        Me.radOp1.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(19, 210)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(104, 15)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Connection Lifetime:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(19, 180)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(120, 15)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Connect Timeout:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(19, 150)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(101, 15)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Database Name:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(19, 119)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(66, 15)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Password:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(19, 89)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(74, 15)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "User Name:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(19, 58)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(122, 15)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Authentication mode:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 15)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Server:"
        '
        'cmbDatabaseName
        '
        Me.cmbDatabaseName.FormattingEnabled = True
        Me.cmbDatabaseName.Location = New System.Drawing.Point(188, 141)
        Me.cmbDatabaseName.Name = "cmbDatabaseName"
        Me.cmbDatabaseName.Size = New System.Drawing.Size(354, 23)
        Me.cmbDatabaseName.TabIndex = 5
        '
        'cmbServerName
        '
        Me.cmbServerName.FormattingEnabled = True
        Me.cmbServerName.Location = New System.Drawing.Point(188, 21)
        Me.cmbServerName.Name = "cmbServerName"
        Me.cmbServerName.Size = New System.Drawing.Size(354, 23)
        Me.cmbServerName.TabIndex = 0
        '
        'stbMain
        '
        Me.stbMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Status})
        Me.stbMain.Location = New System.Drawing.Point(0, 410)
        Me.stbMain.Name = "stbMain"
        Me.stbMain.Padding = New System.Windows.Forms.Padding(1, 0, 16, 0)
        Me.stbMain.Size = New System.Drawing.Size(592, 22)
        Me.stbMain.TabIndex = 2
        Me.stbMain.Text = "StatusStrip1"
        '
        'Status
        '
        Me.Status.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Status.Name = "Status"
        Me.Status.Size = New System.Drawing.Size(575, 17)
        Me.Status.Spring = True
        Me.Status.Text = "Ready"
        Me.Status.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnSaveConfiguration
        '
        Me.btnSaveConfiguration.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSaveConfiguration.Location = New System.Drawing.Point(346, 380)
        Me.btnSaveConfiguration.Name = "btnSaveConfiguration"
        Me.btnSaveConfiguration.Size = New System.Drawing.Size(141, 27)
        Me.btnSaveConfiguration.TabIndex = 10
        Me.btnSaveConfiguration.Text = "Save Configuration"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtDefaultTSQLPath)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.txtDefaultPath)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.txtRootNamespace)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Location = New System.Drawing.Point(14, 258)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(549, 109)
        Me.GroupBox2.TabIndex = 12
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Other"
        '
        'txtDefaultPath
        '
        Me.txtDefaultPath.Location = New System.Drawing.Point(189, 47)
        Me.txtDefaultPath.MaxLength = 200
        Me.txtDefaultPath.Name = "txtDefaultPath"
        Me.txtDefaultPath.Size = New System.Drawing.Size(354, 21)
        Me.txtDefaultPath.TabIndex = 3
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(20, 55)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(109, 15)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "Default Code path:"
        '
        'txtRootNamespace
        '
        Me.txtRootNamespace.Location = New System.Drawing.Point(189, 20)
        Me.txtRootNamespace.MaxLength = 200
        Me.txtRootNamespace.Name = "txtRootNamespace"
        Me.txtRootNamespace.Size = New System.Drawing.Size(354, 21)
        Me.txtRootNamespace.TabIndex = 3
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(20, 28)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(98, 15)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "Root namspace:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(19, 82)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(110, 15)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "Default TSQL path:"
        '
        'txtDefaultTSQLPath
        '
        Me.txtDefaultTSQLPath.Location = New System.Drawing.Point(188, 74)
        Me.txtDefaultTSQLPath.MaxLength = 200
        Me.txtDefaultTSQLPath.Name = "txtDefaultTSQLPath"
        Me.txtDefaultTSQLPath.Size = New System.Drawing.Size(354, 21)
        Me.txtDefaultTSQLPath.TabIndex = 3
        '
        'Conn
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(592, 432)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSaveConfiguration)
        Me.Controls.Add(Me.btnTestConnection)
        Me.Controls.Add(Me.stbMain)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Conn"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Making Connection string parameter"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.stbMain.ResumeLayout(False)
        Me.stbMain.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnTestConnection As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Private WithEvents bwMain As System.ComponentModel.BackgroundWorker
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbServerName As System.Windows.Forms.ComboBox
    Friend WithEvents stbMain As System.Windows.Forms.StatusStrip
    Friend WithEvents Status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents radOp2 As System.Windows.Forms.RadioButton
    Friend WithEvents radOp1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDatabasePassword As System.Windows.Forms.TextBox
    Friend WithEvents txtDatabaseUserName As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmbDatabaseName As System.Windows.Forms.ComboBox
    Friend WithEvents txtTimeLive As System.Windows.Forms.TextBox
    Friend WithEvents txtTimeOut As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnSaveConfiguration As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtDefaultPath As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtRootNamespace As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtDefaultTSQLPath As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label

End Class
