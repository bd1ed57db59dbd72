' Shows a weekly breakdown for one selected product. The top grid is a one-row summary taken from
' the shared row gSelRow. The bottom grid shows sales, purchases and stock for the current week
' and the four weeks before it, with one column group per color/size pair. On Shown, the form sets
' up the header and function-key panels, fills the summary and remembers the product's maker and
' code, then filters the shared table gdtb色別 by them to build two shared tables: gdtb週COLOR (one
' row per pair) and gdtb週明細 (six week rows with U_, S_, Z_ columns per pair plus the 00 totals).
' The grid template is then widened to match and filled from gdtb週明細. Function keys lead to print,
' immediate print and PDF through one report form selected by gintPrintType, or to a CSV export
' written line by line through gobjCommDB; closing the form clears the shared tables.
Imports GrapeCity.Win.ElTabelle.Editors

Public Class Frm週間SKU分析
    ''' <summary>
    ''' These constants are function-key numbers. They serve both as indexes into the CntFP panel
    ''' arrays and as the values handled in CntFP_cntFkey_Down.
    ''' </summary>
    Const F終了 As Integer = 1
    Const F中止 As Integer = 3
    Const F印刷 As Integer = 5
    Const F即印刷 As Integer = 6
    Const FＰＤＦ As Integer = 7
    Const FＣＳＶ As Integer = 8
    Const F表示 As Integer = 12
    ''' <summary>
    ''' The editor is taken from the template's cell (1, 0) in subMrs明細_Init and reused for every
    ''' generated detail cell.
    ''' </summary>
    Private mobjEditor As GridEditor
    ''' <summary>
    ''' Holds the detail grid's template while columns are generated; each change is assigned back
    ''' to mrs明細.Template before the grid is used again.
    ''' </summary>
    Private mobjTemplate As New GrapeCity.Win.ElTabelle.Template
    ''' <summary>
    ''' The maker and product code of the selected product are set by SuB合計表示. Sub明細_main keeps only
    ''' gdtb色別 rows that match both, so SuB合計表示 must run first.
    ''' </summary>
    Private mintMaker As Integer
    Private mstrHINBAN As String

    ''' <summary>
    ''' Pressing Shift switches the function-key panel to display mode 2, and releasing it (KeyUp)
    ''' switches back to mode 1. F1 to F24 are all forwarded as key numbers, so keys above F12 also
    ''' reach the panel even though no constant here handles them.
    ''' </summary>
    Private Sub Frm週間SKU分析_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(2)
            Exit Sub
        End If
        If e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F24 Then
            ' F1 becomes 1 and F12 becomes 12, which matches the F constants above.
            CntFP.cntFkey_Down_Chk(e.KeyCode - Keys.F1 + 1)
            Exit Sub
        End If

        If e.KeyCode = Keys.Home Then
        End If

    End Sub
    Private Sub Frm週間SKU分析_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(1)
        End If
        ' KeyUp is marked handled for every key, not only Shift.
        e.Handled = True
    End Sub

    Private Sub Frm週間SKU分析_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The detail grid stays hidden until Sub明細_main has filled it and sets Visible back to
        ' True.
        mrs明細.Visible = False
    End Sub

    Private Sub Frm週間SKU分析_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        ' Header names 1 to 9 are copied from the shared range form gFrmプリント範囲, so that form's
        ' panel must already be filled when this form is shown; name 0 is this screen's own title.
        gHeaderTitle = "SKU別週間分析"
        Me.Text = gstrPGMID & " " & gHeaderTitle
        CntHP.mcntHP_Init()
        CntHP.mcntHP_NAME(0) = gHeaderTitle
        For LintI As Integer = 1 To 9
            CntHP.mcntHP_NAME(LintI) = gFrmプリント範囲.CntHP.mcntHP_NAME(LintI)
        Next
        CntHP.mcntHP_Disp()

        ' Each function-key entry sets an enabled flag, a key label, a button name and two colors.
        ' F中止 and F表示 are configured but left disabled, while entry 0 is enabled.
        CntFP.mcntFP_Init()
        CntFP.mcntFPintF_FUNC(0) = True
        CntFP.mcntFPintF_FUNC(F終了) = True
        CntFP.mcntFPstrL_NAME(F終了) = "F" & F終了
        CntFP.mcntFPstrB_NAME(F終了) = "戻る"
        CntFP.mcntFPcolBColor(F終了) = Color.LightCoral
        CntFP.mcntFPcolFColor(F終了) = Color.Black

        CntFP.mcntFPintF_FUNC(F中止) = False
        CntFP.mcntFPstrL_NAME(F中止) = "F" & F中止
        CntFP.mcntFPstrB_NAME(F中止) = "中止"
        CntFP.mcntFPcolBColor(F中止) = Color.LightPink
        CntFP.mcntFPcolFColor(F中止) = Color.Red

        CntFP.mcntFPintF_FUNC(F印刷) = True
        CntFP.mcntFPstrL_NAME(F印刷) = "F" & F印刷
        CntFP.mcntFPstrB_NAME(F印刷) = "印刷"
        CntFP.mcntFPcolBColor(F印刷) = gcolB表示
        CntFP.mcntFPcolFColor(F印刷) = gcolF表示

        CntFP.mcntFPintF_FUNC(F即印刷) = True
        CntFP.mcntFPstrL_NAME(F即印刷) = "F" & F即印刷
        CntFP.mcntFPstrB_NAME(F即印刷) = "即印刷"
        CntFP.mcntFPcolBColor(F即印刷) = gcolB即印字
        CntFP.mcntFPcolFColor(F即印刷) = gcolF即印字


        CntFP.mcntFPintF_FUNC(FＰＤＦ) = True
        CntFP.mcntFPstrL_NAME(FＰＤＦ) = "F" & FＰＤＦ
        CntFP.mcntFPstrB_NAME(FＰＤＦ) = "ＰＤＦ"
        CntFP.mcntFPcolBColor(FＰＤＦ) = gcolBＰＤＦ
        CntFP.mcntFPcolFColor(FＰＤＦ) = gcolFＰＤＦ

        CntFP.mcntFPintF_FUNC(FＣＳＶ) = True
        CntFP.mcntFPstrL_NAME(FＣＳＶ) = "F" & FＣＳＶ
        CntFP.mcntFPstrB_NAME(FＣＳＶ) = "ＣＳＶ"
        CntFP.mcntFPcolBColor(FＣＳＶ) = gcolBＣＳＶ
        CntFP.mcntFPcolFColor(FＣＳＶ) = gcolFＣＳＶ

        CntFP.mcntFPintF_FUNC(F表示) = False
        CntFP.mcntFPstrL_NAME(F表示) = "F" & F表示
        CntFP.mcntFPstrB_NAME(F表示) = "表示"
        CntFP.mcntFPcolBColor(F表示) = gcolB表示
        CntFP.mcntFPcolFColor(F表示) = gcolF表示

        CntFP.cntsubFP_Disp(1)

        ' The base date is taken from the range form's start date.
        txt基準日.Text = gFrmプリント範囲.txt日付From.Text

        ' The order matters. The summary layout comes first, then the summary values, which also
        ' set mintMaker and mstrHINBAN. The detail build comes last because it filters on those
        ' two values.
        Call SubMrs合計_Set()
        Call SuB合計表示()
        Call Sub明細_main()

    End Sub

    ''' <summary>
    ''' Receives a function-key number from the panel. A new report form is created on each press,
    ''' and print, immediate print and PDF set gintPrintType to 1, 2 and 3 before showing it. Print,
    ''' immediate print, PDF and CSV act only when the detail grid has rows.
    ''' </summary>
    Private Sub CntFP_cntFkey_Down(e As Integer) Handles CntFP.cntFkey_Down

        Dim LobjFrmRptPrint週 As New mFrmRptPrint週

        Me.Cursor = Cursors.WaitCursor

        Select Case e


            Case F終了
                ' Closing clears both shared tables built by this form before the form goes away.
                gdtb週COLOR = Nothing
                gdtb週明細 = Nothing
                Close()
            Case F中止
            Case F印刷
                If mrs明細.MRows.Count() > 0 Then

                    gintPrintType = 1
                    LobjFrmRptPrint週.ShowDialog()
                    LobjFrmRptPrint週.Dispose()

                End If

            Case F即印刷
                If mrs明細.MRows.Count() > 0 Then

                    With gobjCommDB
                        If .FncGET_MSG(24, 24) Then
                            CntFP.mcntFPstrMsg = .mstrMsg_1
                        End If
                    End With

                    ' Display mode 5 shows the message just stored in mcntFPstrMsg. Refresh
                    ' repaints the panel at once, so the text is visible before the modal report
                    ' form opens; after the form closes, a second message replaces it.
                    CntFP.cntsubFP_Disp(5)
                    CntFP.Refresh()

                    gintPrintType = 2
                    LobjFrmRptPrint週.ShowDialog()
                    LobjFrmRptPrint週.Dispose()

                    With gobjCommDB
                        If .FncGET_MSG(25, 25) Then
                            CntFP.mcntFPstrMsg = .mstrMsg_1
                        End If
                    End With

                    CntFP.cntsubFP_Disp(5)
                    CntFP.Refresh()
                End If

            Case FＰＤＦ
                If mrs明細.MRows.Count() > 0 Then
                    With gobjCommDB
                        If .FncGET_MSG(28, 28) Then
                            CntFP.mcntFPstrMsg = .mstrMsg_1
                        End If
                    End With
                    CntFP.cntsubFP_Disp(5)

                    ' subPDF週_Out asks for the output file. Only status 0 goes on to the report
                    ' form with type 3; any other status leaves its own message on the panel.
                    If subPDF週_Out() = 0 Then
                        gintPrintType = 3
                        LobjFrmRptPrint週.ShowDialog()
                        LobjFrmRptPrint週.Dispose()

                    End If
                Else
                    ' With no detail rows, PDF and CSV only clear the panel message.
                    CntFP.mcntFPstrMsg = ""
                    CntFP.cntsubFP_Disp(5)
                End If
            Case FＣＳＶ
                If mrs明細.MRows.Count() > 0 Then
                    Call subCSV週書出処理()
                Else
                    CntFP.mcntFPstrMsg = ""
                    CntFP.cntsubFP_Disp(5)
                End If

        End Select
        ' After every key, including F終了, focus goes back to the detail grid and the cursor is
        ' reset.
        mrs明細.Focus()
        Me.Cursor = Cursors.Default
        e = 0
    End Sub

    ''' <summary>
    ''' The summary grid has 18 columns. Widths and captions are set by column index here, while
    ''' SuB合計表示 writes values by cell key, so the link between index and key lives in the grid's
    ''' template.
    ''' </summary>
    Private Sub SubMrs合計_Set()

        mrs合計.ColumnHeaders.SetColumnWidth(0, 80)
        mrs合計.ColumnHeaders.SetColumnWidth(1, 150)
        mrs合計.ColumnHeaders.SetColumnWidth(2, 110)
        mrs合計.ColumnHeaders.SetColumnWidth(3, 180)
        mrs合計.ColumnHeaders.SetColumnWidth(4, 80)
        mrs合計.ColumnHeaders.SetColumnWidth(5, 80)
        mrs合計.ColumnHeaders.SetColumnWidth(6, 80)
        mrs合計.ColumnHeaders.SetColumnWidth(7, 80)
        mrs合計.ColumnHeaders.SetColumnWidth(8, 100)
        mrs合計.ColumnHeaders.SetColumnWidth(9, 80)
        mrs合計.ColumnHeaders.SetColumnWidth(10, 80)
        mrs合計.ColumnHeaders.SetColumnWidth(11, 100)
        mrs合計.ColumnHeaders.SetColumnWidth(12, 80)
        mrs合計.ColumnHeaders.SetColumnWidth(13, 100)
        mrs合計.ColumnHeaders.SetColumnWidth(14, 80)
        mrs合計.ColumnHeaders.SetColumnWidth(15, 80)
        mrs合計.ColumnHeaders.SetColumnWidth(16, 80)
        mrs合計.ColumnHeaders.SetColumnWidth(17, 80)

        mrs合計.ColumnHeaders(0, 0).Value = "アイテム"
        mrs合計.ColumnHeaders(1, 0).Value = "ブランド"
        mrs合計.ColumnHeaders(2, 0).Value = "品番"
        mrs合計.ColumnHeaders(3, 0).Value = "商品名"
        mrs合計.ColumnHeaders(4, 0).Value = "上代"
        mrs合計.ColumnHeaders(5, 0).Value = "仕入数"
        mrs合計.ColumnHeaders(6, 0).Value = "売上数"
        mrs合計.ColumnHeaders(7, 0).Value = "在庫数"
        mrs合計.ColumnHeaders(8, 0).Value = "仕入返品数"
        mrs合計.ColumnHeaders(9, 0).Value = "下代率"
        mrs合計.ColumnHeaders(10, 0).Value = "在庫日数"
        mrs合計.ColumnHeaders(11, 0).Value = "売上ロス"
        mrs合計.ColumnHeaders(12, 0).Value = "粗利率"
        mrs合計.ColumnHeaders(13, 0).Value = "仕入金額"
        mrs合計.ColumnHeaders(14, 0).Value = "売上金額"
        mrs合計.ColumnHeaders(15, 0).Value = "粗利金額"
        mrs合計.ColumnHeaders(16, 0).Value = "回転(日)"
        mrs合計.ColumnHeaders(17, 0).Value = "消化率"

    End Sub
    ''' <summary>
    ''' Copies gSelRow into row 0 of the summary grid. Section and maker codes are turned into names
    ''' through lookup functions, and the figures go through CDec, so a null or non-numeric value in
    ''' any of these fields throws here.
    ''' </summary>
    Private Sub SuB合計表示()

        Dim LdtbSyohin As DataRow
        LdtbSyohin = gSelRow

        mrs合計.Item(0, "部門").Value = gFncBUMON_Nm_Get(LdtbSyohin.Item("部門"))
        mrs合計.Item(0, "メーカー").Value = gFncMAKER_Nm_Get(LdtbSyohin.Item("メーカー"))
        mrs合計.Item(0, "品番").Value = CStr(LdtbSyohin.Item("品番"))
        mrs合計.Item(0, "名前").Value = CStr(LdtbSyohin.Item("名前"))
        mrs合計.Item(0, "上代").Value = CDec(LdtbSyohin.Item("上代"))

        mrs合計.Item(0, "仕入数").Value = CDec(LdtbSyohin.Item("仕入数"))
        mrs合計.Item(0, "売上数").Value = CDec(LdtbSyohin.Item("売上数"))
        mrs合計.Item(0, "在庫数").Value = CDec(LdtbSyohin.Item("在庫数"))
        mrs合計.Item(0, "仕入返品数").Value = CDec(LdtbSyohin.Item("仕入返品数"))
        mrs合計.Item(0, "下代率").Value = CDec(LdtbSyohin.Item("下代率"))
        mrs合計.Item(0, "在庫日数").Value = CDec(LdtbSyohin.Item("在庫日数"))
        mrs合計.Item(0, "売上ロス").Value = CDec(LdtbSyohin.Item("売上ロス"))
        mrs合計.Item(0, "粗利率").Value = CDec(LdtbSyohin.Item("粗利率"))
        mrs合計.Item(0, "仕入金額").Value = CDec(LdtbSyohin.Item("仕入金額"))
        mrs合計.Item(0, "売上金額").Value = CDec(LdtbSyohin.Item("売上金額"))
        mrs合計.Item(0, "粗利金額").Value = CDec(LdtbSyohin.Item("粗利金額"))
        mrs合計.Item(0, "回転点数").Value = CDec(LdtbSyohin.Item("回転点数"))
        mrs合計.Item(0, "消化率").Value = CDec(LdtbSyohin.Item("消化率"))

        ' Both values are stored with implicit conversion from the row's fields; Sub明細_main
        ' compares them against gdtb色別's MAKER and HINBAN.
        mintMaker = LdtbSyohin.Item("メーカー")
        mstrHINBAN = LdtbSyohin.Item("品番")


    End Sub
    ''' <summary>
    ''' Builds the detail data and grid. The counters and both shared tables are reset first because
    ''' everything is rebuilt from scratch. Each gdtb色別 row for this maker and code goes through
    ''' Sub明細_Sub, which adds columns for each new color/size pair. Totals across are computed
    ''' before totals down, because the down pass also totals the 00 columns that the across pass
    ''' fills.
    ''' </summary>
    Private Sub Sub明細_main()

        gint週Color_Co = 0              'カラーカウント
        gint週Size_Co = 0               'サイズカウント

        Call subgdtb週COLOR_Init()
        Call subgdtb週明細_Init()       '週別明細テーブル初期化

        ' gint週Yoko_CO counts the distinct color/size pairs and also serves as the suffix of the
        ' newest U_, S_, Z_ columns.
        gint週Yoko_CO = 0       'カラーサイズのコード数

        For LintColor As Integer = 0 To gdtb色別.Rows.Count - 1

            Dim LdtbRow As DataRow
            LdtbRow = gdtb色別.Rows(LintColor)

            If mintMaker = CInt(LdtbRow("MAKER")) Then
                If mstrHINBAN = CStr(LdtbRow("HINBAN")) Then
                    Call Sub明細_Sub(LdtbRow)
                End If
            End If

        Next

        subgdtb週明細横Total_SET()         '横のＴＯＴＡＬセット
        subgdtb週明細縦Total_SET()         'タイトル別の合計

        Call subMrs明細_Init()
        Call subMrs明細_Date_set()

        ' Grid row 0 is the TTL row; it stays frozen with the title column while scrolling.
        mrs明細.MRows(0).BackColor = Color.PaleGreen
        mrs明細.FreezeColumns = 1
        mrs明細.FreezeMRows = 1
        mrs明細.FreezeLine = GrapeCity.Win.ElTabelle.GridLine.Empty

        mrs明細.ScrollBars = System.Windows.Forms.ScrollBars.Both
        mrs明細.Visible = True
        mrs明細.Focus()
    End Sub
    ''' <summary>
    ''' Only the first gdtb色別 row for each COLOR and SIZE pair is used. A later row with the same
    ''' pair finds the key and is skipped, so its week values are not added. Example: rows with
    ''' pairs (1,10), (1,20), (1,10) give two pairs, numbered 1 and 2, and the third row is ignored.
    ''' </summary>
    Private Sub Sub明細_Sub(ROW As DataRow)
        Dim LdtbRow As DataRow
        Dim LstrKEY(1) As Object

        LstrKEY(0) = CInt(ROW("COLOR"))
        LstrKEY(1) = CInt(ROW("SIZE"))
        LdtbRow = gdtb週COLOR.Rows.Find(LstrKEY)

        If LdtbRow Is Nothing Then

            gint週Yoko_CO = gint週Yoko_CO + 1

            LdtbRow = gdtb週COLOR.NewRow
            LdtbRow("COLOR") = CInt(ROW("COLOR"))
            LdtbRow("SIZE") = CStr(ROW("SIZE"))
            LdtbRow("COLORNM") = gFncSNAME_Nm_Get(8, ROW("COLOR"))
            LdtbRow("SIZENM") = gFncSNAME_Nm_Get(6, ROW("SIZE"))
            LdtbRow("NO") = gint週Yoko_CO
            gdtb週COLOR.Rows.Add(LdtbRow)

            ' These add up the codes themselves, not a count of them. They stay 0 when every added
            ' code is 0, and subMrs明細_Init and FncItem_Head_Write use a zero value to hide the
            ' color or size header line.
            gint週Color_Co = gint週Color_Co + CInt(ROW("COLOR"))
            gint週Size_Co = gint週Size_Co + CInt(ROW("SIZE"))
            Call subgdtb週明細_ADD(ROW)

        End If
    End Sub
    ''' <summary>
    ''' Adds the three columns for pair number gint週Yoko_CO (for example 3 gives U_03, S_03, Z_03)
    ''' and fills week rows 1 to 5 from the 0W to 4W fields. Row 0 (TTL) is filled later by
    ''' subgdtb週明細縦Total_SET. gint週Yoko_CO must already be incremented when this runs, or the column
    ''' names would clash.
    ''' </summary>
    Private Sub subgdtb週明細_ADD(ROW As DataRow)

        Dim LstrUriage As String
        Dim LstrSiire As String
        Dim LstrZaiko As String

        LstrUriage = "U_" & Format(gint週Yoko_CO, "00")
        LstrSiire = "S_" & Format(gint週Yoko_CO, "00")
        LstrZaiko = "Z_" & Format(gint週Yoko_CO, "00")
        gdtb週明細.Columns.Add(LstrUriage, GetType(Decimal))
        gdtb週明細.Columns.Item(LstrUriage).DefaultValue = 0

        gdtb週明細.Columns.Add(LstrSiire, GetType(Decimal))
        gdtb週明細.Columns.Item(LstrSiire).DefaultValue = 0
        gdtb週明細.Columns.Add(LstrZaiko, GetType(Decimal))
        gdtb週明細.Columns.Item(LstrZaiko).DefaultValue = 0

        ' Row index 1 is 当週 and rows 2 to 5 are weeks −1 to −4, matching the 0W to 4W suffixes.
        gdtb週明細.Rows(1).Item(LstrUriage) = CDec(ROW("0W_URIAGE"))
        gdtb週明細.Rows(2).Item(LstrUriage) = CDec(ROW("1W_URIAGE"))
        gdtb週明細.Rows(3).Item(LstrUriage) = CDec(ROW("2W_URIAGE"))
        gdtb週明細.Rows(4).Item(LstrUriage) = CDec(ROW("3W_URIAGE"))
        gdtb週明細.Rows(5).Item(LstrUriage) = CDec(ROW("4W_URIAGE"))

        gdtb週明細.Rows(1).Item(LstrSiire) = CDec(ROW("0W_SIIRE"))
        gdtb週明細.Rows(2).Item(LstrSiire) = CDec(ROW("1W_SIIRE"))
        gdtb週明細.Rows(3).Item(LstrSiire) = CDec(ROW("2W_SIIRE"))
        gdtb週明細.Rows(4).Item(LstrSiire) = CDec(ROW("3W_SIIRE"))
        gdtb週明細.Rows(5).Item(LstrSiire) = CDec(ROW("4W_SIIRE"))

        gdtb週明細.Rows(1).Item(LstrZaiko) = CDec(ROW("0W_ZAIKO"))
        gdtb週明細.Rows(2).Item(LstrZaiko) = CDec(ROW("1W_ZAIKO"))
        gdtb週明細.Rows(3).Item(LstrZaiko) = CDec(ROW("2W_ZAIKO"))
        gdtb週明細.Rows(4).Item(LstrZaiko) = CDec(ROW("3W_ZAIKO"))
        gdtb週明細.Rows(5).Item(LstrZaiko) = CDec(ROW("4W_ZAIKO"))

    End Sub
    ''' <summary>
    ''' For each week row 1 to 5 (row 0 is skipped), adds every pair's U_, S_ and Z_ value into
    ''' U_00, S_00 and Z_00, which start at 0 from their default. Example: U_01 = 4 and U_02 = 6
    ''' give U_00 = 10. The values are added onto what is already there, so a second call would
    ''' double the totals.
    ''' </summary>
    Private Sub subgdtb週明細横Total_SET()
        Dim LstrUriage As String
        Dim LstrSiire As String
        Dim LstrZaiko As String

        For LintI As Integer = 1 To gdtb週明細.Rows.Count - 1

            With gdtb週明細.Rows(LintI)

                For LintK As Integer = 1 To gint週Yoko_CO
                    LstrUriage = "U_" & Format(LintK, "00")
                    LstrSiire = "S_" & Format(LintK, "00")
                    LstrZaiko = "Z_" & Format(LintK, "00")

                    gdtb週明細.Rows(LintI).Item("U_00") = CDec(gdtb週明細.Rows(LintI).Item("U_00")) + CDec(gdtb週明細.Rows(LintI).Item(LstrUriage))
                    gdtb週明細.Rows(LintI).Item("S_00") = CDec(gdtb週明細.Rows(LintI).Item("S_00")) + CDec(gdtb週明細.Rows(LintI).Item(LstrSiire))
                    gdtb週明細.Rows(LintI).Item("Z_00") = CDec(gdtb週明細.Rows(LintI).Item("Z_00")) + CDec(gdtb週明細.Rows(LintI).Item(LstrZaiko))
                Next

            End With

        Next

    End Sub
    ''' <summary>
    ''' Fills TTL row 0 for every column set from 00 to gint週Yoko_CO. Sales and purchases are the
    ''' sum of the five week rows, while stock is copied from the current-week row alone. Example:
    ''' weekly sales of 1, 2, 0, 3, 4 give 10 in TTL, and the stock TTL equals the 当週 stock.
    ''' </summary>
    Private Sub subgdtb週明細縦Total_SET()

        Dim LstrUriage As String
        Dim LstrSiire As String
        Dim LstrZaiko As String


        For LintK As Integer = 0 To gint週Yoko_CO

            LstrUriage = "U_" & Format(LintK, "00")
            LstrSiire = "S_" & Format(LintK, "00")
            LstrZaiko = "Z_" & Format(LintK, "00")


            gdtb週明細.Rows(0).Item(LstrUriage) = CDec(gdtb週明細.Rows(1).Item(LstrUriage)) + CDec(gdtb週明細.Rows(2).Item(LstrUriage)) + CDec(gdtb週明細.Rows(3).Item(LstrUriage)) + CDec(gdtb週明細.Rows(4).Item(LstrUriage)) + CDec(gdtb週明細.Rows(5).Item(LstrUriage))
            gdtb週明細.Rows(0).Item(LstrSiire) = CDec(gdtb週明細.Rows(1).Item(LstrSiire)) + CDec(gdtb週明細.Rows(2).Item(LstrSiire)) + CDec(gdtb週明細.Rows(3).Item(LstrSiire)) + CDec(gdtb週明細.Rows(4).Item(LstrSiire)) + CDec(gdtb週明細.Rows(5).Item(LstrSiire))
            gdtb週明細.Rows(0).Item(LstrZaiko) = CDec(gdtb週明細.Rows(1).Item(LstrZaiko))
        Next

    End Sub
    ''' <summary>
    ''' Copies gdtb週明細 into the grid cell by cell, addressing cells by the keys set in
    ''' subMrs明細_Init, so the template must be rebuilt first. Adding rows is allowed only while
    ''' writing and turned off afterwards.
    ''' </summary>
    Private Sub subMrs明細_Date_set()

        Dim LstrUriage As String
        Dim LstrSiire As String
        Dim LstrZaiko As String

        mrs明細.Clear()       'データを消去
        mrs明細.MaxMRows = 0 'マルチ行数を０にセット
        mrs明細.AllowUserToAddMRows = True

        For LintI As Integer = 0 To gdtb週明細.Rows.Count - 1
            With gdtb週明細.Rows(LintI)

                mrs明細(LintI, "TITLE").Value = CStr(.Item("TITLE"))

                For LintK As Integer = 0 To gint週Yoko_CO
                    LstrUriage = "U_" & Format(LintK, "00")
                    LstrSiire = "S_" & Format(LintK, "00")
                    LstrZaiko = "Z_" & Format(LintK, "00")

                    mrs明細(LintI, LstrUriage).Value = CDec(.Item(LstrUriage))
                    mrs明細(LintI, LstrSiire).Value = CDec(.Item(LstrSiire))
                    mrs明細(LintI, LstrZaiko).Value = CDec(.Item(LstrZaiko))
                Next

            End With

        Next

        mrs明細.AllowUserToAddMRows = False

    End Sub
    ''' <summary>
    ''' Holds the color/size pairs in the order first met. The two-column primary key lets Sub明細_Sub
    ''' find an existing pair with Rows.Find. Row index i holds pair number i + 1, which
    ''' subMrs明細_Init, subCOLOR_Marge_Syori and FncItem_Head_Write rely on when they read the rows
    ''' by position.
    ''' </summary>
    Private Sub subgdtb週COLOR_Init()

        gdtb週COLOR = New DataTable
        gdtb週COLOR.Clear()

        Dim Keys(1) As DataColumn

        Keys(0) = gdtb週COLOR.Columns.Add("COLOR", GetType(Integer))
        gdtb週COLOR.Columns.Item("COLOR").DefaultValue = 0
        Keys(1) = gdtb週COLOR.Columns.Add("SIZE", GetType(Integer))
        gdtb週COLOR.Columns.Item("SIZE").DefaultValue = 0
        gdtb週COLOR.PrimaryKey = Keys


        gdtb週COLOR.Columns.Add("COLORNM", GetType(String))
        gdtb週COLOR.Columns.Item("COLORNM").DefaultValue = ""

        gdtb週COLOR.Columns.Add("SIZENM", GetType(String))
        gdtb週COLOR.Columns.Item("SIZENM").DefaultValue = ""

        gdtb週COLOR.Columns.Add("NO", GetType(String))
        gdtb週COLOR.Columns.Item("NO").DefaultValue = ""

    End Sub
    ''' <summary>
    ''' Creates the six fixed week rows: TTL at index 0, then 当週 and −1 to −4. At this point the
    ''' table has only the TITLE and 00 total columns; the per-pair columns are added later by
    ''' subgdtb週明細_ADD.
    ''' </summary>
    Private Sub subgdtb週明細_Init()

        Dim LdtbRow As DataRow

        gdtb週明細 = New DataTable
        gdtb週明細.Clear()
        gdtb週明細.Columns.Add("TITLE", GetType(String))
        gdtb週明細.Columns.Item("TITLE").DefaultValue = ""
        gdtb週明細.Columns.Add("U_00", GetType(Decimal))
        gdtb週明細.Columns.Item("U_00").DefaultValue = 0
        gdtb週明細.Columns.Add("S_00", GetType(Decimal))
        gdtb週明細.Columns.Item("S_00").DefaultValue = 0
        gdtb週明細.Columns.Add("Z_00", GetType(Decimal))
        gdtb週明細.Columns.Item("Z_00").DefaultValue = 0

        For LintD As Integer = 0 To 5
            LdtbRow = gdtb週明細.NewRow
            Select Case LintD
                Case 0
                    LdtbRow("TITLE") = "TTL"

                Case 1
                    LdtbRow("TITLE") = "当週"

                Case 2
                    LdtbRow("TITLE") = "－１"

                Case 3
                    LdtbRow("TITLE") = "－２"

                Case 4
                    LdtbRow("TITLE") = "－３"

                Case 5
                    LdtbRow("TITLE") = "－４"

            End Select
            gdtb週明細.Rows.Add(LdtbRow)
        Next

    End Sub
    ''' <summary>
    ''' Extends the detail template. The first 4 columns stay, and each pair adds 3 columns (sales,
    ''' purchases, stock). Their header rows hold the color name, the size name and a one-letter
    ''' caption. Example: with 2 pairs, pair 1 takes columns 4 to 6 and pair 2 takes columns 7 to 9,
    ''' so MaxColumns ends at 10.
    ''' </summary>
    Private Sub subMrs明細_Init()

        Dim LintStart As Integer
        Dim LintI As Integer
        Dim LdtbRow As DataRow
        Dim LstrUriage As String
        Dim LstrSiire As String
        Dim LstrZaiko As String

        mobjTemplate = mrs明細.Template
        mobjEditor = mrs明細.Template.Cells(1, 0).Editor

        With mobjTemplate

            ' Header row 0 holds color names and row 1 holds size names; a height of 0 hides a
            ' row. When both code sums are 0, row 1 is shown anyway at height 20.
            If gint週Color_Co = 0 Then  'カラーコードなし
                .ColumnHeaders.SetRowHeight(0, 0)
            Else            'カラーコードあり
                .ColumnHeaders.SetRowHeight(0, 20)
            End If

            If gint週Size_Co = 0 Then
                .ColumnHeaders.SetRowHeight(1, 0)
            Else            'サイズコードあり
                .ColumnHeaders.SetRowHeight(1, 20)
            End If

            If gint週Color_Co = 0 And gint週Size_Co = 0 Then
                .ColumnHeaders.SetRowHeight(1, 20)
            End If

            .ColumnHeaders.MaxColumns = 4

            For LintI = 1 To gint週Yoko_CO

                LdtbRow = gdtb週COLOR.Rows(LintI - 1)
                LstrUriage = "U_" & Format(LintI, "00")
                LstrSiire = "S_" & Format(LintI, "00")
                LstrZaiko = "Z_" & Format(LintI, "00")

                LintStart = .ColumnHeaders.MaxColumns
                .ColumnHeaders.MaxColumns = .ColumnHeaders.MaxColumns + 3

                ' Color, font, merges and captions all apply to the three new columns from
                ' LintStart to LintStart + 2 across header rows 0 to 2.
                .ColumnHeaders(LintStart, 0, LintStart + 2, 2).BackColor = Color.RoyalBlue
                .ColumnHeaders(LintStart, 0, LintStart + 2, 2).ForeColor = Color.White
                .ColumnHeaders(LintStart, 0, LintStart + 2, 2).Font = New Font("ＭＳ ゴシック", 11.25F)

                .ColumnHeaders.Merge(New GrapeCity.Win.ElTabelle.TRange(LintStart, 0, LintStart + 2, 0))
                .ColumnHeaders.Merge(New GrapeCity.Win.ElTabelle.TRange(LintStart, 1, LintStart + 2, 1))  '横マージ

                .ColumnHeaders(LintStart, 0).Caption = LdtbRow("COLORNM")
                .ColumnHeaders(LintStart, 1).Caption = LdtbRow("SIZENM")

                .ColumnHeaders(LintStart, 2).Caption = "売"
                .ColumnHeaders(LintStart + 1, 2).Caption = "仕"
                .ColumnHeaders(LintStart + 2, 2).Caption = "在"

                .ColumnHeaders.SetColumnWidth(LintStart, 60)
                .ColumnHeaders.SetColumnWidth(LintStart + 1, 60)
                .ColumnHeaders.SetColumnWidth(LintStart + 2, 60)

                ' The cell keys match the gdtb週明細 column names, so subMrs明細_Date_set can write by
                ' name.
                .Cells(LintStart, 0).Key = LstrUriage
                .Cells(LintStart + 1, 0).Key = LstrSiire
                .Cells(LintStart + 2, 0).Key = LstrZaiko

                .Cells(LintStart, 0, LintStart + 2, 0).Font = New Font("ＭＳ ゴシック", 11.25F)
                .Cells(LintStart, 0, LintStart + 2, 0).Editor = mobjEditor
                ' The cells are disabled and show ControlText as their disabled text color, except
                ' the sales column, which is overridden to blue.
                .Cells(LintStart, 0, LintStart + 2, 0).Enabled = False
                .Cells(LintStart, 0, LintStart + 2, 0).DisabledForeColor = SystemColors.ControlText
                .Cells(LintStart, 0).DisabledForeColor = Color.Blue
                .Cells(LintStart, 0, LintStart + 2, 0).SetBorder(New GrapeCity.Win.ElTabelle.BorderLine(SystemColors.ControlText, GrapeCity.Win.ElTabelle.BorderLineStyle.Thin), GrapeCity.Win.ElTabelle.Borders.All)

            Next

        End With

        ' The edited template must be assigned back before subCOLOR_Marge_Syori runs, because that
        ' method reads mrs明細.Template again.
        mrs明細.Template = mobjTemplate

        If gint週Color_Co <> 0 Then
            Call subCOLOR_Marge_Syori()
        End If

    End Sub
    ''' <summary>
    ''' Merges the color-name header across neighbouring pairs of the same color, using the
    ''' gdtb週COLOR order and the three-columns-per-pair layout in which pair index i starts at
    ''' column i*3+4. Pairs of one color are merged only when they sit next to each other in
    ''' gdtb週COLOR.
    ''' </summary>
    Private Sub subCOLOR_Marge_Syori()

        Dim LintS As Integer            '開始place
        Dim LintE As Integer            'end place
        Dim LintColor As Integer        '前のCOLOR
        Dim LintI As Integer

        LintS = 4
        mobjTemplate = mrs明細.Template

        With mobjTemplate

            For LintI = 0 To gdtb週COLOR.Rows.Count - 1
                Dim LdtbRow As DataRow


                LdtbRow = gdtb週COLOR.Rows(LintI)

                If LintI <> 0 Then

                    If LintColor = CInt(LdtbRow("COLOR")) Then
                        ' Example: colors A, A, B. Index 1 matches A and merges columns 4 to 9;
                        ' index 2 is B and moves the start to column 10.
                        LintE = (LintI * 3) + 6
                        .ColumnHeaders.Merge(New GrapeCity.Win.ElTabelle.TRange(LintS, 0, LintE, 0))  '大項目に対してマージ処理
                    Else

                        LintS = (LintI * 3) + 4

                    End If

                End If
                LintColor = LdtbRow("COLOR")

            Next
        End With

        mrs明細.Template = mobjTemplate

    End Sub
    ''' <summary>
    ''' Any cell click opens the shared gFrm店舗SKU分析 form modally; nothing about the clicked cell is
    ''' passed on here.
    ''' </summary>
    Private Sub mrs明細_CellClick(sender As Object, e As GrapeCity.Win.ElTabelle.MClickEventArgs) Handles mrs明細.CellClick

        gFrm店舗SKU分析.ShowDialog()

    End Sub
    ''' <summary>
    ''' Shows a start message and fills gobjCommDB's write settings: title, starting folder, file
    ''' name and filter. It then runs the file selection and acts on mintCSV_Write_Status. Status 0
    ''' writes the lines; 1, 2 and any other value each show their own message. On success the
    ''' chosen path is kept in gstrIniCSV_WRITE_PATHLast, which later exports use as their start
    ''' when gintIniCSV_WRITE_Last is 1.
    ''' </summary>
    Private Sub subCSV週書出処理()
        'ＣＳＶファイル出力処理

        Dim LstrWorkName As String
        Dim LintWork As Integer

        ' The screen title is read through the shared gFrm週間SKU分析 instance, not Me.
        LstrWorkName = gFrm週間SKU分析.CntHP.mcntHP_NAME(0)

        With gobjCommDB
            If .FncGET_MSG(26, 26) Then
                CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With
        CntFP.cntsubFP_Disp(5)

        With gobjCommDB
            .mstrCSV_Write_Title = LstrWorkName & "ＣＳＶ書出し"
            If gintIniCSV_WRITE_Last = 1 Then
                .mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
            Else
                .mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
            End If
            .mstrCSV_Write_Name = LstrWorkName & "_" & gstrPGMID & ".csv"
            .mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
            .mstrCSV_Write_Filter_Chk = ".CSV"
            .pfcCSV_Write_Main()     'CSV書き出し処理

            LintWork = .mintCSV_Write_Status     '制御値

            If LintWork = 0 Then                           '制御値が０（ＯＫ）

                If (fncCSV_Write_Head()) Then       'CSV見出し行書き込み処理
                    'CSV中項目見出し行書き込み処理、CSV データ行書き込み処理
                    If fncCSV_Write_Item_Total() AndAlso fncCSV_Write_Item() Then
                        With gobjCommDB
                            If .FncGET_MSG(27, 27) Then
                                CntFP.mcntFPstrMsg = .mstrMsg_1
                            End If
                        End With
                        CntFP.cntsubFP_Disp(5)
                        gstrIniCSV_WRITE_PATHLast = .mstrCSV_Write_Path
                    Else
                        With gobjCommDB
                            If .FncGET_MSG(20, 20) Then
                                CntFP.mcntFPstrMsg = .mstrMsg_1
                            End If
                        End With
                        CntFP.cntsubFP_Disp(5)
                    End If
                End If
            ElseIf LintWork = 1 Then
                With gobjCommDB
                    If .FncGET_MSG(21, 21) Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                CntFP.cntsubFP_Disp(5)

            ElseIf LintWork = 2 Then
                With gobjCommDB
                    If .FncGET_MSG(22, 22) Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                CntFP.cntsubFP_Disp(5)
            Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                CntFP.cntsubFP_Disp(5)
            End If

        End With

    End Sub
    ''' <summary>
    ''' Writes the file title line: the screen title plus the program ID, ending with CRLF. This is
    ''' the only write here that passes False as the second argument. The column-title step runs
    ''' only if that write succeeds, and it always returns True. On failure, message 20 appears in a
    ''' message box instead of on the panel.
    ''' </summary>
    Private Function fncCSV_Write_Head() As Boolean

        Dim LstrFTitle As String
        Dim LblnRtn As Boolean

        'ファイルタイトル
        LstrFTitle = CntHP.mcntHP_NAME(0) & "(" & gstrPGMID & ")" & vbCrLf

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, LstrFTitle) = True Then

            '見出し行タイトル
            LblnRtn = fncCSV_Write_Title()
        End If
        If LblnRtn = False Then
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
        End If
        Return LblnRtn
    End Function
    Private Function fncCSV_Write_Title() As Boolean

        Dim blnRet As Boolean

        blnRet = True

        fncCSV_Write_Title = blnRet

    End Function
    ''' <summary>
    ''' Writes the summary block: an empty buffer first, then the 18 captions, then the values from
    ''' gSelRow, then another empty buffer. It stops at the first failed write, and every line ends
    ''' with a trailing comma.
    ''' </summary>
    Private Function fncCSV_Write_Item_Total() As Boolean

        Dim blnRet As Boolean
        Dim LstrOutBuf As String
        Dim LdtbSyohin As DataRow

        blnRet = True
        LstrOutBuf = ""

        LdtbSyohin = gSelRow

        If (gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, LstrOutBuf)) Then

            LstrOutBuf = ""


            LstrOutBuf = LstrOutBuf & "アイテム" & ","
            LstrOutBuf = LstrOutBuf & "ブランド" & ","
            LstrOutBuf = LstrOutBuf & "品番" & ","
            LstrOutBuf = LstrOutBuf & "商品名" & ","
            LstrOutBuf = LstrOutBuf & "上代" & ","
            LstrOutBuf = LstrOutBuf & "仕入数" & ","
            LstrOutBuf = LstrOutBuf & "売上数" & ","
            LstrOutBuf = LstrOutBuf & "在庫数" & ","
            LstrOutBuf = LstrOutBuf & "仕入返品数" & ","
            LstrOutBuf = LstrOutBuf & "下代率" & ","
            LstrOutBuf = LstrOutBuf & "在庫日数" & ","
            LstrOutBuf = LstrOutBuf & "売上ロス" & ","
            LstrOutBuf = LstrOutBuf & "粗利率" & ","
            LstrOutBuf = LstrOutBuf & "仕入金額" & ","
            LstrOutBuf = LstrOutBuf & "売上金額" & ","
            LstrOutBuf = LstrOutBuf & "粗利金額" & ","
            LstrOutBuf = LstrOutBuf & "回転(日)" & ","
            LstrOutBuf = LstrOutBuf & "消化率" & ","

            If (gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, LstrOutBuf)) Then
                LstrOutBuf = ""

                LstrOutBuf = LstrOutBuf & gFncBUMON_Nm_Get(LdtbSyohin.Item("部門")) & ","
                LstrOutBuf = LstrOutBuf & gFncMAKER_Nm_Get(LdtbSyohin.Item("メーカー")) & ","
                ' Commas inside 品番 and 名前 become spaces so the field count stays fixed. Counts and
                ' amounts use "#0" (12.6 becomes 13), and rates use "#0.0" (12.34 becomes 12.3).
                LstrOutBuf = LstrOutBuf & Replace(CStr(LdtbSyohin.Item("品番")), ",", " ") & ","
                LstrOutBuf = LstrOutBuf & Replace(CStr(LdtbSyohin.Item("名前")), ",", " ") & ","
                LstrOutBuf = LstrOutBuf & Format(CDec(LdtbSyohin.Item("上代")), "#0") & ","
                LstrOutBuf = LstrOutBuf & Format(CDec(LdtbSyohin.Item("仕入数")), "#0") & ","
                LstrOutBuf = LstrOutBuf & Format(CDec(LdtbSyohin.Item("売上数")), "#0") & ","
                LstrOutBuf = LstrOutBuf & Format(CDec(LdtbSyohin.Item("在庫数")), "#0") & ","
                LstrOutBuf = LstrOutBuf & Format(CDec(LdtbSyohin.Item("仕入返品数")), "#0") & ","
                LstrOutBuf = LstrOutBuf & Format(CDec(LdtbSyohin.Item("下代率")), "#0") & ","
                LstrOutBuf = LstrOutBuf & Format(CDec(LdtbSyohin.Item("在庫日数")), "#0") & ","
                LstrOutBuf = LstrOutBuf & Format(CDec(LdtbSyohin.Item("売上ロス")), "#0") & ","
                LstrOutBuf = LstrOutBuf & Format(CDec(LdtbSyohin.Item("粗利率")), "#0.0") & ","
                LstrOutBuf = LstrOutBuf & Format(CDec(LdtbSyohin.Item("仕入金額")), "#0") & ","
                LstrOutBuf = LstrOutBuf & Format(CDec(LdtbSyohin.Item("売上金額")), "#0") & ","
                LstrOutBuf = LstrOutBuf & Format(CDec(LdtbSyohin.Item("粗利金額")), "#0") & ","
                LstrOutBuf = LstrOutBuf & Format(CDec(LdtbSyohin.Item("回転点数")), "#0.0") & ","
                LstrOutBuf = LstrOutBuf & Format(CDec(LdtbSyohin.Item("消化率")), "#0.0") & ","

                If (gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, LstrOutBuf)) Then
                    LstrOutBuf = ""
                    If (gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, LstrOutBuf)) Then
                    Else
                        blnRet = False
                    End If
                Else
                    blnRet = False
                End If
            Else
                blnRet = False
            End If
        Else
            blnRet = False
        End If

        Return blnRet

    End Function
    ''' <summary>
    ''' Writes the detail header lines and then the six week lines; the week lines are skipped when
    ''' a header line fails.
    ''' </summary>
    Private Function fncCSV_Write_Item() As Boolean

        Dim blnRet As Boolean

        blnRet = True
        '見出しタイトル行書き込み
        If FncItem_Head_Write() Then
            '商品行書き込み      
            blnRet = FncItem_Item_Write()
        Else
            blnRet = False
        End If

        Return blnRet

    End Function
    ''' <summary>
    ''' Builds three header lines in one pass over gdtb週COLOR: color names, size names, and 売上/仕入/在庫
    ''' labels. Each name is repeated three times to span its pair's columns. Example with pairs (A,
    ''' S) and (A, M): "週,TTL,TTL,TTL,A,A,A,A,A,A,".
    ''' </summary>
    Private Function FncItem_Head_Write() As Boolean

        Dim LblnRtn As Boolean
        Dim LintI As Integer
        Dim LdtbRow As DataRow
        Dim LstrIOUT As String
        Dim LstrIOUTCODE As String
        Dim LstrIN As String

        LblnRtn = True

        LstrIOUT = "週,TTL,TTL,TTL,"
        LstrIOUTCODE = "週,TTL,TTL,TTL,"
        LstrIN = "週,売上,仕入,在庫,"

        For LintI = 0 To gint週Yoko_CO - 1
            LdtbRow = gdtb週COLOR.Rows(LintI)
            LstrIOUT = LstrIOUT & CStr(LdtbRow("COLORNM")) & "," & CStr(LdtbRow("COLORNM")) & "," & CStr(LdtbRow("COLORNM")) & ","
            LstrIOUTCODE = LstrIOUTCODE & CStr(LdtbRow("SIZENM")) & "," & CStr(LdtbRow("SIZENM")) & "," & CStr(LdtbRow("SIZENM")) & ","
            LstrIN = LstrIN & "売上" & "," & "仕入" & "," & "在庫" & ","

        Next
        ' The color and size lines are written only when the matching code sum is not 0, mirroring
        ' the hidden grid header rows. The label line is written whenever the earlier writes
        ' succeeded.
        If gint週Color_Co > 0 Then     'COLORコードが１件でもある場合

            If (gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, LstrIOUT)) Then
            Else
                LblnRtn = False
            End If
        End If
        If LblnRtn = True Then
            If gint週Size_Co > 0 Then  'SIZEコードが１件でもある場合

                If (gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, LstrIOUTCODE)) Then
                Else
                    LblnRtn = False
                End If
            End If
        End If
        If LblnRtn = True Then

            If (gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, LstrIN)) Then
            Else
                LblnRtn = False
            End If
        End If
        Return LblnRtn

    End Function
    ''' <summary>
    ''' Writes one line per gdtb週明細 row, TTL first. Each line holds the title, the three 00 totals,
    ''' then U_, S_ and Z_ for pairs 1 to gint週Yoko_CO, all formatted as "#0". The loop stops at the
    ''' first failed write and returns False.
    ''' </summary>
    Private Function FncItem_Item_Write() As Boolean

        Dim LblnRtn As Boolean
        Dim LintI As Integer
        Dim LintK As Integer
        Dim LdtbRow As DataRow
        Dim LstrWORK As String
        Dim LstrUriage As String
        Dim LstrSiire As String
        Dim LstrZaiko As String

        LblnRtn = True
        LstrWORK = ""                       '-work初期化

        For LintI = 0 To gdtb週明細.Rows.Count - 1

            LdtbRow = gdtb週明細.Rows(LintI)

            LstrWORK = CStr(LdtbRow("TITLE")) & ","
            LstrWORK = LstrWORK & Format(CDec(LdtbRow("U_00")), "#0") & ","
            LstrWORK = LstrWORK & Format(CDec(LdtbRow("S_00")), "#0") & ","
            LstrWORK = LstrWORK & Format(CDec(LdtbRow("Z_00")), "#0") & ","


            For LintK = 1 To gint週Yoko_CO

                LstrUriage = "U_" & Format(LintK, "00")
                LstrSiire = "S_" & Format(LintK, "00")
                LstrZaiko = "Z_" & Format(LintK, "00")

                LstrWORK = LstrWORK & Format(CDec(LdtbRow(LstrUriage)), "#0") & ","
                LstrWORK = LstrWORK & Format(CDec(LdtbRow(LstrSiire)), "#0") & ","
                LstrWORK = LstrWORK & Format(CDec(LdtbRow(LstrZaiko)), "#0") & ","

            Next

            If (gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, LstrWORK)) Then
            Else
                LblnRtn = False
                Exit For
            End If
        Next

        Return LblnRtn

    End Function

    ''' <summary>
    ''' Asks for the PDF destination through the same gobjCommDB write settings used for CSV, but
    ''' with a .PDF name and filter. It shows the message for the resulting status and returns that
    ''' status; the caller opens the report form only on 0. Unlike the CSV path, this method does
    ''' not store the chosen path in gstrIniCSV_WRITE_PATHLast.
    ''' </summary>
    Private Function subPDF週_Out() As Integer

        Dim LstrWorkName As String
        Dim LintWork As Integer

        LstrWorkName = gFrm週間SKU分析.CntHP.mcntHP_NAME(0)

        With gobjCommDB
            .mstrCSV_Write_Title = LstrWorkName & "ＰＤＦ書出し"
            If gintIniCSV_WRITE_Last = 1 Then
                .mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
            Else
                .mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
            End If
            .mstrCSV_Write_Name = LstrWorkName & "_" & gstrPGMID & ".PDF"
            .mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
            .mstrCSV_Write_Filter_Chk = ".PDF"
            .pfcCSV_Write_Main()     'CSV書き出し処理

            LintWork = .mintCSV_Write_Status     '制御値

            If LintWork = 0 Then                           '制御値が０（ＯＫ）

                '正常終了メッセージ
                With gobjCommDB
                    If .FncGET_MSG(29, 29) Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                CntFP.cntsubFP_Disp(5)

            ElseIf LintWork = 1 Then
                'フォルダ無しメッセージ
                With gobjCommDB
                    If .FncGET_MSG(21, 21) Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                CntFP.cntsubFP_Disp(5)

            ElseIf LintWork = 2 Then
                'ファイル存在なしメッセージ
                With gobjCommDB
                    If .FncGET_MSG(23, 23) Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                CntFP.cntsubFP_Disp(5)
            Else
                'ファイル書き込みエラーメッセージ
                With gobjCommDB
                    If .FncGET_MSG(20, 20) Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                CntFP.cntsubFP_Disp(5)
            End If

            Return LintWork

        End With

    End Function
End Class
