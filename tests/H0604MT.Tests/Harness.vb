Imports System.Reflection
Imports System.Threading
Imports System.Xml.Serialization
Imports Npgsql
Imports H0604MT

''' <summary>
''' What the tests share: the test database, the settings files beside the program, and the UI
''' thread that shows the real forms and answers their modal dialogs.
''' </summary>
Public Module Harness

    Public ReadOnly AppDir As String = H0604MT.My.MyProject.Application.Info.DirectoryPath
    Public ReadOnly HandyDir As String = Path.Combine(AppDir, "Handy")
    Public ReadOnly PgPort As String = If(Environment.GetEnvironmentVariable("H0604MT_PGPORT"), "55432")
    Private mblnDbMade As Boolean

    ''' <summary>Texts of the message boxes answered, in order.</summary>
    Public Seen As New List(Of String)
    ''' <summary>Answers for the next message boxes; OK where none is queued.</summary>
    Public Answers As New Queue(Of DialogResult)
    ''' <summary>What to do with the next other modal dialogs (password, settings, file).</summary>
    Public Dialogs As New Queue(Of Action(Of Form))

    Public Function Connect(Optional ByVal strDb As String = "h0604mt_test") As NpgsqlConnection
        Dim cnn As New NpgsqlConnection("Host=127.0.0.1;Port=" & PgPort & ";Username=postgres;Database=" & strDb)
        cnn.Open()
        Return cnn
    End Function

    ''' <summary>Runs one statement; the values are its parameters @p0, @p1 ...</summary>
    Public Sub Sql(ByVal strSQL As String, ByVal ParamArray values() As Object)
        Using cnn = Connect(), cmd As New NpgsqlCommand(strSQL, cnn)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("p" & i, values(i))
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>An empty test database with the shipped schema, and fresh settings and folders.</summary>
    Public Sub Reset(Optional ByVal intOffset As Integer = 42, Optional ByVal intLock As Integer = 0, Optional ByVal intMultiTax As Integer = 0)
        If Not mblnDbMade Then
            Using cnn = Connect("postgres"), cmd As New NpgsqlCommand("drop database if exists h0604mt_test", cnn)
                cmd.ExecuteNonQuery()
                cmd.CommandText = "create database h0604mt_test"
                cmd.ExecuteNonQuery()
            End Using
            Using cnn = Connect(), cmd As New NpgsqlCommand(File.ReadAllText(Path.Combine(AppDir, "schema.sql")), cnn)
                cmd.ExecuteNonQuery()
            End Using
            mblnDbMade = True
        End If
        Sql("truncate TENPO, BUMON, TAXMF, SYOHN, BSYOHN")
        For Each strFile In Directory.GetFiles(HandyDir)
            File.Delete(strFile)
        Next
        WriteCommon(intOffset, intLock, intMultiTax)
        WriteHandy("1", "115200", "")
        Seen.Clear()
        Answers.Clear()
        Dialogs.Clear()
    End Sub

    Public Sub WriteCommon(ByVal intOffset As Integer, ByVal intLock As Integer, ByVal intMultiTax As Integer, Optional ByVal strPort As String = Nothing)
        Dim xml As New cls共通.clsXml初期設定 With {
            .XmlServer = "127.0.0.1", .XmlPort = If(strPort, PgPort), .XmlDatabase = "h0604mt_test", .XmlUser = "postgres",
            .Xml会社 = "1", .Xml店舗 = "1", .Xml端末 = "3", .Xml担当者 = "00042", .Xml担当Level = "9",
            .XmlCSV_WRITE_PATHLast = "C:\CSV", .XmlSuperPassWord = "1234", .XmlLengthOfset = CStr(intOffset),
            .XmlSyohnTenpoLock = CStr(intLock), .XmlMultipleTax = CStr(intMultiTax)}
        Using sw As New StreamWriter(Path.Combine(AppDir, "INI", "H_Common.xml"), False, Encoding.GetEncoding("Shift_JIS"))
            Dim serializer As New XmlSerializer(GetType(cls共通.clsXml初期設定))
            serializer.Serialize(sw, xml)
        End Using
    End Sub

    Public Sub WriteHandy(ByVal strPort As String, ByVal strBaud As String, ByVal strPrinter As String)
        Dim ini As New frmH0604MT.HandyIni With {.XmlPort = strPort, .XmlBaudRate = strBaud, .XmlMyPrinter = strPrinter}
        Using sw As New StreamWriter(Path.Combine(AppDir, "INI", "Handy_B.xml"), False, Encoding.GetEncoding("Shift_JIS"))
            Dim serializer As New XmlSerializer(GetType(frmH0604MT.HandyIni))
            serializer.Serialize(sw, ini)
        End Using
    End Sub

    ''' <summary>
    ''' Runs body on a new UI thread (so the program's default form instances are new), with a
    ''' timer that answers the modal dialogs; closes every form afterwards.
    ''' </summary>
    Public Sub RunUI(ByVal body As Action)
        Dim err As Exception = Nothing
        Dim thread As New Thread(
            Sub()
                Dim tmr As New Windows.Forms.Timer With {.Interval = 50}
                AddHandler tmr.Tick, Sub() AnswerDialogs(tmr)
                tmr.Start()
                Try
                    body()
                Catch ex As Exception
                    err = ex
                End Try
                For Each frm In Application.OpenForms.Cast(Of Form)().ToList()
                    If frm.Modal Then frm.DialogResult = DialogResult.Cancel Else frm.Close()
                Next
                Pump(200)
                tmr.Stop()
            End Sub)
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        thread.Join()
        If err IsNot Nothing Then Throw New Exception(err.Message, err)
    End Sub

    Private Sub AnswerDialogs(ByVal tmr As Windows.Forms.Timer)
        For Each frm In Application.OpenForms.Cast(Of Form)().ToList()
            If Not frm.Modal OrElse Not frm.Visible OrElse frm.Tag IsNot Nothing Then Continue For
            frm.Tag = "answered"
            ' a dialog such as the file dialog's form is shown again later
            AddHandler frm.VisibleChanged, Sub() If Not frm.Visible Then frm.Tag = Nothing
            tmr.Stop()
            If frm.GetType().Name = "MessageBoxForm" Then
                Seen.Add(CStr(frm.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm)))
                frm.DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.OK)
            ElseIf Dialogs.Count > 0 Then
                Dialogs.Dequeue()(frm)
            Else
                frm.DialogResult = DialogResult.Cancel
            End If
            tmr.Start()
            Exit For
        Next
    End Sub

    ''' <summary>Pumps messages for ms milliseconds.</summary>
    Public Sub Pump(ByVal ms As Integer)
        WaitFor(Function() False, ms, False)
    End Sub

    ''' <summary>Pumps messages until cond holds; fails after ms milliseconds.</summary>
    Public Sub WaitFor(ByVal cond As Func(Of Boolean), Optional ByVal ms As Integer = 15000, Optional ByVal blnFail As Boolean = True)
        Dim datEnd As Date = Now.AddMilliseconds(ms)
        Do Until cond()
            If Now > datEnd Then
                If blnFail Then Throw New TimeoutException("not reached in " & ms & " ms; message boxes: " & String.Join(" / ", Seen))
                Exit Sub
            End If
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>Shows the program's main window as My.Application does, and waits for Shown.</summary>
    Public Function StartMain() As frmH0604MT
        Dim frm As frmH0604MT = H0604MT.My.MyProject.Forms.frmH0604MT
        frm.Show()
        WaitFor(Function() frm.lblMaxSendCount.Text.StartsWith("送信可能件数は 最大 "))
        Return frm
    End Function

    ''' <summary>Line by line, so that a failure shows the line that differs.</summary>
    Public Sub AssertLines(ByVal expected() As String, ByVal actual() As String)
        For i = 0 To Math.Min(expected.Length, actual.Length) - 1
            Assert.Equal(expected(i), actual(i))
        Next
        Assert.Equal(expected.Length, actual.Length)
    End Sub

    ''' <summary>The field at Shift_JIS byte intStart of a record, to its end or intLen bytes.</summary>
    Public Function Field(ByVal strLine As String, ByVal intStart As Integer, Optional ByVal intLen As Integer = -1) As String
        Dim bytLine = Encoding.GetEncoding("Shift_JIS").GetBytes(strLine)
        Return Encoding.GetEncoding("Shift_JIS").GetString(bytLine, intStart, If(intLen < 0, bytLine.Length - intStart, intLen))
    End Function

    ''' <summary>Shift_JIS lines of a file (CRLF ends each).</summary>
    Public Function SjisLines(ByVal strFile As String) As String()
        Return File.ReadAllText(strFile, Encoding.GetEncoding("Shift_JIS")).Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function
End Module
