Imports System.Security.Cryptography

Partial Public NotInheritable Class AboutBoxUs

    ''' <summary>
    ''' Builds the About box text from assembly info and, when keys.dat holds a readable entry, the
    ''' licence holder's name and activation code.
    ''' </summary>
    Private Sub AboutBoxUs_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set the title of the form.
        Dim onlyverify As Boolean = True

        Dim applicationTitle As String
        ' A blank assembly title falls back to the assembly file name without its extension.
        If My.Application.Info.Title <> "" Then
            applicationTitle = My.Application.Info.Title
        Else
            applicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.Text = String.Format("About {0}", applicationTitle)
        ' Initialize all of the text displayed on the About Box.
        Me.LabelProductName.Text = My.Application.Info.ProductName
        Me.LabelVersion.Text = String.Format("Version {0}", My.Application.Info.Version.ToString)
        Me.LabelCopyright.Text = My.Application.Info.Copyright
        Me.LabelCompanyName.Text = My.Application.Info.CompanyName
        Dim acc As [String] = "Free trial Licensed"
        ' Or evaluates Verify() every time, and with onlyverify set to True above, this block runs
        ' whatever Verify returns.
        If Verify() = True Or onlyverify Then
            If System.IO.File.Exists(Application.StartupPath & "\keys.dat") Then
                Dim ds As New DataSet
                ds.ReadXml(Application.StartupPath & "\keys.dat")
                Try
                    acc = "Produce is Licensed to:" & vbCrLf & vbTab
                    ' If the FullName column is missing, the exception skips the rest, and acc
                    ' keeps the licence header line in place of the trial text.
                    acc += ds.Tables(0).Rows(0).Item("FullName").ToString & vbCrLf
                    acc += "ActiveCode:" & vbCrLf & ds.Tables(0).Rows(0).Item("ActiveCode").ToString
                Catch ex As Exception
                End Try
            End If
        End If
        Me.TextBoxDescription.Text = acc & vbCrLf & vbCrLf & My.Application.Info.Description
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' An activation code passes when it is 32 characters long and its second half equals the first
    ''' 16 hex characters of MD5(machine hash &amp; "-sql" &amp; its first half).
    ''' </summary>
    Private Function Verify() As Boolean
        Dim acCode As String = ""
        Dim key As String
        If System.IO.File.Exists(Application.StartupPath & "\keys.dat") Then
            Dim ds As New DataSet
            ds.ReadXml(Application.StartupPath & "\keys.dat")
            Try
                acCode = ds.Tables(0).Rows(0).Item("ActiveCode").ToString
            Catch ex As Exception
            End Try
        End If
        ' The machine hash is 32 lowercase hex characters followed by "-sql".
        Dim strCheck As String = SQLAutoScripting.Win32Wrapper.GetInformations()
        strCheck = GetMD5(strCheck) & "-sql"
        If acCode.Length <> 32 Then
            Return False
        End If
        ' The comparison at the end is case-sensitive, and GetMD5 yields lowercase hex, so
        ' lowering here lets upper-case codes match.
        acCode = acCode.ToLower
        If strCheck.Split("-"c).Length <> 2 Then
            If strCheck.Split("-"c)(0).Length <> 32 Then
                Return False
            End If
        End If
        strCheck = strCheck.ToLower
        ' For example, with code "aaaaaaaaaaaaaaaabbbbbbbbbbbbbbbb", the code is hashed with
        ' "aaaaaaaaaaaaaaaa" appended, and the first 16 hex characters of the result must equal
        ' "bbbbbbbbbbbbbbbb".
        key = GetMD5(strCheck & acCode.Substring(0, 16)).Substring(0, 16)
        If key = acCode.Substring(16) Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Returns the MD5 of the UTF-8 bytes as 32 lowercase hex characters, or "" if hashing throws.
    ''' </summary>
    Private Function GetMD5(ByVal Password As String) As String
        Try
            Dim md5 As New MD5CryptoServiceProvider
            Dim pwByte() As Byte
            Dim hashby() As Byte
            pwByte = System.Text.Encoding.UTF8.GetBytes(Password)
            hashby = md5.ComputeHash(pwByte, 0, pwByte.Length)
            Dim tmp As [String] = ""
            For i As Integer = 0 To hashby.Length - 1
                tmp += [String].Format("{0:x2}", hashby(i))
            Next
            GetMD5 = tmp
        Catch ex As Exception
            GetMD5 = ""
        End Try
    End Function
End Class
