' Stand-in for the maker's common library cls共通 (not to be had here): the password form and
' the common DB and settings class, with only the members that the program uses. See README.md.
Imports System.Data.Common
Imports System.IO
Imports System.Text
Imports System.Xml.Serialization

Namespace cls共通

    ''' <summary>A number is typed; mintPassWord holds it after ShowDialog (-1 when cancelled).</summary>
    Public Class mFrmPassWord
        Inherits Form

        Public mintPassWord As Integer = -1
        Private WithEvents txtPassWord As New TextBox With {.Name = "txtPassWord", .UseSystemPasswordChar = True, .Location = New Point(20, 40), .Width = 200}
        Private WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK", .Location = New Point(20, 75)}
        Private WithEvents btnCancel As New Button With {.Name = "btnCancel", .Text = "キャンセル", .Location = New Point(120, 75)}

        Public Sub New()
            Me.Text = "パスワード"
            Me.ClientSize = New Size(240, 115)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.StartPosition = FormStartPosition.CenterParent
            Me.Controls.Add(New Label With {.Text = "パスワードを入力して下さい", .Location = New Point(20, 15), .AutoSize = True})
            Me.Controls.AddRange(New Control() {txtPassWord, btnOK, btnCancel})
            Me.AcceptButton = btnOK
            Me.CancelButton = btnCancel
        End Sub

        Private Sub txtPassWord_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtPassWord.KeyPress
            If Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then e.Handled = True
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
            mintPassWord = CInt(Val(txtPassWord.Text))
            Me.DialogResult = DialogResult.OK
        End Sub
    End Class

    ''' <summary>The common settings (XML elements by field name).</summary>
    Public Class clsXml初期設定
        Public XmlServer As String = ""
        Public XmlPort As String = ""
        Public XmlDatabase As String = ""
        Public XmlUser As String = ""
        Public XmlPassword As String = ""
        Public Xml会社 As String = ""
        Public Xml店舗 As String = ""
        Public Xml端末 As String = ""
        Public Xml担当者 As String = ""
        Public Xml担当Level As String = ""
        Public XmlCSV_WRITE_PATHLast As String = ""
        Public XmlSuperPassWord As String = ""
        Public XmlLengthOfset As String = ""
        Public XmlSyohnTenpoLock As String = ""
        Public XmlMultipleTax As String = ""
    End Class

    Public Class mclsCommDB
        Public Xml初期設定 As clsXml初期設定
        Public CommConnection As DbConnection
        Public MultipleTax As Integer
        Private mstrXmlFile As String
        Private Shared ReadOnly mencSJIS As Encoding = Encoding.GetEncoding("Shift_JIS")

        ''' <summary>Reads the common settings file; False when it cannot be read.</summary>
        Public Function fncXml初期設定_Read(ByVal strFileName As String) As Boolean
            Try
                Using stmReader As New StreamReader(strFileName, mencSJIS)
                    Xml初期設定 = CType(New XmlSerializer(GetType(clsXml初期設定)).Deserialize(stmReader), clsXml初期設定)
                End Using
            Catch ex As Exception
                Return False
            End Try
            mstrXmlFile = strFileName
            MultipleTax = CInt(Val(Xml初期設定.XmlMultipleTax))
            Return True
        End Function

        ''' <summary>Appends the program, the SQL and the error to ERR.log beside the settings.</summary>
        Public Sub psbログ出力ERR(ByVal strPGM As String, ByVal strSQL As String, ByVal ex As Exception)
            Dim strLog As String = Path.Combine(Path.GetDirectoryName(mstrXmlFile), "ERR.log")
            File.AppendAllText(strLog, Now.ToString("yyyy/MM/dd HH:mm:ss") & " " & strPGM & " " & strSQL &
                               If(ex Is Nothing, "", " " & ex.Message) & vbCrLf, mencSJIS)
        End Sub

        ''' <summary>Writes Xml初期設定 back to the file it was read from.</summary>
        Public Sub psb共通終了()
            Using stmWriter As New StreamWriter(mstrXmlFile, False, mencSJIS)
                Dim serializer As New XmlSerializer(GetType(clsXml初期設定))
                serializer.Serialize(stmWriter, Xml初期設定)
            End Using
        End Sub
    End Class
End Namespace
