<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BuildDatataleName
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BuildDatataleName))
        Me.txtTableName = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.rad01 = New System.Windows.Forms.RadioButton
        Me.rad02 = New System.Windows.Forms.RadioButton
        Me.txtQ1 = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtQ2 = New System.Windows.Forms.TextBox
        Me.txtQ3 = New System.Windows.Forms.TextBox
        Me.txtQ4 = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblQResult = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.lblTtableName = New System.Windows.Forms.Label
        Me.txtTableprefix = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtFuncTemplate = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.lblResult = New System.Windows.Forms.Label
        Me.btnRefresh = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'txtTableName
        '
        Me.txtTableName.Location = New System.Drawing.Point(127, 4)
        Me.txtTableName.Name = "txtTableName"
        Me.txtTableName.Size = New System.Drawing.Size(311, 20)
        Me.txtTableName.TabIndex = 0
        Me.txtTableName.Text = "PR_tblCustomer_Profiles"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(113, 14)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Standard Table Name:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(93, 14)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "objectQualifier {0}"
        '
        'rad01
        '
        Me.rad01.AutoSize = True
        Me.rad01.Checked = True
        Me.rad01.Location = New System.Drawing.Point(127, 33)
        Me.rad01.Name = "rad01"
        Me.rad01.Size = New System.Drawing.Size(146, 18)
        Me.rad01.TabIndex = 2
        Me.rad01.TabStop = True
        Me.rad01.Text = "Locate by Split character"
        Me.rad01.UseVisualStyleBackColor = True
        '
        'rad02
        '
        Me.rad02.AutoSize = True
        Me.rad02.Location = New System.Drawing.Point(127, 57)
        Me.rad02.Name = "rad02"
        Me.rad02.Size = New System.Drawing.Size(147, 18)
        Me.rad02.TabIndex = 2
        Me.rad02.Text = "Locate by Substring from"
        Me.rad02.UseVisualStyleBackColor = True
        '
        'txtQ1
        '
        Me.txtQ1.Location = New System.Drawing.Point(279, 33)
        Me.txtQ1.MaxLength = 1
        Me.txtQ1.Name = "txtQ1"
        Me.txtQ1.Size = New System.Drawing.Size(29, 20)
        Me.txtQ1.TabIndex = 0
        Me.txtQ1.Text = "_"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(323, 37)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(36, 14)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Index:"
        '
        'txtQ2
        '
        Me.txtQ2.Location = New System.Drawing.Point(390, 33)
        Me.txtQ2.MaxLength = 2
        Me.txtQ2.Name = "txtQ2"
        Me.txtQ2.Size = New System.Drawing.Size(29, 20)
        Me.txtQ2.TabIndex = 0
        Me.txtQ2.Text = "0"
        '
        'txtQ3
        '
        Me.txtQ3.Location = New System.Drawing.Point(279, 59)
        Me.txtQ3.MaxLength = 2
        Me.txtQ3.Name = "txtQ3"
        Me.txtQ3.Size = New System.Drawing.Size(29, 20)
        Me.txtQ3.TabIndex = 0
        Me.txtQ3.Text = "0"
        '
        'txtQ4
        '
        Me.txtQ4.Location = New System.Drawing.Point(390, 59)
        Me.txtQ4.MaxLength = 2
        Me.txtQ4.Name = "txtQ4"
        Me.txtQ4.Size = New System.Drawing.Size(29, 20)
        Me.txtQ4.TabIndex = 0
        Me.txtQ4.Text = "2"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(323, 62)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(43, 14)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Length:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(7, 84)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(112, 14)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "objectQualifier Result:"
        '
        'lblQResult
        '
        Me.lblQResult.AutoSize = True
        Me.lblQResult.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblQResult.ForeColor = System.Drawing.Color.Red
        Me.lblQResult.Location = New System.Drawing.Point(217, 82)
        Me.lblQResult.Name = "lblQResult"
        Me.lblQResult.Size = New System.Drawing.Size(12, 16)
        Me.lblQResult.TabIndex = 1
        Me.lblQResult.Text = " "
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(7, 107)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(109, 14)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Remove Table prefix:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(4, 130)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(207, 14)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Table name after removed table prefix {1}"
        '
        'lblTtableName
        '
        Me.lblTtableName.AutoSize = True
        Me.lblTtableName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTtableName.ForeColor = System.Drawing.Color.Red
        Me.lblTtableName.Location = New System.Drawing.Point(217, 129)
        Me.lblTtableName.Name = "lblTtableName"
        Me.lblTtableName.Size = New System.Drawing.Size(12, 16)
        Me.lblTtableName.TabIndex = 1
        Me.lblTtableName.Text = " "
        '
        'txtTableprefix
        '
        Me.txtTableprefix.Location = New System.Drawing.Point(217, 107)
        Me.txtTableprefix.MaxLength = 10
        Me.txtTableprefix.Name = "txtTableprefix"
        Me.txtTableprefix.Size = New System.Drawing.Size(29, 20)
        Me.txtTableprefix.TabIndex = 0
        Me.txtTableprefix.Text = "tbl"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(4, 175)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(165, 14)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "Store Procedure Name Template:"
        '
        'txtFuncTemplate
        '
        Me.txtFuncTemplate.Location = New System.Drawing.Point(217, 172)
        Me.txtFuncTemplate.MaxLength = 100
        Me.txtFuncTemplate.Name = "txtFuncTemplate"
        Me.txtFuncTemplate.Size = New System.Drawing.Size(202, 20)
        Me.txtFuncTemplate.TabIndex = 0
        Me.txtFuncTemplate.Text = "{0}_proc{1}_{2}"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(4, 151)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(55, 14)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "Action{2}:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label10.ForeColor = System.Drawing.Color.Red
        Me.Label10.Location = New System.Drawing.Point(217, 149)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(180, 16)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "  AddNew,Delete,Update,Get,GetAll"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(7, 197)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(119, 14)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "Store Procedure Name:"
        '
        'lblResult
        '
        Me.lblResult.AutoSize = True
        Me.lblResult.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblResult.ForeColor = System.Drawing.Color.Red
        Me.lblResult.Location = New System.Drawing.Point(217, 195)
        Me.lblResult.Name = "lblResult"
        Me.lblResult.Size = New System.Drawing.Size(12, 16)
        Me.lblResult.TabIndex = 1
        Me.lblResult.Text = " "
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(363, 225)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(75, 23)
        Me.btnRefresh.TabIndex = 3
        Me.btnRefresh.Text = "Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'BuildDatataleName
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(450, 260)
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.rad02)
        Me.Controls.Add(Me.rad01)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblResult)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.lblTtableName)
        Me.Controls.Add(Me.lblQResult)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtQ2)
        Me.Controls.Add(Me.txtQ4)
        Me.Controls.Add(Me.txtQ3)
        Me.Controls.Add(Me.txtTableprefix)
        Me.Controls.Add(Me.txtQ1)
        Me.Controls.Add(Me.txtFuncTemplate)
        Me.Controls.Add(Me.txtTableName)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "BuildDatataleName"
        Me.Text = "Build  Store procedure Name"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtTableName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents rad01 As System.Windows.Forms.RadioButton
    Friend WithEvents rad02 As System.Windows.Forms.RadioButton
    Friend WithEvents txtQ1 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtQ2 As System.Windows.Forms.TextBox
    Friend WithEvents txtQ3 As System.Windows.Forms.TextBox
    Friend WithEvents txtQ4 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblQResult As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblTtableName As System.Windows.Forms.Label
    Friend WithEvents txtTableprefix As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtFuncTemplate As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblResult As System.Windows.Forms.Label
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
End Class
