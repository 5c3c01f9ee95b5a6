''' <summary>
''' Derives a qualifier and a bare table name from a sample table name, then formats both into a
''' procedure name, refreshing three labels as the inputs change. GetobjectQualifier extracts the
''' qualifier either by splitting and indexing (mode "0", txtQ1/txtQ2) or by taking a substring
''' (mode "1", txtQ3/txtQ4). GetTableName strips that qualifier and the table prefix, and
''' BuildProcName fills the template. Results chain through the labels: lblQResult feeds
''' lblTtableName, and both feed lblResult. Every helper swallows exceptions and returns an empty
''' string.
''' </summary>
Public Class BuildDatataleName
    Private Sub BuildDatataleName_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
    ''' <summary>
    ''' Method holds the mode followed by two text parameters. In mode "0", "dnn_Users" with
    ''' separator "_" and index 0 gives "dnn". In any other mode, start 0 and length 3 also give
    ''' "dnn". A non-numeric number, an out-of-range index or a substring past the end throws, and
    ''' the catch keeps the empty result.
    ''' </summary>
    Private Function GetobjectQualifier(ByVal TableName As String, ByVal Method() As String) As String
        GetobjectQualifier = ""
        Dim objectQualifier As String
        Dim index As Integer
        Try
            If Method(0) = "0" Then
                objectQualifier = Method(1)
                index = CType(Method(2), Integer)
                Return TableName.Split(objectQualifier)(index)
            Else
                Dim Startfrom As Integer = CType(Method(1), Integer)
                Dim Lengthfrom As Integer = CType(Method(2), Integer)
                Return TableName.Substring(Startfrom, Lengthfrom)
            End If

        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Removes every occurrence of the qualifier, then every occurrence of the prefix. In mode "0"
    ''' the separator is appended first, so qualifier "dnn" with "_" strips "dnn_" and "dnn_Users"
    ''' becomes "Users". If the text to remove ends up empty, String.Replace throws and the result
    ''' stays empty.
    ''' </summary>
    Private Function GetTableName(ByVal TableName As String, ByVal objectQualifier As String, ByVal method As String, ByVal TablePrefix As String, Optional ByVal objectQualifierSpace As String = "") As String
        GetTableName = ""
        Try
            If method = "0" Then
                objectQualifier = objectQualifier & objectQualifierSpace
            End If
            GetTableName = TableName.Replace(objectQualifier, "") 'Get Table name Established objectQualifier

            If (TablePrefix <> "") Then
                GetTableName = GetTableName.Replace(TablePrefix, "") 'Remove TablePrefix from Table
            End If

        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' The placeholders are {0} for the qualifier, {1} for the table name and {2} for the fixed
    ''' text "AddNew", so "{0}_{1}_{2}" gives "dnn_Users_AddNew". The emptiness check reads the
    ''' template box rather than the parameter. A malformed template or a placeholder above {2}
    ''' throws FormatException and yields an empty string.
    ''' </summary>
    Private Function BuildProcName(ByVal TableName As String, ByVal objectQualifier As String, ByVal Template As String) As String
        If txtFuncTemplate.Text = "" Then Return ""
        Try
            BuildProcName = String.Format(Template, objectQualifier, TableName, "AddNew")
        Catch ex As Exception
            BuildProcName = ""
        End Try
    End Function
    ''' <summary>
    ''' The radio selection picks the mode and which pair of boxes supplies the parameters. The
    ''' separator box txtQ1 is always passed as the suffix, but GetTableName only uses it in mode
    ''' "0".
    ''' </summary>
    Private Sub txtQ1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtQ1.TextChanged
        Dim Method = ""
        Dim Para01 As String = ""
        Dim Para02 As String = ""
        If rad01.Checked Then
            Method = "0"

            Para01 = txtQ1.Text
            Para02 = txtQ2.Text
        Else
            Method = "1"

            Para01 = txtQ3.Text
            Para02 = txtQ4.Text
        End If
        ' lblQResult must be written before the next line reads it back as the qualifier.
        ' lblResult is not refreshed here; only template edits and the refresh button rebuild it.
        lblQResult.Text = GetobjectQualifier(txtTableName.Text, {Method, Para01, Para02})

        lblTtableName.Text = GetTableName(txtTableName.Text, lblQResult.Text, Method, txtTableprefix.Text, txtQ1.Text)
    End Sub

    Private Sub txtQ2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtQ2.TextChanged
        Dim Method = ""
        Dim Para01 As String = ""
        Dim Para02 As String = ""
        If rad01.Checked Then
            Method = "0"

            Para01 = txtQ1.Text
            Para02 = txtQ2.Text
        Else
            Method = "1"

            Para01 = txtQ3.Text
            Para02 = txtQ4.Text
        End If
        lblQResult.Text = GetobjectQualifier(txtTableName.Text, {Method, Para01, Para02})
        lblTtableName.Text = GetTableName(txtTableName.Text, lblQResult.Text, Method, txtTableprefix.Text, txtQ1.Text)
    End Sub

    ''' <summary>
    ''' Performs the same recomputation as the qualifier boxes, triggered by a new sample table
    ''' name.
    ''' </summary>
    Private Sub txtTableName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTableName.TextChanged
        Dim Method = ""
        Dim Para01 As String = ""
        Dim Para02 As String = ""
        If rad01.Checked Then
            Method = "0"

            Para01 = txtQ1.Text
            Para02 = txtQ2.Text
        Else
            Method = "1"

            Para01 = txtQ3.Text
            Para02 = txtQ4.Text
        End If
        lblQResult.Text = GetobjectQualifier(txtTableName.Text, {Method, Para01, Para02})
        lblTtableName.Text = GetTableName(txtTableName.Text, lblQResult.Text, Method, txtTableprefix.Text, txtQ1.Text)
    End Sub

    Private Sub txtQ3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtQ3.TextChanged
        Dim Method = ""
        Dim Para01 As String = ""
        Dim Para02 As String = ""
        If rad01.Checked Then
            Method = "0"

            Para01 = txtQ1.Text
            Para02 = txtQ2.Text
        Else
            Method = "1"

            Para01 = txtQ3.Text
            Para02 = txtQ4.Text
        End If
        lblQResult.Text = GetobjectQualifier(txtTableName.Text, {Method, Para01, Para02})
        lblTtableName.Text = GetTableName(txtTableName.Text, lblQResult.Text, Method, txtTableprefix.Text, txtQ1.Text)
    End Sub

    Private Sub txtQ4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtQ4.TextChanged
        Dim Method = ""
        Dim Para01 As String = ""
        Dim Para02 As String = ""
        If rad01.Checked Then
            Method = "0"

            Para01 = txtQ1.Text
            Para02 = txtQ2.Text
        Else
            Method = "1"

            Para01 = txtQ3.Text
            Para02 = txtQ4.Text
        End If
        lblQResult.Text = GetobjectQualifier(txtTableName.Text, {Method, Para01, Para02})
        lblTtableName.Text = GetTableName(txtTableName.Text, lblQResult.Text, Method, txtTableprefix.Text, txtQ1.Text)
    End Sub

    ''' <summary>
    ''' Enables only the pair of boxes that the chosen mode reads. Changing the mode does not
    ''' recompute any label.
    ''' </summary>
    Private Sub rad01_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rad01.CheckedChanged
        If rad01.Checked Then
            txtQ1.Enabled = True
            txtQ2.Enabled = True
            txtQ3.Enabled = False
            txtQ4.Enabled = False
        Else
            txtQ1.Enabled = False
            txtQ2.Enabled = False
            txtQ3.Enabled = True
            txtQ4.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Mirrors rad01's handler, so the boxes are enabled correctly whichever radio raises the
    ''' event.
    ''' </summary>
    Private Sub rad02_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rad02.CheckedChanged
        If rad01.Checked Then
            txtQ1.Enabled = True
            txtQ2.Enabled = True
            txtQ3.Enabled = False
            txtQ4.Enabled = False
        Else
            txtQ1.Enabled = False
            txtQ2.Enabled = False
            txtQ3.Enabled = True
            txtQ4.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Reads the labels as they stand, so it reflects the last qualifier and table name the other
    ''' handlers computed.
    ''' </summary>
    Private Sub txtFuncTemplate_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFuncTemplate.TextChanged
        lblResult.Text = BuildProcName(lblTtableName.Text, lblQResult.Text, txtFuncTemplate.Text)
    End Sub

    ''' <summary>
    ''' Only the prefix changed, so the qualifier already in lblQResult is reused and just the table
    ''' name is rebuilt.
    ''' </summary>
    Private Sub txtTableprefix_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTableprefix.TextChanged
        Dim Method = ""

        If rad01.Checked Then
            Method = "0"
        Else
            Method = "1"
        End If

        lblTtableName.Text = GetTableName(txtTableName.Text, lblQResult.Text, Method, txtTableprefix.Text, txtQ1.Text)
    End Sub

    ''' <summary>
    ''' Runs the whole chain in dependency order: qualifier, then table name, then procedure name.
    ''' </summary>
    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Dim Method = ""
        Dim Para01 As String = ""
        Dim Para02 As String = ""
        If rad01.Checked Then
            Method = "0"

            Para01 = txtQ1.Text
            Para02 = txtQ2.Text
        Else
            Method = "1"

            Para01 = txtQ3.Text
            Para02 = txtQ4.Text
        End If
        lblQResult.Text = GetobjectQualifier(txtTableName.Text, {Method, Para01, Para02})
        lblTtableName.Text = GetTableName(txtTableName.Text, lblQResult.Text, Method, txtTableprefix.Text, txtQ1.Text)
        lblResult.Text = BuildProcName(lblTtableName.Text, lblQResult.Text, txtFuncTemplate.Text)

    End Sub
End Class
