' Shows send progress: loading resets the file labels and progress bar to a waiting state, and F1
' or F3 raises the shared cancel flag gblnFlgCancel.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Public Class frmSending

    ''' <summary>
    ''' キーダウンイベント（F1 →中止処理）
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmSending_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Only F1 also closes this form and frmH0604MT; F3 just sets the flag and leaves the form
        ' open.
        Select Case e.KeyCode
            'F1キー中止（中止処理追加）
            Case System.Windows.Forms.Keys.F1
                gblnFlgCancel = True
                lblEvent.Text = "送信中断の処理中・・・"
                Me.Close()
                frmH0604MT.Close()
            Case System.Windows.Forms.Keys.F3
                gblnFlgCancel = True
                lblEvent.Text = "送信中断の処理中・・・"
        End Select
    End Sub

    Private Sub frmSending_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        lblNowByte.Text = ""
        lblFDate.Text = ""
        lblFileSize.Text = ""
        lblFtime.Text = ""
        lblFileName.Text = ""
        lblEvent.Text = "送信待機中・・・"

        ' Starts the bar empty each time the form loads.
        ProgressBar1.Value = 0

    End Sub
End Class
