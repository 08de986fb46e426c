' Shared serial-line layer under the file transfer: protocol control bytes, result codes and their
' messages, the single SerialPort object, the block buffer and the CRC table. fncPortOpen or
' DialModem sets up gobjSerialPort. ReadLineX and SendLine then move one byte at a time through
' it, with ReadLineX also polling gblnFlgCancel and a deadline. Set_Crctab16 has to fill the table
' before the first UpdCRC16 call, and fncPortClose closes the port at the end.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.IO.Ports


Module modSerial

    'ASCII control characters:
    Public Const SOH As Short = 1 '/* start of 128-byte datablock */
    Public Const STX As Short = 2 '/* start of 1024-byte datablock */
    Public Const EOT As Short = 4 '/* End Of Transmission character */
    Public Const ACK As Short = 6 '/* ACKnowledge character */
    Public Const NAK As Short = 21 '/* Negative AcKnowledge character */
    Public Const CAN As Short = 24 '/* CANcel character */
    Public Const CPMEOF As Short = 26 '/* CP/M end of file character */
    Public Const WANTCRC As Short = 67 '/* ASCII "C" */
    '機能戻り値コード:
    Public Const OK As Short = 0 '/* Operation done successfully */
    ''' <summary>
    ''' ReadLineX returns received bytes as 0 to 255, so these negative values share its Short
    ''' result without clashing. wait passes on RS_ERROR for a NAK, while the other conditions come
    ''' back as the positive E-codes below.
    ''' </summary>
    Public Const RS_ERROR As Short = -1 '/* General RS232 error */
    Public Const TIMEOUT As Short = -2 '/* Gave up after ? seconds */
    Public Const RCDO As Short = -3 '/* The RCDO flag went down */
    Public Const GCOUNT As Short = -4 '/* Only got ? xx characters */
    Public Const USERABORT As Short = -5 '/* Operator sent an ESCape */
    Public Const RETRYMAX As Short = -8 '/* Retry> RetryMax. */
    Public Const WCEOT As Short = -10 '/* Got early EOT */
    '画面表示用メッセージ
    Public Const EUSERABORT As Short = 1 '/* Operator sent an ESCape */
    Public Const EGOTCANCEL As Short = 2
    Public Const ECARRIERLOST As Short = 3
    Public Const ETIMEOUT As Short = 4
    Public Const ERETRYMAX As Short = 5
    Public Const EFILEIO As Short = 6
    Public Const EPROTOCOL As Short = 7

    Public Const C_FileName_COMMLOG As String = "HTcomm.Log"


    'Nifty-Serve:  Xmodem Software - User Manual, pages 31-33
    '/////////////////////////////////////////////////////////
    Public gbytBlockBuffer(2048) As Byte
    ''' <summary>
    ''' UpdCRC16 indexes this with a value masked to 0..255, so the entry at index 256 is never
    ''' read.
    ''' </summary>
    Public gushCrcTab16(256) As UShort 'CRCテーブル
    ''' <summary>
    ''' The one port that every routine here reads, writes and closes. It is Nothing until
    ''' fncPortOpen or DialModem assigns it, and those routines need it set.
    ''' </summary>
    Public gobjSerialPort As System.IO.Ports.SerialPort
    ''' <summary>
    ''' Milliseconds that waitinit allows for a second CAN after the first.
    ''' </summary>
    Public gintLineTimeout As Integer = 2000
    ''' <summary>
    ''' Polled by ReadLineX while it waits for data, making it return USERABORT.
    ''' </summary>
    Public gblnFlgCancel As Boolean
    Public gstrErrMsg() As String = { _
        "転送を正常終了しました", _
        "中止操作により、転送を中断終了しました", _
        "通信先よりの中止操作により、転送を中断終了しました", _
        "キャリア信号のOFFを検出し、転送を中断終了しました", _
        "タイムアウトにより、転送を中断終了しました", _
        "リトライオーバーにより、転送を中断終了しました", _
        "ファイルのオープン失敗により、転送を中断終了しました", _
        "転送ブロック番号異常により、転送を中断終了しました"}
    ''' <summary>
    ''' Write timeout in milliseconds that fncPortOpen gives the port, so a byte that cannot go out
    ''' within 3 seconds makes the write throw, and SendLine catches it.
    ''' </summary>
    Private intTimeOutSend As Integer = 3000



    ''' <summary>
    ''' Opens strPort at intBaudRate with 8 data bits, no parity and one stop bit, then raises DTR
    ''' and uses RTS/CTS flow control. It returns Nothing on success and the exception's message on
    ''' failure, so callers test for Nothing rather than a code.
    ''' </summary>
    Public Function fncPortOpen(ByVal strPort As String, ByVal intBaudRate As Integer) As String

        fncPortOpen = Nothing
        ' Cleared here so a cancel left from an earlier session does not end the new one at its
        ' first read.
        gblnFlgCancel = False
        Try
            gobjSerialPort = My.Computer.Ports.OpenSerialPort(strPort, intBaudRate, IO.Ports.Parity.None, 8, IO.Ports.StopBits.One)
            With gobjSerialPort
                .DtrEnable = True
                .Handshake = IO.Ports.Handshake.RequestToSend
                .WriteTimeout = intTimeOutSend
            End With

        Catch ex As Exception
            fncPortOpen = ex.Message
        End Try


    End Function

    ''' <summary>
    ''' Closes the port only if it is open and always returns 0; gobjSerialPort must not be Nothing.
    ''' </summary>
    Public Function fncPortClose() As Integer
        If gobjSerialPort.IsOpen Then
            gobjSerialPort.Close()
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Sends two CANs back to back, the same pair that waitnak and wait accept as a cancel from the
    ''' other side.
    ''' </summary>
    Public Sub Canit()
        SendLine(CAN)
        SendLine(CAN)
    End Sub

    ''' <summary>
    ''' Returns the next received byte as 0 to 255, TIMEOUT once intTimeOut milliseconds pass with
    ''' nothing buffered, or USERABORT while gblnFlgCancel is set. A byte already waiting is
    ''' returned before either check, so neither a set cancel flag nor a timeout of 0 holds back
    ''' data that has arrived.
    ''' </summary>
    Public Function ReadLineX(ByVal intTimeOut As Integer) As Short
        Dim datDeadline As Date = Now.AddMilliseconds(intTimeOut)

        Do While gobjSerialPort.BytesToRead <= 0
            If gblnFlgCancel = True Then
                Return USERABORT
            End If
            If Now >= datDeadline Then
                Return TIMEOUT
            End If
            ' Lets the window process its messages during the poll, so the form can repaint and
            ' the cancel flag can be set while this waits.
            Application.DoEvents()
        Loop
        Return CShort(gobjSerialPort.ReadByte())

    End Function


    ''' <summary>
    ''' Writes the low byte of shtCode as a single byte, so callers must keep it within 0 to 255.
    ''' CByte sits before the Try, so any other value raises an OverflowException in the caller. An
    ''' error from the write itself is caught and dropped, and the protocol notices only through the
    ''' reply or a read timeout. Nothing is assigned to the result, so it is always 0.
    ''' </summary>
    Public Function SendLine(ByVal shtCode As Short) As Short

        Dim bytSend(1) As Byte
        bytSend(0) = CByte(shtCode)
        Try
            gobjSerialPort.Write(bytSend, 0, 1)

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Fills the 256 lookup entries read by UpdCRC16; it has to run before the first block is sent,
    ''' or every lookup reads 0.
    ''' </summary>
    Public Sub Set_Crctab16()


        gushCrcTab16(0) = &H0
        gushCrcTab16(1) = &H1021
        gushCrcTab16(2) = &H2042
        gushCrcTab16(3) = &H3063
        gushCrcTab16(4) = &H4084
        gushCrcTab16(5) = &H50A5
        gushCrcTab16(6) = &H60C6
        gushCrcTab16(7) = &H70E7
        gushCrcTab16(8) = &H8108
        gushCrcTab16(9) = &H9129
        gushCrcTab16(10) = &HA14A
        gushCrcTab16(11) = &HB16B
        gushCrcTab16(12) = &HC18C
        gushCrcTab16(13) = &HD1AD
        gushCrcTab16(14) = &HE1CE
        gushCrcTab16(15) = &HF1EF
        gushCrcTab16(16) = &H1231
        gushCrcTab16(17) = &H210
        gushCrcTab16(18) = &H3273
        gushCrcTab16(19) = &H2252
        gushCrcTab16(20) = &H52B5
        gushCrcTab16(21) = &H4294
        gushCrcTab16(22) = &H72F7
        gushCrcTab16(23) = &H62D6
        gushCrcTab16(24) = &H9339
        gushCrcTab16(25) = &H8318
        gushCrcTab16(26) = &HB37B
        gushCrcTab16(27) = &HA35A
        gushCrcTab16(28) = &HD3BD
        gushCrcTab16(29) = &HC39C
        gushCrcTab16(30) = &HF3FF
        gushCrcTab16(31) = &HE3DE
        gushCrcTab16(32) = &H2462
        gushCrcTab16(33) = &H3443
        gushCrcTab16(34) = &H420
        gushCrcTab16(35) = &H1401
        gushCrcTab16(36) = &H64E6
        gushCrcTab16(37) = &H74C7
        gushCrcTab16(38) = &H44A4
        gushCrcTab16(39) = &H5485
        gushCrcTab16(40) = &HA56A
        gushCrcTab16(41) = &HB54B
        gushCrcTab16(42) = &H8528
        gushCrcTab16(43) = &H9509
        gushCrcTab16(44) = &HE5EE
        gushCrcTab16(45) = &HF5CF
        gushCrcTab16(46) = &HC5AC
        gushCrcTab16(47) = &HD58D
        gushCrcTab16(48) = &H3653
        gushCrcTab16(49) = &H2672
        gushCrcTab16(50) = &H1611
        gushCrcTab16(51) = &H630
        gushCrcTab16(52) = &H76D7
        gushCrcTab16(53) = &H66F6
        gushCrcTab16(54) = &H5695
        gushCrcTab16(55) = &H46B4
        gushCrcTab16(56) = &HB75B
        gushCrcTab16(57) = &HA77A
        gushCrcTab16(58) = &H9719
        gushCrcTab16(59) = &H8738
        gushCrcTab16(60) = &HF7DF
        gushCrcTab16(61) = &HE7FE
        gushCrcTab16(62) = &HD79D
        gushCrcTab16(63) = &HC7BC
        gushCrcTab16(64) = &H48C4
        gushCrcTab16(65) = &H58E5
        gushCrcTab16(66) = &H6886
        gushCrcTab16(67) = &H78A7
        gushCrcTab16(68) = &H840
        gushCrcTab16(69) = &H1861
        gushCrcTab16(70) = &H2802
        gushCrcTab16(71) = &H3823
        gushCrcTab16(72) = &HC9CC
        gushCrcTab16(73) = &HD9ED
        gushCrcTab16(74) = &HE98E
        gushCrcTab16(75) = &HF9AF
        gushCrcTab16(76) = &H8948
        gushCrcTab16(77) = &H9969
        gushCrcTab16(78) = &HA90A
        gushCrcTab16(79) = &HB92B
        gushCrcTab16(80) = &H5AF5
        gushCrcTab16(81) = &H4AD4
        gushCrcTab16(82) = &H7AB7
        gushCrcTab16(83) = &H6A96
        gushCrcTab16(84) = &H1A71
        gushCrcTab16(85) = &HA50
        gushCrcTab16(86) = &H3A33
        gushCrcTab16(87) = &H2A12
        gushCrcTab16(88) = &HDBFD
        gushCrcTab16(89) = &HCBDC
        gushCrcTab16(90) = &HFBBF
        gushCrcTab16(91) = &HEB9E
        gushCrcTab16(92) = &H9B79
        gushCrcTab16(93) = &H8B58
        gushCrcTab16(94) = &HBB3B
        gushCrcTab16(95) = &HAB1A
        gushCrcTab16(96) = &H6CA6
        gushCrcTab16(97) = &H7C87
        gushCrcTab16(98) = &H4CE4
        gushCrcTab16(99) = &H5CC5
        gushCrcTab16(100) = &H2C22
        gushCrcTab16(101) = &H3C03
        gushCrcTab16(102) = &HC60
        gushCrcTab16(103) = &H1C41
        gushCrcTab16(104) = &HEDAE
        gushCrcTab16(105) = &HFD8F
        gushCrcTab16(106) = &HCDEC
        gushCrcTab16(107) = &HDDCD
        gushCrcTab16(108) = &HAD2A
        gushCrcTab16(109) = &HBD0B
        gushCrcTab16(110) = &H8D68
        gushCrcTab16(111) = &H9D49
        gushCrcTab16(112) = &H7E97
        gushCrcTab16(113) = &H6EB6
        gushCrcTab16(114) = &H5ED5
        gushCrcTab16(115) = &H4EF4
        gushCrcTab16(116) = &H3E13
        gushCrcTab16(117) = &H2E32
        gushCrcTab16(118) = &H1E51
        gushCrcTab16(119) = &HE70
        gushCrcTab16(120) = &HFF9F
        gushCrcTab16(121) = &HEFBE
        gushCrcTab16(122) = &HDFDD
        gushCrcTab16(123) = &HCFFC
        gushCrcTab16(124) = &HBF1B
        gushCrcTab16(125) = &HAF3A
        gushCrcTab16(126) = &H9F59
        gushCrcTab16(127) = &H8F78
        gushCrcTab16(128) = &H9188
        gushCrcTab16(129) = &H81A9
        gushCrcTab16(130) = &HB1CA
        gushCrcTab16(131) = &HA1EB
        gushCrcTab16(132) = &HD10C
        gushCrcTab16(133) = &HC12D
        gushCrcTab16(134) = &HF14E
        gushCrcTab16(135) = &HE16F
        gushCrcTab16(136) = &H1080
        gushCrcTab16(137) = &HA1
        gushCrcTab16(138) = &H30C2
        gushCrcTab16(139) = &H20E3
        gushCrcTab16(140) = &H5004
        gushCrcTab16(141) = &H4025
        gushCrcTab16(142) = &H7046
        gushCrcTab16(143) = &H6067
        gushCrcTab16(144) = &H83B9
        gushCrcTab16(145) = &H9398
        gushCrcTab16(146) = &HA3FB
        gushCrcTab16(147) = &HB3DA
        gushCrcTab16(148) = &HC33D
        gushCrcTab16(149) = &HD31C
        gushCrcTab16(150) = &HE37F
        gushCrcTab16(151) = &HF35E
        gushCrcTab16(152) = &H2B1
        gushCrcTab16(153) = &H1290
        gushCrcTab16(154) = &H22F3
        gushCrcTab16(155) = &H32D2
        gushCrcTab16(156) = &H4235
        gushCrcTab16(157) = &H5214
        gushCrcTab16(158) = &H6277
        gushCrcTab16(159) = &H7256
        gushCrcTab16(160) = &HB5EA
        gushCrcTab16(161) = &HA5CB
        gushCrcTab16(162) = &H95A8
        gushCrcTab16(163) = &H8589
        gushCrcTab16(164) = &HF56E
        gushCrcTab16(165) = &HE54F
        gushCrcTab16(166) = &HD52C
        gushCrcTab16(167) = &HC50D
        gushCrcTab16(168) = &H34E2
        gushCrcTab16(169) = &H24C3
        gushCrcTab16(170) = &H14A0
        gushCrcTab16(171) = &H481
        gushCrcTab16(172) = &H7466
        gushCrcTab16(173) = &H6447
        gushCrcTab16(174) = &H5424
        gushCrcTab16(175) = &H4405
        gushCrcTab16(176) = &HA7DB
        gushCrcTab16(177) = &HB7FA
        gushCrcTab16(178) = &H8799
        gushCrcTab16(179) = &H97B8
        gushCrcTab16(180) = &HE75F
        gushCrcTab16(181) = &HF77E
        gushCrcTab16(182) = &HC71D
        gushCrcTab16(183) = &HD73C
        gushCrcTab16(184) = &H26D3
        gushCrcTab16(185) = &H36F2
        gushCrcTab16(186) = &H691
        gushCrcTab16(187) = &H16B0
        gushCrcTab16(188) = &H6657
        gushCrcTab16(189) = &H7676
        gushCrcTab16(190) = &H4615
        gushCrcTab16(191) = &H5634
        gushCrcTab16(192) = &HD94C
        gushCrcTab16(193) = &HC96D
        gushCrcTab16(194) = &HF90E
        gushCrcTab16(195) = &HE92F
        gushCrcTab16(196) = &H99C8
        gushCrcTab16(197) = &H89E9
        gushCrcTab16(198) = &HB98A
        gushCrcTab16(199) = &HA9AB
        gushCrcTab16(200) = &H5844
        gushCrcTab16(201) = &H4865
        gushCrcTab16(202) = &H7806
        gushCrcTab16(203) = &H6827
        gushCrcTab16(204) = &H18C0
        gushCrcTab16(205) = &H8E1
        gushCrcTab16(206) = &H3882
        gushCrcTab16(207) = &H28A3
        gushCrcTab16(208) = &HCB7D
        gushCrcTab16(209) = &HDB5C
        gushCrcTab16(210) = &HEB3F
        gushCrcTab16(211) = &HFB1E
        gushCrcTab16(212) = &H8BF9
        gushCrcTab16(213) = &H9BD8
        gushCrcTab16(214) = &HABBB
        gushCrcTab16(215) = &HBB9A
        gushCrcTab16(216) = &H4A75
        gushCrcTab16(217) = &H5A54
        gushCrcTab16(218) = &H6A37
        gushCrcTab16(219) = &H7A16
        gushCrcTab16(220) = &HAF1
        gushCrcTab16(221) = &H1AD0
        gushCrcTab16(222) = &H2AB3
        gushCrcTab16(223) = &H3A92
        gushCrcTab16(224) = &HFD2E
        gushCrcTab16(225) = &HED0F
        gushCrcTab16(226) = &HDD6C
        gushCrcTab16(227) = &HCD4D
        gushCrcTab16(228) = &HBDAA
        gushCrcTab16(229) = &HAD8B
        gushCrcTab16(230) = &H9DE8
        gushCrcTab16(231) = &H8DC9
        gushCrcTab16(232) = &H7C26
        gushCrcTab16(233) = &H6C07
        gushCrcTab16(234) = &H5C64
        gushCrcTab16(235) = &H4C45
        gushCrcTab16(236) = &H3CA2
        gushCrcTab16(237) = &H2C83
        gushCrcTab16(238) = &H1CE0
        gushCrcTab16(239) = &HCC1
        gushCrcTab16(240) = &HEF1F
        gushCrcTab16(241) = &HFF3E
        gushCrcTab16(242) = &HCF5D
        gushCrcTab16(243) = &HDF7C
        gushCrcTab16(244) = &HAF9B
        gushCrcTab16(245) = &HBFBA
        gushCrcTab16(246) = &H8FD9
        gushCrcTab16(247) = &H9FF8
        gushCrcTab16(248) = &H6E17
        gushCrcTab16(249) = &H7E36
        gushCrcTab16(250) = &H4E55
        gushCrcTab16(251) = &H5E74
        gushCrcTab16(252) = &H2E93
        gushCrcTab16(253) = &H3EB2
        gushCrcTab16(254) = &HED1
        gushCrcTab16(255) = &H1EF0

    End Sub

    ''' <summary>
    ''' Advances the CRC by one byte: the high byte of ushCrc picks an entry, which is XORed with
    ''' ushCrc shifted left 8 and with the new byte at the low end. The UShort shift drops the old
    ''' high byte. From 0, bytes 41h then 42h both look up entry 0, giving 0041h then 4142h, so data
    ''' reaches the table only two updates later.
    ''' </summary>
    Public Function UpdCRC16(ByVal ushCp As UShort, ByVal ushCrc As UShort) As UShort
        Dim ushIdx As UShort
        ushIdx = (ushCrc >> 8) And 255
        Return gushCrcTab16(ushIdx) Xor (ushCrc << 8) Xor ushCp
    End Function

    ''' <summary>
    ''' Opens COM1 at 9600 baud with DTR raised and sends a Hayes-style tone-dial command. Unlike
    ''' fncPortOpen, it sets no handshake or write timeout, leaves gblnFlgCancel as it is, and does
    ''' not catch an error from opening the port.
    ''' </summary>
    Public Sub DialModem()

        ' Open COM1. The port stays open as gobjSerialPort, since closing it drops DTR and the
        ' modem hangs up; fncPortClose ends the call.
        gobjSerialPort = My.Computer.Ports.OpenSerialPort("COM1", 9600)
        gobjSerialPort.DtrEnable = True
        ' Write with a String goes through the port's text encoding and returns without waiting,
        ' so any modem reply stays in the input buffer for the next ReadLineX.
        gobjSerialPort.Write("ATDT 555-0100" & ControlChars.CrLf)

    End Sub

End Module
