''' <summary>
''' Takes the user's full name and active code and saves them to keys.dat next to the program,
''' where AboutBoxUs reads them. It checks nothing.
''' </summary>
Public Class Register
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtFullName As New TextBox
    Friend WithEvents txtActiveCode As New TextBox
    ''' <summary>
    ''' btnOK has no DialogResult, unlike btnCancel, so clicking it or pressing Enter only runs
    ''' btnOK_Click. That handler sets the result itself, and only after a successful write.
    ''' </summary>
    Friend WithEvents btnOK As New Button
    Friend WithEvents btnCancel As New Button

    Public Sub New()
        Dim lblFullName As New Label With {.Text = "Full Name:", .Location = New Point(12, 15), .AutoSize = True}
        Dim lblActiveCode As New Label With {.Text = "Active Code:", .Location = New Point(12, 45), .AutoSize = True}
        txtFullName.SetBounds(100, 12, 260, 20)
        txtActiveCode.SetBounds(100, 42, 260, 20)
        btnOK.Text = "&OK"
        btnOK.SetBounds(204, 75, 75, 23)
        btnCancel.Text = "&Cancel"
        btnCancel.SetBounds(285, 75, 75, 23)
        ' Cancel and Escape close the dialog with no handler and write nothing.
        btnCancel.DialogResult = DialogResult.Cancel
        Me.Controls.AddRange(New Control() {lblFullName, txtFullName, lblActiveCode, txtActiveCode, btnOK, btnCancel})
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
        Me.ClientSize = New Size(375, 110)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "Register"
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The DataSet and table names become the XML root and row element names, so whatever reads
        ' keys.dat must expect Keys and Key.
        Dim dsKeys As New DataSet("Keys")
        Dim tblKeys As New DataTable("Key")
        tblKeys.Columns.Add(New DataColumn("FullName", GetType(String)))
        tblKeys.Columns.Add(New DataColumn("ActiveCode", GetType(String)))
        ' Both values are only trimmed, so empty fields are saved as empty strings.
        tblKeys.Rows.Add(txtFullName.Text.Trim, txtActiveCode.Text.Trim)
        dsKeys.Tables.Add(tblKeys)
        Try
            ' Overwrites any existing keys.dat. WriteSchema puts the column types in the file so
            ' it can be read back typed.
            dsKeys.WriteXml(Application.StartupPath & "\keys.dat", XmlWriteMode.WriteSchema)
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            ' A failed write leaves the dialog open, so the user can retry or cancel.
            MessageBox.Show(String.Format("An error occur:" & vbLf & " {0}", ex.Message), "Information", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
