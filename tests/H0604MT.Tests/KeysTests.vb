Imports System.Reflection
Imports H0604MT

''' <summary>Jobs 7 to 9: settings, exit and the field keys.</summary>
<Collection("UI")>
Public Class KeysTests

    ''' <summary>
    ''' xUnit makes a new instance for each Fact, so every test starts from Reset's emptied tables
    ''' and fresh H_Common.xml and Handy_B.xml; the single TAXMF row is for company 1, the company
    ''' that WriteCommon writes.
    ''' </summary>
    Public Sub New()
        Reset()
        Sql("insert into TAXMF (KAISYA, CD, RITU1, RITU2, ZDATE) values (1, 1, 8, 10, 20191001)")
    End Sub

    ''' <summary>A key as Windows Forms delivers it: the form first (KeyPreview), then the control.</summary>
    Private Shared Sub Press(ByVal frm As Form, ByVal key As Keys, Optional ByVal blnUp As Boolean = False)
        ' Both calls share one KeyEventArgs, so a key the form marks Handled never reaches the
        ' focused control, as with KeyPreview; only OnKeyDown or OnKeyUp is raised, never
        ' OnKeyPress.
        Dim strMethod = If(blnUp, "OnKeyUp", "OnKeyDown")
        Dim args As New KeyEventArgs(key)
        GetType(Control).GetMethod(strMethod, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, {args})
        If Not args.Handled AndAlso frm.ActiveControl IsNot Nothing Then
            GetType(Control).GetMethod(strMethod, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm.ActiveControl, {args})
        End If
    End Sub

    ''' <summary>Answers the password form with a number, and the settings form with port and baud rate (Nothing: Cancel).</summary>
    Private Shared Sub AnswerSettings(ByVal strPassword As String, Optional ByVal strPort As String = Nothing, Optional ByVal strBaud As String = Nothing)
        ' Harness hands one queued action to each modal dialog in turn, so the password action
        ' must be queued before the settings action.
        Dialogs.Enqueue(Sub(dlg)
                            dlg.Controls("txtPassWord").Text = strPassword
                            CType(dlg.Controls("btnOK"), Button).PerformClick()
                        End Sub)
        ' The settings form opens only after a correct password, so a wrong one leaves this action
        ' in the queue.
        Dialogs.Enqueue(Sub(dlg)
                            Dim setting = CType(dlg, frmSetting)
                            If strPort Is Nothing Then
                                setting.btnCancel.PerformClick()
                            Else
                                setting.txtPortNum.Text = strPort
                                setting.cmbBaudRate.Text = strBaud
                                setting.btnOK.PerformClick()
                            End If
                        End Sub)
    End Sub

    ''' <summary>
    ''' Holding Shift swaps the function-key row to btn04 and hides btn07 and btn11; releasing it
    ''' swaps them back.
    ''' </summary>
    <Fact>
    Public Sub ShiftF4OpensTheSerialSettingsBehindThePassword()
        RunUI(Sub()
                  Dim frm = StartMain()
                  Press(frm, Keys.ShiftKey)
                  Assert.True(frm.btn04.Visible)
                  Assert.False(frm.btn07.Visible Or frm.btn11.Visible)
                  Press(frm, Keys.ShiftKey, True)
                  Assert.False(frm.btn04.Visible)
                  Assert.True(frm.btn07.Visible And frm.btn11.Visible)
                  ' a wrong password opens nothing
                  Press(frm, Keys.ShiftKey)
                  ' WriteCommon sets the super password to 1234, so 999 is refused, and its
                  ' message box takes the default OK answer.
                  AnswerSettings("999", "5", "9600")
                  Press(frm, Keys.F4)
                  Assert.Equal({"パスワードが違います。処理を終了します。"}, Seen)
                  ' The settings action still queued shows that the settings form never opened;
                  ' clearing it keeps it from answering the next dialog.
                  Assert.Equal(1, Dialogs.Count)
                  Dialogs.Clear()
                  ' Cancel changes nothing
                  Press(frm, Keys.ShiftKey)
                  ' After Cancel the labels still show port 1 and 115200, the values Reset wrote
                  ' with WriteHandy.
                  AnswerSettings("1234")
                  Press(frm, Keys.F4)
                  Assert.Equal({"COM1", "115200"}, {frm.lblPortNum.Text, frm.lblBaudRate.Text})
                  ' OK: the serial panel and Handy_B.xml
                  Press(frm, Keys.ShiftKey)
                  ' frmSetting's OK writes port 2 to Handy_B.xml and sets the label to "COM" and
                  ' the port, which gives COM2.
                  AnswerSettings("1234", "2", "9600")
                  Press(frm, Keys.F4)
                  Assert.Equal({"COM2", "9600"}, {frm.lblPortNum.Text, frm.lblBaudRate.Text})
                  ' No Shift key-up was sent here, yet the normal row is back and btn04 is hidden
                  ' once the dialog closes.
                  Assert.True(frm.btn05.Visible And frm.btn07.Visible And frm.btn09.Visible And frm.btn11.Visible And Not frm.btn04.Visible)
              End Sub)
        ' read again at the next start
        RunUI(Sub()
                  ' A new UI thread gives a new default frmH0604MT, so COM2 and 9600 can only come
                  ' from Handy_B.xml as written above.
                  Dim frm = StartMain()
                  Assert.Equal({"COM2", "9600"}, {frm.lblPortNum.Text, frm.lblBaudRate.Text})
              End Sub)
    End Sub

    <Fact>
    Public Sub F1ClosesAndWritesTheUserBackToTheCommonSettings()
        RunUI(Sub()
                  Dim frm = StartMain()
                  ' The connection is kept before F1 so that its state can still be checked after
                  ' the form is disposed.
                  Dim cnn = gobjCommDB.CommConnection
                  glngIni担当者 = 77
                  gintIni担当Level = 3
                  gstrIniCSV_WRITE_PATHLast = "D:\OUT"
                  Press(frm, Keys.F1)
                  Assert.True(frm.IsDisposed)
                  Assert.Equal(ConnectionState.Closed, cnn.State)
              End Sub)
        Dim strXml = File.ReadAllText(Path.Combine(AppDir, "INI", "H_Common.xml"), Encoding.GetEncoding("Shift_JIS"))
        ' The stored user is padded to five digits, like the 00042 that WriteCommon writes: 77
        ' becomes 00077. The file is read after RunUI returns, once the UI thread has ended.
        Assert.Contains("<Xml担当者>00077</Xml担当者>", strXml)
        Assert.Contains("<Xml担当Level>3</Xml担当Level>", strXml)
        Assert.Contains("<XmlCSV_WRITE_PATHLast>D:\OUT</XmlCSV_WRITE_PATHLast>", strXml)
    End Sub

    <Fact>
    Public Sub FieldKeysMoveEnterAndCheckTheRange()
        RunUI(Sub()
                  Dim frm = StartMain()
                  frm.txtTenpo.Focus()
                  ' Up on the first field leaves the focus where it is.
                  Press(frm, Keys.Up)
                  Assert.Same(frm.txtTenpo, frm.ActiveControl)
                  Press(frm, Keys.Down)
                  Assert.Same(frm.txtBumonFrom, frm.ActiveControl)
                  Press(frm, Keys.Enter)
                  Assert.Same(frm.txtBumonTo, frm.ActiveControl)
                  Press(frm, Keys.Up)
                  Assert.Same(frm.txtBumonFrom, frm.ActiveControl)
                  frm.txtReportTo.Focus()
                  Press(frm, Keys.Down)
                  ' Down on the last field, txtReportTo, also leaves the focus where it is.
                  Assert.Same(frm.txtReportTo, frm.ActiveControl)
                  ' Enter on the last field clears the counts and goes to F7
                  frm.lblPLU件数.Text = "4"
                  Press(frm, Keys.Enter)
                  Assert.Same(frm.btn07, frm.ActiveControl)
                  Assert.Equal("", frm.lblPLU件数.Text)
                  ' only digits; a value out of range is refused with its message
                  frm.txtMakerTo.Focus()
                  ' OnKeyPress is raised directly, since Press raises only the KeyDown and KeyUp
                  ' events; Handled set to True means the letter is dropped.
                  Dim args As New KeyPressEventArgs("a"c)
                  GetType(Control).GetMethod("OnKeyPress", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm.txtMakerTo, {args})
                  Assert.True(args.Handled)
                  frm.txtBumonTo.Text = "12345"
                  frm.txtBumonTo.Focus()
                  ' Moving the focus away raises Leave on txtBumonTo, and 12345 is out of range.
                  ' The message box is modal, so Focus returns only after the harness timer
                  ' answers it, and the field is then reset to 0.
                  frm.txtTenpo.Focus()
                  Assert.Equal({"入力値が不正です"}, Seen)
                  Assert.Equal("0", frm.txtBumonTo.Text)
              End Sub)
    End Sub
End Class
