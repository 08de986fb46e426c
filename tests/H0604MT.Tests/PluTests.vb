Imports H0604MT

''' <summary>Job 2, F7: Uri.PLU and its copies from PostgreSQL, through the main window.</summary>
<Collection("UI")>
Public Class PluTests

    ''' <summary>
    ''' Twenty-two zero characters that end every record at offset 42, after the stock field. Such a
    ''' record has 53 + 42 = 95 data bytes.
    ''' </summary>
    Private Shared ReadOnly Zero22 As String = New String("0"c, 22)

    ''' <summary>
    ''' Adds a TAXMF row for company 1. RITU1 and RITU2 are the two rates, and ZDATE is the date
    ''' from which the tests expect RITU2 to apply instead of RITU1.
    ''' </summary>
    Private Shared Sub Tax(ByVal intCD As Integer, ByVal decRitu1 As Decimal, ByVal decRitu2 As Decimal, ByVal intZDate As Integer)
        Sql("insert into TAXMF (KAISYA, CD, RITU1, RITU2, ZDATE) values (1, @p0, @p1, @p2, @p3)", intCD, decRitu1, decRitu2, intZDate)
    End Sub

    ''' <summary>
    ''' BUMON is filled by position, so the values go in the order code, name, URITAX, tax number,
    ''' second tax number, which differs from this method's parameter order.
    ''' </summary>
    Private Shared Sub Dept(ByVal intCD As Integer, ByVal strNM As String, ByVal intTaxNo As Integer, Optional ByVal intUriTax As Integer = 0, Optional ByVal intTaxNo2 As Integer = 0)
        Sql("insert into BUMON values (1, @p0, @p1, @p2, @p3, @p4)", intCD, strNM, intUriTax, intTaxNo, intTaxNo2)
    End Sub

    ''' <summary>
    ''' Writes one SYOHN row for company 1 with SIRTAX 0. UKIN repeats UKINS and DKIN repeats DKINS,
    ''' and the two *_K2 prices come from UKINS, so a price of 100 gives 99 and 98, the second-tax
    ''' prices checked in the multiple-tax test.
    ''' </summary>
    Private Shared Sub Product(ByVal lngCD As Long, ByVal strNM As String, ByVal intBumon As Integer, ByVal decUkins As Decimal, ByVal decDkin As Decimal, ByVal decZkosu As Decimal,
                               Optional ByVal intTenpo As Integer = 1, Optional ByVal intMaker As Integer = 1, Optional ByVal intClass As Integer = 1, Optional ByVal intRepot As Integer = 1,
                               Optional ByVal intUriTax As Integer = 0, Optional ByVal intTaxNo As Integer = 0, Optional ByVal intTaxNo2 As Integer = 0, Optional ByVal intDelDate As Integer = 0)
        Sql("insert into SYOHN (KAISYA, TENPO, CD, NM, BUMON, MAKER, CLASS, REPOT, URITAX, SIRTAX, UKINS, UKIN, DKINS, DKIN, TAXNO, TAXNO2, UKINS_K2, UKIN_K2, ZKOSU, DELDATE) " &
            "values (1, @p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, 0, @p8, @p8, @p9, @p9, @p10, @p11, @p12, @p13, @p14, @p15)",
            intTenpo, lngCD, strNM, intBumon, intMaker, intClass, intRepot, intUriTax, decUkins, decDkin, intTaxNo, intTaxNo2, decUkins - 1, decUkins - 2, decZkosu, intDelDate)
    End Sub

    ''' <summary>
    ''' Reads a PLU file from the handy folder as lines: the main Uri.PLU by default, or a store
    ''' copy such as Uri0001.PLU.
    ''' </summary>
    Private Shared Function Plu(Optional ByVal strName As String = "Uri.PLU") As String()
        Return SjisLines(Path.Combine(HandyDir, strName))
    End Function

    ''' <summary>Runs F7 and returns the message boxes it showed.</summary>
    Private Shared Function F7(ByVal frm As frmH0604MT) As String()
        ' Seen collects every message box, so it is emptied first to return only the boxes this
        ' click showed.
        Seen.Clear()
        frm.btn07.PerformClick()
        Return Seen.ToArray()
    End Function

    ''' <summary>
    ''' Shared fixture with stores 1 and 2. Tax 1 moves from rate 8 to 10 at its ZDATE while tax 2
    ''' stays at 8. Department 10 uses tax 2 and department 20 uses tax 1. Store 1 gets two live
    ''' products and one deleted through DELDATE, and store 2 gets one.
    ''' </summary>
    Private Shared Sub Sample()
        Sql("insert into TENPO values (1, 1, '本店'), (1, 2, '二号店')")
        Tax(1, 8, 10, 20191001)
        Tax(2, 8, 8, 20191001)
        Dept(10, "食品", 2)
        Dept(20, "雑貨", 1)
        ' The costs 98.765 and -1.005 have three decimals, so the written cost shows how it is
        ' rounded, and the second product has a negative price, cost and stock.
        Product(4901234567894, "おにぎり　鮭", 10, 150, 98.765D, 12)
        Product(4902222222229, "ボールペン黒", 20, -120, -1.005D, -35)
        Product(4903333333334, "二号店の品", 10, 100, 50, 1, intTenpo:=2)
        Product(4904444444449, "削除済み", 10, 100, 50, 1, intDelDate:=20200101)
    End Sub

    <Fact>
    Public Sub F7WritesDepartmentsThenProductsInShiftJisAndTheStoreCopy()
        ' Offset 42 gives 95-byte records. The second and third arguments stay 0 here, unlike in
        ' the store-lock and multiple-tax tests.
        Reset(42, 0, 0)
        Sample()
        RunUI(Sub()
                  Dim frm = StartMain()
                  ' Department lines come first with an all-zero JAN. Cost is written in
                  ' hundredths, rounded half away from zero, so 98.765 becomes 0000009877 and
                  ' -1.005 becomes -000000101. Signs take a place inside the field width, and the
                  ' deleted and store-2 products are left out.
                  Assert.Empty(F7(frm))
                  ' JAN, name (16 bytes), department, price, tax, cost, price 2, URITAX, report, stock, 22 zeros
                  AssertLines({"0000000000000" & "食品" & Space(12) & "0010" & "00000000" & "08" & "0000000000" & "00000000" & "0" & "0000" & "0000000" & Zero22,
                               "0000000000000" & "雑貨" & Space(12) & "0020" & "00000000" & "10" & "0000000000" & "00000000" & "0" & "0000" & "0000000" & Zero22,
                               "4901234567894" & "おにぎり　鮭" & Space(4) & "0010" & "00000150" & "10" & "0000009877" & "00000150" & "0" & "0000" & "+000012" & Zero22,
                               "4902222222229" & "ボールペン黒" & Space(4) & "0020" & "-0000120" & "10" & "-000000101" & "-0000120" & "0" & "0000" & "-000035" & Zero22}, Plu())
                  Dim bytFile = File.ReadAllBytes(Path.Combine(HandyDir, "Uri.PLU"))
                  ' The file holds 2 department lines and 2 product lines, each 95 bytes plus CR
                  ' LF, so 4 × 97 = 388 bytes.
                  Assert.Equal(4 * 97, bytFile.Length)
                  ' Bytes 95 and 96 are the CR LF of the first record, right after its 95 data
                  ' bytes.
                  Assert.Equal({CByte(13), CByte(10)}, bytFile.Skip(95).Take(2).ToArray())
                  ' The third record starts at 2 × 97 = 194, and its name follows the 13-byte JAN
                  ' at 207.
                  Assert.Equal({CByte(&H82), CByte(&HA8)}, bytFile.Skip(2 * 97 + 13).Take(2).ToArray())   'お in Shift_JIS
                  ' The store-1 copy is byte for byte the main file. With the second Reset
                  ' argument 0, store 2 gets no copy although TENPO lists it.
                  Assert.Equal(bytFile, File.ReadAllBytes(Path.Combine(HandyDir, "Uri0001.PLU")))
                  Assert.False(File.Exists(Path.Combine(HandyDir, "Uri0002.PLU")))
                  ' The PLU count 4 is the 2 department lines plus the 2 extracted products.
                  Assert.Equal({"3", "2", "4"}, {frm.lbl商品マスター件数.Text, frm.lbl抽出件数.Text, frm.lblPLU件数.Text})
                  Assert.Equal("ＰＬＵファイルを作成しました。 送信して下さい。", frm.lblStatus.Text)
              End Sub)
    End Sub

    <Fact>
    Public Sub StoreLockOneUsesSharedProductsBsyohnStockAndCopies()
        ' offset under 42: the same file for every store of TENPO
        Reset(13, 1, 0)
        Sample()
        ' With the second Reset argument 1, only TENPO 0 products are listed: none of Sample's
        ' store products appear in the three lines below.
        Product(4905555555556, "共通品", 10, 200, 100, 0, intTenpo:=0, intRepot:=7)
        ' Stock 5 for store 2 in BSYOHN. At offset 13 the record ends before the stock field, so
        ' this value first shows in the offset-42 run below.
        Sql("insert into BSYOHN values (1, 2, 4905555555556, 5)")
        RunUI(Sub()
                  Dim frm = StartMain()
                  F7(frm)
                  ' Offset 13 gives 53 + 13 = 66-byte records, so each line ends with the
                  ' four-character field after URITAX.
                  AssertLines({"0000000000000" & "食品" & Space(12) & "0010" & "00000000" & "08" & "0000000000" & "00000000" & "0" & "0000",
                               "0000000000000" & "雑貨" & Space(12) & "0020" & "00000000" & "10" & "0000000000" & "00000000" & "0" & "0000",
                               "4905555555556" & "共通品" & Space(10) & "0010" & "00000200" & "10" & "0000010000" & "00000200" & "0" & "0000"}, Plu())
                  ' With the second argument 1, every TENPO store gets an identical copy.
                  Assert.Equal(Plu(), Plu("Uri0001.PLU"))
                  Assert.Equal(Plu(), Plu("Uri0002.PLU"))
                  ' the stock box makes the list the typed store's, so only its copy
                  File.Delete(Path.Combine(HandyDir, "Uri0002.PLU"))
                  File.Delete(Path.Combine(HandyDir, "Uri0001.PLU"))
                  frm.txtTenpo.Text = "2"
                  frm.chk在庫.Checked = True
                  F7(frm)
                  Assert.True(File.Exists(Path.Combine(HandyDir, "Uri0002.PLU")))
                  Assert.False(File.Exists(Path.Combine(HandyDir, "Uri0001.PLU")))
              End Sub)
        ' offset 42: stock of the typed store from BSYOHN, the stock box leaves out no or no positive stock
        Reset(42, 1, 0)
        Sample()
        Product(4905555555556, "共通品", 10, 200, 100, 0, intTenpo:=0)
        Product(4906666666663, "在庫なし", 10, 200, 100, 9, intTenpo:=0)
        Sql("insert into BSYOHN values (1, 2, 4905555555556, 5), (1, 1, 4905555555556, 9)")
        RunUI(Sub()
                  Dim frm = StartMain()
                  frm.txtTenpo.Text = "2"
                  F7(frm)
                  ' Field 66, 7 is the signed stock. 共通品 takes store 2's BSYOHN value 5, not store
                  ' 1's 9. 在庫なし has no BSYOHN row, so it writes zero despite ZKOSU 9.
                  Assert.Equal({"+000005", "+000000"}, Plu().Skip(2).Select(Function(l) Field(l, 66, 7)).ToArray())
                  frm.chk在庫.Checked = True
                  F7(frm)
                  ' The stock box drops the zero-stock product, leaving 1 extracted and 3 lines (2
                  ' departments plus that product).
                  Assert.Equal("4905555555556", Plu().Last().Substring(0, 13))
                  Assert.Equal({"1", "3"}, {frm.lbl抽出件数.Text, frm.lblPLU件数.Text})
                  Assert.True(File.Exists(Path.Combine(HandyDir, "Uri0002.PLU")))
                  Assert.False(File.Exists(Path.Combine(HandyDir, "Uri0001.PLU")))
              End Sub)
    End Sub

    <Fact>
    Public Sub RangesStoreAndStockBoxNarrowTheProducts()
        Reset(42, 0, 0)
        Sample()
        ' Department 30 is inserted after its product; the department lines still come out as 10,
        ' 20, 30.
        Product(4907777777770, "範囲品", 30, 100, 50, 0, intMaker:=500, intClass:=60, intRepot:=70)
        Dept(30, "その他", 1)
        RunUI(Sub()
                  Dim frm = StartMain()
                  ' Skips the three department lines and keeps each product's 13-character JAN.
                  Dim jans = Function() Plu().Skip(3).Select(Function(l) l.Substring(0, 13)).ToArray()
                  F7(frm)
                  ' Only the live store-1 products appear; the store-2 and deleted ones stay out.
                  Assert.Equal({"4901234567894", "4902222222229", "4907777777770"}, jans())
                  ' Range ends are inclusive: 20 to 30 keeps departments 20 and 30.
                  frm.txtBumonFrom.Text = "20" : frm.txtBumonTo.Text = "30"
                  F7(frm)
                  Assert.Equal({"4902222222229", "4907777777770"}, jans())
                  ' Ranges combine, so maker 400 to 600 inside departments 20 to 30 leaves only
                  ' the maker-500 product.
                  frm.txtMakerFrom.Text = "400" : frm.txtMakerTo.Text = "600"
                  F7(frm)
                  Assert.Equal({"4907777777770"}, jans())
                  ' Every range is widened back to full width before the next filter, so only one
                  ' condition narrows the list at a time.
                  frm.txtBumonFrom.Text = "0" : frm.txtBumonTo.Text = "9999" : frm.txtMakerFrom.Text = "0" : frm.txtMakerTo.Text = "999999999"
                  frm.txtClassFrom.Text = "1" : frm.txtClassTo.Text = "1"
                  F7(frm)
                  Assert.Equal({"4901234567894", "4902222222229"}, jans())
                  frm.txtClassFrom.Text = "0" : frm.txtClassTo.Text = "9999" : frm.txtReportFrom.Text = "70" : frm.txtReportTo.Text = "70"
                  F7(frm)
                  Assert.Equal({"4907777777770"}, jans())
                  frm.txtReportFrom.Text = "0" : frm.txtReportTo.Text = "9999" : frm.chk在庫.Checked = True
                  F7(frm)
                  ' The stock box drops stock -35 and 0 and keeps the product with stock 12.
                  Assert.Equal({"4901234567894"}, jans())
                  frm.chk在庫.Checked = False : frm.txtTenpo.Text = "2"
                  F7(frm)
                  ' Store 2 has one product, which matches the extracted count of 1 below.
                  Assert.Equal({"4903333333334"}, jans())
                  Assert.Equal({"4", "1"}, {frm.lbl商品マスター件数.Text, frm.lbl抽出件数.Text})
              End Sub)
    End Sub

    <Fact>
    Public Sub LayoutFollowsTheOffset()
        ' Each offset resets the database and runs F7 anew.
        For Each intOffset In {-2, 0, 8, 9}
            Reset(intOffset, 0, 0)
            Sample()
            Product(4908888888885, "ＡＢＣＤＥＦＧＨ長い名前", 10, 300, 0, 0, intUriTax:=2)
            RunUI(Sub()
                      Dim frm = StartMain()
                      F7(frm)
                      Dim lines = Plu()
                      Dim enc = Encoding.GetEncoding("Shift_JIS")
                      ' Every line, department lines included, is 53 + offset Shift_JIS bytes,
                      ' where 53 = JAN 13 + name 16 + department 4 + price 8 + tax 2 + cost 10.
                      Assert.All(lines, Sub(l) Assert.Equal(53 + intOffset, enc.GetByteCount(l)))
                      ' offset -2: no department lines, a 14-byte name
                      Assert.Equal(If(intOffset = -2, 3, 5), lines.Length)
                      ' The long name is cut to 16 bytes (8 full-width characters), or to 14 at
                      ' offset -2. URITAX 2 writes tax 00, and DKIN 0 gives an all-zero cost.
                      Dim strLast = "4908888888885" & If(intOffset = -2, "ＡＢＣＤＥＦＧ", "ＡＢＣＤＥＦＧＨ") & "0010" & "00000300" & "00" & "0000000000"
                      ' Offset 8 adds room for the 8-byte second price, and offset 9 for the
                      ' one-digit URITAX after it.
                      If intOffset >= 8 Then strLast &= "00000300"
                      If intOffset >= 9 Then strLast &= "2"
                      Assert.Equal(strLast, lines.Last())
                  End Sub)
        Next
    End Sub

    <Fact>
    Public Sub MultipleTaxTakesRatesByDateAndDepartmentTaxNumber()
        ' The third argument 1 gives the multiple-tax layout, whose label text is checked below.
        Reset(42, 0, 1)
        Tax(1, 8, 10, 20191001)     'from ZDATE on: RITU2
        ' ZDATE lies far ahead, so tax 2 still uses RITU1, rate 5.
        Tax(2, 5, 8, 29991231)      'before ZDATE: RITU1
        Dept(10, "食品", 2, intTaxNo2:=1)
        ' Department 20 has tax number 0.
        Dept(20, "雑貨", 0)
        Product(4901234567894, "標準", 20, 100, 10, 1, intTaxNo:=1, intTaxNo2:=2)
        Product(4902222222229, "部門の税", 10, 100, 10, 1)
        Product(4903333333334, "非課税", 20, 100, 10, 1, intUriTax:=2, intTaxNo:=1)
        RunUI(Sub()
                  Dim frm = StartMain()
                  Assert.Equal("複数税情報を", frm.lbl追加項目.Text)
                  F7(frm)
                  Dim lines = Plu()
                  ' stock, tax number, second tax number, its rate, the two second-tax prices
                  Assert.Equal("0000000" & "02" & "01" & "10" & New String("0"c, 16), Field(lines(0), 66))
                  Assert.Equal("0000000" & "01" & "00" & "00" & New String("0"c, 16), Field(lines(1), 66))
                  ' Field 41, 2 is the rate: 10 from the product's own tax 1 after its ZDATE, 05
                  ' from department 10's tax 2 because that product's tax number is 0, and 00 for
                  ' URITAX 2.
                  Assert.Equal({"10", "05", "00"}, lines.Skip(2).Select(Function(l) Field(l, 41, 2)).ToArray())
                  ' Second tax number 2 has rate 05, and the prices 99 and 98 are UKINS 100 minus
                  ' 1 and minus 2.
                  Assert.Equal("+000001" & "01" & "02" & "05" & "00000099" & "00000098", Field(lines(2), 66))
                  ' The department supplies tax number 02, but not its second tax number 1: both
                  ' second-tax fields stay 00.
                  Assert.Equal("+000001" & "02" & "00" & "00", Field(lines(3), 66, 13))
              End Sub)
    End Sub

    <Fact>
    Public Sub ErrorPathsStopOrAsk()
        Reset(42, 0, 0)
        Sample()
        RunUI(Sub()
                  Dim frm = StartMain()
                  ' more products than the maximum
                  gintMaxSendCount = 1
                  ' Two extracted products exceed the limit of 1, so F7 stops before any file is
                  ' written.
                  Assert.Equal({"抽出件数が 1件を超えています。" & vbCrLf & "条件を再設定して下さい。 処理を中止します。"}, F7(frm))
                  Assert.False(File.Exists(Path.Combine(HandyDir, "Uri.PLU")))
                  ' Raises the limit again so the later runs are not stopped.
                  gintMaxSendCount = 100000
                  ' no product for the store
                  frm.txtTenpo.Text = "9"
                  ' Store 9 has no products: no box appears, only the status line and a PLU count
                  ' of 0.
                  Assert.Empty(F7(frm))
                  Assert.Equal("店舗： 9 の商品データはありませんでした。", frm.lblStatus.Text)
                  Assert.Equal("0", frm.lblPLU件数.Text)
              End Sub)
        ' a record of the wrong length: OK leaves it out, Cancel stops without the copy
        Product(4909999999992, "高すぎる", 10, 123456789, 1, 1)
        RunUI(Sub()
                  Dim frm = StartMain()
                  ' The price 123456789 needs 9 digits, more than the 8-digit price field, so the
                  ' record comes out at the wrong length. Answers supplies the boxes' results in
                  ' order, and OK continues without that record.
                  Answers.Enqueue(DialogResult.OK)
                  Dim msgs = F7(frm)
                  Assert.StartsWith("不正なデータ桁数があります。 JAN = 4909999999992", msgs.Single())
                  ' 2 departments plus the 2 valid products make 4 lines, with the bad record
                  ' dropped.
                  Assert.Equal(4, Plu().Length)
                  Assert.Equal("4", frm.lblPLU件数.Text)
                  ' The copy is removed so the Cancel run can show that it writes none.
                  File.Delete(Path.Combine(HandyDir, "Uri0001.PLU"))
                  Answers.Enqueue(DialogResult.Cancel)
                  Assert.Equal("ＰＬＵファイルの作成を中止しました。", F7(frm).Last())
                  Assert.False(File.Exists(Path.Combine(HandyDir, "Uri0001.PLU")))
              End Sub)
        ' no department, so no tax rate
        Sql("truncate BUMON")
        RunUI(Sub()
                  Dim frm = StartMain()
                  Assert.Equal({"税率の取得に失敗しました処理を中止します", "ＰＬＵファイルの作成を中止しました。"}, F7(frm))
                  ' After the tax-rate failure the status line stays empty.
                  Assert.Equal("", frm.lblStatus.Text)
              End Sub)
    End Sub

    <Fact>
    Public Sub F5WritesTheTaxFileAndStoreCopies()
        Reset(42, 0, 0)
        Sql("insert into TENPO values (1, 1, '本店'), (1, 7, '七号店')")
        ' TAXMF filled by position: the four marks, then the texts.
        Sql("insert into TAXMF values (1, 1, 8, 10, 20191001, '*', '#', '※', '+', '外税', '内税', '外税Z', '内税Z', '税', '込', '税Z', '込Z', '標準税率', '説明Z')")
        Tax(2, 8, 8, 20191001)
        RunUI(Sub()
                  Dim frm = StartMain()
                  frm.btn05.PerformClick()
                  Assert.Equal({"税情報ﾌｧｲﾙ ( TAXMF.Dat ) を作成しました。" & vbCrLf & "  F.9 指定ﾌｧｲﾙの送信で 送信して下さい。"}, Seen)
                  Dim lines = SjisLines(Path.Combine(HandyDir, "TAXMF.Dat"))
                  ' Pads a text to 30 Shift_JIS bytes, the width of each text field.
                  Dim pad = Function(t As String) t & Space(30 - Encoding.GetEncoding("Shift_JIS").GetByteCount(t))
                  ' the receipt mark before the display mark; the current texts, then the ZDATE ones
                  Assert.Equal("01" & "20191001" & "08" & "10" & "※" & "* " & "+ " & "# " &
                               pad("外税") & pad("内税") & pad("税") & pad("込") & pad("標準税率") &
                               pad("外税Z") & pad("内税Z") & pad("税Z") & pad("込Z") & pad("説明Z"), lines(0))
                  ' For a row without marks and texts, the four 2-byte marks and ten 30-byte texts
                  ' become 8 + 300 spaces.
                  Assert.Equal("02" & "20191001" & "08" & "08" & Space(8 + 300), lines(1))
                  Dim bytFile = File.ReadAllBytes(Path.Combine(HandyDir, "TAXMF.Dat"))
                  ' Each record is 2 + 8 + 2 + 2 + 4 × 2 + 10 × 30 = 322 bytes plus CR LF, so 324.
                  Assert.Equal(2 * 324, bytFile.Length)
                  ' One copy per TENPO store, named with the four-digit store code.
                  Assert.Equal(bytFile, File.ReadAllBytes(Path.Combine(HandyDir, "TAXMF0007.Dat")))
                  Assert.True(File.Exists(Path.Combine(HandyDir, "TAXMF0001.Dat")))
              End Sub)
        ' With no tax rows, the failure already shows at startup, and F5 then fails without
        ' writing.
        Sql("truncate TAXMF")
        File.Delete(Path.Combine(HandyDir, "TAXMF.Dat"))
        ' Cleared by hand so the assertion below sees only the box StartMain raises.
        Seen.Clear()
        RunUI(Sub()
                  Dim frm = StartMain()
                  Assert.Equal({"税マスター情報の取得に失敗しました"}, Seen)
                  frm.btn05.PerformClick()
                  Assert.Equal("税情報ﾌｧｲﾙの作成に失敗しました。", Seen.Last())
                  Assert.False(File.Exists(Path.Combine(HandyDir, "TAXMF.Dat")))
              End Sub)
    End Sub
End Class
