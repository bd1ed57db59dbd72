' Holds the program-wide state for SK5104 and a few code-to-name lookups. It gathers settings,
' shared DataTables, single shared instances of master classes and forms, key colours,
' function-key and caller constants, and running totals. Any form can read and overwrite all of
' it. The store, department and maker lookups search tables that belong to the gFrmプリント範囲
' instance. The data-name lookup searches this module's gdtbsname, and the item-number lookup asks
' gobjHinban. Each table must be loaded with a primary key before its lookup runs, because
' DataRowCollection.Find throws when the table has no primary key.
Imports System.Data.OracleClient

Module ModSK5104_Main

    'アプリケーション情報
    Public gstrName As String = "NNS_MATE"
    Public gstrVER As String = ""       'Ver
    Public gstrPGMID As String = "SK5104"         '実際この部分がプログラムNoになる

    ''' <summary>
    ''' None of these settings fields is assigned in this module. gintIni会社 is the only one read
    ''' here, where it is passed to gobjHinban as the company key.
    ''' </summary>
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Long
    Public gintInt複数起動 As Integer
    Public gstrIniオラクル As String                                                            'ADD 2014/08/25
    Public gstrIniCSV_READ_PATH As String                                                       'ADD 2013/11/10
    Public gstrIniCSV_READ_PATHLast As String                                                   'ADD 2013/11/10
    Public gintIniCSV_READ_Last As Integer                                                      'ADD 2013/11/10
    Public gstrIniCSV_WRITE_PATH As String                                                      'ADD 2013/11/10
    Public gstrIniCSV_WRITE_PATHLast As String                                                  'ADD 2013/11/10
    Public gintIniCSV_WRITE_Last As Integer                                                      'ADD 2013/11/10
    Public gstrIniEXCEL_PATH As String                                                          'ADD 2013/11/10
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String                                                            'ADD 2014/08/25
    Public gintIni端末Level As Integer                                                          'ADD 2012/09/17
    Public gintIni担当Level As Integer                                                          'ADD 2012/09/17
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer                                                      'ADD 2013/01/30
    Public gintIniPrintNo As Integer                                                            'ADD 2013/02/28
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer
    Public gstrIniプリンター As String
    Public gintIni週開始曜日 As Integer
    Public gintIniTotalPage As Integer                                                          'ADD 2013/01/29
    Public gintIni下代表示 As Integer                                                          'ADD 2016/07/25

    Public gstrAPL_PATH As String
    Public gintSTART_Date As Integer                                                'ADD 2013/01/29
    Public gintSTART_Time As Integer                                                'ADD 2013/01/29
    Public gint期首 As Integer                                                      'ADD 2013/11/13
    Public gint締日 As Integer                                                      'ADD 2013/12/02
    Public gintPrintType As Integer

    ''' <summary>
    ''' These tables are declared without New, so they stay Nothing until something assigns them.
    ''' Touching Rows or Columns before then throws NullReferenceException.
    ''' </summary>
    Public gdtb週COLOR As DataTable
    Public gdtb週明細 As DataTable
    Public gdtb店COLOR As DataTable
    Public gdtb店明細 As DataTable
    Public gdtb店TENPO As DataTable
    Public gintBUMON_Co As Integer
    Public gintMainDate As Integer
    Public gintS_Date As Integer
    Public gintE_Date As Integer
    Public gintLANK As Integer
    ''' <summary>
    ''' UriData is a structure, so gItemData starts with its integers at 0 and strHINBAN Nothing.
    ''' Assigning it to another variable copies the fields rather than sharing them.
    ''' </summary>
    Public gSelRow As DataRow
    Public gItemData As UriData
    Public gHeaderTitle As String
    Public gintRbnFlag As Integer
    Public gstrPrinterNm As String
    ''' <summary>
    ''' An IntPtr field starts as IntPtr.Zero until it is assigned.
    ''' </summary>
    Public gHandle As IntPtr

    Public mblnFromTo As Boolean
    'データベースオープン

    Public mcnnMate As New OracleConnection

    '各種クラスモジュールの宣言
    Public gobjCommDB As New clsCommDB.mclsCommDB
    Public gobjTenpo As New clsTENPO.mclsTENPO      ' 店マスター
    Public gobjDbnri As New clsDBNRI.mclsDBNRI      ' DB管理マスター
    Public gobjBunri As New clsBUNRI.mclsBUNRI      ' 分類
    Public gobjBumon As New clsBUMON.mclsBUMON      ' 部門マスター
    Public gobjRegmf As New clsREGMF.mclsREGMF      ' レジマスター
    Public gobjSystm As New clsSYSTM.mclsSYSTM      ' システムマスター
    Public gobjTanto As New clsTANTO.mclsTANTO      ' 担当者
    Public gobjSiire As New clsSIIRE.mclsSIIRE      ' Siireマスター
    Public gobjMaker As New clsMAKER.mclsMAKER      ' メーカー
    Public gobjSyohn As New clsSYOHN.mclsSYOHN      ' 商品名称マスター
    Public gobjKmf As New clsKMF.mclsKMF            '項目
    Public gobjClass As New clsCLASS.mclsCLASS      ' クラス
    Public gobjSname As New clsSNAME.mclsSNAME      ' データ名称
    Public gobjHinban As New clsHINBAN.mclsHINBAN   '品番
    Public gobjPassWord As New cls共通.mFrmPassWord
    Public gobj日付管理 As New cls共通.mCls日付管理

    ''' <summary>
    ''' These forms are also single instances made at module initialisation. Showing one again
    ''' reuses the same object and whatever control state it kept.
    ''' </summary>
    Public gFrmMs_Get As New frmMASTER_GET.mfrmMASTER_GET
    Public gFrm集計明細 As New Frm集計明細.mFrm集計明細
    Public gFrmプリント範囲 As New Frmプリント範囲.mFrmプリント範囲
    Public gFrmSK5104 As New mFrmSK5104
    Public gFrmｱｲﾃﾑ別ﾍﾞｽﾄ品番 As New Frmｱｲﾃﾑ別ﾍﾞｽﾄ品番
    Public gFrm週間SKU分析 As New Frm週間SKU分析
    Public gFrm店舗SKU分析 As New Frm店舗SKU分析

    ''' <summary>
    ''' Each gcolF colour has a paler gcolB partner of the same hue. For example, the 表示 pair is
    ''' 40,255,40 and 190,255,190.
    ''' </summary>
    Public gcolF表示 As Color = Color.FromArgb(40, 255, 40)                        'MENTE FUNCTION ｷｰ用
    Public gcolF即印字 As Color = Color.FromArgb(255, 130, 0)                      'MENTE FUNCTION ｷｰ用
    Public gcolFＰＤＦ As Color = Color.FromArgb(255, 0, 130)                       'MENTE FUNCTION ｷｰ用
    Public gcolFＣＳＶ As Color = Color.FromArgb(0, 130, 255)                       'MENTE FUNCTION ｷｰ用
    Public gcolB表示 As Color = Color.FromArgb(190, 255, 190)                      'MENTE FUNCTION ｷｰ用
    Public gcolB即印字 As Color = Color.FromArgb(255, 255, 190)                    'MENTE FUNCTION ｷｰ用
    Public gcolBＰＤＦ As Color = Color.FromArgb(255, 190, 255)                     'MENTE FUNCTION ｷｰ用
    Public gcolBＣＳＶ As Color = Color.FromArgb(190, 255, 255)                     'MENTE FUNCTION ｷｰ用

    ''' <summary>
    ''' These tables are created empty, with no columns. Code that reads them must wait until
    ''' columns and rows have been added.
    ''' </summary>
    Public gdtbMain As New DataTable                                                'SalesQue 登録データ保全用
    Public gdtbMain_Total As New DataTable                                          'SalesQue 登録データ保全用(全店)
    Public gdtbHINBAN As New DataTable
    Public gdtbWORK As New DataTable
    Public gdtb品番 As New DataTable
    Public gdtb品番_Total As New DataTable
    Public gdtb色別 As New DataTable
    Public gdtb店別 As New DataTable
    ''' <summary>
    ''' The week column, colour and size counters start at zero.
    ''' </summary>
    Public gint週Yoko_CO As Integer = 0
    Public gint週Color_Co As Integer = 0
    Public gint週Size_Co As Integer = 0
    ''' <summary>
    ''' Two separate function-key panel controls are kept, one of each panel type.
    ''' </summary>
    Public gcntFP As New cntFkeyPanel.cntFkeyPanel
    Public gcntFP1 As New cntFkeyPanel86.cntFkeyPanel86


    Public gintRbn1_Type As Integer = 0
    Public gintRbn2_Type As Integer = 0
    Public gintRbn3_Type As Integer = 0

    Public gblnChk1_Flag1 As Boolean = False
    Public gblnChk1_Flag2 As Boolean = False
    Public gblnChk1_Flag3 As Boolean = False
    Public gblnChk1_Flag4 As Boolean = False
    Public gblnChk1_Flag5 As Boolean = False
    Public gblnChk1_Flag6 As Boolean = False
    Public gblnChk1_Flag7 As Boolean = False
    Public gblnChk1_Flag8 As Boolean = False

    ''' <summary>
    ''' These are this module's own master tables. The store, department and maker lookups below do
    ''' not read them; they read the same-named tables on gFrmプリント範囲. Only gdtbsname is read here.
    ''' </summary>
    Public gdtbTenpo As New DataTable       ' 店マスター
    Public gdtbDbnri As New DataTable       ' DB管理マスター
    Public gdtbBunri As New DataTable       ' 分類
    Public gdtbBumon As New DataTable       ' 部門マスター
    Public gdtbSiire As New DataTable       ' 仕入先
    Public gdtbMaker As New DataTable       ' メーカー
    Public gdtbTanto As New DataTable       ' 担当者
    Public gdtbSyohn As New DataTable       ' 商品名称
    Public gdtbKmf As New DataTable         ' 項目
    Public gdtbClass As New DataTable       ' クラスマスター
    Public gdtbsname As New DataTable       ' データ名称

    ''' <summary>
    ''' The number in brackets is an upper bound, so these arrays hold 6, 5, 3, 4 and 24 elements,
    ''' each starting at index 0.
    ''' </summary>
    Public gudtCommandData(5) As Frmプリント範囲.mFrmプリント範囲.Command項目
    Public gudt帳票ヘッダー項目Data(4) As 帳票ヘッダー項目
    Public gudtチェックボックス項目Data(2) As Frmプリント範囲.mFrmプリント範囲.チェックボックス項目
    Public gudtラジオボックス項目Data(3) As Frmプリント範囲.mFrmプリント範囲.チェックボックス項目
    Public gudt項目Data(23) As Frmプリント範囲.mFrmプリント範囲.項目


    ''' <summary>
    ''' Thirty header text slots, each Nothing until it is assigned.
    ''' </summary>
    Public Structure 帳票ヘッダー項目

        Public mstrHeaderNm1 As String
        Public mstrHeaderNm2 As String
        Public mstrHeaderNm3 As String
        Public mstrHeaderNm4 As String
        Public mstrHeaderNm5 As String
        Public mstrHeaderNm6 As String
        Public mstrHeaderNm7 As String
        Public mstrHeaderNm8 As String
        Public mstrHeaderNm9 As String
        Public mstrHeaderNm10 As String
        Public mstrHeaderNm11 As String
        Public mstrHeaderNm12 As String
        Public mstrHeaderNm13 As String
        Public mstrHeaderNm14 As String
        Public mstrHeaderNm15 As String
        Public mstrHeaderNm16 As String
        Public mstrHeaderNm17 As String
        Public mstrHeaderNm18 As String
        Public mstrHeaderNm19 As String
        Public mstrHeaderNm20 As String
        Public mstrHeaderNm21 As String
        Public mstrHeaderNm22 As String
        Public mstrHeaderNm23 As String
        Public mstrHeaderNm24 As String
        Public mstrHeaderNm25 As String
        Public mstrHeaderNm26 As String
        Public mstrHeaderNm27 As String
        Public mstrHeaderNm28 As String
        Public mstrHeaderNm29 As String
        Public mstrHeaderNm30 As String

    End Structure

    ''' <summary>
    ''' strFrom and strTo are both strings, so range ends are kept as text whatever their underlying
    ''' type.
    ''' </summary>
    Public Structure FromToData
        Public strName As String
        Public strFrom As String
        Public strTo As String
        Public intToFlag As Integer
    End Structure

    Public Structure UriData

        Public intBUMON As Integer
        Public intMaker As Integer
        Public strHINBAN As String
        Public intKOSU As Integer
        Public intURKEI As Integer
        Public intDKIN As Integer

    End Structure

    ''' <summary>
    ''' This is a second, separate instance of the same class as gobj日付管理. State set on one is not
    ''' seen by the other.
    ''' </summary>
    Public g日付管理 As New cls共通.mCls日付管理

    ''  ファンクションキー定数
    Public Const C_F終了 As Integer = 1
    Public Const C_F中止 As Integer = 3
    Public Const C_F印刷 As Integer = 5
    Public Const C_F即印刷 As Integer = 6
    Public Const C_FＰＤＦ As Integer = 7
    Public Const C_FＣＳＶ As Integer = 8
    Public Const C_F再分析 As Integer = 9
    Public Const C_F実行 As Integer = 12
    Public Const C_F担当 As Integer = 13
    Public Const C_F設定 As Integer = 17

    ''  呼び出し元定数 
    Public Const C_店舗 As Integer = 1
    Public Const C_年月 As Integer = 2
    Public Const C_日付 As Integer = 3
    Public Const C_大分 As Integer = 4
    Public Const C_分類 As Integer = 5
    Public Const C_部門 As Integer = 6
    Public Const C_仕入先 As Integer = 7
    Public Const C_メーカー As Integer = 8
    Public Const C_商品 As Integer = 9
    Public Const C_得意先 As Integer = 10
    Public Const C_担当者 As Integer = 11
    Public Const C_担当者変更 As Integer = 91
    Public Const C_クラス As Integer = 12
    Public Const C_委託 As Integer = 13
    Public Const C_レポート As Integer = 14
    Public Const C_レジ As Integer = 15
    Public Const C_品番 As Integer = 16
    Public Const C_カラー As Integer = 17
    Public Const C_サイズ As Integer = 18
    Public Const C_季節 As Integer = 19
    Public Const C_年月日 As Integer = 20
    Public Const C_年月日２ As Integer = 21
    Public Const C_年月日３ As Integer = 22
    Public Const C_年月日４ As Integer = 23

    ''' <summary>
    ''' Each From constant is twice its caller code minus one, and each To constant is twice the
    ''' code. For example, C_店舗 1 gives F 1 and T 2, and C_年月日４ 23 gives F 45 and T 46.
    ''' </summary>
    Public Const C_店舗F As Integer = 1
    Public Const C_年月F As Integer = 3
    Public Const C_日付F As Integer = 5
    Public Const C_大分F As Integer = 7
    Public Const C_分類F As Integer = 9
    Public Const C_部門F As Integer = 11
    Public Const C_仕入先F As Integer = 13
    Public Const C_メーカーF As Integer = 15
    Public Const C_商品F As Integer = 17
    Public Const C_得意先F As Integer = 19
    Public Const C_担当者F As Integer = 21
    Public Const C_クラスF As Integer = 23
    Public Const C_委託F As Integer = 25
    Public Const C_レポートF As Integer = 27
    Public Const C_レジF As Integer = 29
    Public Const C_品番F As Integer = 31
    Public Const C_カラーF As Integer = 33
    Public Const C_サイズF As Integer = 35
    Public Const C_季節F As Integer = 37
    Public Const C_年月日F As Integer = 39
    Public Const C_年月日２F As Integer = 41
    Public Const C_年月日３F As Integer = 43
    Public Const C_年月日４F As Integer = 45

    Public Const C_店舗T As Integer = 2
    Public Const C_年月T As Integer = 4
    Public Const C_日付T As Integer = 6
    Public Const C_大分T As Integer = 8
    Public Const C_分類T As Integer = 10
    Public Const C_部門T As Integer = 12
    Public Const C_仕入先T As Integer = 14
    Public Const C_メーカーT As Integer = 16
    Public Const C_商品T As Integer = 18
    Public Const C_得意先T As Integer = 20
    Public Const C_担当者T As Integer = 22
    Public Const C_クラスT As Integer = 24
    Public Const C_委託T As Integer = 26
    Public Const C_レポートT As Integer = 28
    Public Const C_レジT As Integer = 30
    Public Const C_品番T As Integer = 32
    Public Const C_カラーT As Integer = 34
    Public Const C_サイズT As Integer = 36
    Public Const C_季節T As Integer = 38
    Public Const C_年月日T As Integer = 40
    Public Const C_年月日２T As Integer = 42
    Public Const C_年月日３T As Integer = 44
    Public Const C_年月日４T As Integer = 46

    ''' <summary>
    ''' The checkbox, radio and header constants all start at 1.
    ''' </summary>
    Public Const C_チェック1 As Integer = 1
    Public Const C_チェック2 As Integer = 2
    Public Const C_ラジオ1 As Integer = 1
    Public Const C_ラジオ2 As Integer = 2
    Public Const C_ラジオ3 As Integer = 3

    Public Const C_ヘッダー1 As Integer = 1
    Public Const C_ヘッダー2 As Integer = 2
    Public Const C_ヘッダー3 As Integer = 3
    Public Const C_ヘッダー4 As Integer = 4

    '' 処理タイプフラグ
    Public gint処理タイプ As Integer
    Public Const C_基本 As Integer = 0
    Public Const C_バラ As Integer = 1

    ''' <summary>
    ''' An upper bound of 16 gives 17 elements, indices 0 to 16.
    ''' </summary>
    Public gintZone_Count(16) As Integer
    Public gblnZone_Flag(16) As Boolean

    ''' <summary>
    ''' All these decimal totals start at 0.
    ''' </summary>
    Public gdecTS_Kosu As Decimal                   'S_Date 個数
    Public gdecTS_Dkei As Decimal                   'S_Date 金額
    Public gdecTS_Ukei As Decimal                   'S_Date 売上計
    Public gdecTU_Kosu As Decimal                   'U_Date 個数
    Public gdecTU_Dkei As Decimal                   'U_Date 金額
    Public gdecTU_URkei As Decimal                   'U_Date 売利計
    Public gdecTZ_Kosu As Decimal                   'T 個数
    Public gdecTZ_Dkei As Decimal                   'T 金額
    Public gdecTZ_Ukei As Decimal                   'T 売上計
    Public gdecTA_kin As Decimal                    'S_Date - U_Date
    Public gdecTA_ritu As Decimal                   'S_Date - U_Date
    Public gstrNameT As String                      'Total区分
    Public gstrNameY As String                      'U_DateY区分
    Public gintRank_A As Integer                    'ランクA
    Public gintRank_B As Integer                    'ランクB
    Public gdecTotal_Urkei As Decimal               '全体売利計

    '店舗名称取得
    Public Function gFnc店舗名称取得(ByVal intCd As Integer) As String
        Dim drwFind As DataRow
        Dim objKey() As Object
        Dim strName As String = ""

        ' A one-element key array matches a single-column primary key. For example, intCd 12
        ' becomes the key {12}.
        ReDim objKey(0)
        objKey(0) = intCd
        drwFind = gFrmプリント範囲.gdtbTenpo.Rows.Find(objKey)
        If drwFind Is Nothing Then
        Else
            strName = CStr(drwFind("NM"))
        End If
        Return strName
    End Function

    '部門名称取得
    Public Function gFncBUMON_Nm_Get(ByVal intCd As Integer) As String
        Dim drwFind As DataRow
        Dim objKey() As Object
        Dim strName As String = ""

        ReDim objKey(0)
        objKey(0) = intCd
        drwFind = gFrmプリント範囲.gdtbBumon.Rows.Find(objKey)
        If drwFind Is Nothing Then
        Else
            strName = CStr(drwFind("NM"))
        End If
        Return strName
    End Function

    'メーカー名称取得
    Public Function gFncMAKER_Nm_Get(ByVal intCd As Integer) As String
        Dim drwFind As DataRow
        Dim objKey() As Object
        Dim strName As String = ""

        ReDim objKey(0)
        objKey(0) = intCd
        drwFind = gFrmプリント範囲.gdtbMaker.Rows.Find(objKey)
        If drwFind Is Nothing Then
        Else
            strName = CStr(drwFind("NM"))
        End If
        Return strName
    End Function

    '品番名称取得
    Public Function gFncHINBAN_Nm_Get(ByVal intMaker As Integer, ByVal strHinban As String) As String
        Dim strName As String = ""

        With gobjHinban
            .mintKAISYA = gintIni会社
            .mintMAKER = intMaker
            .mstrHINBAN = strHinban.Trim()
            If .Fnc品番_Check() Then
                strName = .mstrHINBAN_NM
            End If
        End With
        Return strName
    End Function

    'データ名称取得
    Public Function gFncSNAME_Nm_Get(ByVal intMain As Integer, ByVal intSUB As Integer) As String
        Dim drwFind As DataRow
        Dim objKey() As Object
        Dim strName As String = ""

        ' Rows.Find matches key values in the order of the primary key columns, so gdtbsname's key
        ' must be main code first, then sub code.
        ReDim objKey(1)
        If intSUB = 0 Then
            Select Case intMain
                Case 6, 8
                    strName = "* 未登録(" & Format(intSUB, "0000") & ") * "
                Case 7
            End Select
        Else
            objKey(0) = intMain
            objKey(1) = intSUB
            drwFind = gdtbsname.Rows.Find(objKey)
            If drwFind Is Nothing Then
                Select Case intMain
                    Case 6, 8
                        strName = "* 未登録(" & Format(intSUB, "0000") & ") * "
                    Case 7
                End Select
            Else
                strName = CStr(drwFind("NM"))
            End If
        End If
        Return strName
    End Function

End Module
