Option Explicit On

Imports System.Data.Common
Imports System.IO
Imports Npgsql

''' <summary>
''' The program's globals: the common settings, the database objects and the function-key
''' colours, with the start-up and the master reads that the forms call.
''' </summary>
Module modMain

    Public Const C_DIR_HANDY As String = "\Handy"
    Public Const C_FILE_COMMON As String = "\INI\H_Common.xml"

    Public gstrPGMID As String = "H0604MT"
    Public gstrAPL_PATH As String = ""
    ''' <summary>"\" and the user folder given on the command line, or "" (verify mode when set).</summary>
    Public gstrUserDir As String = ""

    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gintIni端末 As Integer
    Public glngIni担当者 As Long
    Public gintIni担当Level As Integer
    Public gstrIniCSV_WRITE_PATHLast As String = ""
    Public gintIniSuperPassWord As Integer
    Public gintMaxSendCount As Integer = 100000
    ''' <summary>Extra bytes of a PLU record over 53: -2, 0, 8, 9, 13 or 42.</summary>
    Public gintLengthOfset As Integer
    ''' <summary>1: products are the shared TENPO 0 rows with stock in BSYOHN; 0: per store.</summary>
    Public gintSyohnTenpoLock As Integer
    Public gdtbBumon As New DataTable

    Public gobjCommDB As cls共通.mclsCommDB
    Public gobjSYOHN As clsSYOHN.mclsSYOHN
    Public gobjTAXMF As clsTAXMF.mclsTAXMF

    'ファンクションキーの色
    Public gcolBフリー As Color = Color.LightGray
    Public gcolFフリー As Color = Color.Black
    Public gcolB変更 As Color = Color.PaleGreen
    Public gcolF変更 As Color = Color.Black
    Public gcolB印字 As Color = Color.LightSkyBlue
    Public gcolF印字 As Color = Color.Black

    ''' <summary>
    ''' Reads the common settings into the globals. False, after its message, ends the program.
    ''' </summary>
    Public Function fncStartMain() As Boolean
        Dim strFileName As String
        gstrAPL_PATH = My.Application.Info.DirectoryPath
        gstrUserDir = ""
        If My.Application.CommandLineArgs.Count > 0 AndAlso Directory.Exists(gstrAPL_PATH & "\" & My.Application.CommandLineArgs(0)) Then
            gstrUserDir = "\" & My.Application.CommandLineArgs(0)
        End If
        strFileName = gstrAPL_PATH & gstrUserDir & C_FILE_COMMON
        If Not File.Exists(strFileName) Then
            MessageBox.Show("共通設定ファイル " & Path.GetFileName(strFileName) & " がありません", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        gobjCommDB = New cls共通.mclsCommDB
        If Not gobjCommDB.fncXml初期設定_Read(strFileName) Then
            MessageBox.Show("共通設定ファイル " & Path.GetFileName(strFileName) & " の内容が不正です。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        With gobjCommDB.Xml初期設定
            gintIni会社 = CInt(Val(.Xml会社))
            gintIni店舗 = CInt(Val(.Xml店舗))
            gintIni端末 = CInt(Val(.Xml端末))
            glngIni担当者 = CLng(Val(.Xml担当者))
            gintIni担当Level = CInt(Val(.Xml担当Level))
            gstrIniCSV_WRITE_PATHLast = .XmlCSV_WRITE_PATHLast
            gintIniSuperPassWord = CInt(Val(.XmlSuperPassWord))
            gintLengthOfset = CInt(Val(.XmlLengthOfset))
            gintSyohnTenpoLock = CInt(Val(.XmlSyohnTenpoLock))
            Dim csb As New NpgsqlConnectionStringBuilder
            csb.Host = .XmlServer
            csb.Port = CInt(Val(.XmlPort))
            csb.Database = .XmlDatabase
            csb.Username = .XmlUser
            csb.Password = .XmlPassword
            gobjCommDB.CommConnection = New NpgsqlConnection(csb.ConnectionString)
        End With
        Return True
    End Function

    ''' <summary>
    ''' Opens the database and creates the master objects on it: "" when done, else the message.
    ''' </summary>
    Public Function fncInitDB() As String
        Try
            gobjCommDB.CommConnection.Open()
        Catch ex As Exception
            Return "データベースに接続できません。" & vbCrLf & ex.Message
        End Try
        gobjSYOHN = New clsSYOHN.mclsSYOHN(gobjCommDB.CommConnection)
        gobjTAXMF = New clsTAXMF.mclsTAXMF(gobjCommDB.CommConnection)
        Return ""
    End Function

    ''' <summary>Fills dtb with the company's rows of the master strTable, in CD order.</summary>
    Public Function GetMaster(ByVal dtb As DataTable, ByVal strTable As String, ByVal objTran As DbTransaction) As Boolean
        Using cmd As DbCommand = gobjCommDB.CommConnection.CreateCommand()
            cmd.Transaction = objTran
            cmd.CommandText = "select * from " & strTable & " where KAISYA = @KAISYA order by CD"
            Dim prm As DbParameter = cmd.CreateParameter()
            prm.ParameterName = "KAISYA"
            prm.Value = gintIni会社
            cmd.Parameters.Add(prm)
            Return fncFill(cmd, dtb)
        End Using
    End Function

    ''' <summary>Fills dtb, emptied first, with the rows of strSQL.</summary>
    Public Function fncGet_DataTable(ByVal strSQL As String, ByVal dtb As DataTable) As Boolean
        Using cmd As DbCommand = gobjCommDB.CommConnection.CreateCommand()
            cmd.CommandText = strSQL
            Return fncFill(cmd, dtb)
        End Using
    End Function

    Private Function fncFill(ByVal cmd As DbCommand, ByVal dtb As DataTable) As Boolean
        Try
            dtb.Clear()
            Using reader As DbDataReader = cmd.ExecuteReader()
                dtb.Load(reader)
            End Using
        Catch ex As Exception
            gobjCommDB.psbログ出力ERR(gstrPGMID, cmd.CommandText, ex)
            Return False
        End Try
        Return True
    End Function
End Module
