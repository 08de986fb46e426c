Option Explicit On

''' <summary>
''' The serial-port settings of Handy_B.xml: port number and baud rate. OK writes them to the
''' file and to the main window's serial panel; Cancel changes nothing.
''' </summary>
Public Class frmSetting

    Private Sub frmSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        With My.Forms.frmH0604MT.gudtMyIni
            Me.txtPortNum.Text = Trim(.XmlPort)
            Me.cmbBaudRate.Text = Trim(.XmlBaudRate)
        End With
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim strFileName As String = My.Application.Info.DirectoryPath & gstrUserDir & "\INI\Handy_B.xml"
        Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(frmH0604MT.HandyIni))
        With My.Forms.frmH0604MT
            .gudtMyIni.XmlPort = Me.txtPortNum.Text
            .gudtMyIni.XmlBaudRate = Me.cmbBaudRate.Text
            Using stmWriter As New System.IO.StreamWriter(strFileName, False, System.Text.Encoding.GetEncoding("Shift_JIS"))
                serializer.Serialize(stmWriter, .gudtMyIni)
            End Using
            .lblPortNum.Text = "COM" & .gudtMyIni.XmlPort
            .lblBaudRate.Text = .gudtMyIni.XmlBaudRate
        End With
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
