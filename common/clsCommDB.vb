Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Text
Imports System.Xml.Serialization
Imports System.Data.OracleClient

Namespace clsCommDB

    ''' <summary>
    ''' 共通設定XML(プログラムフォルダ\INI\NNS_MATE.xml)の内容。全項目文字列で保持する。
    ''' </summary>
    Public Structure Xml初期設定Data
        ''' <summary>
        ''' The aggregation form converts Xml会社, Xml店舗 and Xml端末 with CInt, so these three must hold
        ''' numeric text.
        ''' </summary>
        Public Xml会社 As String
        Public Xml店舗 As String
        Public Xml名称 As String
        Public Xml端末 As String
        Public Xml端末名称 As String
        Public Xml担当者 As String
        Public Xml複数起動 As String
        Public Xmlオラクル As String            'DB接続文字列(Data Source=host:port/db;User Id=..;Password=..)
        Public XmlCSV_READ_PATH As String
        Public XmlCSV_READ_PATHLast As String
        Public XmlCSV_READ_Last As String
        Public XmlCSV_WRITE_PATH As String
        Public XmlCSV_WRITE_PATHLast As String
        Public XmlCSV_WRITE_Last As String       '1:前回の書出し先を使う
        Public XmlEXCEL_PATH As String
        Public XmlPDF_PATH As String
        Public XmlLOG_PATH As String            'エラーログフォルダ(空はプログラムフォルダ\LOG)
        Public XmlLOG As String
        Public Xml端末Level As String
        Public Xml担当Level As String
        Public XmlメンテMode As String
        Public Xml実行チェック As String
        Public XmlSuperPassWord As String
        Public XmlPrintNo As String
        Public Xml検索 As String
        Public Xml処理店舗 As String
        Public Xmlプリンター As String
        Public Xml週開始曜日 As String          '1:日曜 ～ 7:土曜 (Weekday の曜日番号)
        Public Xml下代表示 As String
        Public XmlTotalPage As String
    End Structure

    ''' <summary>
    ''' pfc共通開始 must run first: it fills Xml初期設定, which pfcDBOpen and the log folder lookup read,
    ''' and mstrPATH must be set before it.
    ''' </summary>
    Public Class mclsCommDB

        Public Const C_初期設定_File As String = "NNS_MATE.xml"

        ''' <summary>
        ''' Base folder: the settings file is INI\NNS_MATE.xml under it, and the default log folder
        ''' is LOG under it.
        ''' </summary>
        Public mstrPATH As String = ""                  'プログラムフォルダ
        Public Xml初期設定 As Xml初期設定Data
        ''' <summary>
        ''' Opened by pfcDBOpen; pfcGetSysdate and FncGET_MSG run on it and need it open.
        ''' </summary>
        Public mcnnMate As New OracleConnection

        Public mintSYSDATE As Integer                   'yyyymmdd
        Public mintSYSDATE_Time As Integer              'hhmmss
        Public mstrMsg_1 As String = ""
        Public mintPrintSEQ_999 As Integer

        'ファイル書出し(保存ダイアログ)
        Public mstrCSV_Write_Title As String = ""
        Public mstrCSV_Write_Path As String = ""
        Public mstrCSV_Write_Name As String = ""
        Public mstrCSV_Write_Filter As String = ""
        Public mstrCSV_Write_Filter_Chk As String = ""
        Public mstrCSV_Write_File_Name As String = ""
        Public mintCSV_Write_Status As Integer          '0:選択 1:ファイル名なし 2:キャンセル 9:エラー

        ''' <summary>
        ''' Used for the settings write-back, export lines and the log, so all of these files are
        ''' Shift_JIS.
        ''' </summary>
        Private Shared ReadOnly Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")
        ''' <summary>
        ''' One serializer is reused for both reading and writing the structure.
        ''' </summary>
        Private mserializer As New XmlSerializer(GetType(Xml初期設定Data))

        Private ReadOnly Property 初期設定_File As String
            Get
                ' When mstrPATH is empty, Path.Combine yields a path relative to the current
                ' directory.
                Return Path.Combine(mstrPATH, "INI", C_初期設定_File)
            End Get
        End Property

        '--------------------------------------------------------------------------------
        '　機能：共通開始処理(共通設定XMLの読込み)
        '　戻値：True 正常 / False 読込めない
        '--------------------------------------------------------------------------------
        Public Function pfc共通開始(ByVal objFrm As Object) As Boolean
            ' Any failure, such as a missing file or bad XML, is logged and returns False, leaving
            ' Xml初期設定 unchanged.
            Try
                Using stm As New FileStream(初期設定_File, FileMode.Open, FileAccess.Read)
                    Xml初期設定 = DirectCast(mserializer.Deserialize(stm), Xml初期設定Data)
                End Using
                Return True
            Catch ex As Exception
                ' If no load has succeeded yet, XmlLOG_PATH is still empty, so the entry goes to
                ' the LOG folder under mstrPATH.
                psbログ出力ERR("COMMDB", 初期設定_File, ex)
                Return False
            End Try
        End Function

        '--------------------------------------------------------------------------------
        '　機能：共通終了処理(共通設定XMLの書戻し)
        '--------------------------------------------------------------------------------
        Public Sub psb共通終了()
            Try
                ' Overwrites the whole file with the current values, including any changed at run
                ' time.
                Using sw As New StreamWriter(初期設定_File, False, Shift_JIS)
                    mserializer.Serialize(sw, Xml初期設定)
                End Using
            Catch ex As Exception
                psbログ出力ERR("COMMDB", 初期設定_File, ex)
            End Try
        End Sub

        '--------------------------------------------------------------------------------
        '　機能：DB接続(共通設定のXmlオラクル)
        '--------------------------------------------------------------------------------
        Public Function pfcDBOpen() As Boolean
            Try
                ' The connection string comes only from the settings, so pfc共通開始 must have
                ' succeeded first.
                mcnnMate.ConnectionString = Xml初期設定.Xmlオラクル
                mcnnMate.Open()
                Return True
            Catch ex As Exception
                psbログ出力ERR("COMMDB", "DB OPEN", ex)
                Return False
            End Try
        End Function

        '--------------------------------------------------------------------------------
        '　機能：サーバー日時取得 → mintSYSDATE(yyyymmdd) / mintSYSDATE_Time(hhmmss)
        '--------------------------------------------------------------------------------
        Public Function pfcGetSysdate() As Boolean
            Try
                ' Reads the database server's clock, not the PC's; both values come back as digit
                ' strings and are converted with CInt.
                Dim cmd As New OracleCommand("SELECT TO_CHAR(LOCALTIMESTAMP, 'YYYYMMDD') AS D, TO_CHAR(LOCALTIMESTAMP, 'HH24MISS') AS T", mcnnMate)
                Dim drd As OracleDataReader = cmd.ExecuteReader()
                ' A single row is expected.
                drd.Read()
                mintSYSDATE = CInt(drd("D"))
                mintSYSDATE_Time = CInt(drd("T"))
                drd.Close()
                Return True
            Catch ex As Exception
                psbログ出力ERR("COMMDB", "SYSDATE", ex)
                Return False
            End Try
        End Function

        '--------------------------------------------------------------------------------
        '　機能：メッセージ取得(メッセージマスター intFrom～intTo の先頭 → mstrMsg_1)
        '--------------------------------------------------------------------------------
        Public Function FncGET_MSG(ByVal intFrom As Integer, ByVal intTo As Integer) As Boolean
            Try
                ' Only the lowest-numbered message in the range is used.
                Dim cmd As New OracleCommand("SELECT MSG FROM MSGMF WHERE MSGNO BETWEEN :F AND :T ORDER BY MSGNO", mcnnMate)
                cmd.Parameters.AddWithValue(":F", intFrom)
                cmd.Parameters.AddWithValue(":T", intTo)
                Dim drd As OracleDataReader = cmd.ExecuteReader()
                ' The result is whether a row existed; when there is none, mstrMsg_1 keeps its
                ' previous value.
                FncGET_MSG = drd.Read()
                If FncGET_MSG Then mstrMsg_1 = CStr(drd("MSG"))
                drd.Close()
            Catch ex As Exception
                psbログ出力ERR("COMMDB", "MSGMF " & intFrom, ex)
                Return False
            End Try
        End Function

        '--------------------------------------------------------------------------------
        '　機能：書出しファイル選択(保存ダイアログ)
        '　　　　mintCSV_Write_Status 0:選択 1:ファイル名なし 2:キャンセル 9:エラー
        '--------------------------------------------------------------------------------
        Public Function pfcCSV_Write_Main() As Boolean
            ' Cleared first so a failed or cancelled choice leaves no stale name.
            mstrCSV_Write_File_Name = ""
            Try
                Using dlg As New SaveFileDialog
                    dlg.Title = mstrCSV_Write_Title
                    ' The remembered folder is used only if it still exists.
                    If mstrCSV_Write_Path <> "" AndAlso Directory.Exists(mstrCSV_Write_Path) Then dlg.InitialDirectory = mstrCSV_Write_Path
                    dlg.FileName = mstrCSV_Write_Name
                    dlg.Filter = mstrCSV_Write_Filter
                    If dlg.ShowDialog() <> DialogResult.OK Then
                        mintCSV_Write_Status = 2
                    ElseIf Path.GetFileNameWithoutExtension(dlg.FileName).Trim = "" Then
                        mintCSV_Write_Status = 1
                    Else
                        mstrCSV_Write_File_Name = dlg.FileName
                        ' Appends the required extension when it is missing, comparing
                        ' case-insensitively: with ".csv", "a.CSV" is kept and "a" becomes
                        ' "a.csv".
                        If mstrCSV_Write_Filter_Chk <> "" AndAlso Not mstrCSV_Write_File_Name.EndsWith(mstrCSV_Write_Filter_Chk, StringComparison.OrdinalIgnoreCase) Then
                            mstrCSV_Write_File_Name &= mstrCSV_Write_Filter_Chk
                        End If
                        ' Remembers the folder for the next dialog.
                        mstrCSV_Write_Path = Path.GetDirectoryName(mstrCSV_Write_File_Name)
                        mintCSV_Write_Status = 0
                    End If
                End Using
            Catch ex As Exception
                psbログ出力ERR("COMMDB", mstrCSV_Write_Title, ex)
                mintCSV_Write_Status = 9
            End Try
            Return mintCSV_Write_Status = 0
        End Function

        '--------------------------------------------------------------------------------
        '　機能：書出しファイルへ１行書込み(blnAppend False で新規作成)
        '--------------------------------------------------------------------------------
        Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strLine As String) As Boolean
            Try
                ' Opens and closes the file for every line. Pass False for the first line to
                ' create or empty the file and True afterwards; each line ends with CR LF.
                Using sw As New StreamWriter(mstrCSV_Write_File_Name, blnAppend, Shift_JIS)
                    sw.Write(strLine & vbCrLf)
                End Using
                Return True
            Catch ex As Exception
                psbログ出力ERR(strPGMID, mstrCSV_Write_File_Name, ex)
                Return False
            End Try
        End Function

        '--------------------------------------------------------------------------------
        '　機能：エラーログ出力(LOGフォルダ\プログラムID_ERR.log へ追記)
        '--------------------------------------------------------------------------------
        Public Sub psbログ出力ERR(ByVal strPGMID As String, ByVal strText As String, ByVal ex As Exception)
            Try
                Dim strDir As String = Xml初期設定.XmlLOG_PATH
                ' An empty log setting falls back to LOG under mstrPATH; CreateDirectory does
                ' nothing if the folder already exists.
                If strDir Is Nothing OrElse strDir.Trim = "" Then strDir = Path.Combine(mstrPATH, "LOG")
                Directory.CreateDirectory(strDir)
                Dim strLine As String = Format(Now, "yyyy/MM/dd HH:mm:ss") & vbTab & strPGMID & vbTab & strText
                ' Line breaks in the message are flattened so each entry stays on one
                ' tab-separated line.
                If ex IsNot Nothing Then strLine &= vbTab & ex.Message.Replace(vbCrLf, " ").Replace(vbLf, " ")
                File.AppendAllText(Path.Combine(strDir, strPGMID & "_ERR.log"), strLine & vbCrLf, Shift_JIS)
            Catch
                'ログが書けなくても処理は続ける
            End Try
        End Sub

    End Class

End Namespace
