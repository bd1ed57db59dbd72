Imports System
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document
Imports SK5104.ModSK5104_Main

''' <summary>
''' Unbound report. Fields are declared in code, the header comes from gSelRow, and detail rows are
''' pulled one at a time from gdtb週明細 in FetchData. Column 01 holds the totals, and up to ten
''' colour/size combinations fill columns 02 to 11.
''' </summary>
Public Class Rpt週_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

    ''' <summary>
    ''' Index of the next row of gdtb週明細 to fetch, starting at 0.
    ''' </summary>
    Private mintI As Integer                             '内部コード
    ''' <summary>
    ''' Set by FetchData to the row at mintI before any field is filled, and the per-row fields WEEK
    ''' and 売数01 to 在庫11 are all read from it. It changes only when a row is actually fetched, so
    ''' after EOF it still refers to the last row.
    ''' </summary>
    Private Row As DataRow                               '読込行
    ''' <summary>
    ''' This count is also the stop condition in FetchData and the limit given to the progress bar.
    ''' </summary>
    Private mintDitailMax As Integer                     '読込データMAX(初期表示＋２する為ここでＰｇ表示)

    ''' <summary>
    ''' DataInitialize runs once, before the first FetchData. Fields must be added here before
    ''' values are assigned to them and before FetchData looks them up by name.
    ''' </summary>
    Private Sub Rpt週_Out_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DataInitialize
        'フィールドの宣言
        Me.Fields.Add("PGMID")           'PGID
        ' PGMID, VER, SEQ, DATE and TITLE apply to the whole report. They get their values once
        ' further down in this method, and FetchData never writes to them.
        Me.Fields.Add("VER")            '$Revision$ 
        Me.Fields.Add("SEQ")            'SEQ
        Me.Fields.Add("DATE")           '印字日時
        Me.Fields.Add("TITLE")
        '''明細行
        Me.Fields.Add("ｱｲﾃﾑ")
        ' The product fields from ﾌﾞﾗﾝﾄﾞ to 消化率 are named for what they print, not for the gSelRow
        ' column behind them. sub週Header編集 holds the mapping; for example, 売数 comes from 売上数 and
        ' 返品数 from 仕入返品数.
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
        ' WEEK is the only text field that changes with each detail row. FetchData copies it from
        ' the TITLE column of the current gdtb週明細 row.
        Me.Fields.Add("WEEK")
        ' Field set 01 carries the totals from columns U_00, S_00 and Z_00, and sets 02 to 11
        ' carry combinations 1 to 10. FetchData builds these names as a prefix plus two digits, so
        ' renamed fields must keep that pattern.
        Me.Fields.Add("売数01")
        ' Eleven sets of three make 33 fields. Each set is one column group: 売数 is filled from a
        ' U_ column, 仕入 from an S_ column and 在庫 from a Z_ column.
        Me.Fields.Add("仕入01")
        Me.Fields.Add("在庫01")
        ' Sets 02 to 11 get a value only for combinations 1 to gint週Yoko_CO. With gint週Yoko_CO =
        ' 4, FetchData writes sets 02 to 05 on every row and never assigns 06 to 11, and
        ' sub週Header編集_Color leaves the headings of those columns blank.
        Me.Fields.Add("売数02")
        Me.Fields.Add("仕入02")
        Me.Fields.Add("在庫02")
        Me.Fields.Add("売数03")
        Me.Fields.Add("仕入03")
        Me.Fields.Add("在庫03")
        Me.Fields.Add("売数04")
        Me.Fields.Add("仕入04")
        Me.Fields.Add("在庫04")
        Me.Fields.Add("売数05")
        Me.Fields.Add("仕入05")
        Me.Fields.Add("在庫05")
        Me.Fields.Add("売数06")
        Me.Fields.Add("仕入06")
        Me.Fields.Add("在庫06")
        Me.Fields.Add("売数07")
        Me.Fields.Add("仕入07")
        Me.Fields.Add("在庫07")
        Me.Fields.Add("売数08")
        Me.Fields.Add("仕入08")
        Me.Fields.Add("在庫08")
        Me.Fields.Add("売数09")
        Me.Fields.Add("仕入09")
        Me.Fields.Add("在庫09")
        Me.Fields.Add("売数10")
        Me.Fields.Add("仕入10")
        Me.Fields.Add("在庫10")
        Me.Fields.Add("売数11")
        Me.Fields.Add("仕入11")
        ' 在庫11 is the last field declared. The cap in FetchData keeps the loop value at 10 or
        ' below, so no name beyond set 11 is ever built.
        Me.Fields.Add("在庫11")


        ' TITLE is read from element 0 of mcntHP_NAME on the gFrm週間SKU分析 form object, so that
        ' global and its CntHP must be set when the report initializes its data.
        Me.Fields("TITLE").Value = gFrm週間SKU分析.CntHP.mcntHP_NAME(0)
        ' PGMID and VER are copied straight from the module globals gstrPGMID and gstrVER, with no
        ' formatting.
        Me.Fields("PGMID").Value = gstrPGMID
        Me.Fields("VER").Value = gstrVER
        ' "#0" prints a whole number with at least one digit, so zero appears as "0".
        Me.Fields("SEQ").Value = Format(gobjCommDB.mintPrintSEQ_999, "#0")
        ' Now() is read once, when data initialization runs, so every page prints the same time.
        ' yyyy, MM, dd, HH, mm and ss are zero-padded, and HH is the 24-hour clock, so 9 p.m.
        ' shows as 21. The kanji between them print as written.
        Me.Fields("DATE").Value = Format(Now(), "印字日時 : yyyy年MM月dd日 HH:mm:ss")

        ' The product header and the colour/size headings are set once for the whole report from
        ' gSelRow and gdtb週COLOR, not once per detail row.
        Call sub週Header編集()
        ' The progress bar limit is the same row count that stops FetchData, so element 1 reaches
        ' this value exactly on the last detail row.
        gcntFP.mcntFPintPbar(0) = mintDitailMax
    End Sub


    ''' <summary>
    ''' Runs once per detail row. EOF False passes the current field values to the report; EOF True
    ''' ends the detail section.
    ''' </summary>
    Private Sub RptSk0506_Out2_FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs) Handles Me.FetchData
        '******************************************************************
        '処理概要　：明細情報を設定
        '　　　　　：
        '******************************************************************
        Dim mintLoop As Integer
        ' This is the same as mintI >= mintDitailMax. With an empty detail table the first call
        ' ends the detail section before any row is read.
        If mintI > mintDitailMax - 1 Then
            ' Returning here leaves every field holding the values of the last real row, because
            ' nothing is cleared when the data ends.
            eArgs.EOF = True
            Exit Sub
        End If
        'データを設定されたデータ行へ
        Row = gdtb週明細.Rows(mintI)

        '項目見出し行編集
        Me.Fields("WEEK").Value = CStr(Row("TITLE"))

        ' The total columns use suffix 00 but land in field set 01. This is one above their column
        ' suffix, the same shift the combinations get in the loop below.
        Me.Fields("売数01").Value = Format(CType(Row("U_00"), Decimal), "#,##0")
        ' The three totals use the same Decimal conversion and "#,##0" pattern as the
        ' combinations, so -1500 prints as "-1,500" and 99.6 prints as "100".
        Me.Fields("仕入01").Value = Format(CType(Row("S_00"), Decimal), "#,##0")

        Me.Fields("在庫01").Value = Format(CType(Row("Z_00"), Decimal), "#,##0")

        ' Loop value n fills field set n+1 from columns with suffix n. For example, n = 3 writes
        ' 売数04, 仕入04 and 在庫04 from U_03, S_03 and Z_03. A zero or negative count leaves only the
        ' total set 01 filled.
        For mintLoop = 1 To gint週Yoko_CO
            ' Only field sets 02 to 11 exist for combinations, so anything past the tenth is
            ' dropped instead of being looked up as a missing field.
            If mintLoop > 10 Then Exit For
            ' All six names are rebuilt on every pass and assigned before use, so nothing from an
            ' earlier combination can carry into a later one.
            Dim mstrField1 As String
            Dim mstrField2 As String
            Dim mstrField3 As String
            Dim strRec1 As String
            Dim strRec2 As String
            Dim strRec3 As String

            ' Format with "00" pads to two digits, so n = 1 gives 売数02 and n = 10 gives 売数11.
            ' Without the padding, n = 1 would build 売数2, which is not one of the declared fields.
            mstrField1 = "売数" & Format(mintLoop + 1, "00")
            mstrField2 = "仕入" & Format(mintLoop + 1, "00")
            mstrField3 = "在庫" & Format(mintLoop + 1, "00")
            ' Source columns keep the unshifted number, padded the same way. n = 1 reads U_01,
            ' S_01 and Z_01, and n = 10 reads U_10, S_10 and Z_10.
            strRec1 = "U_" & Format(mintLoop, "00")
            strRec2 = "S_" & Format(mintLoop, "00")
            ' For any one n, the three source names and the three field names share the same
            ' two-digit pattern. Only the field side is shifted up by one.
            strRec3 = "Z_" & Format(mintLoop, "00")
            ' CType to Decimal throws InvalidCastException on DBNull, so every U_, S_ and Z_ cell
            ' read for a row must hold a number. A column missing from gdtb週明細 throws on the Row
            ' lookup instead.
            Me.Fields(mstrField1).Value = Format(CType(Row(strRec1), Decimal), "#,##0")
            Me.Fields(mstrField2).Value = Format(CType(Row(strRec2), Decimal), "#,##0")
            Me.Fields(mstrField3).Value = Format(CType(Row(strRec3), Decimal), "#,##0")
        Next mintLoop

        ' mintI is both the next row index and the count of rows fetched; Detail_Format reads it
        ' for banding.
        mintI = mintI + 1
        ' Element 1 is the number of rows fetched so far. It is set after the increment, so the
        ' last row reports mintDitailMax.
        gcntFP.mcntFPintPbar(1) = mintI
        ' The display routine is called once for each fetched row, right after element 1 is
        ' updated. With 50 rows it runs 50 times and sees counts 1 to 50.
        gcntFP.cntsubFP_Disp(6)
        ' EOF False also means FetchData will be called again. The next call either reads row
        ' mintI or, once mintI equals mintDitailMax, ends the section.
        eArgs.EOF = False
    End Sub

    ''' <summary>
    ''' Runs once for each detail row, after the FetchData call that supplied that row. It writes no
    ''' fields; it only adds a bookmark and picks the row's background colour.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
        ' Every detail row adds one entry to the viewer's bookmark list, built from the current
        ' text of lblWeek inside "(週：" and ")".
        Me.Detail.AddBookmark("(週：" & Me.lblWeek.Text & ")")
        ' mintI has already been advanced by FetchData for the row being formatted. So the first
        ' detail row sees 1 and prints White, the second WhiteSmoke, and so on alternately. Moving
        ' the increment in FetchData flips the banding.
        If mintI Mod 2 = 0 Then
            ' Both branches set BackColor explicitly because one Detail section object serves
            ' every row. A colour set for one row would otherwise stay on the next.
            Me.Detail.BackColor = System.Drawing.Color.WhiteSmoke
        Else
            Me.Detail.BackColor = System.Drawing.Color.White
        End If
    End Sub
    ''' <summary>
    ''' Fills the product fields that apply to the whole report from gSelRow, then builds the
    ''' combination headings. Its only caller is DataInitialize, which calls it after all fields
    ''' have been added, so the lookups by name below find them.
    ''' </summary>
    Private Sub sub週Header編集()
        Dim mRow As DataRow
        ' mRow is just another reference to the selected row, and nothing in this method writes to
        ' it.
        mRow = gSelRow
        ' CInt throws on DBNull, so the selected row must carry 部門 and メーカー values. gSelRow must
        ' also be set before the report initializes its data.
        Me.Fields("ｱｲﾃﾑ").Value = gFncBUMON_Nm_Get(CInt(mRow.Item("部門")))
        ' Both names are looked up by numeric code through module functions. The code goes through
        ' CInt first, so a code stored as the text "12" still converts to 12.
        Me.Fields("ﾌﾞﾗﾝﾄﾞ").Value = gFncMAKER_Nm_Get(CInt(mRow.Item("メーカー")))
        ' CStr also throws on DBNull, so 品番 and 名前 must be filled in the selected row as well. The
        ' field 商品名 is filled from the column 名前.
        Me.Fields("品番").Value = CStr(mRow.Item("品番"))
        Me.Fields("商品名").Value = CStr(mRow.Item("名前"))
        ' "#,##0" rounds to a whole number with thousands separators, so 1234.6 prints as "1,235".
        ' 下代率 and ロス率 are likewise shown without decimals.
        Me.Fields("上代").Value = Format(mRow.Item("上代"), "#,##0")
        ' These columns are passed to Format as Object values, without the Decimal conversion
        ' FetchData uses, so each is formatted according to the type it holds at run time.
        Me.Fields("仕入数").Value = Format(mRow.Item("仕入数"), "#,##0")
        ' The field 売数 reads the column 売上数, and two lines down the field 返品数 reads 仕入返品数. Field
        ' and column names differ, so renaming one side does not rename the other.
        Me.Fields("売数").Value = Format(mRow.Item("売上数"), "#,##0")
        Me.Fields("在庫数").Value = Format(mRow.Item("在庫数"), "#,##0")
        Me.Fields("返品数").Value = Format(mRow.Item("仕入返品数"), "#,##0")
        Me.Fields("下代率").Value = Format(mRow.Item("下代率"), "#,##0")
        ' "#0" has no thousands separator, so 1500 prints as "1500".
        Me.Fields("在庫日数").Value = Format(mRow.Item("在庫日数"), "#0")
        ' ロス率 is filled from the column 売上ロス, not from a column named ロス率.
        Me.Fields("ロス率").Value = Format(mRow.Item("売上ロス"), "#,##0")
        ' 粗利率, 回転日数2 and 消化率 keep one decimal, so 12.34 prints as "12.3".
        Me.Fields("粗利率").Value = Format(mRow.Item("粗利率"), "#,##0.0")
        ' The three amounts 仕入高, 実売 and 粗利高 come from 仕入金額, 売上金額 and 粗利金額. They print as whole
        ' numbers with separators, so 1234567 shows as "1,234,567".
        Me.Fields("仕入高").Value = Format(mRow.Item("仕入金額"), "#,##0")
        Me.Fields("実売").Value = Format(mRow.Item("売上金額"), "#,##0")
        Me.Fields("粗利高").Value = Format(mRow.Item("粗利金額"), "#,##0")
        ' 回転日数2 is filled from the column 回転点数 and keeps one decimal.
        Me.Fields("回転日数2").Value = Format(mRow.Item("回転点数"), "#,##0.0")
        Me.Fields("消化率").Value = Format(mRow.Item("消化率"), "#,##0.0")

        ' The headings are built only after every product field has been set, and this is their
        ' only caller in the class.
        Call sub週Header編集_Color()
    End Sub
    ''' <summary>
    ''' Builds the three heading rows for the combinations: colour names in GrpColor, size names in
    ''' GrpSize and the 売, 仕 and 在 captions in GrpTitle. It then chooses which rows show and, when
    ''' there is a colour row, merges repeated colours. Column 01 labels such as lblColor01 and
    ''' lbl売01 are never changed here, so the totals column keeps the text from the layout.
    ''' </summary>
    Private Sub sub週Header編集_Color()
        Dim lintLoop As Integer
        ' All ten combination headings are blanked first, so columns beyond gint週Yoko_CO print
        ' empty; only the loop below puts text back.
        lblColor02.Text = ""
        lblColor03.Text = ""
        lblColor04.Text = ""
        lblColor05.Text = ""
        lblColor06.Text = ""
        lblColor07.Text = ""
        lblColor08.Text = ""
        lblColor09.Text = ""
        lblColor10.Text = ""
        lblColor11.Text = ""
        ' The size labels are cleared over the same range, 02 to 11. lblSize00 and lblSize01 are
        ' handled after the loop.
        lblSize02.Text = ""
        lblSize03.Text = ""
        lblSize04.Text = ""
        lblSize05.Text = ""
        lblSize06.Text = ""
        lblSize07.Text = ""
        lblSize08.Text = ""
        lblSize09.Text = ""
        lblSize10.Text = ""
        lblSize11.Text = ""

        ' The 売, 仕 and 在 captions sit in GrpTitle, a different section from the colour and size
        ' labels. They follow the same blank-then-fill rule, so an unused column shows no caption
        ' either.
        lbl売02.Text = ""
        lbl売03.Text = ""
        lbl売04.Text = ""
        lbl売05.Text = ""
        lbl売06.Text = ""
        lbl売07.Text = ""
        lbl売08.Text = ""
        lbl売09.Text = ""
        lbl売10.Text = ""
        lbl売11.Text = ""
        lbl仕02.Text = ""
        lbl仕03.Text = ""
        lbl仕04.Text = ""
        lbl仕05.Text = ""
        lbl仕06.Text = ""
        lbl仕07.Text = ""
        lbl仕08.Text = ""
        lbl仕09.Text = ""
        lbl仕10.Text = ""
        lbl仕11.Text = ""
        lbl在02.Text = ""
        lbl在03.Text = ""
        lbl在04.Text = ""
        lbl在05.Text = ""
        lbl在06.Text = ""
        lbl在07.Text = ""
        lbl在08.Text = ""
        lbl在09.Text = ""
        lbl在10.Text = ""
        lbl在11.Text = ""

        ' Unlike FetchData, this loop has no cap at 10. Iterations past 10 match no Case and
        ' change no label, but they still read a colour row.
        For lintLoop = 1 To gint週Yoko_CO
            ' The colour name and the size name of one combination come from the same row of
            ' gdtb週COLOR, so combination n pairs COLORNM and SIZENM from row n-1.
            Dim mRow As DataRow
            ' gdtb週COLOR must hold at least gint週Yoko_CO rows. Row n-1 is read before the Select
            ' Case, so a short table throws here even for values of n above 10.
            mRow = gdtb週COLOR.Rows(lintLoop - 1)
            ' Loop value n fills heading column n+1, the same offset FetchData uses for the weekly
            ' figures, so each heading sits over its own data.
            Select Case lintLoop
                ' With gint週Yoko_CO = 3, only Cases 1 to 3 run. Columns 02 to 04 get names and
                ' captions, and columns 05 to 11 keep the blanks set above.
                Case 1
                    ' CStr throws on DBNull, so COLORNM and SIZENM must be filled in every row
                    ' read here.
                    lblColor02.Text = CStr(mRow.Item("COLORNM"))
                    lblSize02.Text = CStr(mRow.Item("SIZENM"))
                    ' The captions are fixed text. They are written column by column, so only
                    ' columns that have a combination show them.
                    lbl売02.Text = "売"
                    lbl仕02.Text = "仕"
                    lbl在02.Text = "在"

                ' Combination 2 comes from row index 1 and fills column 03.
                Case 2
                    lblColor03.Text = CStr(mRow.Item("COLORNM"))
                    lblSize03.Text = CStr(mRow.Item("SIZENM"))
                    lbl売03.Text = "売"
                    lbl仕03.Text = "仕"
                    lbl在03.Text = "在"

                Case 3
                    lblColor04.Text = CStr(mRow.Item("COLORNM"))
                    lblSize04.Text = CStr(mRow.Item("SIZENM"))
                    lbl売04.Text = "売"
                    lbl仕04.Text = "仕"
                    lbl在04.Text = "在"

                ' Combination 4 comes from row index 3 and fills column 05. The same one-up shift
                ' holds through Case 10.
                Case 4
                    lblColor05.Text = CStr(mRow.Item("COLORNM"))
                    lblSize05.Text = CStr(mRow.Item("SIZENM"))
                    lbl売05.Text = "売"
                    lbl仕05.Text = "仕"
                    lbl在05.Text = "在"

                Case 5
                    lblColor06.Text = CStr(mRow.Item("COLORNM"))
                    lblSize06.Text = CStr(mRow.Item("SIZENM"))
                    lbl売06.Text = "売"
                    lbl仕06.Text = "仕"
                    lbl在06.Text = "在"

                Case 6
                    lblColor07.Text = CStr(mRow.Item("COLORNM"))
                    lblSize07.Text = CStr(mRow.Item("SIZENM"))
                    lbl売07.Text = "売"
                    lbl仕07.Text = "仕"
                    lbl在07.Text = "在"
                Case 7
                    lblColor08.Text = CStr(mRow.Item("COLORNM"))
                    lblSize08.Text = CStr(mRow.Item("SIZENM"))
                    lbl売08.Text = "売"
                    lbl仕08.Text = "仕"
                    lbl在08.Text = "在"
                Case 8
                    lblColor09.Text = CStr(mRow.Item("COLORNM"))
                    lblSize09.Text = CStr(mRow.Item("SIZENM"))
                    lbl売09.Text = "売"
                    lbl仕09.Text = "仕"
                    lbl在09.Text = "在"
                Case 9
                    lblColor10.Text = CStr(mRow.Item("COLORNM"))
                    lblSize10.Text = CStr(mRow.Item("SIZENM"))
                    lbl売10.Text = "売"
                    lbl仕10.Text = "仕"
                    lbl在10.Text = "在"
                ' Case 10 is the last Case and fills column 11, the highest column the labels
                ' provide. Loop values above 10 fall through the Select without effect.
                Case 10
                    lblColor11.Text = CStr(mRow.Item("COLORNM"))
                    lblSize11.Text = CStr(mRow.Item("SIZENM"))
                    lbl売11.Text = "売"
                    lbl仕11.Text = "仕"
                    lbl在11.Text = "在"
            End Select

        Next lintLoop
        ' These two labels get text only in the no-colour branch below, so they are cleared
        ' beforehand.
        lblSize00.Text = ""
        lblSize01.Text = ""
        ' The heavy LineSize and the visible lineSize0 are the defaults. Only when both colour and
        ' size headings print are they replaced by a thin line with lineSize0 hidden.
        Me.lineSize0.Visible = True
        ' Both line settings are made before the If, so each branch below only has to state how it
        ' differs from them.
        Me.LineSize.LineWeight = 3

        ' The tests run in order, and only the first true one applies. Colour count 3 with size
        ' count 2 takes this branch, colour 3 with size 0 takes the third branch, and colour 0
        ' with size 0 takes the second, which hides only the colour row and leaves GrpSize
        ' showing.
        If gint週Color_Co > 0 And gint週Size_Co > 0 Then
            Me.lineSize0.Visible = False
            Me.LineSize.LineWeight = 1
        ElseIf gint週Color_Co = 0 Then
            ' Hiding the section removes the whole colour row from the printed headings, including
            ' lblColor01 and every LineC divider.
            Me.GrpColor.Visible = False
            ' With the colour row hidden, the first two labels of the size row carry the captions
            ' for the week and total columns.
            lblSize00.Text = "週"
            lblSize01.Text = "TTL"
        ElseIf gint週Size_Co = 0 Then
            ' Reached only when the colour count is non-zero and the size count is zero.
            Me.GrpSize.Visible = False
        End If
        ' Merging only changes controls in GrpColor, so it is skipped when there is no colour row.
        If gint週Color_Co <> 0 Then
            ' The merge step changes only Visible on labels and dividers. It runs after the names
            ' are written above and changes no label text.
            Call subCOLOR_Marge_Syori()
        End If
    End Sub

    ''' <summary>
    ''' Wherever a colour repeats the one in the column before it, hides that column's colour name
    ''' and the divider to its left, so a run of equal colours reads as one wide heading. The
    ''' comparison uses the COLOR code from gdtb週COLOR, not the printed name, so two different codes
    ''' that share a COLORNM still print twice.
    ''' </summary>
    Private Sub subCOLOR_Marge_Syori()
        Dim lintLoop As Integer
        ' mintColor carries the previous row's COLOR code from one pass to the next. CInt throws
        ' on DBNull, so each of the first ten rows needs a code.
        Dim mintColor As Integer
        ' An empty gdtb週COLOR runs no passes and hides nothing.
        For lintLoop = 0 To gdtb週COLOR.Rows.Count - 1
            Dim mRow As DataRow
            mRow = gdtb週COLOR.Rows(lintLoop)
            ' The check comes after the row is read, so at most ten rows (indexes 0 to 9) are
            ' compared, matching colour columns 02 to 11. The loop bound is the table's row count,
            ' not gint週Yoko_CO.
            If lintLoop > 9 Then Exit For

            ' The first row has no row before it; mintColor is compared only once it has been set
            ' from an earlier row.
            If lintLoop <> 0 Then


                ' Only the row just before is compared, so columns merge only when equal COLOR
                ' codes are adjacent in gdtb週COLOR. For codes 5, 5, 7, column 02 shows the name,
                ' column 03 loses its label and the line LineC02, and column 04 shows the next
                ' name. Codes 5, 7, 5 print three separate names.
                If mintColor = CInt(mRow.Item("COLOR")) Then
                    ' Row index k is shown in colour column k+2. A match at index 1 therefore
                    ' hides lblColor03 and the line LineC02 before it, so the name in column 02
                    ' appears to span both columns.
                    Select Case lintLoop
                        Case 1
                            Me.LineC02.Visible = False
                            Me.lblColor03.Visible = False
                        ' Runs can be longer than two. Codes 5, 5, 5 match at index 1 and again at
                        ' index 2, which hides lblColor03, lblColor04, LineC02 and LineC03, so the
                        ' name in column 02 stands over three columns.
                        Case 2
                            Me.LineC03.Visible = False
                            Me.lblColor04.Visible = False
                        ' A run can start at any column. Codes 5, 7, 7, 7 match at indexes 2 and
                        ' 3, so column 03 keeps its name and columns 04 and 05 lose theirs.
                        Case 3
                            Me.LineC04.Visible = False
                            Me.lblColor05.Visible = False
                        Case 4
                            Me.LineC05.Visible = False
                            Me.lblColor06.Visible = False
                        Case 5
                            Me.LineC06.Visible = False
                            Me.lblColor07.Visible = False
                        Case 6
                            Me.LineC07.Visible = False
                            Me.lblColor08.Visible = False
                        Case 7
                            Me.LineC08.Visible = False
                            Me.lblColor09.Visible = False
                        Case 8
                            Me.LineC09.Visible = False
                            Me.lblColor10.Visible = False
                        ' Index 9 is the last index reached. It hides lblColor11 and LineC10, the
                        ' last divider in the colour row.
                        Case 9
                            Me.LineC10.Visible = False
                            Me.lblColor11.Visible = False
                    End Select

                End If
            End If
            ' The colour code is remembered only after the comparison above. Moved before it, each
            ' row would be compared with itself, and every colour label from column 03 on would be
            ' hidden.
            mintColor = CInt(mRow.Item("COLOR"))

        Next lintLoop

    End Sub

    ''' <summary>
    ''' The detail row count is taken once, here, before InitializeReport. gdtb週明細 must be filled
    ''' before the report is constructed; rows added afterwards are neither fetched nor counted in
    ''' the progress bar.
    ''' </summary>
    Public Sub New()
        ' The base ActiveReport constructor runs first. The row count and the layout are set up
        ' only after it.
        MyBase.New()


        '******************************************************************
        '処理概要　：クラス内のローカル変数初期化
        '　　　　　：
        '******************************************************************
        mintDitailMax = gdtb週明細.Rows.Count

        ' Binds the section and control variables from the layout. The event handlers and the
        ' heading code use these variables, so this must finish before the report runs.
        InitializeReport()
    End Sub

#Region " ActiveReports デザイナで生成されたコード "

    ''' <summary>
    ''' The section variables are declared WithEvents so that the Handles clauses above can attach
    ''' to them. They start as Nothing and are wired to their handlers once InitializeReport assigns
    ''' the sections from the layout.
    ''' </summary>
    Private WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader = Nothing
    ''' <summary>
    ''' Hidden by sub週Header編集_Color when gint週Color_Co is 0.
    ''' </summary>
    Private WithEvents GrpColor As DataDynamics.ActiveReports.GroupHeader = Nothing
    ''' <summary>
    ''' Hidden only when there are colours but no sizes.
    ''' </summary>
    Private WithEvents GrpSize As DataDynamics.ActiveReports.GroupHeader = Nothing
    ''' <summary>
    ''' Holds the 売, 仕 and 在 captions, and no code in this class hides it.
    ''' </summary>
    Private WithEvents GrpTitle As DataDynamics.ActiveReports.GroupHeader = Nothing
    ''' <summary>
    ''' Its Format event drives the bookmarks and the banding in Detail_Format.
    ''' </summary>
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail = Nothing
    Private WithEvents GroupFooter3 As DataDynamics.ActiveReports.GroupFooter = Nothing
    Private WithEvents GroupFooter2 As DataDynamics.ActiveReports.GroupFooter = Nothing
    Private WithEvents GroupFooter1 As DataDynamics.ActiveReports.GroupFooter = Nothing
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter = Nothing
    ''' <summary>
    ''' The PageHeader controls follow, declared in the same order as the indexes InitializeReport
    ''' uses to read them.
    ''' </summary>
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
    Private lblDATE As DataDynamics.ActiveReports.Label
    Private txt在庫日数 As DataDynamics.ActiveReports.TextBox
    Private lblH10 As DataDynamics.ActiveReports.Label
    Private txtｱｲﾃﾑ As DataDynamics.ActiveReports.TextBox
    Private lblH00 As DataDynamics.ActiveReports.Label
    Private txtﾌﾞﾗﾝﾄﾞ As DataDynamics.ActiveReports.TextBox
    Private lblH01 As DataDynamics.ActiveReports.Label
    Private LineHead As DataDynamics.ActiveReports.Line
    Private Line1 As DataDynamics.ActiveReports.Line
    Private Line5 As DataDynamics.ActiveReports.Line
    Private lblH02 As DataDynamics.ActiveReports.Label
    Private lblH03 As DataDynamics.ActiveReports.Label
    Private lblH04 As DataDynamics.ActiveReports.Label
    Private lblH05 As DataDynamics.ActiveReports.Label
    Private lblH06 As DataDynamics.ActiveReports.Label
    Private lblH07 As DataDynamics.ActiveReports.Label
    Private lblH08 As DataDynamics.ActiveReports.Label
    Private lblH09 As DataDynamics.ActiveReports.Label
    Private lblH11 As DataDynamics.ActiveReports.Label
    Private lblH12 As DataDynamics.ActiveReports.Label
    Private lblH13 As DataDynamics.ActiveReports.Label
    Private lblH14 As DataDynamics.ActiveReports.Label
    Private lblH15 As DataDynamics.ActiveReports.Label
    Private lblH16 As DataDynamics.ActiveReports.Label
    Private lblH17 As DataDynamics.ActiveReports.Label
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
    Private txt仕入高 As DataDynamics.ActiveReports.TextBox
    Private txt実売 As DataDynamics.ActiveReports.TextBox
    Private txt粗利高 As DataDynamics.ActiveReports.TextBox
    Private txt回転日数1 As DataDynamics.ActiveReports.TextBox
    Private txt回転日数2 As DataDynamics.ActiveReports.TextBox
    Private Line32 As DataDynamics.ActiveReports.Line
    Private Line33 As DataDynamics.ActiveReports.Line
    Private Line34 As DataDynamics.ActiveReports.Line
    Private Line35 As DataDynamics.ActiveReports.Line
    Private Line36 As DataDynamics.ActiveReports.Line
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
    Private Line94 As DataDynamics.ActiveReports.Line
    Private Line95 As DataDynamics.ActiveReports.Line
    Private Line96 As DataDynamics.ActiveReports.Line
    Private Line2 As DataDynamics.ActiveReports.Line
    ''' <summary>
    ''' lblColor02 to lblColor11 are written by the heading code and may be hidden by the merge
    ''' step. lblColor01 is not touched in code.
    ''' </summary>
    Private lblColor01 As DataDynamics.ActiveReports.Label
    Private lblColor02 As DataDynamics.ActiveReports.Label
    Private lblColor03 As DataDynamics.ActiveReports.Label
    Private lblColor04 As DataDynamics.ActiveReports.Label
    Private lblColor05 As DataDynamics.ActiveReports.Label
    Private lblColor06 As DataDynamics.ActiveReports.Label
    Private lblColor07 As DataDynamics.ActiveReports.Label
    Private lblColor08 As DataDynamics.ActiveReports.Label
    Private lblColor09 As DataDynamics.ActiveReports.Label
    Private lblColor10 As DataDynamics.ActiveReports.Label
    Private lblColor11 As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' LineC01 to LineC10 are the dividers of the colour row. The merge step can hide LineC02 to
    ''' LineC10, but LineC01 is never hidden.
    ''' </summary>
    Private LineC01 As DataDynamics.ActiveReports.Line
    Private LineC02 As DataDynamics.ActiveReports.Line
    Private LineC03 As DataDynamics.ActiveReports.Line
    Private LineC04 As DataDynamics.ActiveReports.Line
    Private LineC05 As DataDynamics.ActiveReports.Line
    Private LineC06 As DataDynamics.ActiveReports.Line
    Private LineC07 As DataDynamics.ActiveReports.Line
    Private LineC08 As DataDynamics.ActiveReports.Line
    Private LineC09 As DataDynamics.ActiveReports.Line
    Private LineC10 As DataDynamics.ActiveReports.Line
    Private Line110 As DataDynamics.ActiveReports.Line
    Private Line109 As DataDynamics.ActiveReports.Line
    Private Line111 As DataDynamics.ActiveReports.Line
    Private Label As DataDynamics.ActiveReports.Label
    Private Line114 As DataDynamics.ActiveReports.Line
    ''' <summary>
    ''' lblSize00 and lblSize01 print 週 and TTL only when there is no colour row; otherwise they are
    ''' blank.
    ''' </summary>
    Private lblSize00 As DataDynamics.ActiveReports.Label
    Private lblSize01 As DataDynamics.ActiveReports.Label
    Private lblSize02 As DataDynamics.ActiveReports.Label
    Private lblSize03 As DataDynamics.ActiveReports.Label
    Private lblSize04 As DataDynamics.ActiveReports.Label
    Private lblSize05 As DataDynamics.ActiveReports.Label
    Private lblSize06 As DataDynamics.ActiveReports.Label
    Private lblSize07 As DataDynamics.ActiveReports.Label
    Private lblSize08 As DataDynamics.ActiveReports.Label
    Private lblSize09 As DataDynamics.ActiveReports.Label
    Private lblSize10 As DataDynamics.ActiveReports.Label
    Private lblSize11 As DataDynamics.ActiveReports.Label
    Private Line97 As DataDynamics.ActiveReports.Line
    Private Line98 As DataDynamics.ActiveReports.Line
    Private Line99 As DataDynamics.ActiveReports.Line
    Private Line101 As DataDynamics.ActiveReports.Line
    Private Line102 As DataDynamics.ActiveReports.Line
    Private Line103 As DataDynamics.ActiveReports.Line
    Private Line104 As DataDynamics.ActiveReports.Line
    Private Line105 As DataDynamics.ActiveReports.Line
    Private Line106 As DataDynamics.ActiveReports.Line
    Private Line107 As DataDynamics.ActiveReports.Line
    Private Line108 As DataDynamics.ActiveReports.Line
    ''' <summary>
    ''' LineSize is drawn with weight 3 or 1, depending on whether both the colour row and the size
    ''' row show.
    ''' </summary>
    Private LineSize As DataDynamics.ActiveReports.Line
    Private Line115 As DataDynamics.ActiveReports.Line
    Private Line116 As DataDynamics.ActiveReports.Line
    ''' <summary>
    ''' lineSize0 differs from LineSize only in letter case. It is hidden when both rows show.
    ''' </summary>
    Private lineSize0 As DataDynamics.ActiveReports.Line
    ''' <summary>
    ''' In the title captions, set 01 keeps its layout text, and sets 02 to 11 are blanked or set to
    ''' 売, 仕 and 在.
    ''' </summary>
    Private lbl売01 As DataDynamics.ActiveReports.Label
    Private lbl仕01 As DataDynamics.ActiveReports.Label
    Private lbl在01 As DataDynamics.ActiveReports.Label
    Private lbl売02 As DataDynamics.ActiveReports.Label
    Private lbl仕02 As DataDynamics.ActiveReports.Label
    Private lbl在02 As DataDynamics.ActiveReports.Label
    Private lbl売03 As DataDynamics.ActiveReports.Label
    Private lbl仕03 As DataDynamics.ActiveReports.Label
    Private lbl在03 As DataDynamics.ActiveReports.Label
    Private lbl売04 As DataDynamics.ActiveReports.Label
    Private lbl仕04 As DataDynamics.ActiveReports.Label
    Private lbl在04 As DataDynamics.ActiveReports.Label
    Private lbl売05 As DataDynamics.ActiveReports.Label
    Private lbl仕05 As DataDynamics.ActiveReports.Label
    Private lbl在05 As DataDynamics.ActiveReports.Label
    Private lbl売06 As DataDynamics.ActiveReports.Label
    Private lbl仕06 As DataDynamics.ActiveReports.Label
    Private lbl在06 As DataDynamics.ActiveReports.Label
    Private lbl売07 As DataDynamics.ActiveReports.Label
    Private lbl仕07 As DataDynamics.ActiveReports.Label
    Private lbl在07 As DataDynamics.ActiveReports.Label
    Private lbl売08 As DataDynamics.ActiveReports.Label
    Private lbl仕08 As DataDynamics.ActiveReports.Label
    Private lbl在08 As DataDynamics.ActiveReports.Label
    Private lbl売09 As DataDynamics.ActiveReports.Label
    Private lbl仕09 As DataDynamics.ActiveReports.Label
    Private lbl在09 As DataDynamics.ActiveReports.Label
    Private lbl売10 As DataDynamics.ActiveReports.Label
    Private lbl仕10 As DataDynamics.ActiveReports.Label
    Private lbl在10 As DataDynamics.ActiveReports.Label
    Private lbl売11 As DataDynamics.ActiveReports.Label
    Private lbl仕11 As DataDynamics.ActiveReports.Label
    Private lbl在11 As DataDynamics.ActiveReports.Label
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
    Private Line3 As DataDynamics.ActiveReports.Line
    Private Line As DataDynamics.ActiveReports.Line
    Private Line6 As DataDynamics.ActiveReports.Line
    Private Line9 As DataDynamics.ActiveReports.Line
    Private Line117 As DataDynamics.ActiveReports.Line
    ''' <summary>
    ''' The Detail text boxes come three per column in the order 売, 仕, 在, and set 01 is the totals
    ''' column.
    ''' </summary>
    Private txt売01 As DataDynamics.ActiveReports.TextBox
    Private txt仕01 As DataDynamics.ActiveReports.TextBox
    Private txt在01 As DataDynamics.ActiveReports.TextBox
    Private txt売02 As DataDynamics.ActiveReports.TextBox
    Private txt仕02 As DataDynamics.ActiveReports.TextBox
    Private txt在02 As DataDynamics.ActiveReports.TextBox
    Private txt売03 As DataDynamics.ActiveReports.TextBox
    Private txt仕03 As DataDynamics.ActiveReports.TextBox
    Private txt在03 As DataDynamics.ActiveReports.TextBox
    Private txt売04 As DataDynamics.ActiveReports.TextBox
    Private txt仕04 As DataDynamics.ActiveReports.TextBox
    Private txt在04 As DataDynamics.ActiveReports.TextBox
    Private txt売05 As DataDynamics.ActiveReports.TextBox
    Private txt仕05 As DataDynamics.ActiveReports.TextBox
    Private txt在05 As DataDynamics.ActiveReports.TextBox
    Private txt売06 As DataDynamics.ActiveReports.TextBox
    Private txt仕06 As DataDynamics.ActiveReports.TextBox
    Private txt在06 As DataDynamics.ActiveReports.TextBox
    Private txt売07 As DataDynamics.ActiveReports.TextBox
    Private txt仕07 As DataDynamics.ActiveReports.TextBox
    Private txt在07 As DataDynamics.ActiveReports.TextBox
    Private txt売08 As DataDynamics.ActiveReports.TextBox
    Private txt仕08 As DataDynamics.ActiveReports.TextBox
    Private txt在08 As DataDynamics.ActiveReports.TextBox
    Private Line4 As DataDynamics.ActiveReports.Line
    Private Line7 As DataDynamics.ActiveReports.Line
    Private txt売09 As DataDynamics.ActiveReports.TextBox
    Private txt仕09 As DataDynamics.ActiveReports.TextBox
    Private txt在09 As DataDynamics.ActiveReports.TextBox
    Private txt売10 As DataDynamics.ActiveReports.TextBox
    Private txt仕10 As DataDynamics.ActiveReports.TextBox
    Private txt在10 As DataDynamics.ActiveReports.TextBox
    Private txt売11 As DataDynamics.ActiveReports.TextBox
    Private txt仕11 As DataDynamics.ActiveReports.TextBox
    Private txt在11 As DataDynamics.ActiveReports.TextBox
    Private Line54 As DataDynamics.ActiveReports.Line
    Private Line55 As DataDynamics.ActiveReports.Line
    Private Line56 As DataDynamics.ActiveReports.Line
    Private Line57 As DataDynamics.ActiveReports.Line
    Private Line58 As DataDynamics.ActiveReports.Line
    Private Line59 As DataDynamics.ActiveReports.Line
    Private Line60 As DataDynamics.ActiveReports.Line
    Private Line61 As DataDynamics.ActiveReports.Line
    Private Line62 As DataDynamics.ActiveReports.Line
    Private Line63 As DataDynamics.ActiveReports.Line
    Private Line64 As DataDynamics.ActiveReports.Line
    Private Line65 As DataDynamics.ActiveReports.Line
    Private Line66 As DataDynamics.ActiveReports.Line
    Private Line67 As DataDynamics.ActiveReports.Line
    Private Line68 As DataDynamics.ActiveReports.Line
    Private Line69 As DataDynamics.ActiveReports.Line
    Private Line70 As DataDynamics.ActiveReports.Line
    Private Line71 As DataDynamics.ActiveReports.Line
    Private Line72 As DataDynamics.ActiveReports.Line
    Private Line73 As DataDynamics.ActiveReports.Line
    Private Line74 As DataDynamics.ActiveReports.Line
    Private Line75 As DataDynamics.ActiveReports.Line
    Private Line76 As DataDynamics.ActiveReports.Line
    Private Line77 As DataDynamics.ActiveReports.Line
    Private Line78 As DataDynamics.ActiveReports.Line
    Private Line79 As DataDynamics.ActiveReports.Line
    Private Line80 As DataDynamics.ActiveReports.Line
    Private Line81 As DataDynamics.ActiveReports.Line
    Private Line82 As DataDynamics.ActiveReports.Line
    Private Line83 As DataDynamics.ActiveReports.Line
    Private Line84 As DataDynamics.ActiveReports.Line
    Private Line85 As DataDynamics.ActiveReports.Line
    Private Line86 As DataDynamics.ActiveReports.Line
    Private Line87 As DataDynamics.ActiveReports.Line
    ''' <summary>
    ''' lblWeek is the last control in Detail, and Detail_Format reads it for each bookmark.
    ''' </summary>
    Private lblWeek As DataDynamics.ActiveReports.Label

    ''' <summary>
    ''' Loads the layout from the embedded resource named in LoadLayout, then binds every section
    ''' and control variable. The resource name must change with any change to the SK5104 namespace
    ''' prefix or to the .rpx file name.
    ''' </summary>
    Public Sub InitializeReport()
        ' 注意: 以下のプロシージャはデザイナで必要です。
        ' デザイナを使用して変更してください。コード エディタを使用して変更しないでください。
        Me.LoadLayout(Me.GetType, "SK5104.Rpt週_Out.rpx")
        ' Sections are looked up by name, so the section names in the .rpx must stay as written
        ' here.
        Me.PageHeader = CType(Me.Sections("PageHeader"), DataDynamics.ActiveReports.PageHeader)
        ' GrpColor and GrpSize must be bound before sub週Header編集_Color runs, because it sets their
        ' Visible property.
        Me.GrpColor = CType(Me.Sections("GrpColor"), DataDynamics.ActiveReports.GroupHeader)
        Me.GrpSize = CType(Me.Sections("GrpSize"), DataDynamics.ActiveReports.GroupHeader)
        Me.GrpTitle = CType(Me.Sections("GrpTitle"), DataDynamics.ActiveReports.GroupHeader)
        ' Detail_Format attaches through this variable, so its Handles clause takes effect only
        ' once Detail is assigned here.
        Me.Detail = CType(Me.Sections("Detail"), DataDynamics.ActiveReports.Detail)
        Me.GroupFooter3 = CType(Me.Sections("GroupFooter3"), DataDynamics.ActiveReports.GroupFooter)
        Me.GroupFooter2 = CType(Me.Sections("GroupFooter2"), DataDynamics.ActiveReports.GroupFooter)
        Me.GroupFooter1 = CType(Me.Sections("GroupFooter1"), DataDynamics.ActiveReports.GroupFooter)
        Me.PageFooter = CType(Me.Sections("PageFooter"), DataDynamics.ActiveReports.PageFooter)
        ' Controls are taken by their position in each section's Controls collection of the loaded
        ' layout. Adding, deleting or reordering controls in the .rpx shifts these indexes, so a
        ' cast can fail or a variable can end up holding a different control.
        Me.txtHead = CType(Me.PageHeader.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.Label1 = CType(Me.PageHeader.Controls(1), DataDynamics.ActiveReports.Label)
        Me.Label3 = CType(Me.PageHeader.Controls(2), DataDynamics.ActiveReports.Label)
        Me.Label4 = CType(Me.PageHeader.Controls(3), DataDynamics.ActiveReports.Label)
        Me.txtPGMID = CType(Me.PageHeader.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtVer = CType(Me.PageHeader.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtSEQ = CType(Me.PageHeader.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.txtPage = CType(Me.PageHeader.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.txtTotalPage = CType(Me.PageHeader.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.Label5 = CType(Me.PageHeader.Controls(9), DataDynamics.ActiveReports.Label)
        Me.Label6 = CType(Me.PageHeader.Controls(10), DataDynamics.ActiveReports.Label)
        Me.lblDATE = CType(Me.PageHeader.Controls(11), DataDynamics.ActiveReports.Label)
        Me.txt在庫日数 = CType(Me.PageHeader.Controls(12), DataDynamics.ActiveReports.TextBox)
        Me.lblH10 = CType(Me.PageHeader.Controls(13), DataDynamics.ActiveReports.Label)
        Me.txtｱｲﾃﾑ = CType(Me.PageHeader.Controls(14), DataDynamics.ActiveReports.TextBox)
        Me.lblH00 = CType(Me.PageHeader.Controls(15), DataDynamics.ActiveReports.Label)
        Me.txtﾌﾞﾗﾝﾄﾞ = CType(Me.PageHeader.Controls(16), DataDynamics.ActiveReports.TextBox)
        Me.lblH01 = CType(Me.PageHeader.Controls(17), DataDynamics.ActiveReports.Label)
        Me.LineHead = CType(Me.PageHeader.Controls(18), DataDynamics.ActiveReports.Line)
        Me.Line1 = CType(Me.PageHeader.Controls(19), DataDynamics.ActiveReports.Line)
        Me.Line5 = CType(Me.PageHeader.Controls(20), DataDynamics.ActiveReports.Line)
        Me.lblH02 = CType(Me.PageHeader.Controls(21), DataDynamics.ActiveReports.Label)
        Me.lblH03 = CType(Me.PageHeader.Controls(22), DataDynamics.ActiveReports.Label)
        Me.lblH04 = CType(Me.PageHeader.Controls(23), DataDynamics.ActiveReports.Label)
        Me.lblH05 = CType(Me.PageHeader.Controls(24), DataDynamics.ActiveReports.Label)
        Me.lblH06 = CType(Me.PageHeader.Controls(25), DataDynamics.ActiveReports.Label)
        Me.lblH07 = CType(Me.PageHeader.Controls(26), DataDynamics.ActiveReports.Label)
        Me.lblH08 = CType(Me.PageHeader.Controls(27), DataDynamics.ActiveReports.Label)
        Me.lblH09 = CType(Me.PageHeader.Controls(28), DataDynamics.ActiveReports.Label)
        Me.lblH11 = CType(Me.PageHeader.Controls(29), DataDynamics.ActiveReports.Label)
        Me.lblH12 = CType(Me.PageHeader.Controls(30), DataDynamics.ActiveReports.Label)
        Me.lblH13 = CType(Me.PageHeader.Controls(31), DataDynamics.ActiveReports.Label)
        Me.lblH14 = CType(Me.PageHeader.Controls(32), DataDynamics.ActiveReports.Label)
        Me.lblH15 = CType(Me.PageHeader.Controls(33), DataDynamics.ActiveReports.Label)
        Me.lblH16 = CType(Me.PageHeader.Controls(34), DataDynamics.ActiveReports.Label)
        Me.lblH17 = CType(Me.PageHeader.Controls(35), DataDynamics.ActiveReports.Label)
        Me.txt品番 = CType(Me.PageHeader.Controls(36), DataDynamics.ActiveReports.TextBox)
        Me.txt商品名 = CType(Me.PageHeader.Controls(37), DataDynamics.ActiveReports.TextBox)
        Me.txt上代 = CType(Me.PageHeader.Controls(38), DataDynamics.ActiveReports.TextBox)
        Me.txt仕入数 = CType(Me.PageHeader.Controls(39), DataDynamics.ActiveReports.TextBox)
        Me.txt売数 = CType(Me.PageHeader.Controls(40), DataDynamics.ActiveReports.TextBox)
        Me.txt在庫数 = CType(Me.PageHeader.Controls(41), DataDynamics.ActiveReports.TextBox)
        Me.txt返品数 = CType(Me.PageHeader.Controls(42), DataDynamics.ActiveReports.TextBox)
        Me.txt下代率 = CType(Me.PageHeader.Controls(43), DataDynamics.ActiveReports.TextBox)
        Me.txtロス率 = CType(Me.PageHeader.Controls(44), DataDynamics.ActiveReports.TextBox)
        Me.txt粗利率 = CType(Me.PageHeader.Controls(45), DataDynamics.ActiveReports.TextBox)
        Me.txt仕入高 = CType(Me.PageHeader.Controls(46), DataDynamics.ActiveReports.TextBox)
        Me.txt実売 = CType(Me.PageHeader.Controls(47), DataDynamics.ActiveReports.TextBox)
        Me.txt粗利高 = CType(Me.PageHeader.Controls(48), DataDynamics.ActiveReports.TextBox)
        Me.txt回転日数1 = CType(Me.PageHeader.Controls(49), DataDynamics.ActiveReports.TextBox)
        Me.txt回転日数2 = CType(Me.PageHeader.Controls(50), DataDynamics.ActiveReports.TextBox)
        Me.Line32 = CType(Me.PageHeader.Controls(51), DataDynamics.ActiveReports.Line)
        Me.Line33 = CType(Me.PageHeader.Controls(52), DataDynamics.ActiveReports.Line)
        Me.Line34 = CType(Me.PageHeader.Controls(53), DataDynamics.ActiveReports.Line)
        Me.Line35 = CType(Me.PageHeader.Controls(54), DataDynamics.ActiveReports.Line)
        Me.Line36 = CType(Me.PageHeader.Controls(55), DataDynamics.ActiveReports.Line)
        Me.Line37 = CType(Me.PageHeader.Controls(56), DataDynamics.ActiveReports.Line)
        Me.Line38 = CType(Me.PageHeader.Controls(57), DataDynamics.ActiveReports.Line)
        Me.Line39 = CType(Me.PageHeader.Controls(58), DataDynamics.ActiveReports.Line)
        Me.Line40 = CType(Me.PageHeader.Controls(59), DataDynamics.ActiveReports.Line)
        Me.Line41 = CType(Me.PageHeader.Controls(60), DataDynamics.ActiveReports.Line)
        Me.Line88 = CType(Me.PageHeader.Controls(61), DataDynamics.ActiveReports.Line)
        Me.Line89 = CType(Me.PageHeader.Controls(62), DataDynamics.ActiveReports.Line)
        Me.Line90 = CType(Me.PageHeader.Controls(63), DataDynamics.ActiveReports.Line)
        Me.Line91 = CType(Me.PageHeader.Controls(64), DataDynamics.ActiveReports.Line)
        Me.Line92 = CType(Me.PageHeader.Controls(65), DataDynamics.ActiveReports.Line)
        Me.Line93 = CType(Me.PageHeader.Controls(66), DataDynamics.ActiveReports.Line)
        Me.Line94 = CType(Me.PageHeader.Controls(67), DataDynamics.ActiveReports.Line)
        Me.Line95 = CType(Me.PageHeader.Controls(68), DataDynamics.ActiveReports.Line)
        Me.Line96 = CType(Me.PageHeader.Controls(69), DataDynamics.ActiveReports.Line)
        ' Indexes start again at 0 here because each section keeps its own Controls collection, so
        ' index 0 of GrpColor is Line2, not a PageHeader control.
        Me.Line2 = CType(Me.GrpColor.Controls(0), DataDynamics.ActiveReports.Line)
        Me.lblColor01 = CType(Me.GrpColor.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblColor02 = CType(Me.GrpColor.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lblColor03 = CType(Me.GrpColor.Controls(3), DataDynamics.ActiveReports.Label)
        Me.lblColor04 = CType(Me.GrpColor.Controls(4), DataDynamics.ActiveReports.Label)
        Me.lblColor05 = CType(Me.GrpColor.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lblColor06 = CType(Me.GrpColor.Controls(6), DataDynamics.ActiveReports.Label)
        Me.lblColor07 = CType(Me.GrpColor.Controls(7), DataDynamics.ActiveReports.Label)
        Me.lblColor08 = CType(Me.GrpColor.Controls(8), DataDynamics.ActiveReports.Label)
        Me.lblColor09 = CType(Me.GrpColor.Controls(9), DataDynamics.ActiveReports.Label)
        Me.lblColor10 = CType(Me.GrpColor.Controls(10), DataDynamics.ActiveReports.Label)
        Me.lblColor11 = CType(Me.GrpColor.Controls(11), DataDynamics.ActiveReports.Label)
        ' The merge step hides these dividers through their variables, so a shift in these indexes
        ' would hide a different control.
        Me.LineC01 = CType(Me.GrpColor.Controls(12), DataDynamics.ActiveReports.Line)
        Me.LineC02 = CType(Me.GrpColor.Controls(13), DataDynamics.ActiveReports.Line)
        Me.LineC03 = CType(Me.GrpColor.Controls(14), DataDynamics.ActiveReports.Line)
        Me.LineC04 = CType(Me.GrpColor.Controls(15), DataDynamics.ActiveReports.Line)
        Me.LineC05 = CType(Me.GrpColor.Controls(16), DataDynamics.ActiveReports.Line)
        Me.LineC06 = CType(Me.GrpColor.Controls(17), DataDynamics.ActiveReports.Line)
        Me.LineC07 = CType(Me.GrpColor.Controls(18), DataDynamics.ActiveReports.Line)
        Me.LineC08 = CType(Me.GrpColor.Controls(19), DataDynamics.ActiveReports.Line)
        Me.LineC09 = CType(Me.GrpColor.Controls(20), DataDynamics.ActiveReports.Line)
        Me.LineC10 = CType(Me.GrpColor.Controls(21), DataDynamics.ActiveReports.Line)
        Me.Line110 = CType(Me.GrpColor.Controls(22), DataDynamics.ActiveReports.Line)
        Me.Line109 = CType(Me.GrpColor.Controls(23), DataDynamics.ActiveReports.Line)
        Me.Line111 = CType(Me.GrpColor.Controls(24), DataDynamics.ActiveReports.Line)
        Me.Label = CType(Me.GrpColor.Controls(25), DataDynamics.ActiveReports.Label)
        Me.Line114 = CType(Me.GrpColor.Controls(26), DataDynamics.ActiveReports.Line)
        ' GrpSize indexes start at 0 again. lblSize00 to lblSize11 take indexes 0 to 11, matching
        ' their numbers.
        Me.lblSize00 = CType(Me.GrpSize.Controls(0), DataDynamics.ActiveReports.Label)
        Me.lblSize01 = CType(Me.GrpSize.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblSize02 = CType(Me.GrpSize.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lblSize03 = CType(Me.GrpSize.Controls(3), DataDynamics.ActiveReports.Label)
        Me.lblSize04 = CType(Me.GrpSize.Controls(4), DataDynamics.ActiveReports.Label)
        Me.lblSize05 = CType(Me.GrpSize.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lblSize06 = CType(Me.GrpSize.Controls(6), DataDynamics.ActiveReports.Label)
        Me.lblSize07 = CType(Me.GrpSize.Controls(7), DataDynamics.ActiveReports.Label)
        Me.lblSize08 = CType(Me.GrpSize.Controls(8), DataDynamics.ActiveReports.Label)
        Me.lblSize09 = CType(Me.GrpSize.Controls(9), DataDynamics.ActiveReports.Label)
        Me.lblSize10 = CType(Me.GrpSize.Controls(10), DataDynamics.ActiveReports.Label)
        Me.lblSize11 = CType(Me.GrpSize.Controls(11), DataDynamics.ActiveReports.Label)
        Me.Line97 = CType(Me.GrpSize.Controls(12), DataDynamics.ActiveReports.Line)
        Me.Line98 = CType(Me.GrpSize.Controls(13), DataDynamics.ActiveReports.Line)
        Me.Line99 = CType(Me.GrpSize.Controls(14), DataDynamics.ActiveReports.Line)
        Me.Line101 = CType(Me.GrpSize.Controls(15), DataDynamics.ActiveReports.Line)
        Me.Line102 = CType(Me.GrpSize.Controls(16), DataDynamics.ActiveReports.Line)
        Me.Line103 = CType(Me.GrpSize.Controls(17), DataDynamics.ActiveReports.Line)
        Me.Line104 = CType(Me.GrpSize.Controls(18), DataDynamics.ActiveReports.Line)
        Me.Line105 = CType(Me.GrpSize.Controls(19), DataDynamics.ActiveReports.Line)
        Me.Line106 = CType(Me.GrpSize.Controls(20), DataDynamics.ActiveReports.Line)
        Me.Line107 = CType(Me.GrpSize.Controls(21), DataDynamics.ActiveReports.Line)
        Me.Line108 = CType(Me.GrpSize.Controls(22), DataDynamics.ActiveReports.Line)
        ' LineSize at index 23 and lineSize0 at index 26 are the two lines sub週Header編集_Color
        ' adjusts.
        Me.LineSize = CType(Me.GrpSize.Controls(23), DataDynamics.ActiveReports.Line)
        Me.Line115 = CType(Me.GrpSize.Controls(24), DataDynamics.ActiveReports.Line)
        Me.Line116 = CType(Me.GrpSize.Controls(25), DataDynamics.ActiveReports.Line)
        Me.lineSize0 = CType(Me.GrpSize.Controls(26), DataDynamics.ActiveReports.Line)
        ' In GrpTitle the captions come three per column: indexes 3k, 3k+1 and 3k+2 hold 売, 仕 and
        ' 在 of column k+1, so column 04 uses indexes 9, 10 and 11.
        Me.lbl売01 = CType(Me.GrpTitle.Controls(0), DataDynamics.ActiveReports.Label)
        Me.lbl仕01 = CType(Me.GrpTitle.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lbl在01 = CType(Me.GrpTitle.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lbl売02 = CType(Me.GrpTitle.Controls(3), DataDynamics.ActiveReports.Label)
        Me.lbl仕02 = CType(Me.GrpTitle.Controls(4), DataDynamics.ActiveReports.Label)
        Me.lbl在02 = CType(Me.GrpTitle.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lbl売03 = CType(Me.GrpTitle.Controls(6), DataDynamics.ActiveReports.Label)
        Me.lbl仕03 = CType(Me.GrpTitle.Controls(7), DataDynamics.ActiveReports.Label)
        Me.lbl在03 = CType(Me.GrpTitle.Controls(8), DataDynamics.ActiveReports.Label)
        Me.lbl売04 = CType(Me.GrpTitle.Controls(9), DataDynamics.ActiveReports.Label)
        Me.lbl仕04 = CType(Me.GrpTitle.Controls(10), DataDynamics.ActiveReports.Label)
        Me.lbl在04 = CType(Me.GrpTitle.Controls(11), DataDynamics.ActiveReports.Label)
        Me.lbl売05 = CType(Me.GrpTitle.Controls(12), DataDynamics.ActiveReports.Label)
        Me.lbl仕05 = CType(Me.GrpTitle.Controls(13), DataDynamics.ActiveReports.Label)
        Me.lbl在05 = CType(Me.GrpTitle.Controls(14), DataDynamics.ActiveReports.Label)
        Me.lbl売06 = CType(Me.GrpTitle.Controls(15), DataDynamics.ActiveReports.Label)
        Me.lbl仕06 = CType(Me.GrpTitle.Controls(16), DataDynamics.ActiveReports.Label)
        Me.lbl在06 = CType(Me.GrpTitle.Controls(17), DataDynamics.ActiveReports.Label)
        Me.lbl売07 = CType(Me.GrpTitle.Controls(18), DataDynamics.ActiveReports.Label)
        Me.lbl仕07 = CType(Me.GrpTitle.Controls(19), DataDynamics.ActiveReports.Label)
        Me.lbl在07 = CType(Me.GrpTitle.Controls(20), DataDynamics.ActiveReports.Label)
        Me.lbl売08 = CType(Me.GrpTitle.Controls(21), DataDynamics.ActiveReports.Label)
        Me.lbl仕08 = CType(Me.GrpTitle.Controls(22), DataDynamics.ActiveReports.Label)
        Me.lbl在08 = CType(Me.GrpTitle.Controls(23), DataDynamics.ActiveReports.Label)
        Me.lbl売09 = CType(Me.GrpTitle.Controls(24), DataDynamics.ActiveReports.Label)
        Me.lbl仕09 = CType(Me.GrpTitle.Controls(25), DataDynamics.ActiveReports.Label)
        Me.lbl在09 = CType(Me.GrpTitle.Controls(26), DataDynamics.ActiveReports.Label)
        Me.lbl売10 = CType(Me.GrpTitle.Controls(27), DataDynamics.ActiveReports.Label)
        Me.lbl仕10 = CType(Me.GrpTitle.Controls(28), DataDynamics.ActiveReports.Label)
        Me.lbl在10 = CType(Me.GrpTitle.Controls(29), DataDynamics.ActiveReports.Label)
        Me.lbl売11 = CType(Me.GrpTitle.Controls(30), DataDynamics.ActiveReports.Label)
        Me.lbl仕11 = CType(Me.GrpTitle.Controls(31), DataDynamics.ActiveReports.Label)
        Me.lbl在11 = CType(Me.GrpTitle.Controls(32), DataDynamics.ActiveReports.Label)
        Me.Line10 = CType(Me.GrpTitle.Controls(33), DataDynamics.ActiveReports.Line)
        Me.Line11 = CType(Me.GrpTitle.Controls(34), DataDynamics.ActiveReports.Line)
        Me.Line12 = CType(Me.GrpTitle.Controls(35), DataDynamics.ActiveReports.Line)
        Me.Line13 = CType(Me.GrpTitle.Controls(36), DataDynamics.ActiveReports.Line)
        Me.Line14 = CType(Me.GrpTitle.Controls(37), DataDynamics.ActiveReports.Line)
        Me.Line15 = CType(Me.GrpTitle.Controls(38), DataDynamics.ActiveReports.Line)
        Me.Line16 = CType(Me.GrpTitle.Controls(39), DataDynamics.ActiveReports.Line)
        Me.Line17 = CType(Me.GrpTitle.Controls(40), DataDynamics.ActiveReports.Line)
        Me.Line18 = CType(Me.GrpTitle.Controls(41), DataDynamics.ActiveReports.Line)
        Me.Line19 = CType(Me.GrpTitle.Controls(42), DataDynamics.ActiveReports.Line)
        Me.Line20 = CType(Me.GrpTitle.Controls(43), DataDynamics.ActiveReports.Line)
        Me.Line21 = CType(Me.GrpTitle.Controls(44), DataDynamics.ActiveReports.Line)
        Me.Line22 = CType(Me.GrpTitle.Controls(45), DataDynamics.ActiveReports.Line)
        Me.Line23 = CType(Me.GrpTitle.Controls(46), DataDynamics.ActiveReports.Line)
        Me.Line24 = CType(Me.GrpTitle.Controls(47), DataDynamics.ActiveReports.Line)
        Me.Line25 = CType(Me.GrpTitle.Controls(48), DataDynamics.ActiveReports.Line)
        Me.Line26 = CType(Me.GrpTitle.Controls(49), DataDynamics.ActiveReports.Line)
        Me.Line27 = CType(Me.GrpTitle.Controls(50), DataDynamics.ActiveReports.Line)
        Me.Line28 = CType(Me.GrpTitle.Controls(51), DataDynamics.ActiveReports.Line)
        Me.Line29 = CType(Me.GrpTitle.Controls(52), DataDynamics.ActiveReports.Line)
        Me.Line30 = CType(Me.GrpTitle.Controls(53), DataDynamics.ActiveReports.Line)
        Me.Line31 = CType(Me.GrpTitle.Controls(54), DataDynamics.ActiveReports.Line)
        Me.Line43 = CType(Me.GrpTitle.Controls(55), DataDynamics.ActiveReports.Line)
        Me.Line44 = CType(Me.GrpTitle.Controls(56), DataDynamics.ActiveReports.Line)
        Me.Line45 = CType(Me.GrpTitle.Controls(57), DataDynamics.ActiveReports.Line)
        Me.Line46 = CType(Me.GrpTitle.Controls(58), DataDynamics.ActiveReports.Line)
        Me.Line47 = CType(Me.GrpTitle.Controls(59), DataDynamics.ActiveReports.Line)
        Me.Line48 = CType(Me.GrpTitle.Controls(60), DataDynamics.ActiveReports.Line)
        Me.Line49 = CType(Me.GrpTitle.Controls(61), DataDynamics.ActiveReports.Line)
        Me.Line50 = CType(Me.GrpTitle.Controls(62), DataDynamics.ActiveReports.Line)
        Me.Line51 = CType(Me.GrpTitle.Controls(63), DataDynamics.ActiveReports.Line)
        Me.Line52 = CType(Me.GrpTitle.Controls(64), DataDynamics.ActiveReports.Line)
        Me.Line3 = CType(Me.GrpTitle.Controls(65), DataDynamics.ActiveReports.Line)
        Me.Line = CType(Me.GrpTitle.Controls(66), DataDynamics.ActiveReports.Line)
        Me.Line6 = CType(Me.GrpTitle.Controls(67), DataDynamics.ActiveReports.Line)
        Me.Line9 = CType(Me.GrpTitle.Controls(68), DataDynamics.ActiveReports.Line)
        Me.Line117 = CType(Me.GrpTitle.Controls(69), DataDynamics.ActiveReports.Line)
        ' The Detail text boxes follow the same three-per-column order for columns 01 to 08 at
        ' indexes 0 to 23. Two lines then sit at 24 and 25, so column 09 starts at 26 rather than
        ' 24.
        Me.txt売01 = CType(Me.Detail.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.txt仕01 = CType(Me.Detail.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.txt在01 = CType(Me.Detail.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.txt売02 = CType(Me.Detail.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.txt仕02 = CType(Me.Detail.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txt在02 = CType(Me.Detail.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txt売03 = CType(Me.Detail.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.txt仕03 = CType(Me.Detail.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.txt在03 = CType(Me.Detail.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.txt売04 = CType(Me.Detail.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.txt仕04 = CType(Me.Detail.Controls(10), DataDynamics.ActiveReports.TextBox)
        Me.txt在04 = CType(Me.Detail.Controls(11), DataDynamics.ActiveReports.TextBox)
        Me.txt売05 = CType(Me.Detail.Controls(12), DataDynamics.ActiveReports.TextBox)
        Me.txt仕05 = CType(Me.Detail.Controls(13), DataDynamics.ActiveReports.TextBox)
        Me.txt在05 = CType(Me.Detail.Controls(14), DataDynamics.ActiveReports.TextBox)
        Me.txt売06 = CType(Me.Detail.Controls(15), DataDynamics.ActiveReports.TextBox)
        Me.txt仕06 = CType(Me.Detail.Controls(16), DataDynamics.ActiveReports.TextBox)
        Me.txt在06 = CType(Me.Detail.Controls(17), DataDynamics.ActiveReports.TextBox)
        Me.txt売07 = CType(Me.Detail.Controls(18), DataDynamics.ActiveReports.TextBox)
        Me.txt仕07 = CType(Me.Detail.Controls(19), DataDynamics.ActiveReports.TextBox)
        Me.txt在07 = CType(Me.Detail.Controls(20), DataDynamics.ActiveReports.TextBox)
        Me.txt売08 = CType(Me.Detail.Controls(21), DataDynamics.ActiveReports.TextBox)
        Me.txt仕08 = CType(Me.Detail.Controls(22), DataDynamics.ActiveReports.TextBox)
        Me.txt在08 = CType(Me.Detail.Controls(23), DataDynamics.ActiveReports.TextBox)
        Me.Line4 = CType(Me.Detail.Controls(24), DataDynamics.ActiveReports.Line)
        Me.Line7 = CType(Me.Detail.Controls(25), DataDynamics.ActiveReports.Line)
        Me.txt売09 = CType(Me.Detail.Controls(26), DataDynamics.ActiveReports.TextBox)
        Me.txt仕09 = CType(Me.Detail.Controls(27), DataDynamics.ActiveReports.TextBox)
        Me.txt在09 = CType(Me.Detail.Controls(28), DataDynamics.ActiveReports.TextBox)
        Me.txt売10 = CType(Me.Detail.Controls(29), DataDynamics.ActiveReports.TextBox)
        Me.txt仕10 = CType(Me.Detail.Controls(30), DataDynamics.ActiveReports.TextBox)
        Me.txt在10 = CType(Me.Detail.Controls(31), DataDynamics.ActiveReports.TextBox)
        Me.txt売11 = CType(Me.Detail.Controls(32), DataDynamics.ActiveReports.TextBox)
        Me.txt仕11 = CType(Me.Detail.Controls(33), DataDynamics.ActiveReports.TextBox)
        Me.txt在11 = CType(Me.Detail.Controls(34), DataDynamics.ActiveReports.TextBox)
        Me.Line54 = CType(Me.Detail.Controls(35), DataDynamics.ActiveReports.Line)
        Me.Line55 = CType(Me.Detail.Controls(36), DataDynamics.ActiveReports.Line)
        Me.Line56 = CType(Me.Detail.Controls(37), DataDynamics.ActiveReports.Line)
        Me.Line57 = CType(Me.Detail.Controls(38), DataDynamics.ActiveReports.Line)
        Me.Line58 = CType(Me.Detail.Controls(39), DataDynamics.ActiveReports.Line)
        Me.Line59 = CType(Me.Detail.Controls(40), DataDynamics.ActiveReports.Line)
        Me.Line60 = CType(Me.Detail.Controls(41), DataDynamics.ActiveReports.Line)
        Me.Line61 = CType(Me.Detail.Controls(42), DataDynamics.ActiveReports.Line)
        Me.Line62 = CType(Me.Detail.Controls(43), DataDynamics.ActiveReports.Line)
        Me.Line63 = CType(Me.Detail.Controls(44), DataDynamics.ActiveReports.Line)
        Me.Line64 = CType(Me.Detail.Controls(45), DataDynamics.ActiveReports.Line)
        Me.Line65 = CType(Me.Detail.Controls(46), DataDynamics.ActiveReports.Line)
        Me.Line66 = CType(Me.Detail.Controls(47), DataDynamics.ActiveReports.Line)
        Me.Line67 = CType(Me.Detail.Controls(48), DataDynamics.ActiveReports.Line)
        Me.Line68 = CType(Me.Detail.Controls(49), DataDynamics.ActiveReports.Line)
        Me.Line69 = CType(Me.Detail.Controls(50), DataDynamics.ActiveReports.Line)
        Me.Line70 = CType(Me.Detail.Controls(51), DataDynamics.ActiveReports.Line)
        Me.Line71 = CType(Me.Detail.Controls(52), DataDynamics.ActiveReports.Line)
        Me.Line72 = CType(Me.Detail.Controls(53), DataDynamics.ActiveReports.Line)
        Me.Line73 = CType(Me.Detail.Controls(54), DataDynamics.ActiveReports.Line)
        Me.Line74 = CType(Me.Detail.Controls(55), DataDynamics.ActiveReports.Line)
        Me.Line75 = CType(Me.Detail.Controls(56), DataDynamics.ActiveReports.Line)
        Me.Line76 = CType(Me.Detail.Controls(57), DataDynamics.ActiveReports.Line)
        Me.Line77 = CType(Me.Detail.Controls(58), DataDynamics.ActiveReports.Line)
        Me.Line78 = CType(Me.Detail.Controls(59), DataDynamics.ActiveReports.Line)
        Me.Line79 = CType(Me.Detail.Controls(60), DataDynamics.ActiveReports.Line)
        Me.Line80 = CType(Me.Detail.Controls(61), DataDynamics.ActiveReports.Line)
        Me.Line81 = CType(Me.Detail.Controls(62), DataDynamics.ActiveReports.Line)
        Me.Line82 = CType(Me.Detail.Controls(63), DataDynamics.ActiveReports.Line)
        Me.Line83 = CType(Me.Detail.Controls(64), DataDynamics.ActiveReports.Line)
        Me.Line84 = CType(Me.Detail.Controls(65), DataDynamics.ActiveReports.Line)
        Me.Line85 = CType(Me.Detail.Controls(66), DataDynamics.ActiveReports.Line)
        Me.Line86 = CType(Me.Detail.Controls(67), DataDynamics.ActiveReports.Line)
        Me.Line87 = CType(Me.Detail.Controls(68), DataDynamics.ActiveReports.Line)
        Me.lblWeek = CType(Me.Detail.Controls(69), DataDynamics.ActiveReports.Label)
    End Sub

#End Region

End Class
