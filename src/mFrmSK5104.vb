' Runs as a hidden, disabled launcher form that prepares shared state and then hands control to
' the print-range form. Load runs common startup and opens or adopts the Oracle connection, then
' gives that connection and the common DB object to the shared lookup objects and the print-range
' form. It also copies initial settings into globals, reads the screen definition, fetches the
' fiscal start month and closing day, and builds the data tables. Shown wires the print-range
' form's events to handlers on this form, copies the definition arrays into it, configures its
' header and function-key panels, reads the command data and shows it modally. When that dialog
' returns, this form closes, and FormClosed writes settings back, ends common processing and
' releases the globals.
Option Strict Off
Option Explicit On

Imports SK5104.ModSK5104_Main
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class mFrmSK5104
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加

    End Sub

    'フォームは、コンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components is disposed only on an explicit Dispose call (disposing True), not when
        ' called from finalization.
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'mFrmSK5104
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(115, 26)
        Me.ControlBox = False
        Me.Enabled = False
        Me.ForeColor = System.Drawing.Color.White
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "mFrmSK5104"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = ""
        Me.TransparencyKey = System.Drawing.Color.White
        Me.ResumeLayout(False)

    End Sub

#End Region


#Region "システム定数"


    ''' <summary>
    ''' True only when Load opened the connection through gobjCommDB; FormClosed closes the
    ''' connection only in that case, so a connection supplied from outside stays open.
    ''' </summary>
    Private mblnDBOpen As Boolean

    '変数
    Private mstr画面定義_File As String = "\INI\SK5104_SKUﾌｫﾛｰ分析.xml"
    Private mstrXml画面定義_File As String '画面定義XmlFile

    Dim Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

    ' 読込んだXMLの内容を保持する変数の宣言
    Public mXml画面定義 As XmlData

    ' シリアル化(XMLの吐き出し/読込み)を行う
    Private serializer As New System.Xml.Serialization.XmlSerializer(GetType(XmlData))

    Private mdecRec_Cnt As Decimal
    Private mdecRec_Cnt_M As Decimal
    Private mdecRec_Cnt_T As Decimal

    Private mTxtBox As NnsTextBox.NnsTextBox

    Private mintTag As Integer
    Private mstrCommand As String
    Private mintBakGot_e As Integer
    Private mblnBumonFree_Get As Boolean = False
    Private mblnMakerFree_Get As Boolean = False
    Private mblnkisetFree_Get As Boolean = False

#End Region

#Region " データベース接続関係用変数 "
    'データベース用変数
    Public mcnnMate As New System.Data.OracleClient.OracleConnection
    ''' <summary>
    ''' FncSQL_write_Exec attaches this transaction to every command it runs; while it is Nothing
    ''' the statement runs outside any explicit transaction.
    ''' </summary>
    Public mtrnOracle As System.Data.OracleClient.OracleTransaction
    ''' <summary>
    ''' Shared by every FncSQL_write_Exec call, which overwrites its text, type and connection each
    ''' time.
    ''' </summary>
    Public mcmdMate As New OracleClient.OracleCommand
    Public drdMate As System.Data.OracleClient.OracleDataReader
    Public mintSyohn_Co As Integer
#End Region

    ''' <summary>
    ''' The settings are copied into Xml初期設定 before psb共通終了 runs, so that call sees the current
    ''' operator, level and last CSV write path; the globals are released only after the connection
    ''' is handled.
    ''' </summary>
    Private Sub mFrmSK5104_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        ' Operator is zero-padded to five digits and level to one, e.g. 12 becomes "00012" and
        ' level 3 becomes "3".
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast
        '共通処理 終了処理
        Call gobjCommDB.psb共通終了()
        ' Closes the connection only if Load opened it here; a connection that was already open at
        ' Load belongs to its opener.
        If mblnDBOpen = True Then
            gobjCommDB.mcnnMate.Close()

        End If
        ' After these assignments any further use of the released objects would raise a null
        ' reference, so nothing may touch them once the form has closed.
        gobjCommDB = Nothing

        gobjTenpo = Nothing
        gobjDbnri = Nothing
        gobjBunri = Nothing
        gobjBumon = Nothing
        gobjTanto = Nothing
        gobjSiire = Nothing
        gobjMaker = Nothing
        gobjRegmf = Nothing
        gobjSystm = Nothing

        'CLASS
        gobjClass = Nothing
        gobjSname = Nothing
        gobjHinban = Nothing

        gFrmMs_Get = Nothing
        gFrm集計明細 = Nothing
        gFrmプリント範囲 = Nothing
    End Sub

    ''' <summary>
    ''' The order matters: common startup, then connection, then sharing the connection, then
    ''' settings, then screen definition, then the system fetch that needs both the connection and
    ''' the company code.
    ''' </summary>
    Private Sub mFrmSK5104_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        gstrVER = "Ver " & ProductVersion.ToString

        gstrAPL_PATH = Application.StartupPath
        gobjCommDB.mstrPATH = gstrAPL_PATH
        '共通処理 開始処理
        If gobjCommDB.pfc共通開始(Nothing) = False Then
            ' End stops the whole process at once, so FormClosed and its cleanup never run on this
            ' path.
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If

        'DB接続すでに終わっているか？（動作確認のため)
        If mcnnMate.State = ConnectionState.Closed Then
            'DB接続
            If gobjCommDB.pfcDBOpen = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            End If
            ' Replaces the form's own connection object with the common one, so this form's
            ' commands run on the same connection as the lookup objects.
            mcnnMate = gobjCommDB.mcnnMate
            mblnDBOpen = True
        Else
            gobjCommDB.mcnnMate = mcnnMate
            mblnDBOpen = False
        End If
        ' Every lookup object and the two subforms get the same connection; this must happen
        ' before any of them query, e.g. fncシステム_get below.
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        gobjDbnri.mcnnMate = gobjCommDB.mcnnMate
        gobjBunri.mcnnMate = gobjCommDB.mcnnMate
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjSiire.mcnnMate = gobjCommDB.mcnnMate
        gobjMaker.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn.mcnnMate = gobjCommDB.mcnnMate

        gobjKmf.mcnnMate = gobjCommDB.mcnnMate

        'CLASS
        gobjClass.mcnnMate = gobjCommDB.mcnnMate
        gobjSname.mcnnMate = gobjCommDB.mcnnMate
        gobjHinban.mcnnMate = gobjCommDB.mcnnMate

        '期首取得のためのクラス・構造体
        gobjRegmf.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate

        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate
        gFrm集計明細.gcnnMate = gobjCommDB.mcnnMate

        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate

        gobjTenpo.mobjcommDB = gobjCommDB
        gobjDbnri.mobjcommDB = gobjCommDB

        gobjBunri.mobjcommDB = gobjCommDB
        gobjBumon.mobjcommDB = gobjCommDB

        gobjTanto.mobjcommDB = gobjCommDB
        gobjSiire.mobjcommDB = gobjCommDB

        gobjMaker.mobjcommDB = gobjCommDB

        gobjRegmf.mobjcommDB = gobjCommDB
        gobjSystm.mobjcommDB = gobjCommDB

        gobjSyohn.mobjcommDB = gobjCommDB
        gobjKmf.mobjcommDB = gobjCommDB

        'CLASS
        gobjClass.mobjcommDB = gobjCommDB
        gobjSname.mobjcommDB = gobjCommDB
        gobjHinban.mobjcommDB = gobjCommDB
        gFrmプリント範囲.gobjCommDB = gobjCommDB

        '発注日取得
        gobjCommDB.pfcGetSysdate()
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        ' The initial settings are copied into globals here; FormClosed writes the operator, level
        ' and last CSV write path back.
        gintIni会社 = gobjCommDB.Xml初期設定.Xml会社
        gintIni店舗 = gobjCommDB.Xml初期設定.Xml店舗
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        gintIni端末 = gobjCommDB.Xml初期設定.Xml端末
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        glngIni担当者 = gobjCommDB.Xml初期設定.Xml担当者
        gintInt複数起動 = gobjCommDB.Xml初期設定.Xml複数起動
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = gobjCommDB.Xml初期設定.XmlCSV_READ_Last

        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last

        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG

        gintIni端末Level = gobjCommDB.Xml初期設定.Xml端末Level
        gintIni担当Level = gobjCommDB.Xml初期設定.Xml担当Level
        gintIniメンテMode = gobjCommDB.Xml初期設定.XmlメンテMode
        gblnIni実行chk = gobjCommDB.Xml初期設定.Xml実行チェック
        gintIniSuperPassWord = gobjCommDB.Xml初期設定.XmlSuperPassWord
        gintIniPrintNo = gobjCommDB.Xml初期設定.XmlPrintNo
        gintIni検索 = gobjCommDB.Xml初期設定.Xml検索
        gintIni処理店舗 = gobjCommDB.Xml初期設定.Xml処理店舗
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター
        gintIni週開始曜日 = gobjCommDB.Xml初期設定.Xml週開始曜日
        gintIni下代表示 = gobjCommDB.Xml初期設定.Xml下代表示
        gintIniTotalPage = gobjCommDB.Xml初期設定.XmlTotalPage   'ﾄｰﾀﾙﾍﾟｰｼﾞ



        ' Command() returns the raw command-line argument string of the process.
        mstrCommand = Command()

        '画面定義XMLファイルの読込み
        Call subXml_画面定義_Read()
        ' An unreadable screen definition has closed the form; the start goes no further.
        If IsDisposed Then Exit Sub

        gFrmプリント範囲.rbn1_3.Width = 155
        '期首月取得-----------------------------
        gobjSystm.subシステム_Clear_All()
        gobjSystm.mudtSYSTM(0).mintKAISYA = gintIni会社
        '期首月取得
        gobjSystm.fncシステム_get()

        gint期首 = gobjSystm.mudtSYSTM(0).mintHAJIME
        gint締日 = gobjSystm.mudtSYSTM(0).mintSIME

        'DataTable作成
        subMainDataTable_Set()
        sub品番DataTable_Set()
        sub色別DataTable_Set()
        sub店別DataTable_Set()
        subHINBANDataTable_Set()

    End Sub
    '--------------------------------------------------------------------------------
    '　機能：開始遷移処理
    '　引数：無
    '　戻値：無
    '--------------------------------------------------------------------------------
    Private Sub FrmSK5104_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' mono raises Shown even for a form that Load has closed.
        If IsDisposed Then Exit Sub

        ' Handlers are added each time Shown runs; Shown fires once per form, so each event gets
        ' one handler.
        With gFrmプリント範囲
            AddHandler .Frmプリント範囲_ShownGo, AddressOf gFrmプリント範囲_ShownGo
            AddHandler .Frmプリント範囲_Disp_New_Go, AddressOf gFrmプリント範囲_Disp_New_Go
            AddHandler .Frmプリント範囲_Out, AddressOf gFrmプリント範囲_Out
            AddHandler .Frmプリント範囲_TxtIn, AddressOf gFrmプリント範囲_TxtIn
            AddHandler .Frmプリント範囲_Lost, AddressOf gFrmプリント範囲_Lost
            AddHandler .Frmプリント範囲_Got, AddressOf gFrmプリント範囲_Got
            AddHandler .Frmプリント範囲_Txtchg, AddressOf gFrmプリント範囲_TxtChg
            AddHandler .Frmプリント範囲_Rbn1Chg, AddressOf gFrmプリント範囲_Rbn1Chg
            AddHandler .Frmプリント範囲_Rbn2Chg, AddressOf gFrmプリント範囲_Rbn2Chg
            AddHandler .Frmプリント範囲_Rbn3Chg, AddressOf gFrmプリント範囲_Rbn3Chg
            AddHandler .Frmプリント範囲_Chk1Chg, AddressOf gFrmプリント範囲_Chk1Chg
            AddHandler .Frmプリント範囲_Chk2chg, AddressOf gFrmプリント範囲_Chk2Chg

            .mstr画面定義_File = mstr画面定義_File
            ' The ReDim allocates a new array one element longer than the source, but the next
            ' assignment replaces it with the global array itself, so both forms share the same
            ' array and see each other's changes.
            ReDim .gudtCommandData(gudtCommandData.Length)
            .gudtCommandData = gudtCommandData
            ReDim .gudtチェックボックス項目Data(gudtチェックボックス項目Data.Length)
            .gudtチェックボックス項目Data = gudtチェックボックス項目Data
            ReDim .gudtラジオボックス項目Data(gudtラジオボックス項目Data.Length)
            .gudtラジオボックス項目Data = gudtラジオボックス項目Data
            ReDim .gudt項目Data(gudt項目Data.Length)
            .gudt項目Data = gudt項目Data

            gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd
            .Text = gstrPGMID & " " & Replace(Replace(gHeaderTitle, "　", ""), " ", "")

            .CntHP.mcntHP_Init()
            'ヘッダー名の定義

            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_NAME(1) = gstrName
            .CntHP.mcntHP_NAME(2) = gstrVER
            .CntHP.mcntHP_NAME(3) = "店舗番号:"
            .CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")
            .CntHP.mcntHP_NAME(5) = "端末番号:"
            .CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")
            .CntHP.mcntHP_NAME(7) = "担当者:"
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")

            If Len(mXml画面定義.Xmlプリンター.Trim) > 0 Then
                .CntHP.mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
            End If
            .CntHP.mcntHP_Disp()

            ' The mcntFPintF_FUNC flags set the initial enabled state drawn by cntsubFP_Disp(1);
            ' the Fkey values set further down then override some of them.
            .CntFP.mcntFP_Init()	'ファンクションパネル初期化
            .CntFP.mcntFPintF_FUNC(0) = True
            .CntFP.mcntFPintF_FUNC(1) = True
            '終了
            .CntFP.mcntFPstrL_NAME(1) = "F1"
            .CntFP.mcntFPstrB_NAME(1) = "終了"
            .CntFP.mcntFPcolBColor(1) = Color.LightCoral
            .CntFP.mcntFPcolFColor(1) = Color.Black
            '中止
            .CntFP.mcntFPintF_FUNC(3) = False
            .CntFP.mcntFPstrL_NAME(3) = "F3"
            .CntFP.mcntFPstrB_NAME(3) = "中止"
            .CntFP.mcntFPcolBColor(3) = Color.LightPink
            .CntFP.mcntFPcolFColor(3) = Color.Red

            '表示
            .CntFP.mcntFPintF_FUNC(5) = False
            .CntFP.mcntFPstrL_NAME(5) = "F5"
            .CntFP.mcntFPstrB_NAME(5) = "表示"
            .CntFP.mcntFPcolBColor(5) = gcolB表示
            .CntFP.mcntFPcolFColor(5) = gcolF表示

            '即印字
            .CntFP.mcntFPintF_FUNC(6) = False
            .CntFP.mcntFPstrL_NAME(6) = "F6"
            .CntFP.mcntFPstrB_NAME(6) = "即印字"
            .CntFP.mcntFPcolBColor(6) = gcolB即印字
            .CntFP.mcntFPcolFColor(6) = gcolF即印字
            'PDF
            .CntFP.mcntFPintF_FUNC(7) = False
            .CntFP.mcntFPstrL_NAME(7) = "F7"
            .CntFP.mcntFPstrB_NAME(7) = "ＰＤＦ"
            .CntFP.mcntFPcolBColor(7) = gcolBＰＤＦ
            .CntFP.mcntFPcolFColor(7) = gcolFＰＤＦ
            'CSV
            .CntFP.mcntFPintF_FUNC(8) = False
            .CntFP.mcntFPstrL_NAME(8) = "F8"
            .CntFP.mcntFPstrB_NAME(8) = "ＣＳＶ"
            .CntFP.mcntFPcolBColor(8) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(8) = gcolFＣＳＶ

            .CntFP.mcntFPintF_FUNC(9) = False
            .CntFP.mcntFPstrL_NAME(9) = "F9"
            .CntFP.mcntFPstrB_NAME(9) = "再表示"
            .CntFP.mcntFPcolBColor(9) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(9) = gcolFＣＳＶ

            .CntFP.mcntFPintF_FUNC(12) = True
            .CntFP.mcntFPstrL_NAME(12) = "F12"
            .CntFP.mcntFPstrB_NAME(12) = "実行"
            .CntFP.mcntFPcolBColor(12) = Color.White
            .CntFP.mcntFPcolFColor(12) = Color.Black

            '担当者
            .CntFP.mcntFPintF_FUNC(13) = False
            .CntFP.mcntFPstrL_NAME(13) = "F1 "
            .CntFP.mcntFPstrB_NAME(13) = "担当者"
            .CntFP.mcntFPcolBColor(13) = Color.LightGray
            .CntFP.mcntFPcolFColor(13) = Color.Black

            '設定
            .CntFP.mcntFPintF_FUNC(17) = False
            .CntFP.mcntFPstrL_NAME(17) = "F5 "
            .CntFP.mcntFPstrB_NAME(17) = "設定"
            .CntFP.mcntFPcolBColor(17) = Color.LightGray
            .CntFP.mcntFPcolFColor(17) = Color.Black
            Dim i As Integer
            ' Copies panel flags 1 to 24 into Fkey so that the first display matches the panel
            ' definition.
            For i = 1 To 24
                .Fkey(i) = .CntFP.mcntFPintF_FUNC(i)
            Next
            .CntFP.cntsubFP_Disp(1)

            .mblnChk_Cancel = False

            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
            .CntHP.mcntHP_Disp()
            ' After the first display F3, F13 and F17 become enabled although their panel flags
            ' were False; subFkey_Function applies this final set.
            .Fkey(1) = True '終了
            .Fkey(3) = True '中止
            .Fkey(5) = False '表示
            .Fkey(6) = False '即印字
            .Fkey(7) = False 'PDF
            .Fkey(8) = False 'CSV
            .Fkey(9) = False '再表示
            .Fkey(12) = True '実行
            .Fkey(13) = True 'F13
            .Fkey(17) = True
            .subFkey_Function()
            .CntFP.mcntFPintPbar(0) = 0
            .CntFP.cntsubFP_Disp(6)
            ' Default radio selections: the first choice for groups 1 and 2, the second choice for
            ' group 3.
            .gudtラジオボックス項目Data(C_ラジオ1).mblnchkNm1_Chk = True
            .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm1_Chk = True
            .gudtラジオボックス項目Data(C_ラジオ3).mblnchkNm2_Chk = True
            'コマンドの読込み
            Call subCommand_処理()
            '全部門  Freeflag取得
            Call subMF_Index_Get()
            mintBakGot_e = 102
            'メニュー画面表示
            .ShowDialog()
            '画面クローズ
            Me.Close()
        End With

    End Sub
    ''' <summary>
    ''' Only element 1 of the command data is read; empty gives the basic type, otherwise Val parses
    ''' leading digits, e.g. "3" gives 3, "12x" gives 12 and "abc" gives 0.
    ''' </summary>
    Private Sub subCommand_処理()

        If gudtCommandData(1).mstrConnand = "" Then
            '引継ぎデータなし
            gint処理タイプ = C_基本
        Else
            '引継ぎデータあり
            gint処理タイプ = Val(gudtCommandData(1).mstrConnand)
        End If

    End Sub
    ''' <summary>
    ''' Runs four index rebuilds in a fixed order and stops at the first failure, e.g. if
    ''' SITZM_IDX_4 fails then IDOTZ_IDX_4 and URTZM_IDX_4 are not attempted; returns True only when
    ''' all four succeed.
    ''' </summary>
    Private Function FncTable_Index_Rebuild() As Boolean


        FncTable_Index_Rebuild = True

        '在庫マスターファイル
        Dim strSQL As String = " ALTER INDEX ZAITZ_IDX_4 REBUILD "
        If FncSQL_write_Exec(strSQL) = True Then
            strSQL = " ALTER INDEX SITZM_IDX_4 REBUILD "
            If FncSQL_write_Exec(strSQL) = True Then
                '移動伝票ファイル
                strSQL = " ALTER INDEX IDOTZ_IDX_4 REBUILD "
                If FncSQL_write_Exec(strSQL) = True Then
                    '売上伝票ファイル
                    strSQL = " ALTER INDEX URTZM_IDX_4 REBUILD "
                    If FncSQL_write_Exec(strSQL) = True Then
                    Else
                        FncTable_Index_Rebuild = False
                    End If
                Else
                    FncTable_Index_Rebuild = False
                End If
            Else
                FncTable_Index_Rebuild = False
            End If
        Else
            FncTable_Index_Rebuild = False
        End If


    End Function
    ''' <summary>
    ''' Runs one statement on the form's connection; any exception is logged with the SQL text and
    ''' turned into False, so callers must check the result rather than catch.
    ''' </summary>
    Private Function FncSQL_write_Exec(ByVal strSQL As String) As Boolean

        Try
            With mcmdMate
                .CommandType = CommandType.Text
                .CommandText = strSQL
                ' After Load this is the common object's connection, so statements share it with
                ' the lookup objects.
                .Connection = mcnnMate
            End With
            '****トランザクション追加**************************************************************
            mcmdMate.Transaction = mtrnOracle
            '****************************************************************************************
            mcmdMate.ExecuteNonQuery()
            FncSQL_write_Exec = True

        Catch ex As Exception
            gobjCommDB.psbログ出力ERR(gstrPGMID, strSQL, Nothing)
            FncSQL_write_Exec = False
        End Try

    End Function
End Class
