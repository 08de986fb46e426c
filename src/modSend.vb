' Sends a batch of files over the serial port in a YMODEM-style exchange. fncYSend totals the
' batch, and fncSendMain waits for the receiver's first "C", hands each file to ysendfile, then
' ends with an all-zero block 0. For each file, ysendfile sends a header block 0 built by
' setfileinfo, then data blocks filled by fillbuf and framed by sendblock, then EOT. Every block
' passes through the shared gbytBlockBuffer. Module fields carry the current file's size and
' progress, the batch's remaining totals and the open file number between calls, so the steps must
' run in this order and only one batch at a time.
Option Strict Off
Option Explicit On


Module modSend

    ''' <summary>
    ''' Set to 1 when waitinit has just consumed the receiver's "C". ysendfile then skips its own
    ''' wait for the first file and clears the flag, so every later file waits for a fresh "C".
    ''' </summary>
    Private mintInitiate As Integer = 0
    Private Eofseen As Boolean
    ''' <summary>
    ''' Per-byte read timeout in milliseconds for every wait here except the second-CAN check; each
    ''' unrelated byte that arrives starts it over.
    ''' </summary>
    Private mintSendTimeout As Integer = 60000
    ''' <summary>
    ''' Bytes of the current file read so far, not counting CPMEOF padding; reset at each file start
    ''' and used both for the switch to 128-byte blocks and for the progress display.
    ''' </summary>
    Private mintSendedTotal As Integer
    Private mintSendFileSize As Integer
    ''' <summary>
    ''' Files and bytes still to announce in the batch: fncYSend sets them, each header reports
    ''' them, then setfileinfo subtracts the current file. With files of 1000 and 3000 bytes, the
    ''' first header says 2 and 4000, the second 1 and 3000, after which both are 0.
    ''' </summary>
    Private mint送信残FileCount As Integer
    Private mint送信残ByteSize As Integer
    ''' <summary>
    ''' File number that ysendfile opened; fncSendMain closes it after each file, whether or not the
    ''' file went through.
    ''' </summary>
    Private mintFileNum As Integer

    ''' <summary>
    ''' Returns OK or a positive E-code; only on EUSERABORT does it also send the CAN pair that
    ''' tells the receiver to stop.
    ''' </summary>
    Public Function fncYSend(ByVal strSendFile() As String) As Short

        Dim i As Integer
        Dim fl As System.IO.FileInfo

        ' A batch that failed part way leaves totals behind, so each batch starts from zero.
        mint送信残ByteSize = 0
        mint送信残FileCount = 0
        For i = 0 To strSendFile.Length - 1
            fl = My.Computer.FileSystem.GetFileInfo(strSendFile(i))
            mint送信残ByteSize = CInt(mint送信残ByteSize + fl.Length)
            mint送信残FileCount += 1
        Next

        fncYSend = fncSendMain(strSendFile)
        If fncYSend = OK Then
        Else
            If fncYSend = EUSERABORT Then
                'ユーザー操作によるキャンセルの場合
                Canit()
            End If
        End If

    End Function

    ''' <summary>
    ''' Stops at the first file that fails and returns its code, so the closing block goes out only
    ''' after every file succeeded.
    ''' </summary>
    Public Function fncSendMain(ByVal strSendFile() As String) As Short
        Dim i As Integer
        Dim shtRet As Short

        ' Nothing may be sent before the receiver's "C"; waitinit returns OK for that byte alone.
        shtRet = waitinit()
        If shtRet <> OK Then
            fncSendMain = shtRet
            Exit Function
        End If

        For i = 0 To strSendFile.Length - 1
            shtRet = ysendfile(strSendFile(i))
            ' Closing here covers both the normal return of ysendfile and each of its early exits,
            ' which leave the file open.
            If mintFileNum <> 0 Then
                FileClose(mintFileNum)
            End If
            If shtRet <> OK Then
                fncSendMain = shtRet
                Exit Function
            End If
        Next

        '以後の通信のためのダミー送信
        Call subSendNull()

        Return OK
    End Function

    ''' <summary>
    ''' Sends one file as header block 0, data blocks numbered from 1, then EOT; returns OK, a
    ''' positive E-code, or whatever wait reports after EOT.
    ''' </summary>
    Private Function ysendfile(ByVal strFileName As String) As Short

        Dim intRet As Short
        Dim cnt As Short
        Dim blocknum As Short
        Dim count As Short

        Try
            mintFileNum = FreeFile()
            FileOpen(mintFileNum, strFileName, _
                                OpenMode.Binary, OpenAccess.Default, OpenShare.Default, -1)

        Catch
            If mintFileNum <> 0 Then
                FileClose(mintFileNum)
            End If
            Return EFILEIO
        End Try


        ' Reset per file so the block-size switch and the progress bar measure this file only.
        mintSendedTotal = 0
        Eofseen = False
        ' The first file after waitinit reuses the "C" already read; any other file needs a new
        ' one here.
        If mintInitiate = 0 Then
            intRet = waitnak(1)
            If intRet <> OK Then
                ysendfile = intRet
                Exit Function
            End If
        End If
        mintInitiate = 0

        ' cnt is the header length in bytes, and a header over 128 bytes needs a 1024-byte STX
        ' block; a 40-byte header goes in a 128-byte SOH block.
        cnt = setfileinfo(strFileName)
        If cnt = -1 Then
            ysendfile = EFILEIO
            Exit Function
        End If
        intRet = sendblock(0, IIf(cnt > 128, 1024, 128))
        If intRet <> OK Then
            ysendfile = intRet
            Exit Function
        End If

        ' After acknowledging block 0, the receiver must send another "C" before data blocks may
        ' start.
        intRet = waitnak(0)
        If intRet <> OK Then
            ysendfile = intRet
            Exit Function
        End If

        blocknum = 1

        ' Data goes in 1024-byte blocks until at most 896 bytes (seven 128-byte blocks) remain,
        ' then in 128-byte blocks to the end; the cnt <> 128 test makes the switch one-way. A
        ' 2500-byte file goes as two 1024-byte blocks, then three full 128-byte blocks and one
        ' holding 68 bytes plus 60 CPMEOF.
        cnt = 1024
        Do
            If cnt <> 128 And mintSendFileSize <= (mintSendedTotal + 128 * 7) Then
                cnt = 128
            End If

            ' A result of 0 means the file is used up, so an empty file sends no data block and
            ' goes straight to EOT.
            count = fillbuf(cnt)
            If count = 0 Then
                Exit Do
            End If
            intRet = sendblock(blocknum, cnt)
            ' sendblock sends only the low 8 bits, so block numbers wrap from 255 to 0, and the
            ' Short counter wraps with them rather than overflow in a file of over 32767 blocks.
            blocknum = (blocknum + 1) And 255

            If intRet <> OK Then
                ysendfile = intRet
                Exit Function
            End If
        Loop
        ' wait turns a NAK into RS_ERROR, which sends EOT again; ACK, a timeout, a cancel or a
        ' user abort ends the loop with that result.
        Do
            SendLine(EOT)
            intRet = wait(ACK)
        Loop Until intRet <> RS_ERROR
        ysendfile = intRet
    End Function

    ''' <summary>
    ''' Waits for a "C", then sends block 0 with its first 128 bytes zeroed, so the name field the
    ''' receiver reads is empty.
    ''' </summary>
    Private Sub subSendNull()
        'APPLICATION側の負担軽減のため、END行送信後に一度電文を送信するようにする。

        waitnak(1)
        Array.Clear(gbytBlockBuffer, 0, 128)
        sendblock(0, 128)

    End Sub

    ''' <summary>
    ''' Waits for the receiver's opening "C", skipping other bytes. A CAN counts only if a second
    ''' CAN follows within gintLineTimeout; anything else that second read returns, even a "C", is
    ''' discarded and the wait starts over.
    ''' </summary>
    Private Function waitinit() As Short
        Dim ch As Short
SEEKINIT:
        ch = ReadLineX(mintSendTimeout)

        Select Case ch
            Case TIMEOUT
                Return ETIMEOUT
            Case CAN
                ch = ReadLineX(gintLineTimeout)
                If ch = CAN Then
                    Return EGOTCANCEL
                End If
                GoTo SEEKINIT
            Case WANTCRC
                mintInitiate = 1
                Return OK
            Case USERABORT
                Return EUSERABORT
            Case Else
                GoTo SEEKINIT
        End Select

    End Function

    ''' <summary>
    ''' Unlike waitinit, this has no shorter timeout for the second CAN, since every read gets the
    ''' full mintSendTimeout. NAK is skipped here like any other byte, and only "C" returns OK.
    ''' </summary>
    Private Function waitnak(ByVal flag As UShort) As Short
        Dim prevch As Short
        Dim c As Short

        prevch = 0
SEEKNAK:
        '**** timsenc ****
        c = ReadLineX(mintSendTimeout)

        Select Case c
            Case WANTCRC
                Return OK
            Case TIMEOUT
                Return ETIMEOUT
            Case USERABORT
                Return EUSERABORT
            Case CAN
                If prevch = CAN Then
                    Return EGOTCANCEL
                Else
                    ' Only two CANs in a row cancel.
                    prevch = c
                    GoTo SEEKNAK
                End If
            Case Else
                prevch = c
                GoTo SEEKNAK
        End Select

    End Function

    ''' <summary>
    ''' Builds block 0 in gbytBlockBuffer and returns its length in bytes. The layout is the file
    ''' name, a zero byte, then size, last write time, files left and bytes left, each followed by a
    ''' space. For a single 500-byte file a.txt that is a.txt, 0, "500 ", the time in the current
    ''' culture's format, " 1 500 ".
    ''' </summary>
    Private Function setfileinfo(ByVal strFileName As String) As Short
        Dim count As Integer
        Dim fl As System.IO.FileInfo
        Dim bytFileData() As Byte

        Dim strFileData As String = ""

        fl = My.Computer.FileSystem.GetFileInfo(strFileName)

        '/** Set SEND File Lenght **/
        mintSendFileSize = CInt(fl.Length)

        strFileData = fl.Name & "?" & _
                       mintSendFileSize.ToString & " " _
                      & fl.LastWriteTime.ToString & " " _
                      & mint送信残FileCount.ToString & " " _
                      & mint送信残ByteSize.ToString & " "

        ' The counts drop only after the header text took them, so each header includes its own
        ' file; both are held at 0 once the batch is used up.
        mint送信残ByteSize = mint送信残ByteSize - mintSendFileSize
        mint送信残FileCount = mint送信残FileCount - 1
        If mint送信残FileCount <= 0 Then mint送信残ByteSize = 0
        If mint送信残ByteSize < 0 Then mint送信残ByteSize = 0

        '/** Set SEND File Name **/
        ' The header goes in Shift_JIS bytes, and the rest of the block is zeros, not what the
        ' previous file's last data block left in the buffer.
        bytFileData = System.Text.Encoding.GetEncoding("Shift_JIS").GetBytes(strFileData)
        Array.Clear(gbytBlockBuffer, 0, 1024)
        For count = 0 To bytFileData.Length - 1
            ' Windows file names cannot contain "?", and no Shift_JIS second byte is one, so only
            ' the marker added above becomes the zero byte.
            If bytFileData(count) = AscW("?") Then
                gbytBlockBuffer(count) = 0
            Else
                gbytBlockBuffer(count) = bytFileData(count)
            End If
        Next count

        ' mintSendedTotal is still 0 here, so besides showing the file's name and date,
        ' subDspStatus sets the bar's Maximum to this file's size.
        Call subDspStatus(fl)

        Return CShort(count)
    End Function

    ''' <summary>
    ''' Waits for chr and returns OK. A NAK gives RS_ERROR, the only negative result, which callers
    ''' treat as a request to resend; a CAN pair gives EGOTCANCEL. Since Case NAK and Case CAN come
    ''' first, chr equal to either could never give OK.
    ''' </summary>
    Private Function wait(ByVal chr As Short) As Short

        Dim prevch As Short
        Dim c As Short

        prevch = 0
WAITLOOP:
        ''*** MARGE 最後の1行をAPPLICATION側に返送
        c = ReadLineX(mintSendTimeout)
        Select Case c
            Case NAK
                Return RS_ERROR
            Case TIMEOUT
                Return ETIMEOUT
            Case USERABORT
                Return EUSERABORT
            Case CAN
                'CANが送られてきた時のエラー処理
                If prevch = CAN Then
                    Return EGOTCANCEL
                Else
                    prevch = c
                    GoTo WAITLOOP
                End If
            Case chr
                Return OK
            Case Else
                prevch = c
                GoTo WAITLOOP
        End Select

    End Function

    ''' <summary>
    ''' Sends STX for 1024 bytes or SOH otherwise, the block number and its complement, blocklen
    ''' buffer bytes, then the CRC high byte first. At most ten attempts are made while the receiver
    ''' answers NAK. Any other answer is returned at once, and a tenth NAK yields ERETRYMAX.
    ''' </summary>
    Private Function sendblock(ByVal blocknum As Short, ByVal blocklen As Short) As Short

        Dim data As Short

        Dim count As Short

        Dim r As Short
        Dim chksum As UShort
        Dim retrycount As UShort

        retrycount = 0
        Do
            '*** MARGE 128バイトブロック指定時のSOH対応 
            SendLine(CShort(IIf(blocklen = 1024, STX, SOH)))
            ' Block 1 goes out as 01h then FEh, since Not 1 is -2 and -2 And 255 is 254.
            SendLine(CShort(blocknum And 255))
            SendLine(CShort((Not blocknum) And 255))
            chksum = 0

            For count = 0 To blocklen - 1
                data = gbytBlockBuffer(count)
                SendLine(data)
                chksum = UpdCRC16(CUShort(data), chksum)
            Next count

            ' UpdCRC16 adds each byte at the low end and looks up only the high byte, so two zero
            ' updates push the last two data bytes through the table.
            chksum = UpdCRC16(0, UpdCRC16(0, chksum))
            SendLine(CShort(chksum >> 8))
            SendLine(CShort(chksum And &HFF))
            r = wait(ACK)
            If r <> RS_ERROR Then
                sendblock = r 'エラーの場合はエラーコード、OK の場合は 0 を返す
                Exit Function
            End If

            retrycount = retrycount + 1
        Loop Until retrycount > 9
        sendblock = ERETRYMAX
    End Function

    ''' <summary>
    ''' Reads up to blocklen bytes, one FileGet each, into gbytBlockBuffer and pads the rest with
    ''' CPMEOF. It returns the real count, so the last 68 bytes of a file in a 128-byte block give
    ''' 68, with 60 bytes of padding.
    ''' </summary>
    Private Function fillbuf(ByVal blocklen As Short) As Short

        Dim cnt As Short
        Dim bytBuf As Byte
        Dim readCnt As Integer


        cnt = 0
        readCnt = 0
        ' Called before reading, so the form shows the total up to the previous block.
        Call subDspStatus()
        Do While Not EOF(mintFileNum)
            '"*** MARGEVBでは型の問題でFileGet()のエラーが発生
            FileGet(mintFileNum, bytBuf)
            gbytBlockBuffer(cnt) = bytBuf

            cnt = cnt + 1
            If blocklen <= cnt Then
                Exit Do
            End If
        Loop
        readCnt = cnt

        If cnt < blocklen Then
            For cnt = readCnt To blocklen - 1
                gbytBlockBuffer(cnt) = CPMEOF
            Next cnt
        End If

        ' Only real bytes are added, so padding never pushes the total past the file size.
        mintSendedTotal = mintSendedTotal + readCnt
        fillbuf = CShort(readCnt)
    End Function

    Public Sub subDspStatus(Optional ByVal fileData As System.IO.FileInfo = Nothing)

        With frmSending

            .lblEvent.Text = "送信中･･･  "
            .lblNowByte.Text = mintSendedTotal.ToString()
            ' 1234567 shows as "1,234,567 byte".
            .lblFileSize.Text = Format(mintSendFileSize, "###,##0") & " byte"

            If Not fileData Is Nothing Then
                .lblFileName.Text = fileData.Name
                .lblFDate.Text = Format(fileData.LastWriteTime, "yyyy/MM/dd")
                .lblFtime.Text = Format(fileData.LastWriteTime, "HH:mm:ss")
            End If


            ' A total of 0 marks a new file, so the range is set then. Afterwards Value moves only
            ' while below the file size, which keeps it inside the Minimum to Maximum range that
            ' ProgressBar requires.
            If mintSendedTotal = 0 Then
                .ProgressBar1.Minimum = 0
                .ProgressBar1.Maximum = mintSendFileSize
            ElseIf mintSendedTotal < mintSendFileSize Then
                .ProgressBar1.Value = mintSendedTotal

            End If
        End With

    End Sub


End Module
