Imports System.IO.Ports
Imports System.Reflection
Imports System.Threading
Imports H0604MT

''' <summary>Jobs 4 to 6: F11 and F9 send by YMODEM through the pty that socat links as COM1.</summary>
<Collection("UI")>
Public Class SendTests
    Implements IDisposable

    ''' <summary>
    ''' Every socat started here, so StopSocat can end them.
    ''' </summary>
    Private ReadOnly mlstProcesses As New List(Of Process)
    ''' <summary>
    ''' Used as socat's working directory, so rb writes the received files here.
    ''' </summary>
    Private ReadOnly mstrReceived As String = Path.Combine(Path.GetTempPath(), "h0604mt-received")

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test starts with an empty receive folder
    ''' and a fresh database with one tax row. Without any TAXMF row, StartMain shows a tax-master
    ''' failure box.
    ''' </summary>
    Public Sub New()
        If Directory.Exists(mstrReceived) Then Directory.Delete(mstrReceived, True)
        Directory.CreateDirectory(mstrReceived)
        Reset()
        Sql("insert into TAXMF (KAISYA, CD, RITU1, RITU2, ZDATE) values (1, 1, 8, 10, 20191001)")
    End Sub

    ''' <summary>socat with the given second address behind COM1 beside the program.</summary>
    Private Sub Socat(ByVal strOther As String)
        ' Only one socat at a time owns the COM1 link.
        StopSocat()
        ' exec makes the shell become socat, so the recorded process id is socat's and kill
        ' reaches it. wait-slave holds off the second address until the program opens the pty.
        Dim psi As New ProcessStartInfo("sh", "-c ""exec socat pty,raw,echo=0,wait-slave,link=" & Path.Combine(AppDir, "COM1") & " '" & strOther & "' >/dev/null 2>&1""") With {.UseShellExecute = False, .WorkingDirectory = mstrReceived}
        mlstProcesses.Add(Process.Start(psi))
        ' Waits up to 5 s for the link, since the program opens the port by that name.
        WaitFor(Function() File.Exists(Path.Combine(AppDir, "COM1")), 5000)
    End Sub

    ''' <summary>The handheld stand-in of the README: rb --ymodem, one handheld after another.</summary>
    Private Sub Lrzsz()
        ' SYSTEM runs the shell loop on socat's other side. After each transfer a new rb starts a
        ' second later, so several handhelds can be served in a row.
        Socat("SYSTEM:\""while true; do rb --ymodem -y 2>/dev/null; sleep 1; done\""")
    End Sub

    Private Sub StopSocat()
        For Each p In mlstProcesses.Where(Function(q) Not q.HasExited)
            ' kill sends the default terminate signal; redirecting its errors keeps quiet about a
            ' process that has already gone.
            Process.Start(New ProcessStartInfo("kill", p.Id.ToString()) With {.UseShellExecute = False, .RedirectStandardError = True}).WaitForExit()
            p.WaitForExit(3000)
        Next
        ' The rb loop shells can outlive socat; pkill -f matches their command line.
        Process.Start("pkill", "-f ""do rb --ymodem""").WaitForExit()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        StopSocat()
    End Sub

    ''' <summary>Sending-window texts seen while it was open: name, size, date, time, bytes, progress max.</summary>
    Private Shared Function WatchSending() As List(Of String())
        Dim lst As New List(Of String())
        ' A WinForms timer ticks on the UI thread, so it fires while the sending window is shown
        ' and copies its labels every 20 ms into the returned list, which keeps growing after
        ' return.
        Dim tmr As New Windows.Forms.Timer With {.Interval = 20}
        AddHandler tmr.Tick, Sub()
                                 For Each f In Application.OpenForms.OfType(Of frmSending)()
                                     lst.Add({f.lblFileName.Text, f.lblFileSize.Text, f.lblFDate.Text, f.lblFtime.Text, f.lblNowByte.Text, CStr(f.ProgressBar1.Maximum), f.lblEvent.Text})
                                 Next
                             End Sub
        tmr.Start()
        Return lst
    End Function

    Private Shared Sub MakePlu(ByVal intBytes As Integer)
        ' Bytes cycle through 0 to 250. That period does not line up with 128- or 1024-byte
        ' blocks, so a lost or repeated block changes the compared content.
        File.WriteAllBytes(Path.Combine(HandyDir, "Uri.PLU"), Enumerable.Range(0, intBytes).Select(Function(i) CByte(i Mod 251)).ToArray())
    End Sub

    <Fact>
    Public Sub F11SendsUriPluToEachHandheldUntilNo()
        MakePlu(2700)
        Lrzsz()
        RunUI(Sub()
                  Dim frm = StartMain()
                  Dim seenSending = WatchSending()
                  ' Yes to the first next-handheld question sends the file again, and No ends the
                  ' loop.
                  Answers.Enqueue(DialogResult.Yes)
                  Answers.Enqueue(DialogResult.No)
                  frm.btn11.PerformClick()
                  Dim strQuestion = "再度 次のハンディーターミナルへダウンロードを行いますか？"
                  ' One question after each of the two transfers.
                  Assert.Equal({strQuestion, strQuestion}, Seen)
                  Assert.Equal("転送を正常終了しました", frm.lblStatus.Text)
                  Assert.True(frm.btn11.Enabled And frm.btn07.Enabled)
                  Dim fi As New FileInfo(Path.Combine(HandyDir, "Uri.PLU"))
                  ' Last snapshot: the size with a thousands separator, the file's write date and
                  ' time, and 2700 bytes sent of a progress maximum of 2700.
                  Assert.Equal({"Uri.PLU", "2,700 byte", fi.LastWriteTime.ToString("yyyy/MM/dd"), fi.LastWriteTime.ToString("HH:mm:ss"), "2700", "2700", "送信中･･･  "}, seenSending.Last())
                  Assert.Empty(Application.OpenForms.OfType(Of frmSending)())
              End Sub)
        ' rb -y overwrites, so the received file holds the last of the two transfers.
        Assert.Equal(File.ReadAllBytes(Path.Combine(HandyDir, "Uri.PLU")), File.ReadAllBytes(Path.Combine(mstrReceived, "Uri.PLU")))
    End Sub

    <Fact>
    Public Sub F11WithoutPluOrPortSendsNothing()
        RunUI(Sub()
                  Dim frm = StartMain()
                  ' No Uri.PLU exists yet, so F11 stops at the first box.
                  frm.btn11.PerformClick()
                  Assert.Equal({"ＰＬＵファイルがありません。作成して下さい。"}, Seen)
                  MakePlu(10)
                  ' A port with no device behind it. Only the presence of a box is checked, not
                  ' its text.
                  frm.lblPortNum.Text = "COM9"
                  frm.btn11.PerformClick()
                  Assert.Equal(2, Seen.Count)
                  Assert.NotEmpty(Seen(1))
                  Assert.True(frm.btn11.Enabled And frm.btn07.Enabled)
                  Assert.Empty(Application.OpenForms.OfType(Of frmSending)())
              End Sub)
    End Sub

    ''' <summary>Answers the open-file dialog with a file, or with Cancel for Nothing.</summary>
    Private Shared Sub ChooseFile(ByVal frm As frmH0604MT, ByVal strFile As String, ByVal lstInitDir As List(Of String))
        ' Queued for the next open-file dialog. It first records the folder the program set.
        Dialogs.Enqueue(Sub(dlg)
                            lstInitDir.Add(frm.OpenFileDialog1.InitialDirectory)
                            Dim t = GetType(FileDialog)
                            If strFile Is Nothing Then
                                ' The dialog's private controls are reached by reflection and
                                ' clicked as a user would.
                                CType(t.GetField("cancelButton", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm.OpenFileDialog1), Button).PerformClick()
                            Else
                                CType(t.GetField("fileNameComboBox", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm.OpenFileDialog1), ComboBox).Text = strFile
                                CType(t.GetField("openSaveButton", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm.OpenFileDialog1), Button).PerformClick()
                            End If
                        End Sub)
    End Sub

    <Fact>
    Public Sub F9SendsTheChosenFileAfterYes()
        Dim strTax = Path.Combine(HandyDir, "TAXMF.Dat")
        ' A 324-byte file, the size of one TAXMF record.
        File.WriteAllText(strTax, "01" & New String("X"c, 320) & vbCrLf)
        Lrzsz()
        RunUI(Sub()
                  Dim frm = StartMain()
                  Dim lstInitDir As New List(Of String)
                  ' Cancel in the dialog, then No to the question: nothing is sent
                  ChooseFile(frm, Nothing, lstInitDir)
                  frm.btn09.PerformClick()
                  ChooseFile(frm, strTax, lstInitDir)
                  Answers.Enqueue(DialogResult.No)
                  frm.btn09.PerformClick()
                  Assert.Equal({"ファイルの送信を行います。 よろしいですか？"}, Seen)
                  Assert.False(File.Exists(Path.Combine(mstrReceived, "TAXMF.Dat")))
                  ' Yes: sent, then No to the next handheld
                  ChooseFile(frm, strTax, lstInitDir)
                  Answers.Enqueue(DialogResult.Yes)
                  Answers.Enqueue(DialogResult.No)
                  frm.btn09.PerformClick()
                  ' The folder set for the first dialog, joined with a backslash.
                  Assert.Equal(AppDir & "\Handy", lstInitDir(0))
                  Assert.Equal("転送を正常終了しました", frm.lblStatus.Text)
                  Assert.True(frm.btn09.Enabled And frm.btn05.Enabled)
              End Sub)
        Assert.Equal(File.ReadAllBytes(strTax), File.ReadAllBytes(Path.Combine(mstrReceived, "TAXMF.Dat")))
        ' a file that another program holds open: the send ends with the open failure
        Lrzsz()
        RunUI(Sub()
                  Dim frm = StartMain()
                  ' FileShare.None blocks every other open until the Using ends, which is after
                  ' the click has returned.
                  Using New FileStream(strTax, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                      ChooseFile(frm, strTax, New List(Of String))
                      Answers.Enqueue(DialogResult.Yes)
                      frm.btn09.PerformClick()
                  End Using
                  Assert.Equal("ファイルのオープン失敗により、転送を中断終了しました", frm.lblStatus.Text)
              End Sub)
    End Sub

    <Fact>
    Public Sub VerifyModeHidesSending()
        WriteHandy("1", "115200", "ASP")
        RunUI(Sub()
                  Dim frm = StartMain()
                  Assert.False(frm.btn09.Visible Or frm.btn11.Visible Or frm.Panel1.Visible Or frm.lbl09.Visible Or frm.lbl11.Visible)
                  Assert.True(frm.btn07.Visible)
              End Sub)
    End Sub

    ''' <summary>
    ''' A small YMODEM receiver of the test's own on the second pty of socat (HH): it records the
    ''' blocks, can NAK one data block once, cancel at the first data block, or fall silent after
    ''' the header and record what still comes.
    ''' </summary>
    Private Class Receiver
        ''' <summary>
        ''' -1 matches no block number, so by default no block is NAKed.
        ''' </summary>
        Public NakBlock As Integer = -1
        Public CancelAtData As Boolean
        Public Mute As Boolean
        Public ReadOnly Blocks As New List(Of Byte())
        Public ReadOnly Tail As New List(Of Byte)
        Private ReadOnly mThread As Thread

        Public Sub New(ByVal owner As SendTests)
            ' The second address is another pty linked as HH, so the program on COM1 and this
            ' receiver talk through socat.
            owner.Socat("pty,raw,echo=0,link=" & Path.Combine(AppDir, "HH"))
            mThread = New Thread(AddressOf Run) With {.IsBackground = True}
            mThread.Start()
        End Sub

        Private Sub Run()
            Dim strPath = Path.Combine(AppDir, "HH")
            ' socat creates the link a moment after it starts.
            Do Until File.Exists(strPath)
                Thread.Sleep(20)
            Loop
            Dim blnNaked As Boolean
            ' With a 3-second read timeout, ReadByte throws once the sender goes quiet, and the
            ' Catch ends the loop.
            Using port As New SerialPort(strPath, 115200) With {.ReadTimeout = 3000}
                port.Open()
                ' 'C' asks for a CRC-checked transfer and the first header block.
                port.Write("C")
                Try
                    Do
                        Dim intRead = port.ReadByte()
                        If intRead < 0 Then Exit Do
                        Dim b = CByte(intRead)
                        ' In mute mode every byte after the header goes to Tail unanswered, so the
                        ' sender gets no reply until it cancels.
                        If Mute And Blocks.Count > 0 Then
                            Tail.Add(b)
                        ElseIf b = 1 Or b = 2 Then
                            ' SOH (1) means 128 data bytes and STX (2) means 1024. The buffer
                            ' holds the number, its complement, the data and the 2-byte CRC, so
                            ' 128 + 4 = 132 elements.
                            Dim buf(If(b = 1, 128, 1024) + 3) As Byte
                            Dim n = 0
                            Do While n < buf.Length
                                n += port.Read(buf, n, buf.Length - n)
                            Loop
                            ' Stored as type, number, complement and data, with the CRC dropped,
                            ' so the tests read blk(0), blk(1), blk(2) and data from index 3.
                            Blocks.Add({b}.Concat(buf.Take(buf.Length - 2)).ToArray())
                            ' Block number 0 is a header and gets ACK. An empty name (first data
                            ' byte 0) ends the batch; otherwise 'C' asks for its data.
                            If buf(0) = 0 Then
                                port.Write({CByte(6)}, 0, 1)
                                If buf(2) = 0 Then Exit Do
                                port.Write("C")
                            ElseIf buf(0) = NakBlock And Not blnNaked Then
                                blnNaked = True
                                port.Write({CByte(21)}, 0, 1)
                            ElseIf CancelAtData Then
                                ' Two CAN bytes.
                                port.Write({CByte(24), CByte(24)}, 0, 2)
                            Else
                                port.Write({CByte(6)}, 0, 1)
                            End If
                        ElseIf b = 4 Then
                            ' EOT is acknowledged at once, followed by 'C' to ask for the next
                            ' header.
                            port.Write({CByte(6), CByte(67)}, 0, 2)
                        End If
                    Loop
                Catch ex As Exception
                    'the sender has stopped or closed the port
                End Try
            End Using
        End Sub

        Public Sub Join()
            ' Waits up to 10 s.
            mThread.Join(10000)
        End Sub

        ''' <summary>Block 0 number i as text, its zero bytes as "|".</summary>
        Public Function Header(ByVal i As Integer) As String
            ' Headers are the blocks numbered 0. Skipping the type, number and complement leaves
            ' the name, a NUL and the text fields after it.
            Return Encoding.GetEncoding("Shift_JIS").GetString(Blocks.Where(Function(blk) blk(1) = 0).ElementAt(i).Skip(3).ToArray()).Replace(ChrW(0), "|")
        End Function
    End Class

    Private Shared Sub PressOnSending(ByVal key As Keys)
        ' OnKeyDown is protected, so reflection calls it on the one open sending window as if the
        ' key were pressed.
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Application.OpenForms.OfType(Of frmSending)().Single(), {New KeyEventArgs(key)})
    End Sub

    ''' <summary>F11 with a receiver that falls silent after the header, then cancel.</summary>
    Private Function SendAndCancel(ByVal cancel As Action(Of frmH0604MT), ByVal check As Action(Of frmH0604MT)) As Receiver
        ' Mute: the sender gets no answer after the header, so the send stays open until the
        ' cancel.
        Dim rx As New Receiver(Me) With {.Mute = True}
        RunUI(Sub()
                  Dim frm = StartMain()
                  Dim tmr As New Windows.Forms.Timer With {.Interval = 100}
                  AddHandler tmr.Tick, Sub()
                                           ' Ticks on the UI thread during the send, waits for the
                                           ' header, then cancels once.
                                           If rx.Blocks.Count = 0 Then Exit Sub
                                           tmr.Stop()
                                           cancel(frm)
                                       End Sub
                  tmr.Start()
                  frm.btn11.PerformClick()
                  ' Runs after the click handler has returned.
                  check(frm)
              End Sub)
        ' Waits for the receiver to time out.
        rx.Join()
        Return rx
    End Function

    <Fact>
    Public Sub YmodemBlocksResendAfterNakAndHeadersCountTheFiles()
        MakePlu(2700)
        Dim rx As New Receiver(Me) With {.NakBlock = 2}
        RunUI(Sub()
                  Dim frm = StartMain()
                  Answers.Enqueue(DialogResult.No)
                  frm.btn11.PerformClick()
                  Assert.Equal("転送を正常終了しました", frm.lblStatus.Text)
              End Sub)
        rx.Join()
        ' block 0, 1024-byte blocks 1 and 2 (2 again after the NAK), 128-byte blocks 3 to 8, the closing block 0
        Assert.Equal({"1:0", "2:1", "2:2", "2:2", "1:3", "1:4", "1:5", "1:6", "1:7", "1:8", "1:0"}, rx.Blocks.Select(Function(blk) blk(0) & ":" & blk(1)).ToArray())
        ' Each block's third byte is 255 minus its number.
        Assert.True(rx.Blocks.All(Function(blk) blk(2) = (255 - blk(1))))
        ' Skips the header and the first copy of block 2, which was NAKed, then takes the 8 data
        ' blocks.
        Dim data = rx.Blocks.Skip(1).Where(Function(blk, i) i <> 1).Take(8).SelectMany(Function(blk) blk.Skip(3)).ToArray()
        Assert.Equal(File.ReadAllBytes(Path.Combine(HandyDir, "Uri.PLU")), data.Take(2700).ToArray())
        ' 2048 + 768 - 2700 = 116 padding bytes, each 26.
        Assert.True(data.Skip(2700).All(Function(b) b = 26))
        Dim fi As New FileInfo(Path.Combine(HandyDir, "Uri.PLU"))
        ' After the name and its NUL come the size, the write time as text, 1 file left and 2700
        ' bytes left.
        Assert.StartsWith("Uri.PLU|2700 " & fi.LastWriteTime.ToString() & " 1 2700 ", rx.Header(0))
        ' The closing header is all zeros, an empty name.
        Assert.True(rx.Blocks.Last().Skip(3).All(Function(b) b = 0))
        ' two files in one batch: the header carries the files and bytes still to come, a Japanese
        ' name in Shift_JIS, and zeros after it, also behind the first file's padded last block
        File.WriteAllBytes(Path.Combine(HandyDir, "税A.Dat"), New Byte(299) {})
        File.WriteAllBytes(Path.Combine(HandyDir, "B.Dat"), New Byte(199) {})
        Dim rx2 As New Receiver(Me)
        ' Starts at -1 so that a call which never ran fails the check.
        Dim intRtn As Short = -1
        RunUI(Sub()
                  ' fncPortOpen returns Nothing on success, and fncYSend returns 0.
                  Assert.Null(fncPortOpen("COM1", 115200))
                  intRtn = fncYSend({Path.Combine(HandyDir, "税A.Dat"), Path.Combine(HandyDir, "B.Dat")})
                  fncPortClose()
              End Sub)
        rx2.Join()
        Assert.Equal(0S, intRtn)
        ' The first header counts 2 files and 300 + 200 = 500 bytes still to come; the second
        ' counts 1 file and 200 bytes.
        Assert.Matches("^税A\.Dat\|300 [^|]* 2 500 \|+$", rx2.Header(0))
        Assert.Matches("^B\.Dat\|200 [^|]* 1 200 \|+$", rx2.Header(1))
    End Sub

    <Fact>
    Public Sub CancelFromEitherWindowOrTheReceiverEndsTheSend()
        MakePlu(2700)
        Dim userAbort = Sub(frm As frmH0604MT)
                            Assert.Equal("中止操作により、転送を中断終了しました", frm.lblStatus.Text)
                            Assert.Empty(Seen)
                        End Sub
        ' F3 (中止) on the main window, F3 on the sending window: the CAN pair goes to the receiver
        Dim rx = SendAndCancel(Sub(frm) frm.btn03.PerformClick(), userAbort)
        ' The sender's last two bytes are CAN CAN.
        Assert.Equal({CByte(24), CByte(24)}, rx.Tail.Skip(rx.Tail.Count - 2).ToArray())
        rx = SendAndCancel(Sub(frm) PressOnSending(Keys.F3), userAbort)
        Assert.Equal({CByte(24), CByte(24)}, rx.Tail.Skip(rx.Tail.Count - 2).ToArray())
        ' F1 on the sending window also closes the main window
        rx = SendAndCancel(Sub(frm) PressOnSending(Keys.F1), Sub(frm) Assert.True(frm.IsDisposed))
        Assert.Equal({CByte(24), CByte(24)}, rx.Tail.Skip(rx.Tail.Count - 2).ToArray())
        ' the receiver's CAN pair
        Dim rx4 As New Receiver(Me) With {.CancelAtData = True}
        RunUI(Sub()
                  Dim frm = StartMain()
                  frm.btn11.PerformClick()
                  Assert.Equal("通信先よりの中止操作により、転送を中断終了しました", frm.lblStatus.Text)
              End Sub)
    End Sub
End Class
