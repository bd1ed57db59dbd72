<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Rptアイテム_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

    Private mintI As Integer
    Dim ROW As DataRow
    Dim mintDitailMax As Integer = gdtb品番.Rows.Count

#Region " ActiveReports Designer 生成のコード "

    Public Sub New()
        MyBase.New()
        Me.InitializeReport()
    End Sub

    'PageHeader セクションは必須です
    Private WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader = Nothing
    Private WithEvents GroupHeader1 As DataDynamics.ActiveReports.GroupHeader = Nothing
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail = Nothing
    Private WithEvents GroupFooter1 As DataDynamics.ActiveReports.GroupFooter = Nothing
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter = Nothing
    Private txtH1粗利高 As DataDynamics.ActiveReports.TextBox
    Private txtH1回転日数1 As DataDynamics.ActiveReports.TextBox
    Private txtH1消化率 As DataDynamics.ActiveReports.TextBox
    Private txtH1実売 As DataDynamics.ActiveReports.TextBox
    Private txtH1仕入高 As DataDynamics.ActiveReports.TextBox
    Private txtH1粗利率 As DataDynamics.ActiveReports.TextBox
    Private txtH1ロス率 As DataDynamics.ActiveReports.TextBox
    Private txtH1下代率 As DataDynamics.ActiveReports.TextBox
    Private txtH1返品数 As DataDynamics.ActiveReports.TextBox
    Private txtH1在庫数 As DataDynamics.ActiveReports.TextBox
    Private txtH1売数 As DataDynamics.ActiveReports.TextBox
    Private txtH1仕入数 As DataDynamics.ActiveReports.TextBox
    Private txtH1ｱｲﾃﾑ区分 As DataDynamics.ActiveReports.TextBox
    Private lblH1仕入数 As DataDynamics.ActiveReports.Label
    Private lblH1売数 As DataDynamics.ActiveReports.Label
    Private lblH1在庫数 As DataDynamics.ActiveReports.Label
    Private lblH1返品数 As DataDynamics.ActiveReports.Label
    Private lblH1下代率 As DataDynamics.ActiveReports.Label
    Private lblH1ロス率 As DataDynamics.ActiveReports.Label
    Private lblH1粗利率 As DataDynamics.ActiveReports.Label
    Private lblH1仕入高 As DataDynamics.ActiveReports.Label
    Private lblH1実売 As DataDynamics.ActiveReports.Label
    Private lblH1粗利高 As DataDynamics.ActiveReports.Label
    Private lblH1回転日数1 As DataDynamics.ActiveReports.Label
    Private lblH1回転日数2 As DataDynamics.ActiveReports.Label
    Private lblH1ｱｲﾃﾑ区分 As DataDynamics.ActiveReports.Label
    Private lblH2回転日数2 As DataDynamics.ActiveReports.Label
    Private lblH2回転日数1 As DataDynamics.ActiveReports.Label
    Private lblH2粗利高 As DataDynamics.ActiveReports.Label
    Private lblH2実売 As DataDynamics.ActiveReports.Label
    Private lblH2仕入高 As DataDynamics.ActiveReports.Label
    Private lblH2粗利率 As DataDynamics.ActiveReports.Label
    Private lblH2ロス率 As DataDynamics.ActiveReports.Label
    Private lblH2在庫日数 As DataDynamics.ActiveReports.Label
    Private lblH2下代率 As DataDynamics.ActiveReports.Label
    Private lblH2返品数 As DataDynamics.ActiveReports.Label
    Private lblH2在庫数 As DataDynamics.ActiveReports.Label
    Private lblH2売数 As DataDynamics.ActiveReports.Label
    Private lblH2仕入数 As DataDynamics.ActiveReports.Label
    Private lblH2上代 As DataDynamics.ActiveReports.Label
    Private lblH2商品名 As DataDynamics.ActiveReports.Label
    Private lblH2品番 As DataDynamics.ActiveReports.Label
    Private lblH2ﾌﾞﾗﾝﾄﾞ As DataDynamics.ActiveReports.Label
    Private lblH2順位 As DataDynamics.ActiveReports.Label
    Private lblH2ｱｲﾃﾑ As DataDynamics.ActiveReports.Label
    Private txtHead As DataDynamics.ActiveReports.TextBox
    Private Label1 As DataDynamics.ActiveReports.Label
    Private Label3 As DataDynamics.ActiveReports.Label
    Private Label4 As DataDynamics.ActiveReports.Label
    Private txtPGMID As DataDynamics.ActiveReports.TextBox
    Private txtVer As DataDynamics.ActiveReports.TextBox
    Private txtSEQ As DataDynamics.ActiveReports.TextBox
    Private txtPage As DataDynamics.ActiveReports.TextBox
    Private txtTotalPage As DataDynamics.ActiveReports.TextBox
    Private Label5 As DataDynamics.ActiveReports.Label
    Private Label6 As DataDynamics.ActiveReports.Label
    Private Line2 As DataDynamics.ActiveReports.Line
    Private Line3 As DataDynamics.ActiveReports.Line
    Private Line53 As DataDynamics.ActiveReports.Line
    Private lblDATE As DataDynamics.ActiveReports.Label
    Private LineHead As DataDynamics.ActiveReports.Line
    Private Line1 As DataDynamics.ActiveReports.Line
    Private Line5 As DataDynamics.ActiveReports.Line
    Private Line As DataDynamics.ActiveReports.Line
    Private Line32 As DataDynamics.ActiveReports.Line
    Private Line37 As DataDynamics.ActiveReports.Line
    Private Line38 As DataDynamics.ActiveReports.Line
    Private Line39 As DataDynamics.ActiveReports.Line
    Private Line40 As DataDynamics.ActiveReports.Line
    Private Line41 As DataDynamics.ActiveReports.Line
    Private Line88 As DataDynamics.ActiveReports.Line
    Private Line89 As DataDynamics.ActiveReports.Line
    Private Line90 As DataDynamics.ActiveReports.Line
    Private Line91 As DataDynamics.ActiveReports.Line
    Private Line92 As DataDynamics.ActiveReports.Line
    Private Line93 As DataDynamics.ActiveReports.Line
    Private Line95 As DataDynamics.ActiveReports.Line
    Private Line96 As DataDynamics.ActiveReports.Line
    Private Line6 As DataDynamics.ActiveReports.Line
    Private Line7 As DataDynamics.ActiveReports.Line
    Private Line8 As DataDynamics.ActiveReports.Line
    Private Line9 As DataDynamics.ActiveReports.Line
    Private Line10 As DataDynamics.ActiveReports.Line
    Private Line11 As DataDynamics.ActiveReports.Line
    Private Line12 As DataDynamics.ActiveReports.Line
    Private Line13 As DataDynamics.ActiveReports.Line
    Private Line14 As DataDynamics.ActiveReports.Line
    Private Line15 As DataDynamics.ActiveReports.Line
    Private Line16 As DataDynamics.ActiveReports.Line
    Private Line17 As DataDynamics.ActiveReports.Line
    Private Line18 As DataDynamics.ActiveReports.Line
    Private Line19 As DataDynamics.ActiveReports.Line
    Private Line20 As DataDynamics.ActiveReports.Line
    Private Line21 As DataDynamics.ActiveReports.Line
    Private Line22 As DataDynamics.ActiveReports.Line
    Private Line23 As DataDynamics.ActiveReports.Line
    Private Line24 As DataDynamics.ActiveReports.Line
    Private lblH1TTL As DataDynamics.ActiveReports.Label
    Private lblTenpo As DataDynamics.ActiveReports.Label
    Private lblｼｰｽﾞﾝ As DataDynamics.ActiveReports.Label
    Private txtTenpo As DataDynamics.ActiveReports.TextBox
    Private txtｼｰｽﾞﾝFrom As DataDynamics.ActiveReports.TextBox
    Private lblｼｰｽﾞﾝから As DataDynamics.ActiveReports.Label
    Private txtｼｰｽﾞﾝTo As DataDynamics.ActiveReports.TextBox
    Private lbl表示順 As DataDynamics.ActiveReports.Label
    Private lbl売上期間 As DataDynamics.ActiveReports.Label
    Private lbl順位 As DataDynamics.ActiveReports.Label
    Private txt表示順 As DataDynamics.ActiveReports.TextBox
    Private txt売上期間 As DataDynamics.ActiveReports.TextBox
    Private txt順位 As DataDynamics.ActiveReports.TextBox
    Private Line33 As DataDynamics.ActiveReports.Line
    Private Label As DataDynamics.ActiveReports.Label
    Private lblSdateS As DataDynamics.ActiveReports.Label
    Private lblSdateE As DataDynamics.ActiveReports.Label
    Private Label2 As DataDynamics.ActiveReports.Label
    Private Label7 As DataDynamics.ActiveReports.Label
    Private lblMDate As DataDynamics.ActiveReports.Label
    Private txtNo As DataDynamics.ActiveReports.TextBox
    Private Line4 As DataDynamics.ActiveReports.Line
    Private Line54 As DataDynamics.ActiveReports.Line
    Private txt仕入高 As DataDynamics.ActiveReports.TextBox
    Private txt実売 As DataDynamics.ActiveReports.TextBox
    Private txt粗利高 As DataDynamics.ActiveReports.TextBox
    Private txt回転日数1 As DataDynamics.ActiveReports.TextBox
    Private txt回転日数2 As DataDynamics.ActiveReports.TextBox
    Private txt在庫日数 As DataDynamics.ActiveReports.TextBox
    Private txtｱｲﾃﾑ As DataDynamics.ActiveReports.TextBox
    Private txtﾌﾞﾗﾝﾄﾞ As DataDynamics.ActiveReports.TextBox
    Private txt品番 As DataDynamics.ActiveReports.TextBox
    Private txt商品名 As DataDynamics.ActiveReports.TextBox
    Private txt上代 As DataDynamics.ActiveReports.TextBox
    Private txt仕入数 As DataDynamics.ActiveReports.TextBox
    Private txt売数 As DataDynamics.ActiveReports.TextBox
    Private txt在庫数 As DataDynamics.ActiveReports.TextBox
    Private txt返品数 As DataDynamics.ActiveReports.TextBox
    Private txt下代率 As DataDynamics.ActiveReports.TextBox
    Private txtロス率 As DataDynamics.ActiveReports.TextBox
    Private txt粗利率 As DataDynamics.ActiveReports.TextBox
    Private Line25 As DataDynamics.ActiveReports.Line
    Private Line26 As DataDynamics.ActiveReports.Line
    Private Line27 As DataDynamics.ActiveReports.Line
    Private Line28 As DataDynamics.ActiveReports.Line
    Private Line29 As DataDynamics.ActiveReports.Line
    Private Line30 As DataDynamics.ActiveReports.Line
    Private Line31 As DataDynamics.ActiveReports.Line
    Private Line43 As DataDynamics.ActiveReports.Line
    Private Line44 As DataDynamics.ActiveReports.Line
    Private Line45 As DataDynamics.ActiveReports.Line
    Private Line46 As DataDynamics.ActiveReports.Line
    Private Line47 As DataDynamics.ActiveReports.Line
    Private Line48 As DataDynamics.ActiveReports.Line
    Private Line49 As DataDynamics.ActiveReports.Line
    Private Line50 As DataDynamics.ActiveReports.Line
    Private Line51 As DataDynamics.ActiveReports.Line
    Private Line52 As DataDynamics.ActiveReports.Line
    Private Line55 As DataDynamics.ActiveReports.Line
    Private Line56 As DataDynamics.ActiveReports.Line

    'メモ: 以下のプロシージャは ActiveReport デザイナで必要です。
    'ActiveReports デザイナを使って変更することができます。
    'コード エディタを使って変更しないで下さい。
    Public Sub InitializeReport()
        Me.LoadLayout(Me.GetType, "SK5104.Rptアイテム_Out.rpx")
        Me.PageHeader = CType(Me.Sections("PageHeader"), DataDynamics.ActiveReports.PageHeader)
        Me.GroupHeader1 = CType(Me.Sections("GroupHeader1"), DataDynamics.ActiveReports.GroupHeader)
        Me.Detail = CType(Me.Sections("Detail"), DataDynamics.ActiveReports.Detail)
        Me.GroupFooter1 = CType(Me.Sections("GroupFooter1"), DataDynamics.ActiveReports.GroupFooter)
        Me.PageFooter = CType(Me.Sections("PageFooter"), DataDynamics.ActiveReports.PageFooter)
        Me.txtH1粗利高 = CType(Me.PageHeader.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.txtH1回転日数1 = CType(Me.PageHeader.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.txtH1消化率 = CType(Me.PageHeader.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.txtH1実売 = CType(Me.PageHeader.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.txtH1仕入高 = CType(Me.PageHeader.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtH1粗利率 = CType(Me.PageHeader.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtH1ロス率 = CType(Me.PageHeader.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.txtH1下代率 = CType(Me.PageHeader.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.txtH1返品数 = CType(Me.PageHeader.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.txtH1在庫数 = CType(Me.PageHeader.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.txtH1売数 = CType(Me.PageHeader.Controls(10), DataDynamics.ActiveReports.TextBox)
        Me.txtH1仕入数 = CType(Me.PageHeader.Controls(11), DataDynamics.ActiveReports.TextBox)
        Me.txtH1ｱｲﾃﾑ区分 = CType(Me.PageHeader.Controls(12), DataDynamics.ActiveReports.TextBox)
        Me.lblH1仕入数 = CType(Me.PageHeader.Controls(13), DataDynamics.ActiveReports.Label)
        Me.lblH1売数 = CType(Me.PageHeader.Controls(14), DataDynamics.ActiveReports.Label)
        Me.lblH1在庫数 = CType(Me.PageHeader.Controls(15), DataDynamics.ActiveReports.Label)
        Me.lblH1返品数 = CType(Me.PageHeader.Controls(16), DataDynamics.ActiveReports.Label)
        Me.lblH1下代率 = CType(Me.PageHeader.Controls(17), DataDynamics.ActiveReports.Label)
        Me.lblH1ロス率 = CType(Me.PageHeader.Controls(18), DataDynamics.ActiveReports.Label)
        Me.lblH1粗利率 = CType(Me.PageHeader.Controls(19), DataDynamics.ActiveReports.Label)
        Me.lblH1仕入高 = CType(Me.PageHeader.Controls(20), DataDynamics.ActiveReports.Label)
        Me.lblH1実売 = CType(Me.PageHeader.Controls(21), DataDynamics.ActiveReports.Label)
        Me.lblH1粗利高 = CType(Me.PageHeader.Controls(22), DataDynamics.ActiveReports.Label)
        Me.lblH1回転日数1 = CType(Me.PageHeader.Controls(23), DataDynamics.ActiveReports.Label)
        Me.lblH1回転日数2 = CType(Me.PageHeader.Controls(24), DataDynamics.ActiveReports.Label)
        Me.lblH1ｱｲﾃﾑ区分 = CType(Me.PageHeader.Controls(25), DataDynamics.ActiveReports.Label)
        Me.lblH2回転日数2 = CType(Me.PageHeader.Controls(26), DataDynamics.ActiveReports.Label)
        Me.lblH2回転日数1 = CType(Me.PageHeader.Controls(27), DataDynamics.ActiveReports.Label)
        Me.lblH2粗利高 = CType(Me.PageHeader.Controls(28), DataDynamics.ActiveReports.Label)
        Me.lblH2実売 = CType(Me.PageHeader.Controls(29), DataDynamics.ActiveReports.Label)
        Me.lblH2仕入高 = CType(Me.PageHeader.Controls(30), DataDynamics.ActiveReports.Label)
        Me.lblH2粗利率 = CType(Me.PageHeader.Controls(31), DataDynamics.ActiveReports.Label)
        Me.lblH2ロス率 = CType(Me.PageHeader.Controls(32), DataDynamics.ActiveReports.Label)
        Me.lblH2在庫日数 = CType(Me.PageHeader.Controls(33), DataDynamics.ActiveReports.Label)
        Me.lblH2下代率 = CType(Me.PageHeader.Controls(34), DataDynamics.ActiveReports.Label)
        Me.lblH2返品数 = CType(Me.PageHeader.Controls(35), DataDynamics.ActiveReports.Label)
        Me.lblH2在庫数 = CType(Me.PageHeader.Controls(36), DataDynamics.ActiveReports.Label)
        Me.lblH2売数 = CType(Me.PageHeader.Controls(37), DataDynamics.ActiveReports.Label)
        Me.lblH2仕入数 = CType(Me.PageHeader.Controls(38), DataDynamics.ActiveReports.Label)
        Me.lblH2上代 = CType(Me.PageHeader.Controls(39), DataDynamics.ActiveReports.Label)
        Me.lblH2商品名 = CType(Me.PageHeader.Controls(40), DataDynamics.ActiveReports.Label)
        Me.lblH2品番 = CType(Me.PageHeader.Controls(41), DataDynamics.ActiveReports.Label)
        Me.lblH2ﾌﾞﾗﾝﾄﾞ = CType(Me.PageHeader.Controls(42), DataDynamics.ActiveReports.Label)
        Me.lblH2順位 = CType(Me.PageHeader.Controls(43), DataDynamics.ActiveReports.Label)
        Me.lblH2ｱｲﾃﾑ = CType(Me.PageHeader.Controls(44), DataDynamics.ActiveReports.Label)
        Me.txtHead = CType(Me.PageHeader.Controls(45), DataDynamics.ActiveReports.TextBox)
        Me.Label1 = CType(Me.PageHeader.Controls(46), DataDynamics.ActiveReports.Label)
        Me.Label3 = CType(Me.PageHeader.Controls(47), DataDynamics.ActiveReports.Label)
        Me.Label4 = CType(Me.PageHeader.Controls(48), DataDynamics.ActiveReports.Label)
        Me.txtPGMID = CType(Me.PageHeader.Controls(49), DataDynamics.ActiveReports.TextBox)
        Me.txtVer = CType(Me.PageHeader.Controls(50), DataDynamics.ActiveReports.TextBox)
        Me.txtSEQ = CType(Me.PageHeader.Controls(51), DataDynamics.ActiveReports.TextBox)
        Me.txtPage = CType(Me.PageHeader.Controls(52), DataDynamics.ActiveReports.TextBox)
        Me.txtTotalPage = CType(Me.PageHeader.Controls(53), DataDynamics.ActiveReports.TextBox)
        Me.Label5 = CType(Me.PageHeader.Controls(54), DataDynamics.ActiveReports.Label)
        Me.Label6 = CType(Me.PageHeader.Controls(55), DataDynamics.ActiveReports.Label)
        Me.Line2 = CType(Me.PageHeader.Controls(56), DataDynamics.ActiveReports.Line)
        Me.Line3 = CType(Me.PageHeader.Controls(57), DataDynamics.ActiveReports.Line)
        Me.Line53 = CType(Me.PageHeader.Controls(58), DataDynamics.ActiveReports.Line)
        Me.lblDATE = CType(Me.PageHeader.Controls(59), DataDynamics.ActiveReports.Label)
        Me.LineHead = CType(Me.PageHeader.Controls(60), DataDynamics.ActiveReports.Line)
        Me.Line1 = CType(Me.PageHeader.Controls(61), DataDynamics.ActiveReports.Line)
        Me.Line5 = CType(Me.PageHeader.Controls(62), DataDynamics.ActiveReports.Line)
        Me.Line = CType(Me.PageHeader.Controls(63), DataDynamics.ActiveReports.Line)
        Me.Line32 = CType(Me.PageHeader.Controls(64), DataDynamics.ActiveReports.Line)
        Me.Line37 = CType(Me.PageHeader.Controls(65), DataDynamics.ActiveReports.Line)
        Me.Line38 = CType(Me.PageHeader.Controls(66), DataDynamics.ActiveReports.Line)
        Me.Line39 = CType(Me.PageHeader.Controls(67), DataDynamics.ActiveReports.Line)
        Me.Line40 = CType(Me.PageHeader.Controls(68), DataDynamics.ActiveReports.Line)
        Me.Line41 = CType(Me.PageHeader.Controls(69), DataDynamics.ActiveReports.Line)
        Me.Line88 = CType(Me.PageHeader.Controls(70), DataDynamics.ActiveReports.Line)
        Me.Line89 = CType(Me.PageHeader.Controls(71), DataDynamics.ActiveReports.Line)
        Me.Line90 = CType(Me.PageHeader.Controls(72), DataDynamics.ActiveReports.Line)
        Me.Line91 = CType(Me.PageHeader.Controls(73), DataDynamics.ActiveReports.Line)
        Me.Line92 = CType(Me.PageHeader.Controls(74), DataDynamics.ActiveReports.Line)
        Me.Line93 = CType(Me.PageHeader.Controls(75), DataDynamics.ActiveReports.Line)
        Me.Line95 = CType(Me.PageHeader.Controls(76), DataDynamics.ActiveReports.Line)
        Me.Line96 = CType(Me.PageHeader.Controls(77), DataDynamics.ActiveReports.Line)
        Me.Line6 = CType(Me.PageHeader.Controls(78), DataDynamics.ActiveReports.Line)
        Me.Line7 = CType(Me.PageHeader.Controls(79), DataDynamics.ActiveReports.Line)
        Me.Line8 = CType(Me.PageHeader.Controls(80), DataDynamics.ActiveReports.Line)
        Me.Line9 = CType(Me.PageHeader.Controls(81), DataDynamics.ActiveReports.Line)
        Me.Line10 = CType(Me.PageHeader.Controls(82), DataDynamics.ActiveReports.Line)
        Me.Line11 = CType(Me.PageHeader.Controls(83), DataDynamics.ActiveReports.Line)
        Me.Line12 = CType(Me.PageHeader.Controls(84), DataDynamics.ActiveReports.Line)
        Me.Line13 = CType(Me.PageHeader.Controls(85), DataDynamics.ActiveReports.Line)
        Me.Line14 = CType(Me.PageHeader.Controls(86), DataDynamics.ActiveReports.Line)
        Me.Line15 = CType(Me.PageHeader.Controls(87), DataDynamics.ActiveReports.Line)
        Me.Line16 = CType(Me.PageHeader.Controls(88), DataDynamics.ActiveReports.Line)
        Me.Line17 = CType(Me.PageHeader.Controls(89), DataDynamics.ActiveReports.Line)
        Me.Line18 = CType(Me.PageHeader.Controls(90), DataDynamics.ActiveReports.Line)
        Me.Line19 = CType(Me.PageHeader.Controls(91), DataDynamics.ActiveReports.Line)
        Me.Line20 = CType(Me.PageHeader.Controls(92), DataDynamics.ActiveReports.Line)
        Me.Line21 = CType(Me.PageHeader.Controls(93), DataDynamics.ActiveReports.Line)
        Me.Line22 = CType(Me.PageHeader.Controls(94), DataDynamics.ActiveReports.Line)
        Me.Line23 = CType(Me.PageHeader.Controls(95), DataDynamics.ActiveReports.Line)
        Me.Line24 = CType(Me.PageHeader.Controls(96), DataDynamics.ActiveReports.Line)
        Me.lblH1TTL = CType(Me.PageHeader.Controls(97), DataDynamics.ActiveReports.Label)
        Me.lblTenpo = CType(Me.PageHeader.Controls(98), DataDynamics.ActiveReports.Label)
        Me.lblｼｰｽﾞﾝ = CType(Me.PageHeader.Controls(99), DataDynamics.ActiveReports.Label)
        Me.txtTenpo = CType(Me.PageHeader.Controls(100), DataDynamics.ActiveReports.TextBox)
        Me.txtｼｰｽﾞﾝFrom = CType(Me.PageHeader.Controls(101), DataDynamics.ActiveReports.TextBox)
        Me.lblｼｰｽﾞﾝから = CType(Me.PageHeader.Controls(102), DataDynamics.ActiveReports.Label)
        Me.txtｼｰｽﾞﾝTo = CType(Me.PageHeader.Controls(103), DataDynamics.ActiveReports.TextBox)
        Me.lbl表示順 = CType(Me.PageHeader.Controls(104), DataDynamics.ActiveReports.Label)
        Me.lbl売上期間 = CType(Me.PageHeader.Controls(105), DataDynamics.ActiveReports.Label)
        Me.lbl順位 = CType(Me.PageHeader.Controls(106), DataDynamics.ActiveReports.Label)
        Me.txt表示順 = CType(Me.PageHeader.Controls(107), DataDynamics.ActiveReports.TextBox)
        Me.txt売上期間 = CType(Me.PageHeader.Controls(108), DataDynamics.ActiveReports.TextBox)
        Me.txt順位 = CType(Me.PageHeader.Controls(109), DataDynamics.ActiveReports.TextBox)
        Me.Line33 = CType(Me.PageHeader.Controls(110), DataDynamics.ActiveReports.Line)
        Me.Label = CType(Me.PageHeader.Controls(111), DataDynamics.ActiveReports.Label)
        Me.lblSdateS = CType(Me.PageHeader.Controls(112), DataDynamics.ActiveReports.Label)
        Me.lblSdateE = CType(Me.PageHeader.Controls(113), DataDynamics.ActiveReports.Label)
        Me.Label2 = CType(Me.PageHeader.Controls(114), DataDynamics.ActiveReports.Label)
        Me.Label7 = CType(Me.PageHeader.Controls(115), DataDynamics.ActiveReports.Label)
        Me.lblMDate = CType(Me.PageHeader.Controls(116), DataDynamics.ActiveReports.Label)
        Me.txtNo = CType(Me.Detail.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.Line4 = CType(Me.Detail.Controls(1), DataDynamics.ActiveReports.Line)
        Me.Line54 = CType(Me.Detail.Controls(2), DataDynamics.ActiveReports.Line)
        Me.txt仕入高 = CType(Me.Detail.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.txt実売 = CType(Me.Detail.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txt粗利高 = CType(Me.Detail.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txt回転日数1 = CType(Me.Detail.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.txt回転日数2 = CType(Me.Detail.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.txt在庫日数 = CType(Me.Detail.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.txtｱｲﾃﾑ = CType(Me.Detail.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.txtﾌﾞﾗﾝﾄﾞ = CType(Me.Detail.Controls(10), DataDynamics.ActiveReports.TextBox)
        Me.txt品番 = CType(Me.Detail.Controls(11), DataDynamics.ActiveReports.TextBox)
        Me.txt商品名 = CType(Me.Detail.Controls(12), DataDynamics.ActiveReports.TextBox)
        Me.txt上代 = CType(Me.Detail.Controls(13), DataDynamics.ActiveReports.TextBox)
        Me.txt仕入数 = CType(Me.Detail.Controls(14), DataDynamics.ActiveReports.TextBox)
        Me.txt売数 = CType(Me.Detail.Controls(15), DataDynamics.ActiveReports.TextBox)
        Me.txt在庫数 = CType(Me.Detail.Controls(16), DataDynamics.ActiveReports.TextBox)
        Me.txt返品数 = CType(Me.Detail.Controls(17), DataDynamics.ActiveReports.TextBox)
        Me.txt下代率 = CType(Me.Detail.Controls(18), DataDynamics.ActiveReports.TextBox)
        Me.txtロス率 = CType(Me.Detail.Controls(19), DataDynamics.ActiveReports.TextBox)
        Me.txt粗利率 = CType(Me.Detail.Controls(20), DataDynamics.ActiveReports.TextBox)
        Me.Line25 = CType(Me.Detail.Controls(21), DataDynamics.ActiveReports.Line)
        Me.Line26 = CType(Me.Detail.Controls(22), DataDynamics.ActiveReports.Line)
        Me.Line27 = CType(Me.Detail.Controls(23), DataDynamics.ActiveReports.Line)
        Me.Line28 = CType(Me.Detail.Controls(24), DataDynamics.ActiveReports.Line)
        Me.Line29 = CType(Me.Detail.Controls(25), DataDynamics.ActiveReports.Line)
        Me.Line30 = CType(Me.Detail.Controls(26), DataDynamics.ActiveReports.Line)
        Me.Line31 = CType(Me.Detail.Controls(27), DataDynamics.ActiveReports.Line)
        Me.Line43 = CType(Me.Detail.Controls(28), DataDynamics.ActiveReports.Line)
        Me.Line44 = CType(Me.Detail.Controls(29), DataDynamics.ActiveReports.Line)
        Me.Line45 = CType(Me.Detail.Controls(30), DataDynamics.ActiveReports.Line)
        Me.Line46 = CType(Me.Detail.Controls(31), DataDynamics.ActiveReports.Line)
        Me.Line47 = CType(Me.Detail.Controls(32), DataDynamics.ActiveReports.Line)
        Me.Line48 = CType(Me.Detail.Controls(33), DataDynamics.ActiveReports.Line)
        Me.Line49 = CType(Me.Detail.Controls(34), DataDynamics.ActiveReports.Line)
        Me.Line50 = CType(Me.Detail.Controls(35), DataDynamics.ActiveReports.Line)
        Me.Line51 = CType(Me.Detail.Controls(36), DataDynamics.ActiveReports.Line)
        Me.Line52 = CType(Me.Detail.Controls(37), DataDynamics.ActiveReports.Line)
        Me.Line55 = CType(Me.Detail.Controls(38), DataDynamics.ActiveReports.Line)
        Me.Line56 = CType(Me.Detail.Controls(39), DataDynamics.ActiveReports.Line)
    End Sub

#End Region

    Private Sub RptSK5994_Out_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DataInitialize

        Me.Fields.Add("PGMID")
        Me.Fields.Add("VER")
        Me.Fields.Add("SEQ")
        Me.Fields.Add("DATE")
        Me.Fields.Add("TITLE")
        Me.Fields.Add("順位")
        Me.Fields.Add("ｱｲﾃﾑ")
        Me.Fields.Add("ﾌﾞﾗﾝﾄﾞ")
        Me.Fields.Add("品番")
        Me.Fields.Add("商品名")
        Me.Fields.Add("上代")
        Me.Fields.Add("仕入数")
        Me.Fields.Add("売数")
        Me.Fields.Add("在庫数")
        Me.Fields.Add("返品数")
        Me.Fields.Add("下代率")
        Me.Fields.Add("在庫日数")
        Me.Fields.Add("ロス率")
        Me.Fields.Add("粗利率")
        Me.Fields.Add("仕入高")
        Me.Fields.Add("実売")
        Me.Fields.Add("粗利高")
        Me.Fields.Add("回転日数1")
        Me.Fields.Add("回転日数2")
        Me.Fields.Add("消化率")

        Me.Fields("TITLE").Value = gFrmｱｲﾃﾑ別ﾍﾞｽﾄ品番.CntHP.mcntHP_NAME(0)
        Me.Fields("PGMID").Value = gstrPGMID
        Me.Fields("VER").Value = gstrVER
        Me.Fields("SEQ").Value = Format(gobjCommDB.mintPrintSEQ_999, "#0")
        Me.Fields("DATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")

        Call subHeader編集()
        gcntFP.mcntFPintPbar(0) = mintDitailMax

    End Sub

    Private Sub RptSK5994_Out2_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles MyBase.FetchData
        If mintI > mintDitailMax - 1 Then
            eArgs.EOF = True
            Exit Sub
        End If

        ROW = gdtb品番.Rows(mintI)

        If gdtb品番.Columns.Count > 1 Then
            Me.Fields("順位").Value = Format(ROW("順位"), "#0")
            Me.Fields("ｱｲﾃﾑ").Value = gFncBUMON_Nm_Get(CInt(ROW("部門")))
            Me.Fields("ﾌﾞﾗﾝﾄﾞ").Value = gFncMAKER_Nm_Get(CInt(ROW("メーカー")))
            Me.Fields("品番").Value = ROW("品番").ToString.TrimEnd
            Me.Fields("商品名").Value = ROW("名前").ToString.TrimEnd
            Me.Fields("上代").Value = Format(ROW("上代"), "#,##0")
            Me.Fields("仕入数").Value = Format(ROW("仕入数"), "#,##0")
            Me.Fields("売数").Value = Format(ROW("売上数"), "#,##0")
            Me.Fields("在庫数").Value = Format(ROW("在庫数"), "#,##0")
            Me.Fields("返品数").Value = Format(ROW("仕入返品数"), "#,##0")
            Me.Fields("下代率").Value = Format(ROW("下代率"), "#,##0")
            Me.Fields("在庫日数").Value = Format(ROW("在庫日数"), "#0")
            Me.Fields("ロス率").Value = Format(ROW("売上ロス"), "#,##0")
            Me.Fields("粗利率").Value = Format(ROW("粗利率"), "#,##0.0")
            Me.Fields("仕入高").Value = Format(ROW("仕入金額"), "#,##0")
            Me.Fields("実売").Value = Format(ROW("売上金額"), "#,##0")
            Me.Fields("粗利高").Value = Format(ROW("粗利金額"), "#,##0")
            Me.Fields("回転日数2").Value = Format(ROW("回転点数"), "#,##0.0")
            Me.Fields("消化率").Value = Format(ROW("消化率"), "#,##0.0")
        End If

        mintI = mintI + 1
        gcntFP.mcntFPintPbar(1) = mintI
        gcntFP.cntsubFP_Disp(6)

        eArgs.EOF = False
    End Sub

    Private Sub Detail_Format(sender As Object, e As EventArgs) Handles Detail.Format
        Detail.AddBookmark("(アイテム：" & Fields("ｱｲﾃﾑ").Value.ToString.TrimEnd & ")")
        If mintI Mod 2 = 0 Then
            Detail.BackColor = System.Drawing.Color.WhiteSmoke
        Else
            Detail.BackColor = System.Drawing.Color.White
        End If
    End Sub

    Private Sub subHeader編集()
        '------------------------------------------------
        ' コントロールに値を設定
        '------------------------------------------------
        txtTenpo.Text = gFrmプリント範囲.lbl店舗NmFrom.Text.TrimEnd
        txtｼｰｽﾞﾝFrom.Text = gFrmプリント範囲.txt季節From.Text.TrimEnd
        txtｼｰｽﾞﾝTo.Text = gFrmプリント範囲.txt季節To.Text.TrimEnd

        If gFrmプリント範囲.rbn1_1.Checked = True Then
            txt表示順.Text = gFrmプリント範囲.rbn1_1.Text.TrimEnd
        ElseIf gFrmプリント範囲.rbn1_2.Checked = True Then
            txt表示順.Text = gFrmプリント範囲.rbn1_2.Text.TrimEnd
        ElseIf gFrmプリント範囲.rbn1_3.Checked = True Then
            txt表示順.Text = gFrmプリント範囲.rbn1_3.Text.TrimEnd
        End If

        If gFrmプリント範囲.rbn3_1.Checked = True Then
            txt表示順.Text &= "／" & gFrmプリント範囲.rbn3_1.Text.TrimEnd
        Else
            txt表示順.Text &= "／" & gFrmプリント範囲.rbn3_2.Text.TrimEnd
        End If

        If gFrmプリント範囲.rbn2_1.Checked = True Then
            txt売上期間.Text = gFrmプリント範囲.rbn2_1.Text.TrimEnd
        ElseIf gFrmプリント範囲.rbn2_2.Checked = True Then
            txt売上期間.Text = gFrmプリント範囲.rbn2_2.Text.TrimEnd
        Else
            txt売上期間.Text = gFrmプリント範囲.rbn2_3.Text.TrimEnd
        End If

        If CInt(gFrmプリント範囲.txtレポートFrom.Text) = 0 Then
            txt順位.Text = "なし"
        Else
            txt順位.Text = gFrmプリント範囲.txtレポートFrom.Text & "位まで表示"
        End If

        lblMDate.Text = gFrmプリント範囲.txt日付From.Text
        lblSdateS.Text = gFrmプリント範囲.txt年月日From.Text
        lblSdateE.Text = gFrmプリント範囲.txt年月日To.Text


        Dim ROW As DataRow
        ROW = gdtb品番_Total.Rows(0)

        txtH1ｱｲﾃﾑ区分.Text = ROW("名前").ToString.TrimEnd
        txtH1仕入数.Text = Format(ROW("仕入数"), "#,##0")
        txtH1売数.Text = Format(ROW("売上数"), "#,##0")
        txtH1在庫数.Text = Format(ROW("在庫数"), "#,##0")
        txtH1返品数.Text = Format(ROW("仕入返品数"), "#,##0")
        txtH1下代率.Text = Format(ROW("下代率"), "#,##0")
        txtH1ロス率.Text = Format(ROW("売上ロス"), "#,##0")
        txtH1粗利率.Text = Format(ROW("粗利率"), "#,##0.0")
        txtH1仕入高.Text = Format(ROW("仕入金額"), "#,##0")
        txtH1実売.Text = Format(ROW("売上金額"), "#,##0")
        txtH1粗利高.Text = Format(ROW("粗利金額"), "#,##0")
        txtH1回転日数1.Text = Format(ROW("回転点数"), "#,##0.0")
        txtH1消化率.Text = Format(ROW("消化率"), "#,##0.0")
        ROW = Nothing

    End Sub

End Class
