Imports H0604MT

''' <summary>Job 1: the main window starts on the settings and the database.</summary>
<Collection("UI")>
Public Class StartTests

    <Fact>
    Public Sub StartShowsHeadSerialPanelAndStatus()
        Reset()
        Sql("insert into TAXMF (KAISYA, CD, RITU1, RITU2, ZDATE) values (1, 1, 8, 10, 20191001)")
        RunUI(Sub()
                  Dim frm = StartMain()
                  Assert.Equal({"1", "3", "42"}, {frm.CntHP.mcntHP_NAME(4), frm.CntHP.mcntHP_NAME(6), frm.CntHP.mcntHP_NAME(8)})
                  Assert.Equal("H0604MT", frm.CntHP.mcntHP_NAME(1))
                  Assert.Equal("COM1", frm.lblPortNum.Text)
                  Assert.Equal("115200", frm.lblBaudRate.Text)
                  Assert.Equal("抽出条件を確認して、まず ＰＬＵファイルを作成して下さい", frm.lblStatus.Text)
                  Assert.Equal("1", frm.txtTenpo.Text)
                  Assert.True(frm.btn11.Visible And frm.btn09.Visible And frm.Panel1.Visible)
                  Assert.Empty(Seen)
              End Sub)
    End Sub

    <Fact>
    Public Sub MissingHandyIniGivesItsMessage()
        Reset()
        File.Delete(Path.Combine(AppDir, "INI", "Handy_B.xml"))
        RunUI(Sub()
                  Dim frm As frmH0604MT = H0604MT.My.MyProject.Forms.frmH0604MT
                  frm.Show()
                  WaitFor(Function() Seen.Count > 0)
                  Assert.Equal("設定ファイル Handy_B.xmlがありません", Seen(0))
                  WaitFor(Function() frm.IsDisposed OrElse Not frm.Visible)
              End Sub)
    End Sub
End Class
