Imports H0604MT

''' <summary>Job 1: the main window starts on the settings and the database.</summary>
<Collection("UI")>
Public Class StartTests

    ''' <summary>
    ''' Happy path: a tax rate row is seeded, then the window must start with the head panel, port,
    ''' status and store fields filled.
    ''' </summary>
    <Fact>
    Public Sub StartShowsHeadSerialPanelAndStatus()
        Reset()
        Sql("insert into TAXMF (KAISYA, CD, RITU1, RITU2, ZDATE) values (1, 1, 8, 10, 20191001)")
        RunUI(Sub()
                  Dim frm = StartMain()
                  ' Head panel name slots 4, 6 and 8 are checked together as one array, so a
                  ' mismatch reports all three values.
                  Assert.Equal({"1", "3", "42"}, {frm.CntHP.mcntHP_NAME(4), frm.CntHP.mcntHP_NAME(6), frm.CntHP.mcntHP_NAME(8)})
                  Assert.Equal("H0604MT", frm.CntHP.mcntHP_NAME(1))
                  Assert.Equal("COM1", frm.lblPortNum.Text)
                  Assert.Equal("115200", frm.lblBaudRate.Text)
                  Assert.Equal("抽出条件を確認して、まず ＰＬＵファイルを作成して下さい", frm.lblStatus.Text)
                  Assert.Equal("1", frm.txtTenpo.Text)
                  Assert.True(frm.btn11.Visible And frm.btn09.Visible And frm.Panel1.Visible)
                  ' A good start must record no messages at all in Seen.
                  Assert.Empty(Seen)
              End Sub)
    End Sub

    <Fact>
    Public Sub StartErrorsAreTold()
        Reset()
        Sql("insert into TAXMF (KAISYA, CD, RITU1, RITU2, ZDATE) values (1, 1, 8, 10, 20191001)")
        ' a missing, then a broken Handy_B.xml
        File.Delete(Path.Combine(AppDir, "INI", "Handy_B.xml"))
        RunUI(Sub()
                  ' Uses the project's default form instance rather than StartMain, so the test
                  ' can watch the window dispose itself.
                  Dim frm = H0604MT.My.MyProject.Forms.frmH0604MT
                  frm.Show()
                  WaitFor(Function() frm.IsDisposed)
                  Assert.Equal({"設定ファイル Handy_B.xmlがありません"}, Seen)
              End Sub)
        ' Cleared so that Seen(0) below is the broken-file message and not the leftover
        ' missing-file one.
        Seen.Clear()
        ' Unclosed elements make the file unparsable XML, unlike the missing file above.
        File.WriteAllText(Path.Combine(AppDir, "INI", "Handy_B.xml"), "<HandyIni><XmlPort>")
        RunUI(Sub()
                  H0604MT.My.MyProject.Forms.frmH0604MT.Show()
                  WaitFor(Function() Seen.Count > 0)
                  Assert.Equal("設定ファイル Handy_B.xmlの内容が不正です。", Seen(0))
              End Sub)
        ' no database: fncInitDB's message, then the window closes
        WriteHandy("1", "115200", "")
        WriteCommon(42, 0, 0, "1")
        Seen.Clear()
        RunUI(Sub()
                  Dim frm = H0604MT.My.MyProject.Forms.frmH0604MT
                  frm.Show()
                  WaitFor(Function() frm.IsDisposed)
                  ' Single() also fails if more than one message was recorded.
                  Assert.StartsWith("データベースに接続できません。", Seen.Single())
              End Sub)
        ' a missing or broken common settings file: its message, and the start gives up
        Seen.Clear()
        ' A root element with no closing tag gives the broken case; the delete below gives the
        ' missing case.
        File.WriteAllText(Path.Combine(AppDir, "INI", "H_Common.xml"), "<clsXml初期設定>")
        RunUI(Sub() Assert.False(fncStartMain()))
        File.Delete(Path.Combine(AppDir, "INI", "H_Common.xml"))
        RunUI(Sub() Assert.False(fncStartMain()))
        ' Seen is not cleared between the two calls, so both messages appear in call order: broken
        ' first, then missing.
        Assert.Equal({"共通設定ファイル H_Common.xml の内容が不正です。", "共通設定ファイル H_Common.xml がありません"}, Seen)
    End Sub
End Class
