' Builds fixed-width PLU and tax files for handheld terminals from the product, department and tax
' master tables, and sends them over a serial port. Load reads Handy_B.xml and sets the screen
' mode, and Shown opens the database and fills mintTaxList. The PLU button then writes department
' lines before product lines. The department lines raise mintTax, and the product lines read both
' mintTax and mintTaxList. MakeSQL_Where gives the count query and the data query the same range
' and stock conditions, so both see the same rows. Sending goes through FileSend or btn11, which
' open the port, call sub送信処理 and close the port.
Option Explicit On

Imports System.Text
Imports System.IO.Ports
Imports System.IO

Public Class frmH0604MT

#Region "メンバー"
    ''' <summary>
    ''' Store master rows, loaded on first need by the tax-file and PLU buttons and then reused. One
    ''' copy of the output file is made per store code in this table.
    ''' </summary>
    Dim mdtbTENPO As DataTable = Nothing
    ''' <summary>
    ''' Highest department tax rate seen by fncMake1LineBumon since the form opened; nothing here
    ''' resets it. Products use it as their single rate unless the 42-byte multi-tax layout applies.
    ''' A value of zero or less after the department pass stops PLU creation.
    ''' </summary>
    Dim mintTax As Integer = 0
    ''' <summary>
    ''' Current rate per tax code, indexed by TAXMF CD and filled by GetTaxList. The 21 slots cover
    ''' codes 0 to 20, and codes that TAXMF lacks read 0.
    ''' </summary>
    Dim mintTaxList(20) As Integer
#End Region

#Region "フォームイベント"
    Private Sub frmH0604MT_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim intRtn As Integer

        ' On failure, End stops the whole application at once, not only this form.
        If Not fncStartMain() Then
            End
        End If
        Call Init_HeadPanel()       'ヘッドパネル
        Call Init_FuncPanel()       'ファンクションパネル
        ' Must run before the labels below read gudtMyIni; a non-zero result closes the form.
        intRtn = fncReadHandyIni()  'Handy_B.xmlの読み込み
        If intRtn <> 0 Then
            Me.Close()
        End If
        ' An alternate user directory or the printer setting "ASP" selects a mode without the
        ' serial port, so the send buttons and Panel1 are hidden. Panel1.Visible is read later by
        ' the Shift key handlers and by the PLU status message to tell the two modes apart.
        If gstrUserDir <> "" Or Trim(gudtMyIni.XmlMyPrinter) = "ASP" Then
            'ベリファイモード
            Me.lbl11.Visible = False    'PLU送信
            Me.btn11.Visible = False    'PLU送信
            Me.Panel1.Visible = False   'シリアルポート設定
            Me.lbl09.Visible = False    '指定ファイル送信
            Me.btn09.Visible = False    '指定ファイル送信
            gintMaxSendCount = 100000
            Me.lblMaxSendCount.Text = "送信可能件数は 最大100,000件です。"
            Me.CntHP.mcntHP_NAME(0) = "ハンディー 送信ファイル作成"
        End If
        gintMaxSendCount = 100000
        Me.lblMaxSendCount.Text = "送信可能件数は 最大100,000件です。"
        CntHP.mcntHP_Disp()
        Set_Crctab16()
        With Me
            .txtTenpo.Text = gintIni店舗.ToString   'レジ情報ファイル（SIMEMF）の店番
            .lbl商品マスター件数.Text = ""          '商品マスターの件数
            .lblPLU件数.Text = ""                   'ハンディーに送信する件数
            .lbl抽出件数.Text = ""
            .lblStatus.Text = "初期情報を取得中・・・　しばらくお待ちください"

            ' The setting holds only the port number, so 3 is shown as COM3. FileSend and btn11
            ' read the port name back from this label when they open the port.
            .lblPortNum.Text = "COM" & gudtMyIni.XmlPort
            .lblBaudRate.Text = gudtMyIni.XmlBaudRate
        End With
        ' Sets the range boxes to the exact values that MakeSQL_Where treats as no filter.
        InitTextBox()
    End Sub

    Private Sub frmH0604MT_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim strRtn As String = ""
        ' Mono raises Shown even when Load has closed the window.
        If Me.IsDisposed Then Exit Sub
        Me.Refresh()
        ' fncInitDB returns an empty string on success and an error text otherwise. On error the
        ' form closes before any tax data is read.
        strRtn = fncInitDB()
        If strRtn <> "" Then
            MessageBox.Show(strRtn, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.Close()
            Exit Sub
        End If
        Me.lblStatus.Text = "抽出条件を確認して、まず ＰＬＵファイルを作成して下さい"
        ' gintLengthOfset is the number of bytes a record carries beyond the 53-byte base. The
        ' labels show which optional fields the file holds: none for 0 or less, stock or
        ' multiple-tax data for 42, and the terminal model for -2.
        If gintLengthOfset <= 0 Then Me.lblPLU項目.Text = "含まない"
        If gintLengthOfset = 42 Then
            Me.lbl追加項目.Text = "在庫情報を"
            If gobjCommDB.MultipleTax = 1 Then
                Me.lbl追加項目.Text = "複数税情報を"
            End If
        End If

        ' A count below 1 means TAXMF had no rows for this company or the query failed (-1). The
        ' form stays open, but with every slot at 0 the department pass leaves mintTax at 0 and
        ' PLU creation stops.
        If GetTaxList() < 1 Then
            MessageBox.Show("税マスター情報の取得に失敗しました", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

        If gintLengthOfset = -2 Then
            Me.lbl追加項目.Text = "ﾊﾝﾃﾞｨｰ機種"
            Me.lblPLU項目.Text = "Panasonic"
        End If

        ' Shows the limit with separators, e.g. 100000 becomes 100,000.
        Me.lblMaxSendCount.Text = "送信可能件数は 最大 " & gintMaxSendCount.ToString("#,##0") & "件です。"
    End Sub


    Private Sub frmH0604MT_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Copies the login values into the shared settings object before psb共通終了 runs. Only after
        ' that is the connection closed and the shared objects released.
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast
        gobjCommDB.psb共通終了()
        gobjCommDB.CommConnection.Close()
        gobjCommDB = Nothing
        gobjSYOHN = Nothing
        gobjTAXMF = Nothing
    End Sub
    
    ''' <summary>
    ''' Mirror of Handy_B.xml for XmlSerializer, where each field is read from the element of the
    ''' same name, so renaming a field stops existing files from filling it. All values stay
    ''' strings; the port and baud rate are only used as numbers at send time.
    ''' </summary>
    Structure HandyIni
        Dim XmlMyPrinter As String
        Dim XmlPort As String
        Dim XmlBaudRate As String
        Dim XmlModem As String

        Dim Xml桁数_区分 As String
        Dim Xml桁数_店番 As String
        Dim Xml桁数_号機 As String
        Dim Xml桁数_汎用 As String
        Dim Xml桁数_JAN As String
        Dim Xml桁数_数量 As String
        Dim Xml桁数_日付 As String
        Dim Xml桁数_時刻 As String
        Dim Xml桁数_担当 As String
        Dim Xml桁数_仕入先 As String
        Dim Xml桁数_帳合先 As String
        Dim Xml桁数_原価 As String
        Dim Xml桁数_売価 As String
        Dim Xml桁数_部門FLG As String
    End Structure

    ''' <summary>
    ''' Filled by fncReadHandyIni during Load and read by the labels and the mode check.
    ''' </summary>
    Public gudtMyIni As HandyIni
    ''' <summary>
    ''' Returns 0 on success, -1 when the file is missing and -2 when its content cannot be
    ''' deserialized. Each failure shows its own message before returning.
    ''' </summary>
    Private Function fncReadHandyIni() As Integer
        Dim encording As System.Text.Encoding
        Dim stmReader As System.IO.StreamReader
        Dim serializer As System.Xml.Serialization.XmlSerializer
        Dim strFileName As String

        ' The file is read as Shift_JIS, so any Japanese text in it must be saved in that
        ' encoding.
        encording = System.Text.Encoding.GetEncoding("Shift_JIS")
        'XmlSerializerオブジェクトを作成
        serializer = New System.Xml.Serialization.XmlSerializer(GetType(HandyIni))

        Const C_FILE_NAME As String = "\INI\Handy_B.xml"

        ' gstrUserDir sits between the program folder and \INI, so each alternate user directory
        ' has its own settings file.
        strFileName = My.Application.Info.DirectoryPath & gstrUserDir & C_FILE_NAME

        If Not My.Computer.FileSystem.FileExists(strFileName) Then
            MessageBox.Show("設定ファイル Handy_B.xmlがありません", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return -1
        End If

        stmReader = New System.IO.StreamReader(strFileName, encording)

        'XMLファイルから読み込み、逆シリアル化する
        Try
            ' Both paths close the reader; the catch turns malformed XML into a -2 result instead
            ' of an exception.
            Me.gudtMyIni = CType(serializer.Deserialize(stmReader), HandyIni)
            'ファイルを閉じる
            stmReader.Close()
        Catch
            'ファイルを閉じる
            stmReader.Close()
            MessageBox.Show("設定ファイル Handy_B.xmlの内容が不正です。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return -2
        End Try

        Return 0
    End Function


    ''' <summary>
    ''' Each pair spans the full range that MakeSQL_Where compares against as text. If these
    ''' defaults change, the strings there must change to match, or every query gains a range
    ''' filter.
    ''' </summary>
    Private Sub InitTextBox()
        With Me
            .txtBumonFrom.Text = "0"                        'Textプロパティを初期化
            .txtBumonTo.Text = "9999"                       'Textプロパティを初期化
            .txtMakerFrom.Text = "0"                        'Textプロパティを初期化
            .txtMakerTo.Text = "999999999"                  'Textプロパティを初期化
            .txtClassFrom.Text = "0"                        'Textプロパティを初期化
            .txtClassTo.Text = "9999"                       'Textプロパティを初期化
            .txtReportFrom.Text = "0"                       'Textプロパティを初期化
            .txtReportTo.Text = "9999"                      'Textプロパティを初期化
        End With
    End Sub

    ''' <summary>
    ''' Receives keys because Init_HeadPanel sets KeyPreview. Up and Down move through the tab order
    ''' but stop at the first and last boxes. Each F key runs its button only when that button is
    ''' shown and enabled, so a hidden mode cannot be reached from the keyboard.
    ''' </summary>
    Private Sub frmH0604MT_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                If Me.ActiveControl IsNot txtTenpo Then
                    Me.SelectNextControl(Me.ActiveControl, False, True, True, True)
                End If
            Case Keys.Down
                If Me.ActiveControl IsNot txtReportTo Then
                    Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                End If
            Case Keys.F1
                If btn01.Visible And btn01.Enabled Then
                    btn01_Click(sender, e)
                End If
            Case Keys.F3
                If btn03.Visible And btn03.Enabled Then
                    btn03_Click(sender, e)
                End If
            Case Keys.F4
                If btn04.Visible And btn04.Enabled Then
                    btn04_Click(sender, e)
                End If
            Case Keys.F7
                If btn07.Visible And btn07.Enabled Then
                    btn07_Click(sender, e)
                End If
            Case Keys.F9
                If btn09.Visible And btn09.Enabled Then
                    btn09_Click(sender, e)
                End If
            Case Keys.F11
                If btn11.Visible And btn11.Enabled Then
                    btn11_Click(sender, e)
                End If
            ' Holding Shift swaps the normal buttons for F4 settings, which appears only when
            ' Panel1, the serial port panel, is visible. Repeated KeyDown events while the key is
            ' held only reapply the same state.
            Case Keys.ShiftKey
                btn03.Visible = False
                lbl03.Visible = False
                btn07.Visible = False
                lbl07.Visible = False
                btn05.Visible = False
                lbl05.Visible = False
                btn09.Visible = False
                lbl09.Visible = False
                btn11.Visible = False
                lbl11.Visible = False
                btn04.Visible = Panel1.Visible
                lbl04.Visible = Panel1.Visible
        End Select
    End Sub

    ''' <summary>
    ''' Testing btn03.Visible means the release changes nothing when btn04_Click has already
    ''' restored the buttons. Send buttons come back only in serial mode.
    ''' </summary>
    Private Sub frmH0604MT_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.ShiftKey And Not btn03.Visible Then
            btn03.Visible = True
            lbl03.Visible = True
            btn07.Visible = True
            lbl07.Visible = True
            btn11.Visible = Panel1.Visible
            lbl11.Visible = Panel1.Visible
            btn04.Visible = False
            lbl04.Visible = False
            btn05.Visible = True
            lbl05.Visible = True
            btn09.Visible = Panel1.Visible
            lbl09.Visible = Panel1.Visible
        End If
    End Sub
#End Region

#Region "ボタンイベント"
    ''' <summary>
    ''' Raising the cancel flag first lets a running creation loop see it before the form closes.
    ''' The sending window label only changes when a port object exists.
    ''' </summary>
    Private Sub btn01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn01.Click
        gblnFlgCancel = True
        If gobjSerialPort IsNot Nothing Then
            My.Forms.frmSending.lblEvent.Text = "送信中断の処理中・・・"
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' F3 is the stop key: it raises gblnFlgCancel, which the PLU product loop checks before each
    ''' row. The click is handled during that loop because Application.DoEvents runs every 100 rows.
    ''' </summary>
    Private Sub btn03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn03.Click
        gblnFlgCancel = True
        If gobjSerialPort IsNot Nothing Then
            My.Forms.frmSending.lblEvent.Text = "送信中断の処理中・・・"
        ElseIf Not btn04.Visible Then
            txtTenpo.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Settings open only when the entered number equals gintIniSuperPassWord. Whether or not it
    ''' matches, the normal button layout with btn04 hidden is restored afterwards.
    ''' </summary>
    Private Sub btn04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn04.Click
        Dim frmPass As New cls共通.mFrmPassWord
        frmPass.ShowDialog()
        If frmPass.mintPassWord <> gintIniSuperPassWord Then
            MsgBox("パスワードが違います。処理を終了します。", MsgBoxStyle.OkOnly)
        Else
            Me.lblStatus.Text = ""
            My.Forms.frmSetting.ShowDialog()
        End If
        btn03.Visible = True
        lbl03.Visible = True
        btn07.Visible = True
        lbl07.Visible = True
        btn11.Visible = True
        lbl11.Visible = True
        btn05.Visible = True
        lbl05.Visible = True
        btn09.Visible = True
        lbl09.Visible = True
        btn04.Visible = False
        lbl04.Visible = False
    End Sub

    ''' <summary>
    ''' Writes the company's tax master to TAXMF.Dat as fixed-width text, one CRLF-ended row per CD
    ''' in ascending order. It then copies the file to TAXMF####.Dat for each store.
    ''' </summary>
    Private Sub btn05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn05.Click
        Dim sbSQL As New StringBuilder
        Dim strData As String = ""
        Dim strFileName As String = My.Application.Info.DirectoryPath & C_DIR_HANDY & "\TAXMF.Dat"
        Dim strMsg As String = ""
        Dim strCopyName As String

        sbSQL.AppendLine("select ")
        sbSQL.AppendLine("  coalesce(CD, 0) as CD ")
        sbSQL.AppendLine(" ,coalesce(RITU1, 0) as RITU1 ")
        sbSQL.AppendLine(" ,coalesce(RITU2, 0) as RITU2 ")
        sbSQL.AppendLine(" ,coalesce(ZDATE, 0) as ZDATE ")
        sbSQL.AppendLine(" ,coalesce(DIS_MARK  , ' ') as DIS_MARK  ")
        sbSQL.AppendLine(" ,coalesce(DIS_MARK_Z, ' ') as DIS_MARK_Z")
        sbSQL.AppendLine(" ,coalesce(REC_MARK  , ' ') as REC_MARK  ")
        sbSQL.AppendLine(" ,coalesce(REC_MARK_Z, ' ') as REC_MARK_Z")
        sbSQL.AppendLine(" ,coalesce(TAXTAI_MO , ' ') as TAXTAI_MO ")
        sbSQL.AppendLine(" ,coalesce(TAXTAI_MI , ' ') as TAXTAI_MI ")
        sbSQL.AppendLine(" ,coalesce(TAXTAI_ZO , ' ') as TAXTAI_ZO ")
        sbSQL.AppendLine(" ,coalesce(TAXTAI_ZI , ' ') as TAXTAI_ZI ")
        sbSQL.AppendLine(" ,coalesce(TAX_MO , ' ') as TAX_MO ")
        sbSQL.AppendLine(" ,coalesce(TAX_MI , ' ') as TAX_MI ")
        sbSQL.AppendLine(" ,coalesce(TAX_ZO , ' ') as TAX_ZO ")
        sbSQL.AppendLine(" ,coalesce(TAX_ZI , ' ') as TAX_ZI ")
        sbSQL.AppendLine(" ,coalesce(SETUMEI_M,' ') as SETUMEI_M ")
        sbSQL.AppendLine(" ,coalesce(SETUMEI_Z,' ') as SETUMEI_Z ")
        sbSQL.AppendLine("from TAXMF ")
        sbSQL.AppendLine("where KAISYA  = " & CStr(gintIni会社))
        sbSQL.AppendLine(" order by CD ")

        Try
            Using cmd As System.Data.Common.DbCommand = gobjCommDB.CommConnection.CreateCommand()
                cmd.CommandText = sbSQL.ToString()
                Using reader As System.Data.Common.DbDataReader = cmd.ExecuteReader()
                    With reader
                        While .Read()
                            ' Row layout: CD 2, ZDATE 8, RITU1 2, RITU2 2, four marks of 2 bytes,
                            ' then ten texts of 30 bytes, 322 bytes in all when the numbers fit
                            ' their widths. fncKetaStr sizes the texts by Shift_JIS bytes, and
                            ' rates go through CInt, so 8 is written as 08.
                            strData &= CInt(.Item("CD")).ToString("00")
                            strData &= CInt(.Item("ZDATE")).ToString(StrDup(8, "0"))
                            strData &= CInt(.Item("RITU1")).ToString("00")
                            strData &= CInt(.Item("RITU2")).ToString("00")
                            strData &= fncKetaStr(RTrim(.Item("REC_MARK").ToString()), 2)
                            strData &= fncKetaStr(RTrim(.Item("DIS_MARK").ToString()), 2)
                            strData &= fncKetaStr(RTrim(.Item("REC_MARK_Z").ToString()), 2)
                            strData &= fncKetaStr(RTrim(.Item("DIS_MARK_Z").ToString()), 2)
                            strData &= fncKetaStr(RTrim(.Item("TAXTAI_MO").ToString()), 30)
                            strData &= fncKetaStr(RTrim(.Item("TAXTAI_MI").ToString()), 30)
                            strData &= fncKetaStr(RTrim(.Item("TAX_MO").ToString()), 30)
                            strData &= fncKetaStr(RTrim(.Item("TAX_MI").ToString()), 30)
                            strData &= fncKetaStr(RTrim(.Item("SETUMEI_M").ToString()), 30)
                            strData &= fncKetaStr(RTrim(.Item("TAXTAI_ZO").ToString()), 30)
                            strData &= fncKetaStr(RTrim(.Item("TAXTAI_ZI").ToString()), 30)
                            strData &= fncKetaStr(RTrim(.Item("TAX_ZO").ToString()), 30)
                            strData &= fncKetaStr(RTrim(.Item("TAX_ZI").ToString()), 30)
                            strData &= fncKetaStr(RTrim(.Item("SETUMEI_Z").ToString()), 30)
                            strData &= vbCrLf
                        End While
                    End With
                End Using
            End Using

            ' With no rows nothing is written, and the failure message below is shown.
            If strData <> "" Then
                File.WriteAllText(strFileName, strData, Encoding.Default)
                ' Loaded once per form; later clicks reuse the same store list.
                If mdtbTENPO Is Nothing Then
                    mdtbTENPO = New DataTable
                    GetMaster(mdtbTENPO, "TENPO", Nothing)
                End If
                For Each drTenpo As DataRow In mdtbTENPO.Rows
                    ' The store code is padded to four digits, so store 3 gives TAXMF0003.Dat. An
                    ' existing copy is overwritten.
                    strCopyName = My.Application.Info.DirectoryPath & C_DIR_HANDY & "\TAXMF" & drTenpo("CD").ToString().PadLeft(4, "0"c) & ".Dat"
                    My.Computer.FileSystem.CopyFile(strFileName, strCopyName, True)
                Next
                strMsg = "税情報ﾌｧｲﾙ ( TAXMF.Dat ) を作成しました。" & vbCrLf & "  F.9 指定ﾌｧｲﾙの送信で 送信して下さい。"
                MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            strMsg = "税情報ﾌｧｲﾙの作成に失敗しました。"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Catch ex As Exception
            ' A failure in the query, the write or a copy lands here, and the SQL text is logged.
            gobjCommDB.psbログ出力ERR(Application.ProductName, sbSQL.ToString(), Nothing)
            strMsg = "税情報ﾌｧｲﾙの作成に失敗しました。"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Creates Uri.PLU in four stages: a filtered count checked against gintMaxSendCount, a full
    ''' count that must be at least 1, the product query, then department lines followed by product
    ''' lines. blnDone marks success or the no-data case. Any other exit shows strMsg, whose initial
    ''' text covers a failed full count.
    ''' </summary>
    Private Sub btn07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn07.Click
        Dim intPLUCnt As Integer
        Dim intRow As Integer
        Dim intDataCnt As Integer
        Dim intCount As Integer
        Dim intAllCount As Integer
        Dim strLine As String = ""
        Dim strPLUFile As String
        Dim strMsg As String
        Dim strSQL As String = ""
        Dim blnDone As Boolean = False

        strMsg = "商品マスター情報の取得に失敗しました。"
        intPLUCnt = 0
        Me.Cursor = Cursors.WaitCursor
        Me.lblStatus.Text = " ＰＬＵファイル作成中・・・"
        Me.lbl商品マスター件数.Text = ""
        Me.lbl抽出件数.Text = ""
        Me.lblPLU件数.Text = ""
        Me.Refresh()

        intCount = fncGetCount()
        ' Both this count and the fetched row count are compared with the same limit. A count of
        ' -1 from a failed query passes here and meets only the second comparison.
        If gintMaxSendCount < intCount Then
            Me.lbl抽出件数.Text = intCount.ToString("#,##0")
            Me.lbl抽出件数.Refresh()
            strMsg = "抽出件数が " & gintMaxSendCount.ToString("#,##0") & "件を超えています。" & vbCrLf & "条件を再設定して下さい。 処理を中止します。"
        Else
            intAllCount = fncGetAllCount()
            Me.lbl商品マスター件数.Text = Format(intAllCount, "##,###,##0")
            Me.lbl商品マスター件数.Refresh()
            ' An empty master or a failed count (-1) leaves blnDone false, so the initial message
            ' is shown.
            If intAllCount >= 1 Then
                strPLUFile = My.Application.Info.DirectoryPath & C_DIR_HANDY & "\Uri.PLU"
                ' The old file must be removed because the writer below opens in append mode.
                If My.Computer.FileSystem.FileExists(strPLUFile) Then
                    My.Computer.FileSystem.DeleteFile(strPLUFile)
                End If

                strSQL &= " select "
                strSQL &= "  COALESCE(S.CD     ,0  ) AS CD "
                strSQL &= " ,COALESCE(S.NM     ,' ') AS NM "
                strSQL &= " ,COALESCE(S.BUMON  ,0  ) AS BUMON "
                strSQL &= " ,COALESCE(S.URITAX ,0  ) AS URITAX "
                strSQL &= " ,COALESCE(S.SIRTAX ,0  ) AS SIRTAX "
                strSQL &= " ,COALESCE(S.UKINS  ,0  ) AS UKINS "
                strSQL &= " ,COALESCE(S.UKIN   ,0  ) AS UKIN "
                strSQL &= " ,COALESCE(S.DKINS  ,0  ) AS DKINS "
                strSQL &= " ,COALESCE(S.DKIN   ,0  ) AS DKIN  "
                ' The multiple-tax columns are selected only when MultipleTax is 1, and
                ' fncMake1Line reads them only under that same condition.
                If gobjCommDB.MultipleTax = 1 Then
                    strSQL &= " ,coalesce(S.TAXNO ,0) as TAXNO  "
                    strSQL &= " ,coalesce(S.TAXNO2,0) as TAXNO2 "
                    strSQL &= " ,coalesce(S.UKINS_K2, 0) as UKINS_K2 "
                    strSQL &= " ,coalesce(S.UKIN_K2 , 0) as UKIN_K2  "
                End If
                ' With store lock 1, products are shared rows with TENPO 0 and stock comes from
                ' BSYOHN for the entered store. The join is needed whenever stock is written
                ' (42-byte layout) or filtered (stock box). fncGetCount adds the same join, so the
                ' two counts agree.
                If gintSyohnTenpoLock = 1 And (gintLengthOfset >= 42 Or chk在庫.Checked) Then
                    strSQL &= " ,COALESCE(B.ZKOSU  ,0  ) AS ZKOSU "
                    strSQL &= " from SYOHN S "
                    strSQL &= "  left join BSYOHN B on "
                    ' The left join keeps products that have no BSYOHN row, and COALESCE above
                    ' turns their missing stock into 0.
                    strSQL = strSQL & " ( S.KAISYA = B.KAISYA and S.TENPO = 0 and B.TENPO = " & fncSqlNumber(txtTenpo.Text) & " and S.CD = B.CD ) "
                Else
                    strSQL &= " ,COALESCE(S.ZKOSU  ,0  ) AS ZKOSU "
                    strSQL &= " from SYOHN S "
                End If
                strSQL &= MakeSQL_Where()
                strSQL &= " order by CD"

                ' mDBTable stays filled after this call, and fncMake1Line reads it by row index.
                If gobjSYOHN.fncSQL_DataTable_EXEC(strSQL) Then
                    intDataCnt = gobjSYOHN.mDBTable.Rows.Count
                    Me.lbl抽出件数.Text = intDataCnt.ToString("###,##0")
                    Me.lbl抽出件数.Refresh()
                    If intDataCnt <= 0 Then
                        Me.lblPLU件数.Text = "0"
                        Me.lblStatus.Text = "店舗： " & txtTenpo.Text & " の商品データはありませんでした。"
                        blnDone = True
                    ElseIf gintMaxSendCount < intDataCnt Then
                        strMsg = "抽出件数が " & gintMaxSendCount.ToString("#,##0") & "件を超えています。" & vbCrLf & "条件を再設定して下さい。 処理を中止します。"
                    Else
                        Dim blnStop As Boolean = False
                        Dim strCopyFile As String
                        gblnFlgCancel = False

                        ' All company departments are read into gdtbBumon without the range
                        ' filters. fncMake1Line also searches this table for a product's fallback
                        ' tax code.
                        strSQL = " select "
                        strSQL &= "  COALESCE(CD     ,0  ) AS CD "
                        strSQL &= " ,COALESCE(NM     ,' ') AS NM "
                        strSQL &= " ,COALESCE(URITAX ,0  ) AS URITAX "
                        strSQL &= " ,COALESCE(TAXNO  ,0  ) AS TAXNO  "
                        If gobjCommDB.MultipleTax = 1 Then
                            strSQL &= " ,coalesce(TAXNO2,0) as TAXNO2 "
                        End If
                        strSQL &= " from BUMON "
                        strSQL &= " where "
                        strSQL = strSQL & " KAISYA  = " & gintIni会社.ToString()
                        strSQL &= " order by CD"
                        fncGet_DataTable(strSQL, gdtbBumon)
                        ' One-element record buffer that GetTax fills with the company and code
                        ' before each lookup.
                        gobjTAXMF.mudtTAXMF = New clsTAXMF.mclsTAXMF.Data(0) {}

                        Using sw As New StreamWriter(strPLUFile, True, Encoding.Default)
                            ' CRLF ends each record, as on Windows, also where the newline is LF.
                            sw.NewLine = vbCrLf
                            ' Under layout -2 each department is still formatted, which raises
                            ' mintTax, but its line is not written.
                            For Each drBumon As DataRow In gdtbBumon.Rows
                                strLine = fncMake1LineBumon(drBumon)
                                If gintLengthOfset <> -2 Then
                                    ' An empty line means the byte-length check failed. OK skips
                                    ' this department; Cancel ends creation, keeping the lines
                                    ' already written and making no copies.
                                    If strLine = "" Then
                                        strMsg = "不正なデータ桁数があります。 BUMON = " & drBumon("CD") & vbCrLf & "データの内容をご確認下さい。 " & vbCrLf & vbCrLf & "「ＯＫ」で この部門コードを除いて処理を継続します。" & vbCrLf & "「キャンセル」で 処理を中止します。"
                                        If MessageBox.Show(strMsg, "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = DialogResult.Cancel Then
                                            strMsg = "ＰＬＵファイルの作成を中止しました。"
                                            blnStop = True
                                            Exit For
                                        End If
                                    End If
                                    If strLine <> "" Then
                                        sw.WriteLine(strLine)
                                        intPLUCnt += 1
                                    End If
                                End If
                            Next

                            ' Products outside the multi-tax layout take mintTax, so a rate of
                            ' zero or less stops here before any product line is written.
                            If Not blnStop AndAlso mintTax <= 0 Then
                                strMsg = "税率の取得に失敗しました処理を中止します"
                                MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                strMsg = "ＰＬＵファイルの作成を中止しました。"
                                blnStop = True
                            End If

                            If Not blnStop Then
                                ' Rows are written in the query's CD order, and gblnFlgCancel is
                                ' tested before each row.
                                For intRow = 0 To gobjSYOHN.mDBTable.Rows.Count - 1
                                    If gblnFlgCancel Then
                                        Me.lblPLU件数.Text = Format(intPLUCnt, "###,##0")
                                        Me.lblPLU件数.Refresh()
                                        strMsg = "ＰＬＵファイルの作成を中止しました。"
                                        blnStop = True
                                        Exit For
                                    End If
                                    strLine = fncMake1Line(intRow)
                                    If strLine = "" Then
                                        strMsg = "不正なデータ桁数があります。 JAN = " & gobjSYOHN.mDBTable.Rows(intRow)("CD") & vbCrLf & "データの内容をご確認下さい。 " & vbCrLf & vbCrLf & "「ＯＫ」で この商品コードを除いて処理を継続します。" & vbCrLf & "「キャンセル」で 処理を中止します。"
                                        If MessageBox.Show(strMsg, "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = DialogResult.Cancel Then
                                            strMsg = "ＰＬＵファイルの作成を中止しました。"
                                            blnStop = True
                                            Exit For
                                        End If
                                    End If
                                    If strLine <> "" Then
                                        sw.WriteLine(strLine)
                                        intPLUCnt += 1
                                    End If
                                    ' Every 100 rows (0, 100, 200, and so on) the count is shown
                                    ' and pending events run. This is how an F3 or F1 click
                                    ' reaches gblnFlgCancel during the loop.
                                    If intRow Mod 100 = 0 Then
                                        Me.lblPLU件数.Text = Format(intPLUCnt, "###,##0")
                                        Me.lblPLU件数.Refresh()
                                        Application.DoEvents()
                                    End If
                                Next
                            End If
                        End Using

                        If Not blnStop Then
                            ' With store lock 1, no stock field and the stock box off, the file is
                            ' the same for every store, so each store gets its own Uri####.PLU copy.
                            ' Otherwise the file holds this store's data (its stock, or its list
                            ' filtered by its stock) and only the entered store gets a copy: "12"
                            ' gives Uri0012.PLU.
                            If gintSyohnTenpoLock = 1 AndAlso gintLengthOfset < 42 AndAlso Not chk在庫.Checked Then
                                If mdtbTENPO Is Nothing Then
                                    mdtbTENPO = New DataTable
                                    GetMaster(mdtbTENPO, "TENPO", Nothing)
                                End If
                                For Each drTenpo As DataRow In mdtbTENPO.Rows
                                    strCopyFile = My.Application.Info.DirectoryPath & C_DIR_HANDY & "\Uri" & drTenpo("CD").ToString().PadLeft(4, "0"c) & ".PLU"
                                    My.Computer.FileSystem.CopyFile(strPLUFile, strCopyFile, True)
                                Next
                            Else
                                strCopyFile = My.Application.Info.DirectoryPath & C_DIR_HANDY & "\Uri" & txtTenpo.Text.PadLeft(4, "0"c) & ".PLU"
                                My.Computer.FileSystem.CopyFile(strPLUFile, strCopyFile, True)
                            End If
                            Me.lblPLU件数.Text = Format(intPLUCnt, "###,##0")
                            Me.lblPLU件数.Refresh()
                            ' Panel1 visible means serial mode, where the user sends the file
                            ' next; otherwise the terminal fetches the file itself.
                            If Panel1.Visible Then
                                Me.lblStatus.Text = "ＰＬＵファイルを作成しました。 送信して下さい。"
                            Else
                                Me.lblStatus.Text = "ＰＬＵファイルを作成しました。ハンディーから受信して下さい。"
                            End If
                            blnDone = True
                        End If
                    End If
                End If
            End If
        End If

        If Not blnDone Then
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.lblStatus.Text = ""
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Lets the user pick any file, with TAXMF .dat files offered first, and sends it through the
    ''' same path as the PLU file.
    ''' </summary>
    Private Sub btn09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn09.Click
        FileSend("指定ファイルの送信", "TAXMF.dat Files(*.dat)|*.dat|All files (*.*)|*.*")
    End Sub

    ''' <summary>
    ''' The dialog starts in the handy folder under gstrAPL_PATH; cancelling it or answering No ends
    ''' here without touching the port. A non-numeric baud label passes 0 to fncPortOpen, which
    ''' returns Nothing on success or an error text otherwise. Buttons that could start another job
    ''' are disabled during the transfer, and the normal layout is restored whether or not the port
    ''' opened.
    ''' </summary>
    Private Sub FileSend(ByVal strTitle As String, ByVal strFilter As String)
        Dim intBaudRate As Integer
        Dim dlgResult As DialogResult
        Dim strInitDir As String
        Dim strErr As String
        Dim strMsg As String
        Dim strPort As String = Trim(lblPortNum.Text)
        intBaudRate = 0
        Dim strSendFileList(0) As String
        strInitDir = gstrAPL_PATH & C_DIR_HANDY
        With OpenFileDialog1
            .Title = strTitle
            .InitialDirectory = strInitDir
            .Filter = strFilter
            .FilterIndex = 1
            .RestoreDirectory = True
            .Multiselect = False
            .FileName = ""
        End With
        dlgResult = OpenFileDialog1.ShowDialog()
        Me.Refresh()
        If dlgResult <> DialogResult.OK Then
            Exit Sub
        End If
        strSendFileList(0) = OpenFileDialog1.FileName
        strMsg = "ファイルの送信を行います。 よろしいですか？"
        If MessageBox.Show(strMsg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) <> DialogResult.Yes Then
            Exit Sub
        End If
        If IsNumeric(Trim(lblBaudRate.Text)) Then
            intBaudRate = CInt(Trim(lblBaudRate.Text))
        End If
        strErr = fncPortOpen(strPort, intBaudRate)
        If strErr Is Nothing Then
            btn03.Visible = True
            lbl03.Visible = True
            btn04.Enabled = False
            btn05.Enabled = False
            btn09.Enabled = False
            sub送信処理(strSendFileList)
            fncPortClose()
        Else
            MsgBox(strErr, MsgBoxStyle.OkOnly)
        End If
        btn04.Enabled = True
        btn05.Enabled = True
        btn09.Enabled = True
        btn03.Visible = True
        lbl03.Visible = True
        btn07.Visible = True
        lbl07.Visible = True
        btn11.Visible = True
        lbl11.Visible = True
        btn04.Visible = False
        lbl04.Visible = False
    End Sub
#End Region

#Region "ファイル作成"
    ''' <summary>
    ''' Formats one department as a PLU record. A 13-zero JAN, a 16-byte name, a 4-digit code, an
    ''' 8-zero price, a 2-digit tax and a 10-zero cost make the 53-byte base, and the optional tail
    ''' depends on gintLengthOfset. Returns an empty string when the rate is negative or the
    ''' Shift_JIS length is not 53 + gintLengthOfset.
    ''' </summary>
    Private Function fncMake1LineBumon(ByVal row As DataRow) As String
        Dim intByte As Integer
        Dim intTax As Integer
        Dim intTaxNo As Integer
        Dim intRepo As Integer
        Dim intUriTax As Integer
        Dim strLine As String
        Dim strGenka As String
        Dim strJAN As String = New String("0"c, 13)
        strGenka = New String("0"c, 10)
        Dim strZero8 As String = New String("0"c, 8)
        strLine = ""
        intTax = 0
        intRepo = 0
        intUriTax = CInt(row("URITAX"))
        intTaxNo = CInt(row("TAXNO"))
        ' Tax code 0 means none is set and falls back to code 1.
        If intTaxNo = 0 Then
            intTaxNo = 1
        End If
        ' URITAX 2 writes rate 00 and leaves mintTax alone. Any other value uses the code's
        ' current rate and may raise mintTax; for example, code 1 at 10 writes 10.
        If intUriTax <> 2 Then
            intTax = mintTaxList(intTaxNo)
            If intTax < 0 Then
                Return ""
            End If
            If mintTax < intTax Then
                mintTax = intTax
            End If
        Else
            intTax = 0
        End If
        strLine &= strJAN
        strLine &= fncKetaStr(CStr(row("NM")), 16)
        strLine &= Format(row("CD"), "0000")
        strLine &= strZero8
        strLine &= Format(intTax, "00")
        strLine &= strGenka
        ' Tail widths: an offset above 0 adds 8, 9 or more adds 1, 13 or more adds 4, and 42 or
        ' more adds 7 + 22. So offsets 8, 9, 13 and 42 give 61, 62, 66 and 95 bytes, which match
        ' the check below.
        If gintLengthOfset > 0 Then
            strLine &= strZero8
        End If
        If gintLengthOfset >= 9 Then
            strLine &= Format(intUriTax, "0")
        End If
        If gintLengthOfset >= 13 Then
            strLine &= intRepo.ToString().PadLeft(4, "0"c)
        End If
        If gintLengthOfset >= 42 Then
            strLine &= StrDup(7, "0")
            ' Multi-tax tail: code 2 bytes, second code 2, second code's rate 2, then 16 zeros,
            ' making the same 22 bytes as the plain zero fill.
            If gobjCommDB.MultipleTax = 1 Then
                strLine &= intTaxNo.ToString("00")
                strLine &= CInt(row("TAXNO2")).ToString("00")
                strLine &= mintTaxList(CInt(row("TAXNO2"))).ToString("00")
                strLine &= StrDup(16, "0")
            Else
                strLine &= StrDup(22, "0")
            End If
        End If
        ' Counting Shift_JIS bytes rather than characters catches a full-width name that would
        ' push later fields out of place.
        intByte = Encoding.GetEncoding("Shift_JIS").GetByteCount(strLine)
        If intByte <> 53 + gintLengthOfset Then
            strLine = ""
        End If
        Return strLine
    End Function

    ''' <summary>
    ''' Looks up one tax code through gobjTAXMF. It returns RITU1 while today's yyyyMMdd number is
    ''' below ZDATE and RITU2 from then on, as GetTaxList does. Int cuts the rate, so 9.9 returns 9.
    ''' The result is -1 when fnc税_get fails.
    ''' </summary>
    Private Function GetTax(ByVal intCD As Integer) As Integer
        Dim decTax As Decimal = -1
        Dim intToday As Integer
        intToday = CInt(Today.ToString("yyyyMMdd"))
        With gobjTAXMF.mudtTAXMF(0)
            .mintKAISYA = gintIni会社
            .mintCD = intCD
        End With
        If gobjTAXMF.fnc税_get() Then
            If intToday < gobjTAXMF.mudtTAXMF(0).mintZDATE Then
                decTax = gobjTAXMF.mudtTAXMF(0).mdecRITU1
            Else
                decTax = gobjTAXMF.mudtTAXMF(0).mdecRITU2
            End If
        End If
        Return Convert.ToInt32(Int(decTax))
    End Function

    ''' <summary>
    ''' Builds the record for product row intRow of gobjSYOHN.mDBTable. It uses the same field order
    ''' and byte rule as department lines, with real code, name, department, price and cost where
    ''' departments write zeros.
    ''' </summary>
    Private Function fncMake1Line(ByVal intRow As Integer) As String
        Dim intTaxNo As Integer
        Dim intTaxNo2 As Integer
        Dim decZaiko As Decimal
        Dim decGenka As Decimal
        Dim decBaika As Decimal
        Dim decBaika2 As Decimal
        Dim intByte As Integer
        Dim intTax As Integer
        Dim intRepo As Integer
        Dim intUriTax As Integer
        Dim strLine As String
        Dim strFmt10 As String
        Dim strFmtJAN As String = New String("0"c, 13)
        strFmt10 = New String("0"c, 10)
        Dim strFmt7 As String
        Dim strFmt8 As String = New String("0"c, 8)
        strLine = ""
        intTax = 0
        Dim strFmt9 As String = New String("0"c, 9)
        strFmt7 = New String("0"c, 7)
        intRepo = 0
        decZaiko = 0

        With gobjSYOHN.mDBTable
            intUriTax = CInt(.Rows(intRow)("URITAX"))
            decGenka = CDec(.Rows(intRow)("DKIN"))
            ' Cost is kept in hundredths with further digits dropped, so 123.456 becomes 12345,
            ' written as 10 digits.
            decGenka = Int(decGenka * 100)
            decBaika = CDec(.Rows(intRow)("UKINS"))
            strLine &= Format(.Rows(intRow)("CD"), strFmtJAN)
            If gintLengthOfset = -2 Then
                ' Layout -2 has a 14-byte name, so its records are 51 bytes, which is 53 + (-2).
                strLine &= fncKetaStr(CStr(.Rows(intRow)("NM")), 14)
            Else
                strLine &= fncKetaStr(CStr(.Rows(intRow)("NM")), 16)
            End If
            strLine &= Format(.Rows(intRow)("BUMON"), "0000")
            ' A 7-zero mask puts the minus sign in front, e.g. -5 gives -0000005, so a negative
            ' price still fills 8 characters. The cost uses 9 zeros the same way to fill 10.
            If decBaika < 0 Then
                strLine &= Format(decBaika, strFmt7)
            Else
                strLine &= Format(decBaika, strFmt8)
            End If
            ' Only the 42-byte multi-tax layout uses per-product codes. A product code of 0 takes
            ' the TAXNO of the first department in gdtbBumon with a matching CD.
            If gintLengthOfset >= 42 And gobjCommDB.MultipleTax = 1 Then
                intTaxNo = CInt(.Rows(intRow)("TAXNO"))
                intTaxNo2 = CInt(.Rows(intRow)("TAXNO2"))
                If intTaxNo = 0 Then
                    For Each drBumon As DataRow In gdtbBumon.Rows
                        If CInt(.Rows(intRow)("BUMON")) = CInt(drBumon("CD")) Then
                            intTaxNo = CInt(drBumon("TAXNO"))
                            Exit For
                        End If
                    Next
                End If
                ' A product tax number of 0 takes its department's; 0 there too falls back to code 1,
                ' as for departments.
                If intTaxNo = 0 Then
                    intTaxNo = 1
                End If
                intTax = mintTaxList(intTaxNo)
            Else
                ' Otherwise every taxed product gets mintTax, the highest department rate.
                intTax = mintTax
            End If
            ' URITAX 2 always writes 00, overriding both sources of the rate.
            If intUriTax = 2 Then
                intTax = 0
            End If
            strLine &= Format(intTax, "00")
            If decGenka < 0 Then
                strLine &= Format(decGenka, strFmt9)
            Else
                strLine &= Format(decGenka, strFmt10)
            End If
            If gintLengthOfset > 0 Then
                decBaika2 = CDec(.Rows(intRow)("UKIN"))
                If decBaika2 < 0 Then
                    strLine &= Format(decBaika2, strFmt7)
                Else
                    strLine &= Format(decBaika2, strFmt8)
                End If
            End If
            If gintLengthOfset >= 9 Then
                strLine &= Format(intUriTax, "0")
            End If
            If gintLengthOfset >= 13 Then
                strLine &= intRepo.ToString().PadLeft(4, "0"c)
            End If
            ' Stock is a sign followed by six characters, e.g. -12 gives -000012. A value whose
            ' text is longer than six characters lengthens the line and fails the byte check.
            If gintLengthOfset >= 42 Then
                decZaiko = CDec(.Rows(intRow)("ZKOSU"))
                If decZaiko < 0 Then
                    strLine &= "-"
                    decZaiko = decZaiko * -1
                Else
                    strLine &= "+"
                End If
                strLine &= decZaiko.ToString().PadLeft(6, "0"c)
                ' Here the 22 bytes are the two codes, the second code's rate, and the second pair
                ' of prices at 8 bytes each.
                If gobjCommDB.MultipleTax = 1 Then
                    strLine &= intTaxNo.ToString("00")
                    strLine &= intTaxNo2.ToString("00")
                    strLine &= mintTaxList(intTaxNo2).ToString("00")
                    decBaika = CDec(.Rows(intRow)("UKINS_K2"))
                    If decBaika < 0 Then
                        strLine &= Format(decBaika, strFmt7)
                    Else
                        strLine &= Format(decBaika, strFmt8)
                    End If
                    decBaika2 = CDec(.Rows(intRow)("UKIN_K2"))
                    If decBaika2 < 0 Then
                        strLine &= Format(decBaika2, strFmt7)
                    Else
                        strLine &= Format(decBaika2, strFmt8)
                    End If
                Else
                    strLine &= StrDup(22, "0")
                End If
            End If
        End With

        intByte = Encoding.GetEncoding("Shift_JIS").GetByteCount(strLine)
        If intByte <> 53 + gintLengthOfset Then
            strLine = ""
        End If
        Return strLine
    End Function

    ''' <summary>
    ''' Fits text to exactly intKeta Shift_JIS bytes by dropping characters from the end until it
    ''' fits, then padding with spaces. A full-width character is never split: three 2-byte
    ''' characters fitted to 5 bytes keep two and add one space. Empty input gives intKeta spaces.
    ''' </summary>
    Private Function fncKetaStr(ByVal strSorce As String, ByVal intKeta As Integer) As String
        Dim intLen As Integer
        Dim intByte As Integer
        Dim strRtn As String = strSorce
        For intLen = strSorce.Length To 1 Step -1
            strRtn = strSorce.Substring(0, intLen)
            intByte = Encoding.GetEncoding("Shift_JIS").GetByteCount(strRtn)
            If intByte <= intKeta Then
                Exit For
            End If
        Next
        If intKeta > intByte Then
            strRtn &= Space(intKeta - intByte)
        End If
        Return strRtn
    End Function
#End Region

#Region "送信"
    ''' <summary>
    ''' Sends Uri.PLU itself, not a per-store copy, so btn07 must have created it first.
    ''' </summary>
    Private Sub btn11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn11.Click
        Dim intBaudRate As Integer
        Dim strErr As String
        Dim strPLUFile As String
        Dim strPort As String = Trim(lblPortNum.Text)
        intBaudRate = 0
        strPLUFile = My.Application.Info.DirectoryPath & C_DIR_HANDY & "\Uri.PLU"
        If Not My.Computer.FileSystem.FileExists(strPLUFile) Then
            MessageBox.Show("ＰＬＵファイルがありません。作成して下さい。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Dim strSendFileList(0) As String
        strSendFileList(0) = strPLUFile
        ' A non-numeric baud label passes 0 to fncPortOpen.
        If IsNumeric(Trim(lblBaudRate.Text)) Then
            intBaudRate = CInt(Trim(lblBaudRate.Text))
        End If
        strErr = fncPortOpen(strPort, intBaudRate)
        If strErr Is Nothing Then
            btn07.Enabled = False
            btn11.Enabled = False
            sub送信処理(strSendFileList)
            fncPortClose()
            btn07.Enabled = True
            btn11.Enabled = True
        Else
            MsgBox(strErr, MsgBoxStyle.OkOnly)
        End If
    End Sub

    ''' <summary>
    ''' Repeats the transfer of the same files for one terminal after another. Each pass shows the
    ''' sending window, runs fncYSend and closes the window. A result from OK to EPROTOCOL takes its
    ''' text from gstrErrMsg, and any result other than OK ends the loop; after OK the user chooses
    ''' whether to load another terminal.
    ''' </summary>
    Private Sub sub送信処理(ByVal strSendFileList() As String)
        Me.lblStatus.Text = ""
        Dim intAns As Integer
        Do
            My.Forms.frmSending.Show()
            Dim intRtn As Short = fncYSend(strSendFileList)
            My.Forms.frmSending.Close()
            If OK <= intRtn And intRtn <= EPROTOCOL Then
                Me.lblStatus.Text = gstrErrMsg(intRtn)
            End If
            If intRtn <> OK Then
                Exit Do
            End If
            Dim strMsg As String = "再度 次のハンディーターミナルへダウンロードを行いますか？"
            intAns = MessageBox.Show(strMsg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
        Loop While intAns = DialogResult.Yes
        fncPortClose()
    End Sub

    ''' <summary>
    ''' Enter in the last range box clears the old counts, since the conditions may have changed,
    ''' and moves focus to the create button.
    ''' </summary>
    Private Sub txtReportTo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtReportTo.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.lbl商品マスター件数.Text = ""
            Me.lblPLU件数.Text = ""
            Me.lbl抽出件数.Text = ""
            btn07.Focus()
        End If
    End Sub
#End Region

#Region "データ取得"
    ''' <summary>
    ''' Counts every undeleted product of the company, ignoring the store and the ranges. Any query
    ''' error returns -1 and is logged with the SQL.
    ''' </summary>
    Private Function fncGetAllCount() As Integer
        Dim intCount As Integer
        Dim strSQL As String = ""
        intCount = 0
        strSQL &= " SELECT COUNT(*)"
        strSQL &= " FROM SYOHN "
        strSQL &= " WHERE "
        strSQL = strSQL & "   KAISYA  = " & gintIni会社.ToString()
        strSQL &= "   AND DELDATE = 0"
        Try
            Using cmd As System.Data.Common.DbCommand = gobjCommDB.CommConnection.CreateCommand()
                cmd.CommandText = strSQL
                Using reader As System.Data.Common.DbDataReader = cmd.ExecuteReader()
                    With reader
                        If .Read() Then
                            intCount = CInt(.Item(0))
                        End If
                    End With
                End Using
            End Using
        Catch ex As Exception
            intCount = -1
            gobjCommDB.psbログ出力ERR(Application.ProductName, strSQL, Nothing)
        End Try
        Return intCount
    End Function

    ''' <summary>
    ''' Uses the same join and WHERE clause as the PLU query, so the limit check sees the rows that
    ''' would be written; an error returns -1.
    ''' </summary>
    Private Function fncGetCount() As Integer
        Dim intCount As Integer
        Dim strSQL As String = ""
        intCount = 0
        strSQL &= " SELECT COUNT(*)"
        strSQL &= " FROM SYOHN S "
        If gintSyohnTenpoLock = 1 And (gintLengthOfset >= 42 Or chk在庫.Checked) Then
            strSQL &= "  left join BSYOHN B on "
            strSQL = strSQL & " ( S.KAISYA = B.KAISYA and S.TENPO = 0 and B.TENPO = " & fncSqlNumber(txtTenpo.Text) & " and S.CD = B.CD ) "
        End If
        strSQL &= MakeSQL_Where()
        Try
            Using cmd As System.Data.Common.DbCommand = gobjCommDB.CommConnection.CreateCommand()
                cmd.CommandText = strSQL
                Using reader As System.Data.Common.DbDataReader = cmd.ExecuteReader()
                    With reader
                        If .Read() Then
                            intCount = CInt(.Item(0))
                        End If
                    End With
                End Using
            End Using
        Catch ex As Exception
            intCount = -1
            gobjCommDB.psbログ出力ERR(Application.ProductName, strSQL, Nothing)
        End Try
        Return intCount
    End Function

    ''' <summary>
    ''' Builds the WHERE clause shared by the count and the product query. Store lock 0 keeps the
    ''' entered store's own rows, and lock 1 uses the shared TENPO 0 rows. A range is added only
    ''' when its boxes differ from the InitTextBox defaults, e.g. department 10 to 20 adds S.BUMON
    ''' BETWEEN 10 AND 20.
    ''' </summary>
    Private Function MakeSQL_Where() As String
        Dim strWhere As String = ""
        strWhere &= " where "
        strWhere = strWhere & "     S.KAISYA  = " & gintIni会社.ToString()
        strWhere &= " and S.DELDATE = 0"
        If gintSyohnTenpoLock = 0 Then
            strWhere = strWhere & " and S.TENPO = " & fncSqlNumber(txtTenpo.Text)
        Else
            strWhere &= " and S.TENPO = 0"
        End If
        If Not (txtBumonFrom.Text = "0" And txtBumonTo.Text = "9999") Then
            strWhere = strWhere & " AND S.BUMON BETWEEN " & fncSqlNumber(txtBumonFrom.Text) & " AND " & fncSqlNumber(txtBumonTo.Text)
        End If
        If Not (txtMakerFrom.Text = "0" And txtMakerTo.Text = "999999999") Then
            strWhere = strWhere & " AND S.MAKER BETWEEN " & fncSqlNumber(txtMakerFrom.Text) & " AND " & fncSqlNumber(txtMakerTo.Text)
        End If
        If Not (txtClassFrom.Text = "0" And txtClassTo.Text = "9999") Then
            strWhere = strWhere & " AND S.CLASS BETWEEN " & fncSqlNumber(txtClassFrom.Text) & " AND " & fncSqlNumber(txtClassTo.Text)
        End If
        If Not (txtReportFrom.Text = "0" And txtReportTo.Text = "9999") Then
            strWhere = strWhere & " AND S.REPOT BETWEEN " & fncSqlNumber(txtReportFrom.Text) & " AND " & fncSqlNumber(txtReportTo.Text)
        End If
        ' The stock filter reads S.ZKOSU for per-store rows and B.ZKOSU for shared rows. The B
        ' form relies on the BSYOHN join that both callers add under lock 1 when the box is
        ' checked.
        If chk在庫.Checked Then
            If gintSyohnTenpoLock = 0 Then
                strWhere &= " and S.ZKOSU > 0"
            Else
                strWhere &= " and B.ZKOSU > 0"
            End If
        End If
        Return strWhere
    End Function

    'SQLに埋め込む入力値を数値文字列に限定する
    Private Function fncSqlNumber(ByVal strValue As String) As String
        ' Val reads the leading number and stops at other text, so "12abc" gives 12 and "" or
        ' "abc" give 0.
        Return CLng(Val(strValue)).ToString()
    End Function

    ''' <summary>
    ''' Stores the rate in force today in mintTaxList for each company TAXMF code, and returns the
    ''' number of rows stored or -1 on error. A CD outside 0 to 20 raises an exception, so the
    ''' result is -1, although rows stored before it are kept.
    ''' </summary>
    Private Function GetTaxList() As Integer
        Dim intCnt As Integer
        Dim intTax As Integer
        Dim sbSQL As New StringBuilder
        intTax = 0
        intCnt = 0
        sbSQL.AppendLine("select ")
        sbSQL.AppendLine("  coalesce(RITU1, 0) as RITU1 ")
        sbSQL.AppendLine(" ,coalesce(RITU2, 0) as RITU2 ")
        sbSQL.AppendLine(" ,coalesce(ZDATE, 0) as ZDATE ")
        sbSQL.AppendLine(" ,coalesce(CD   , 0) as CD ")
        sbSQL.AppendLine("from TAXMF ")
        sbSQL.AppendLine("where KAISYA  = " & CStr(gintIni会社))
        sbSQL.AppendLine(" order by CD ")
        Dim intZDate As Integer
        Try
            Using cmd As System.Data.Common.DbCommand = gobjCommDB.CommConnection.CreateCommand()
                cmd.CommandText = sbSQL.ToString()
                Using reader As System.Data.Common.DbDataReader = cmd.ExecuteReader()
                    With reader
                        While .Read()
                            intZDate = CInt(.Item("ZDATE"))
                            ' RITU2 applies from ZDATE on and RITU1 before it, the same rule as
                            ' GetTax.
                            If CInt(Today.ToString("yyyyMMdd")) >= intZDate Then
                                intTax = CInt(.Item("RITU2"))
                            Else
                                intTax = CInt(.Item("RITU1"))
                            End If
                            mintTaxList(CInt(.Item("CD"))) = intTax
                            intCnt += 1
                        End While
                    End With
                End Using
            End Using
        Catch ex As Exception
            intCnt = -1
            gobjCommDB.psbログ出力ERR(Application.ProductName, sbSQL.ToString(), Nothing)
        End Try
        Return intCnt
    End Function
#End Region

#Region "初期化"
    ''' <summary>
    ''' KeyPreview lets the form's KeyDown see F keys and arrows before the focused box. With the
    ''' control box hidden, the form is closed through btn01 or F1.
    ''' </summary>
    Private Sub Init_HeadPanel()
        CntHP.mcntHP_Init()
        CntHP.mcntHP_NAME(0) = "ハンディー 送信処理"
        CntHP.mcntHP_NAME(1) = gstrPGMID
        CntHP.mcntHP_NAME(2) = "Ver " & Me.ProductVersion
        CntHP.mcntHP_NAME(3) = "店舗番号:"
        CntHP.mcntHP_NAME(4) = gintIni店舗.ToString()
        CntHP.mcntHP_NAME(5) = "端末番号:"
        CntHP.mcntHP_NAME(6) = gintIni端末.ToString()
        CntHP.mcntHP_NAME(7) = "担当者:"
        CntHP.mcntHP_NAME(8) = glngIni担当者.ToString()
        With Me
            .MaximizeBox = False
            .MinimizeBox = False
            .ControlBox = False
            .StartPosition = FormStartPosition.CenterScreen
            .KeyPreview = True
            .FormBorderStyle = FormBorderStyle.Fixed3D
            .Text = " "
        End With
    End Sub

    Private Sub Init_FuncPanel()
        btn01.BackColor = Color.LightCoral
        btn01.ForeColor = Color.Black
        btn03.BackColor = Color.LightPink
        btn03.ForeColor = Color.Red
        btn04.BackColor = gcolBフリー
        btn04.ForeColor = gcolFフリー
        btn05.BackColor = Color.Azure
        btn05.ForeColor = Color.Black
        btn07.BackColor = gcolB変更
        btn07.ForeColor = gcolF変更
        btn09.BackColor = gcolB印字
        btn09.ForeColor = gcolF印字
        btn11.BackColor = Color.LightGray
        btn11.ForeColor = Color.Black
    End Sub
#End Region

End Class
