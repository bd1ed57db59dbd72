''' <summary>
''' Shows a per-store breakdown of the one product held in gSelRow: a one-row summary grid of that
''' product's totals, and a detail grid with a total row plus one row per selected store, where each
''' color/size combination found gets a three-column block (売, 仕, 在). On Shown, the header and
''' function keys are set up and the summary is filled, which records the maker and part number;
''' only then does Sub明細_main build three tables in order: stores, color/size combinations, and the
''' detail table, whose row index equals each store's NO. Each matching row of gdtb店別 either adds a
''' new block of columns or overwrites cells in an existing one, and row 0 is then summed from the
''' store rows. The grid template gets one header block per combination before the values are copied
''' in. F1 clears the tables and closes the form; the other registered keys are shown but disabled.
''' </summary>
Public Class Frm店舗SKU分析
    '終了処理用
    Const F終了 As Integer = 1
    Const F中止 As Integer = 3

    '印刷用
    Const F印刷 As Integer = 5
    Const F即印刷 As Integer = 6
    Const FＰＤＦ As Integer = 7
    Const FＣＳＶ As Integer = 8

    '表示用
    Const F表示 As Integer = 12

    ''' <summary>
    ''' One row per distinct COLOR+SIZE pair in first-seen order, keyed on both codes; its NO
    ''' (stored as text) is the 1-based block number used in the U_nn/S_nn/Z_nn column names.
    ''' </summary>
    Private gdtb店COLOR As DataTable
    ''' <summary>
    ''' One row per row of gdtb店TENPO in the same order, so row 0 is the total row and row n is the
    ''' store whose NO is n; columns grow by three for each new color/size pair.
    ''' </summary>
    Private gdtb店明細 As DataTable

    ''' <summary>
    ''' Editor taken from the template and assigned to every generated value cell.
    ''' </summary>
    Private mobjEditor As GrapeCity.Win.ElTabelle.Editors.GridEditor

    Private mobjTemplate As New GrapeCity.Win.ElTabelle.Template

    ''' <summary>
    ''' Maker and part number of the product in gSelRow, set by SuB合計表示 and used by Sub明細_main to
    ''' filter gdtb店別.
    ''' </summary>
    Private mintMaker As Integer
    Private mstrHINBAN As String

    ''' <summary>
    ''' Number of color/size blocks created so far; it is the highest nn suffix in use.
    ''' </summary>
    Private mintYoko_CO As Integer = 0
    ''' <summary>
    ''' Sums of the color and size codes of the added pairs; they are only compared with zero to
    ''' decide whether the color and size header rows are shown.
    ''' </summary>
    Private mintColor_Co As Integer = 0
    Private mintSize_Co As Integer = 0


    Private Sub Frm店舗SKU分析_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(2)
        ElseIf e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F24 Then
            ' Keys.F1 to Keys.F24 are consecutive enum values, so F5 becomes 5, which matches the
            ' F-number constants above.
            CntFP.cntFkey_Down_Chk(e.KeyCode - Keys.F1 + 1)
        ElseIf e.KeyCode = Keys.Home Then
        End If
    End Sub

    Private Sub Frm店舗SKU分析_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(1)
        End If
        ' Every key release is marked handled, not only Shift.
        e.Handled = True
    End Sub

    Private Sub Frm店舗SKU分析_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim FuncKey(0) As GrapeCity.Win.ElTabelle.MKeyAction
        Me.Cursor = Cursors.WaitCursor

        ' The detail grid stays hidden until Sub明細_main has built its template and filled it.
        mrs明細.Visible = False


        FuncKey(0) = GrapeCity.Win.ElTabelle.MKeyAction.Enter
        ' Maps the Enter key on the detail grid to the grid's own Enter action.
        Me.mrs明細.Shortcuts.Add(Keys.Enter, FuncKey)

    End Sub

    Private Sub Frm店舗SKU分析_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        '画面初期化
        gHeaderTitle = "SKU別店舗分析"

        Me.Text = gstrPGMID & " " & gHeaderTitle
        CntHP.mcntHP_Init()
        CntHP.mcntHP_NAME(0) = gHeaderTitle

        ' Header slots 1 to 9 are copied from the calling range form, so that form must already be
        ' set up.
        For i As Integer = 1 To 9
            CntHP.mcntHP_NAME(i) = gFrmプリント範囲.CntHP.mcntHP_NAME(i)
        Next

        CntHP.mcntHP_Disp()

        '操作キー情報設定
        CntFP.mcntFP_Init()
        ' 操作キー表示
        CntFP.mcntFPintF_FUNC(0) = True

        ' 操作キー表示番号１
        CntFP.mcntFPintF_FUNC(F終了) = True
        ' 操作キー表示内容(1～12)
        CntFP.mcntFPstrL_NAME(F終了) = "F" & F終了
        ' 操作キー表示内容
        CntFP.mcntFPstrB_NAME(F終了) = "戻る"
        ' 操作キー背景色
        CntFP.mcntFPcolBColor(F終了) = Color.LightCoral
        '操作キー文字色
        CntFP.mcntFPcolFColor(F終了) = Color.Black


        ' Of the keys set up here, only F終了 has its enable flag set to True; the rest are shown
        ' but disabled.
        CntFP.mcntFPintF_FUNC(F中止) = False
        ' 操作キー表示内容(1～12)
        CntFP.mcntFPstrL_NAME(F中止) = "F" & F中止
        ' 操作キー表示内容
        CntFP.mcntFPstrB_NAME(F中止) = "中止"
        ' 操作キー背景色
        CntFP.mcntFPcolBColor(F中止) = Color.LightPink
        '操作キー文字色
        CntFP.mcntFPcolFColor(F中止) = Color.Red

        CntFP.mcntFPintF_FUNC(F印刷) = False
        ' 操作キー表示内容(1～12)
        CntFP.mcntFPstrL_NAME(F印刷) = "F" & F印刷
        ' 操作キー表示内容
        CntFP.mcntFPstrB_NAME(F印刷) = "印刷"
        ' 操作キー背景色
        CntFP.mcntFPcolBColor(F印刷) = gcolB表示
        '操作キー文字色
        CntFP.mcntFPcolFColor(F印刷) = gcolF表示

        CntFP.mcntFPintF_FUNC(F即印刷) = False
        ' 操作キー表示内容(1～12)
        CntFP.mcntFPstrL_NAME(F即印刷) = "F" & F即印刷
        ' 操作キー表示内容
        CntFP.mcntFPstrB_NAME(F即印刷) = "即印刷"
        ' 操作キー背景色
        CntFP.mcntFPcolBColor(F即印刷) = gcolB即印字
        '操作キー文字色
        CntFP.mcntFPcolFColor(F即印刷) = gcolF即印字

        CntFP.mcntFPintF_FUNC(FＰＤＦ) = False
        ' 操作キー表示内容(1～12)
        CntFP.mcntFPstrL_NAME(FＰＤＦ) = "F" & FＰＤＦ
        ' 操作キー表示内容
        CntFP.mcntFPstrB_NAME(FＰＤＦ) = "ＰＤＦ"
        ' 操作キー背景色
        CntFP.mcntFPcolBColor(FＰＤＦ) = gcolBＰＤＦ
        '操作キー文字色
        CntFP.mcntFPcolFColor(FＰＤＦ) = gcolFＰＤＦ

        CntFP.mcntFPintF_FUNC(FＣＳＶ) = False
        ' 操作キー表示内容(1～12)
        CntFP.mcntFPstrL_NAME(FＣＳＶ) = "F" & FＣＳＶ
        ' 操作キー表示内容
        CntFP.mcntFPstrB_NAME(FＣＳＶ) = "ＣＳＶ"
        ' 操作キー背景色
        CntFP.mcntFPcolBColor(FＣＳＶ) = gcolBＣＳＶ
        '操作キー文字色
        CntFP.mcntFPcolFColor(FＣＳＶ) = gcolFＣＳＶ

        CntFP.mcntFPintF_FUNC(F表示) = False
        ' 操作キー表示内容(1～12)
        CntFP.mcntFPstrL_NAME(F表示) = "F" & F表示
        ' 操作キー表示内容
        CntFP.mcntFPstrB_NAME(F表示) = "表示"
        ' 操作キー背景色
        CntFP.mcntFPcolBColor(F表示) = gcolB表示
        '操作キー文字色
        CntFP.mcntFPcolFColor(F表示) = gcolF表示

        CntFP.cntsubFP_Disp(1)


        txt基準日.Text = gFrmプリント範囲.txt日付From.Text

        ' Order matters: the summary columns must exist before they are filled, and SuB合計表示 sets
        ' mintMaker and mstrHINBAN, which Sub明細_main filters on.
        SubMrs合計_Set()

        SuB合計表示()
        Sub明細_main()

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        Me.Cursor = Cursors.WaitCursor

        Select Case e
                '終了
            Case Is = F終了
                gdtb店COLOR = Nothing
                gdtb店明細 = Nothing
                ' gdtb店TENPO is not a field of this form; it is cleared here along with the form's
                ' own tables.
                gdtb店TENPO = Nothing
                Me.Close()

                '印刷
            Case Is = F印刷

                '表示
            Case Is = F表示

        End Select


        Me.mrs明細.Focus()

        Me.Cursor = Cursors.Default

        e = 0
    End Sub

    Private Sub SubMrs合計_Set()
        ' Widths and captions are set for columns 0 to 17 of the summary grid by index; the cells
        ' are filled by key in SuB合計表示.
        Me.mrs合計.ColumnHeaders.SetColumnWidth(0, 80)   'アイテム
        Me.mrs合計.ColumnHeaders.SetColumnWidth(1, 150)  'ブランド
        Me.mrs合計.ColumnHeaders.SetColumnWidth(2, 110)  '品番
        Me.mrs合計.ColumnHeaders.SetColumnWidth(3, 180)  '商品名
        Me.mrs合計.ColumnHeaders.SetColumnWidth(4, 80)   '上代
        Me.mrs合計.ColumnHeaders.SetColumnWidth(5, 80)   '仕入数
        Me.mrs合計.ColumnHeaders.SetColumnWidth(6, 80)   '売上数
        Me.mrs合計.ColumnHeaders.SetColumnWidth(7, 80)   '在庫数
        Me.mrs合計.ColumnHeaders.SetColumnWidth(8, 100)   '返品数
        Me.mrs合計.ColumnHeaders.SetColumnWidth(9, 80)   '下代率
        Me.mrs合計.ColumnHeaders.SetColumnWidth(10, 80)  '在庫日数
        Me.mrs合計.ColumnHeaders.SetColumnWidth(11, 100)  '売上ロス
        Me.mrs合計.ColumnHeaders.SetColumnWidth(12, 80)  '粗利率
        Me.mrs合計.ColumnHeaders.SetColumnWidth(13, 100)  '仕入金額
        Me.mrs合計.ColumnHeaders.SetColumnWidth(14, 80)  '売上金額
        Me.mrs合計.ColumnHeaders.SetColumnWidth(15, 80)  '粗利金額
        Me.mrs合計.ColumnHeaders.SetColumnWidth(16, 80)  '回転日出力
        Me.mrs合計.ColumnHeaders.SetColumnWidth(17, 80)  '消化率

        Me.mrs合計.ColumnHeaders(0, 0).Value = "アイテム"
        Me.mrs合計.ColumnHeaders(1, 0).Value = "ブランド"
        Me.mrs合計.ColumnHeaders(2, 0).Value = "品番"
        Me.mrs合計.ColumnHeaders(3, 0).Value = "商品名"
        Me.mrs合計.ColumnHeaders(4, 0).Value = "上代"
        Me.mrs合計.ColumnHeaders(5, 0).Value = "仕入数"
        Me.mrs合計.ColumnHeaders(6, 0).Value = "売上数"
        Me.mrs合計.ColumnHeaders(7, 0).Value = "在庫数"
        Me.mrs合計.ColumnHeaders(8, 0).Value = "仕入返品数"
        Me.mrs合計.ColumnHeaders(9, 0).Value = "下代率"
        Me.mrs合計.ColumnHeaders(10, 0).Value = "在庫日数"
        Me.mrs合計.ColumnHeaders(11, 0).Value = "売上ロス"
        Me.mrs合計.ColumnHeaders(12, 0).Value = "粗利率"
        Me.mrs合計.ColumnHeaders(13, 0).Value = "仕入金額"
        Me.mrs合計.ColumnHeaders(14, 0).Value = "売上金額"
        Me.mrs合計.ColumnHeaders(15, 0).Value = "粗利金額"
        Me.mrs合計.ColumnHeaders(16, 0).Value = "回転(日)"
        Me.mrs合計.ColumnHeaders(17, 0).Value = "消化率"

    End Sub

    Private Sub SuB合計表示()
        ' gSelRow must hold every field read below; CDec throws on a DBNull or non-numeric value.
        Dim dtr1 As DataRow = gSelRow

        ' Maker and department codes are shown as names through the lookup functions, but the raw
        ' maker code is kept for filtering.
        Me.mrs合計(0, "部門").Value = gFncBUMON_Nm_Get(dtr1("部門"))
        Me.mrs合計(0, "メーカー").Value = gFncMAKER_Nm_Get(dtr1("メーカー"))
        Me.mrs合計(0, "品番").Value = CStr(dtr1("品番"))
        Me.mrs合計(0, "名前").Value = CStr(dtr1("名前"))
        Me.mrs合計(0, "上代").Value = CDec(dtr1("上代"))
        Me.mrs合計(0, "仕入数").Value = CDec(dtr1("仕入数"))
        Me.mrs合計(0, "売上数").Value = CDec(dtr1("売上数"))
        Me.mrs合計(0, "在庫数").Value = CDec(dtr1("在庫数"))
        Me.mrs合計(0, "仕入返品数").Value = CDec(dtr1("仕入返品数"))
        Me.mrs合計(0, "下代率").Value = CDec(dtr1("下代率"))
        Me.mrs合計(0, "在庫日数").Value = CDec(dtr1("在庫日数"))
        Me.mrs合計(0, "売上ロス").Value = CDec(dtr1("売上ロス"))
        Me.mrs合計(0, "粗利率").Value = CDec(dtr1("粗利率"))
        Me.mrs合計(0, "仕入金額").Value = CDec(dtr1("仕入金額"))
        Me.mrs合計(0, "売上金額").Value = CDec(dtr1("売上金額"))
        Me.mrs合計(0, "粗利金額").Value = CDec(dtr1("粗利金額"))
        Me.mrs合計(0, "回転点数").Value = CDec(dtr1("回転点数"))
        Me.mrs合計(0, "消化率").Value = CDec(dtr1("消化率"))

        mintMaker = dtr1("メーカー")
        mstrHINBAN = dtr1("品番")


    End Sub

    Private Sub Sub明細_main()

        ' The counters are reset before the tables are rebuilt, because the header-row decisions
        ' in subMrs明細_Init depend on them.
        mintColor_Co = 0
        mintSize_Co = 0
        ' Must run first: subgdtb店明細_Init creates one detail row per store row, and the ADD/UPDATE
        ' routines locate rows through the store NO.
        Call subgdtb店Tenpo_Init()

        Call subgdtb店COLOR_Init()

        'PARTNO分データセットする
        Call subgdtb店明細_Init()

        mintYoko_CO = 0
        Dim dtrBD As DataRow

        ' Only rows whose maker and part number equal the product in the summary are used; each
        ' one is routed by its color/size pair.
        For i As Integer = 0 To gdtb店別.Rows.Count - 1
            dtrBD = gdtb店別.Rows(i)

            If mintMaker = CInt(dtrBD!MAKER) Then

                If mstrHINBAN = CStr(dtrBD!HINBAN) Then

                    Call Sub明細_Sub(dtrBD)

                End If

            End If

        Next

        '-----------------------------------------
        '明細表示エリア（縦計データ作成）
        '-----------------------------------------
        Call subgdtb店明細縦Total_SET()

        'MRS明細へ
        Call subMrs明細_Init()

        Call subMrs明細_Date_set()

        ' Row 0 is the TTL row; the loop starts at 1 so that stores with BUKACD 1 are highlighted
        ' without recoloring the total.
        mrs明細.MRows(0).BackColor = Color.PaleGreen

        For i As Integer = 1 To gdtb店TENPO.Rows.Count - 1
            If CInt(gdtb店TENPO.Rows(i)!BUKACD) = 1 Then
                mrs明細.MRows(i).BackColor = Color.Cyan
            End If
        Next

        Me.mrs明細.Visible = True

        ' Freezing one column and one row keeps the store names and the total row in view while
        ' scrolling.
        Me.mrs明細.FreezeColumns = 1
        Me.mrs明細.FreezeMRows = 1
        Me.mrs明細.FreezeLine = GrapeCity.Win.ElTabelle.GridLine.Empty

        Me.mrs明細.ScrollBars = System.Windows.Forms.ScrollBars.Both

        Me.mrs明細.Focus()

        Exit Sub

    End Sub

    Private Sub Sub明細_Sub(ByVal ROW As DataRow)

        Dim dtr As DataRow
        Dim dib(1) As Object

        ' The key values are in the same order as the primary key (COLOR, SIZE), which Rows.Find
        ' requires.
        dib(0) = CInt(ROW!COLOR)
        dib(1) = CInt(ROW!SIZE)
        dtr = gdtb店COLOR.Rows.Find(dib)
        ' A first-seen pair gets the next block number; for example, the third new pair gets NO 3
        ' and the columns U_03, S_03 and Z_03.
        If dtr Is Nothing Then
            mintYoko_CO = mintYoko_CO + 1
            dtr = gdtb店COLOR.NewRow
            dtr!COLOR = CInt(ROW!COLOR)
            dtr!SIZE = CStr(ROW!SIZE)
            dtr!COLORNM = gFncSNAME_Nm_Get(8, ROW!COLOR)
            dtr!SIZENM = gFncSNAME_Nm_Get(6, ROW!SIZE)
            dtr!NO = mintYoko_CO

            gdtb店COLOR.Rows.Add(dtr)

            mintColor_Co = mintColor_Co + CInt(ROW!COLOR)
            mintSize_Co = mintSize_Co + CInt(ROW!SIZE)

            Call subgdtb店明細_ADD(ROW)

        Else

            ' The block number stored in NO is converted back from text to pick the existing
            ' columns.
            Call subgdtb店明細_UPDATE(ROW, CInt(dtr!NO))

        End If


    End Sub

    Private Sub subgdtb店明細_ADD(ByVal ROW As DataRow)

        Dim intCHK As Integer
        Dim intROWno As Integer
        Dim dib() As Object
        Dim dtrTEN As DataRow
        Dim strCOL1 As String
        Dim strCOL2 As String
        Dim strCOL3 As String


        ' Format pads to two digits, so block 7 becomes U_07; the same names are rebuilt in the
        ' total, fill and template routines.
        strCOL1 = "U_" & Format(mintYoko_CO, "00")
        strCOL2 = "S_" & Format(mintYoko_CO, "00")
        strCOL3 = "Z_" & Format(mintYoko_CO, "00")
        Dim intTen_No As Integer

        intTen_No = ROW!TENPO
        ReDim dib(0)
        intCHK = gdtb店TENPO.Rows.Count - 1

        '売
        gdtb店明細.Columns.Add(strCOL1, GetType(Decimal))
        gdtb店明細.Columns(strCOL1).DefaultValue = 0
        '仕
        gdtb店明細.Columns.Add(strCOL2, GetType(Decimal))
        gdtb店明細.Columns(strCOL2).DefaultValue = 0
        '在
        gdtb店明細.Columns.Add(strCOL3, GetType(Decimal))
        gdtb店明細.Columns(strCOL3).DefaultValue = 0

        ' The new columns are zeroed on every row explicitly, because DefaultValue only applies to
        ' rows added later; without this, the DBNull cells would make the CDec sums fail.
        For j As Integer = 0 To intCHK
            gdtb店明細.Rows(j)(strCOL1) = 0
            gdtb店明細.Rows(j)(strCOL2) = 0
            gdtb店明細.Rows(j)(strCOL3) = 0
        Next

        dib(0) = intTen_No
        ' A store code that is not among the selected stores finds no row, and its figures are
        ' dropped.
        dtrTEN = gdtb店TENPO.Rows.Find(dib)
        If dtrTEN Is Nothing Then

        Else
            intROWno = dtrTEN!NO
            ' The values are assigned, not added, so a later source row for the same store and
            ' pair replaces the earlier one.
            gdtb店明細.Rows(intROWno)(strCOL1) = CDec(ROW!URIAGE)
            gdtb店明細.Rows(intROWno)(strCOL2) = CDec(ROW!SIIRE)
            gdtb店明細.Rows(intROWno)(strCOL3) = CDec(ROW!ZAIKO)

        End If


    End Sub

    Private Sub subgdtb店明細_UPDATE(ByVal ROW As DataRow, ByVal intYoko_NO As Integer)
        Dim intROWno As Integer
        Dim dib() As Object
        Dim dtrTEN As DataRow
        Dim strCOL1 As String
        Dim strCOL2 As String
        Dim strCOL3 As String

        strCOL1 = "U_" & Format(intYoko_NO, "00")
        strCOL2 = "S_" & Format(intYoko_NO, "00")
        strCOL3 = "Z_" & Format(intYoko_NO, "00")
        Dim intTen_No As Integer

        ' The store code goes through the same lookup as in ADD, so the store NO is the detail row
        ' index.
        intTen_No = ROW!TENPO
        ReDim dib(0)
        dib(0) = intTen_No
        dtrTEN = gdtb店TENPO.Rows.Find(dib)
        If dtrTEN Is Nothing Then

        Else
            intROWno = dtrTEN!NO
            gdtb店明細.Rows(intROWno)(strCOL1) = CDec(ROW!URIAGE)
            gdtb店明細.Rows(intROWno)(strCOL2) = CDec(ROW!SIIRE)
            gdtb店明細.Rows(intROWno)(strCOL3) = CDec(ROW!ZAIKO)
        End If

    End Sub
    '  店の縦計データを作成する
    Private Sub subgdtb店明細縦Total_SET()

        Dim intCHK As Integer
        Dim i As Integer
        Dim j As Integer


        ' The total for each block column is the sum of rows 1 to the last store, added into row
        ' 0, which was zeroed when the column was created. For example, store values 5 and 3 in
        ' U_01 give 8.
        intCHK = gdtb店TENPO.Rows.Count - 1

        ' The loop starts at 1, so the _00 columns are not totalled here.
        For i = 1 To mintYoko_CO

            Dim strCOL1 As String
            Dim strCOL2 As String
            Dim strCOL3 As String

            strCOL1 = "U_" & Format(i, "00")
            strCOL2 = "S_" & Format(i, "00")
            strCOL3 = "Z_" & Format(i, "00")

            For j = 1 To intCHK
                gdtb店明細.Rows(0)(strCOL1) = CDec(gdtb店明細.Rows(0)(strCOL1)) + CDec(gdtb店明細.Rows(j)(strCOL1))
                gdtb店明細.Rows(0)(strCOL2) = CDec(gdtb店明細.Rows(0)(strCOL2)) + CDec(gdtb店明細.Rows(j)(strCOL2))
                gdtb店明細.Rows(0)(strCOL3) = CDec(gdtb店明細.Rows(0)(strCOL3)) + CDec(gdtb店明細.Rows(j)(strCOL3))
            Next

        Next

    End Sub

    Private Sub subMrs明細_Date_set()
        Dim i As Integer
        Dim j As Integer
        Dim dtr As DataRow
        Dim strCOL1 As String
        Dim strCOL2 As String
        Dim strCOL3 As String


        ' The grid is emptied and AllowUserToAddMRows is turned on, so that writing to row i by
        ' index creates the row; it is switched off again afterwards.
        mrs明細.Clear()
        mrs明細.MaxMRows = 0


        '(行,列)
        mrs明細.AllowUserToAddMRows = True

        For i = 0 To gdtb店明細.Rows.Count - 1
            dtr = gdtb店明細.Rows(i)
            mrs明細(i, "TITLE").Value = CStr(dtr!TITLE)

            ' j starts at 0 so that the _00 columns are copied too; each block column must already
            ' exist in both the table and the template.
            For j = 0 To mintYoko_CO
                strCOL1 = "U_" & Format(j, "00")
                strCOL2 = "S_" & Format(j, "00")
                strCOL3 = "Z_" & Format(j, "00")

                mrs明細(i, strCOL1).Value = CDec(dtr(strCOL1))
                mrs明細(i, strCOL2).Value = CDec(dtr(strCOL2))
                mrs明細(i, strCOL3).Value = CDec(dtr(strCOL3))
            Next

        Next

        mrs明細.AllowUserToAddMRows = False

    End Sub

    Private Sub subgdtb店COLOR_Init()
        ' Both key columns go into the primary key array, so Rows.Find takes a COLOR and SIZE
        ' pair.
        Dim ARY(1) As DataColumn

        gdtb店COLOR = New DataTable
        gdtb店COLOR.Clear()

        ARY(0) = gdtb店COLOR.Columns.Add("COLOR", GetType(Integer))
        gdtb店COLOR.Columns("COLOR").DefaultValue = 0
        ARY(1) = gdtb店COLOR.Columns.Add("SIZE", GetType(Integer))
        gdtb店COLOR.Columns("SIZE").DefaultValue = 0
        gdtb店COLOR.PrimaryKey = ARY

        gdtb店COLOR.Columns.Add("COLORNM", GetType(String))
        gdtb店COLOR.Columns("COLORNM").DefaultValue = ""

        gdtb店COLOR.Columns.Add("SIZENM", GetType(String))
        gdtb店COLOR.Columns("SIZENM").DefaultValue = ""

        gdtb店COLOR.Columns.Add("NO", GetType(String))
        gdtb店COLOR.Columns("NO").DefaultValue = ""

    End Sub
    Private Sub subgdtb店Tenpo_Init()

        Dim TEMP_CNT As Integer
        Dim S_CNT As Integer
        Dim maxCNT As Integer
        Dim dib(0) As Object
        Dim Ary1(0) As DataColumn

        ' mintTenpo_Max bounds how many entries of mudtTENPO_SET are examined on the
        ' store-selection form.
        maxCNT = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max


        gdtb店TENPO = New DataTable
        gdtb店TENPO.Clear()

        Ary1(0) = gdtb店TENPO.Columns.Add("CD", GetType(Integer))
        gdtb店TENPO.Columns("CD").DefaultValue = 0
        gdtb店TENPO.PrimaryKey = Ary1

        gdtb店TENPO.Columns.Add("NAME", GetType(String))
        gdtb店TENPO.Columns("NAME").DefaultValue = ""

        gdtb店TENPO.Columns.Add("NO", GetType(Integer))
        gdtb店TENPO.Columns("NO").DefaultValue = 0

        gdtb店TENPO.Columns.Add("BUKACD", GetType(Integer))
        gdtb店TENPO.Columns("BUKACD").DefaultValue = 0


        Dim dtr As DataRow

        ' Row 0 is the fixed TTL row with CD 0 and NO 0; a selected store with code 0, or a
        ' repeated code, would break the CD key and make Rows.Add throw.
        dtr = gdtb店TENPO.NewRow
        dtr("CD") = 0
        dtr("NAME") = "TTL"
        dtr("NO") = 0
        dtr("BUKACD") = 0

        gdtb店TENPO.Rows.Add(dtr)

        Dim gdtr1 As DataRow

        TEMP_CNT = 0
        ' Only selected stores are added, numbered 1, 2, … in selection order; that number is
        ' their row index in gdtb店明細.
        For S_CNT = 0 To maxCNT - 1
            If gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(S_CNT).blnTSEL = True Then
                TEMP_CNT = TEMP_CNT + 1
                dtr = gdtb店TENPO.NewRow
                dtr("CD") = gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(S_CNT).intCd
                dtr("NAME") = gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(S_CNT).strTNM
                dtr("NO") = TEMP_CNT
                dib(0) = gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(S_CNT).intCd
                ' The department code is read from gdtbTenpo by store code and defaults to 0 when
                ' the store is not found there.
                gdtr1 = gdtbTenpo.Rows.Find(dib)
                If gdtr1 Is Nothing Then
                    dtr("BUKACD") = 0
                Else
                    dtr("BUKACD") = CInt(gdtr1!BUKACD)
                End If
                gdtb店TENPO.Rows.Add(dtr)
            End If
        Next

    End Sub

    Private Sub subgdtb店明細_Init()

        Dim dtr As DataRow
        Dim CHK As Integer
        Dim i As Integer

        CHK = gdtb店TENPO.Rows.Count - 1

        gdtb店明細 = New DataTable
        gdtb店明細.Clear()
        gdtb店明細.Columns.Add("TITLE", GetType(String))
        gdtb店明細.Columns("TITLE").DefaultValue = ""

        '売
        gdtb店明細.Columns.Add("U_00", GetType(Decimal))
        gdtb店明細.Columns("U_00").DefaultValue = 0

        '仕
        gdtb店明細.Columns.Add("S_00", GetType(Decimal))
        gdtb店明細.Columns("S_00").DefaultValue = 0
        '在
        gdtb店明細.Columns.Add("Z_00", GetType(Decimal))
        gdtb店明細.Columns("Z_00").DefaultValue = 0

        ' One detail row per store row, added in the same order, so detail row i carries the name
        ' of store row i and row 0 is titled TTL.
        For i = 0 To CHK
            dtr = gdtb店明細.NewRow
            dtr!TITLE = CStr(gdtb店TENPO.Rows(i)!NAME)
            gdtb店明細.Rows.Add(dtr)
        Next

    End Sub

    Private Sub subMrs明細_Init()

        mobjTemplate = Me.mrs明細.Template
        ' The editor of template cell (1,0) is reused for every generated value cell.
        mobjEditor = Me.mrs明細.Template.Cells(1, 0).Editor

        Dim intX As Integer
        Dim i As Integer
        Dim dtm As DataRow
        Dim strColKey As String
        Dim strColKeySIIRE As String
        Dim strColKeyZAIKO As String


        With mobjTemplate
            ' The color header row is hidden when every color code is zero, and the size row
            ' likewise; when both are zero, the size row is kept at 20 so that a header row still
            ' shows.
            If mintColor_Co = 0 Then
                .ColumnHeaders.SetRowHeight(0, 0)
            Else
                .ColumnHeaders.SetRowHeight(0, 20)
            End If

            If mintSize_Co = 0 Then
                .ColumnHeaders.SetRowHeight(1, 0)
            Else
                .ColumnHeaders.SetRowHeight(1, 20)
            End If

            If mintColor_Co = 0 And mintSize_Co = 0 Then
                .ColumnHeaders.SetRowHeight(1, 20)
            End If

            ' Generated columns start at index 4, after the template's fixed columns.
            .ColumnHeaders.MaxColumns = 4


            ' Template row i-1 of gdtb店COLOR is block i because pairs were added in NO order.
            ' Block 1 takes columns 4 to 6, and block 2 takes columns 7 to 9.
            For i = 1 To mintYoko_CO
                dtm = gdtb店COLOR.Rows(i - 1)
                strColKey = "U_" & Format(i, "00")
                strColKeySIIRE = "S_" & Format(i, "00")
                strColKeyZAIKO = "Z_" & Format(i, "00")

                intX = .ColumnHeaders.MaxColumns

                .ColumnHeaders.MaxColumns += 3
                .ColumnHeaders(intX, 0, intX + 2, 2).BackColor = Color.RoyalBlue
                .ColumnHeaders(intX, 0, intX + 2, 2).ForeColor = Color.White
                .ColumnHeaders(intX, 0, intX + 2, 2).Font = New Font("ＭＳ ゴシック", 10)

                ' Header rows 0 and 1 are merged across the three columns so that one color name
                ' and one size name span each block; row 2 keeps the separate 売, 仕 and 在 captions.
                .ColumnHeaders.Merge(New GrapeCity.Win.ElTabelle.TRange(intX, 0, intX + 2, 0))
                .ColumnHeaders.Merge(New GrapeCity.Win.ElTabelle.TRange(intX, 1, intX + 2, 1))

                .ColumnHeaders(intX, 0).Caption = CStr(dtm!COLORNM)
                .ColumnHeaders(intX, 1).Caption = CStr(dtm!SIZENM)
                .ColumnHeaders(intX, 2).Caption = "売"
                .ColumnHeaders(intX + 1, 2).Caption = "仕"
                .ColumnHeaders(intX + 2, 2).Caption = "在"

                .ColumnHeaders.SetColumnWidth(intX, 50)
                .ColumnHeaders.SetColumnWidth(intX + 1, 50)
                .ColumnHeaders.SetColumnWidth(intX + 2, 50)

                ' These cell keys bind the template columns to the names used by
                ' subMrs明細_Date_set.
                .Cells(intX, 0).Key = strColKey
                .Cells(intX + 1, 0).Key = strColKeySIIRE
                .Cells(intX + 2, 0).Key = strColKeyZAIKO


                .Cells(intX, 0, intX + 2, 0).Font = New Font("ＭＳ ゴシック", 10)
                .Cells(intX, 0, intX + 2, 0).Editor = mobjEditor
                ' Disabled cells are read-only; their disabled text color is set so they stay
                ' legible, and the 売 column is shown in blue.
                .Cells(intX, 0, intX + 2, 0).Enabled = False
                .Cells(intX, 0, intX + 2, 0).DisabledForeColor = System.Drawing.SystemColors.ControlText
                .Cells(intX, 0).DisabledForeColor = System.Drawing.Color.Blue


                .Cells(intX, 0, intX + 2, 0).SetBorder(New GrapeCity.Win.ElTabelle.BorderLine(SystemColors.ControlText, GrapeCity.Win.ElTabelle.BorderLineStyle.Thin), GrapeCity.Win.ElTabelle.Borders.All)


            Next


        End With


        mrs明細.Template = mobjTemplate

        If mintColor_Co <> 0 Then
            ' The color captions are merged across blocks only when some pair has a nonzero color
            ' code.
            Call subCOLOR_Marge_Syori()
        End If


    End Sub

    Private Sub subCOLOR_Marge_Syori()
        Dim intStartCol As Integer
        Dim intEndCol As Integer
        Dim intCOLOR_CODE As Integer
        Dim i As Integer
        Dim dtr As DataRow

        intStartCol = 4

        mobjTemplate = Me.mrs明細.Template


        With mobjTemplate
            ' Consecutive pairs with the same color have their row-0 header merged from the first
            ' block of that color through the current block. Pair i covers columns i*3+4 to i*3+6;
            ' for example, if pairs 0 and 1 share a color, columns 4 to 9 are merged.
            For i = 0 To gdtb店COLOR.Rows.Count - 1
                dtr = gdtb店COLOR.Rows(i)
                If i = 0 Then

                Else

                    ' Only adjacent pairs are compared, so the same color appearing again after a
                    ' different one starts a new span.
                    If intCOLOR_CODE = CInt(dtr!COLOR) Then
                        intEndCol = (i * 3) + 6
                        .ColumnHeaders.Merge(New GrapeCity.Win.ElTabelle.TRange(intStartCol, 0, intEndCol, 0))
                    Else
                        ' A new color starts its span at the first column of block i.
                        intStartCol = (i * 3) + 4
                    End If

                End If

                intCOLOR_CODE = dtr!COLOR
            Next


        End With
        mrs明細.Template = mobjTemplate


    End Sub

End Class
