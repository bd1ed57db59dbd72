' Shows the results of an item-level best part-number ranking that another screen has already
' built, and lets the user print them, save them as PDF or export them as CSV. The criteria form
' gFrmプリント範囲 supplies the header subtitles and the condition labels, gdtb品番_Total supplies the
' single totals row, and gdtb品番 supplies the detail rows. Load stops grid redraw, then Shown
' builds the header and the function-key footer, copies the conditions, fills both grids in table
' order and turns redraw back on. Keyboard function keys and the footer's cntFkey_Down event share
' one handler. The CSV export writes a head, the condition lines, the totals block and the detail
' block into one file, in that order.
Imports GrapeCity.Win.ElTabelle
Imports clsCommDB
Imports System.Data.OracleClient


Public Class Frmｱｲﾃﾑ別ﾍﾞｽﾄ品番

#Region "ファンクションキー定数宣言"
    '*********************************
    '* ファンクションキー定数宣言
    '*********************************
    Private Const F終了 As Integer = 1
    ''' <summary>
    ''' F中止 gets a footer slot in Shown but is disabled there, and the key handler has no branch for
    ''' it.
    ''' </summary>
    Private Const F中止 As Integer = 3

    ''' <summary>
    ''' Each constant equals its function-key number, because KeyDown turns F1..F24 into 1..24 and
    ''' Shown uses the same numbers as footer slot indexes; F2 and F4 have no constant and their
    ''' slots are not set up.
    ''' </summary>
    Private Const F印刷 As Integer = 5
    Private Const F即印刷 As Integer = 6
    Private Const FＰＤＦ As Integer = 7
    Private Const FＣＳＶ As Integer = 8
#End Region


    ''' <summary>
    ''' Sends keyboard function keys to the same handler the footer control raises, so a key press
    ''' and a button click behave alike.
    ''' </summary>
    Private Sub Frmｱｲﾃﾑ別ﾍﾞｽﾄ品番_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.F1 To System.Windows.Forms.Keys.F24
                ' Keys.F1..Keys.F24 are consecutive enum values, so F5 gives Keys.F5 - Keys.F1 + 1
                ' = 5. Keys with no branch in the handler, such as F2, only reset the cursor and
                ' refocus the grid.
                CntFP_cntFkey_Down(e.KeyCode - System.Windows.Forms.Keys.F1 + 1)
                System.Windows.Forms.Application.DoEvents() '他の処理をさせる(画面の再描写など)
        End Select

    End Sub

    Private Sub Frmｱｲﾃﾑ別ﾍﾞｽﾄ品番_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' One-element action array bound to Enter on the detail grid.
        Dim kmf(0) As MKeyAction

        ' The wait cursor set here stays on until the end of Shown, after both grids are filled.
        Me.Cursor = Cursors.WaitCursor

        '' 'セル内全選択。
        kmf(0) = CType(15, MKeyAction)
        '' 'キーの組み合わせ設定。
        mrs明細.Shortcuts.Add(Keys.Enter, kmf)
        '画面表示されないプログラム表示
        mrs明細.Redraw = False
    End Sub
    ''' <summary>
    ''' Runs after Load. The header and footer come first, then the condition labels, then totals,
    ''' then the detail headings and rows, and redraw is switched back on only after every cell is
    ''' written.
    ''' </summary>
    Private Sub Frmｱｲﾃﾑ別ﾍﾞｽﾄ品番_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        'ヘッダー設定
        gHeaderTitle = "SKUｱｲﾃﾑ別ﾍﾞｽﾄ品番"
        ' The window caption is the program ID followed by the header title.
        Me.Text = gstrPGMID & " " & gHeaderTitle
        'ヘッダー Title
        CntHP.mcntHP_Init()
        CntHP.mcntHP_NAME(0) = gHeaderTitle
        ' Header subtitles 1 to 9 are copied from the criteria form's header, so this screen
        ' repeats the caption lines chosen there. Slot 0 holds this screen's own title.
        For intLP As Integer = 1 To 9
            CntHP.mcntHP_NAME(intLP) = gFrmプリント範囲.CntHP.mcntHP_NAME(intLP)
        Next
        CntHP.mcntHP_Disp()
        'フッダー Fkeyボタン設定
        CntFP.mcntFP_Init()
        ' Enables footer slot 0 before the individual keys are configured.
        CntFP.mcntFPintF_FUNC(0) = True
        'Fkey-1
        CntFP.mcntFPintF_FUNC(F終了) = True
        CntFP.mcntFPstrL_NAME(F終了) = "F" & F終了
        CntFP.mcntFPstrB_NAME(F終了) = "戻る"
        CntFP.mcntFPcolBColor(F終了) = System.Drawing.Color.LightCoral
        CntFP.mcntFPcolFColor(F終了) = System.Drawing.Color.Black
        'Fkey-3
        CntFP.mcntFPintF_FUNC(F中止) = False
        CntFP.mcntFPstrL_NAME(F中止) = "F" & F中止
        CntFP.mcntFPstrB_NAME(F中止) = "中止"
        CntFP.mcntFPcolBColor(F中止) = System.Drawing.Color.LightPink
        CntFP.mcntFPcolFColor(F中止) = System.Drawing.Color.Red

        'Fkey-5
        CntFP.mcntFPintF_FUNC(F印刷) = True
        CntFP.mcntFPstrL_NAME(F印刷) = "F" & F印刷
        CntFP.mcntFPstrB_NAME(F印刷) = "印刷"
        CntFP.mcntFPcolBColor(F印刷) = gcolB表示
        CntFP.mcntFPcolFColor(F印刷) = gcolF表示

        'Fkey-6
        CntFP.mcntFPintF_FUNC(F即印刷) = True
        CntFP.mcntFPstrL_NAME(F即印刷) = "F" & F即印刷
        CntFP.mcntFPstrB_NAME(F即印刷) = "即印刷"
        CntFP.mcntFPcolBColor(F即印刷) = gcolB即印字
        CntFP.mcntFPcolFColor(F即印刷) = gcolF即印字

        'Fkey-7
        CntFP.mcntFPintF_FUNC(FＰＤＦ) = True
        CntFP.mcntFPstrL_NAME(FＰＤＦ) = "F" & FＰＤＦ
        CntFP.mcntFPstrB_NAME(FＰＤＦ) = "ＰＤＦ"
        CntFP.mcntFPcolBColor(FＰＤＦ) = gcolBＰＤＦ
        CntFP.mcntFPcolFColor(FＰＤＦ) = gcolFＰＤＦ

        'Fkey-8
        CntFP.mcntFPintF_FUNC(FＣＳＶ) = True
        CntFP.mcntFPstrL_NAME(FＣＳＶ) = "F" & FＣＳＶ
        CntFP.mcntFPstrB_NAME(FＣＳＶ) = "ＣＳＶ"
        CntFP.mcntFPcolBColor(FＣＳＶ) = gcolBＣＳＶ
        CntFP.mcntFPcolFColor(FＣＳＶ) = gcolFＣＳＶ


        ' Draws the footer after every slot above has been filled in.
        CntFP.cntsubFP_Disp(1)

        ' Must run before the CSV title lines are built, because they read the labels this fills.
        sub画面初期化()

        'mrs表1合計初期化
        Submrs表1合計_Set()


        'mrs表1明細初期化
        SubMrs明細_Init()

        'mrs表1明細 データセット
        Submrs明細_Set()

        '画面表示されないプログラム表示
        mrs明細.Redraw = True
        ' Puts the cursor on the first detail cell so keyboard use starts at the top of the list.
        mrs明細.ActivePosition = New MPosition(0, 0, 0)
        mrs明細.Focus()

        Me.Cursor = Cursors.Default

    End Sub

#Region "ファンクションボタン（処理）"
    '**************************
    '* ファンクションボタン処理
    '**************************
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down

        '***********************
        '* 変数定義
        '***********************

        Dim frm As New mFrmRptPrintアイテム

        '***********************
        '* プロシージャ
        '***********************
        Me.Cursor = Cursors.WaitCursor

        ' F1 is handled in its own Select. After Close, control still falls through the second
        ' Select, which matches nothing for F1, and then runs the focus and cursor steps at the
        ' end.
        Select Case e
            Case F終了
                '****************************
                '* F1キーが押された時の処理
                '****************************
                Me.Close()            '画面を閉じる
        End Select

        Select Case e
            Case F印刷
                '****************************
                '* F5キーが押された時の処理
                '****************************
                If mrs明細.MRows.Count > 0 Then
                    '印刷方法設定
                    gintPrintType = 1
                    ' gintPrintType is a global set just before the modal print form opens. This
                    ' handler uses 1 for F5, 2 for F6 and 3 for F7, and prints only when the
                    ' detail grid has rows.
                    frm.ShowDialog()
                    frm.Dispose()
                End If


            Case F即印刷
                '****************************
                '* F6キーが押された時の処理
                '****************************
                If mrs明細.MRows.Count > 0 Then
                    '印刷中表示
                    With gobjCommDB
                        ' Message 24 goes to the footer, and Refresh forces it to paint before the
                        ' modal dialog blocks the form.
                        If .FncGET_MSG(24, 24) = True Then
                            CntFP.mcntFPstrMsg = .mstrMsg_1
                        End If
                    End With
                    CntFP.cntsubFP_Disp(5)
                    CntFP.Refresh()
                    '印刷設定
                    gintPrintType = 2
                    ' After the dialog closes, message 25 replaces message 24 in the footer.
                    frm.ShowDialog()
                    frm.Dispose()
                    '完了中表示
                    With gobjCommDB
                        If .FncGET_MSG(25, 25) = True Then
                            CntFP.mcntFPstrMsg = .mstrMsg_1
                        End If
                    End With
                    CntFP.cntsubFP_Disp(5)
                    CntFP.Refresh()
                End If

            ' F7 first asks for a PDF destination, and the print form opens only when that step
            ' returns status 0.
            Case FＰＤＦ
                '****************************
                '* F7キーが押された時の処理
                '****************************
                If mrs明細.MRows.Count > 0 Then
                    ' Message 28 is shown first; subPDFアイテム_Out then replaces it with a message
                    ' that depends on the outcome of the file choice.
                    With gobjCommDB
                        If .FncGET_MSG(28, 28) = True Then
                            CntFP.mcntFPstrMsg = .mstrMsg_1
                        End If
                    End With
                    CntFP.cntsubFP_Disp(5)

                    ' Statuses 1, 2 and any other non-zero value leave only the footer message and
                    ' skip the print form.
                    If subPDFアイテム_Out() = 0 Then
                        '印刷設定
                        gintPrintType = 3
                        frm.ShowDialog()
                        frm.Dispose()
                    End If
                Else
                    ' With an empty grid the footer message is cleared instead of running the
                    ' export.
                    CntFP.mcntFPstrMsg = ""
                    CntFP.cntsubFP_Disp(5)
                End If


            Case FＣＳＶ
                '****************************
                '* F8キーが押された時の処理
                '****************************
                If mrs明細.MRows.Count > 0 Then
                    ' CSV export runs only when the detail grid has at least one row.
                    Call subCSVアイテム書出処理()
                Else
                    CntFP.mcntFPstrMsg = ""
                    CntFP.cntsubFP_Disp(5)
                End If

        End Select

        mrs明細.Focus()
        Me.Cursor = Cursors.Default
        e = 0

    End Sub
#End Region

    Private Sub mrs表1明細_CellClick(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.MClickEventArgs) Handles mrs明細.CellClick
        ' The grid row index is used directly as a DataTable index. This relies on Submrs明細_Set
        ' writing table row i into grid row i, with no sorting in between.
        gSelRow = gdtb品番.Rows(mrs明細.ActiveMRowIndex)
        gFrm週間SKU分析.ShowDialog()

    End Sub

    ''' <summary>
    ''' Writes the one totals row into the totals grid. Adding rows is allowed only while the cells
    ''' are written, so writing to row 0 can create that row.
    ''' </summary>
    Private Sub Submrs表1合計_Set()
        '追加行可能
        mrs合計.AllowUserToAddMRows = True
        ' gdtb品番_Total must have at least one row; an empty table makes Rows(0) throw. Each
        ' numeric column must hold a value CDec can convert.
        Dim rowData As DataRow = gdtb品番_Total.Rows(0)

        '明細部にデータセット
        mrs合計(0, "名前").Value = CStr(rowData("名前"))
        ' The totals grid has no 上代 or 在庫日数 cells, and its 名前 column holds the item group name.
        mrs合計(0, "仕入数").Value = CDec(rowData("仕入数"))
        mrs合計(0, "売上数").Value = CDec(rowData("売上数"))
        mrs合計(0, "在庫数").Value = CDec(rowData("在庫数"))
        mrs合計(0, "仕入返品数").Value = CDec(rowData("仕入返品数"))
        mrs合計(0, "下代率").Value = CDec(rowData("下代率"))
        mrs合計(0, "売上ロス").Value = CDec(rowData("売上ロス"))
        mrs合計(0, "粗利率").Value = CDec(rowData("粗利率"))
        mrs合計(0, "仕入金額").Value = CDec(rowData("仕入金額"))
        mrs合計(0, "売上金額").Value = CDec(rowData("売上金額"))
        mrs合計(0, "粗利金額").Value = CDec(rowData("粗利金額"))
        mrs合計(0, "回転点数").Value = CDec(rowData("回転点数"))
        mrs合計(0, "消化率").Value = CDec(rowData("消化率"))


        '追加行不可能
        mrs合計.AllowUserToAddMRows = False


    End Sub

    ''' <summary>
    ''' Sets the widths and first-row captions of the 18 detail columns, indexed 0 to 17. The order
    ''' must match the cell keys Submrs明細_Set writes.
    ''' </summary>
    Private Sub SubMrs明細_Init()
        '============================
        '見出し設定
        '============================
        '======================================================
        'セル書式
        '======================================================

        'アイテム
        mrs明細.ColumnHeaders.SetColumnWidth(0, 80)
        'ブランド
        mrs明細.ColumnHeaders.SetColumnWidth(1, 150)
        '品番
        mrs明細.ColumnHeaders.SetColumnWidth(2, 110)
        '商品名
        mrs明細.ColumnHeaders.SetColumnWidth(3, 180)

        '上代
        mrs明細.ColumnHeaders.SetColumnWidth(4, 80)
        '仕入数
        mrs明細.ColumnHeaders.SetColumnWidth(5, 80)
        '売上数
        mrs明細.ColumnHeaders.SetColumnWidth(6, 80)
        '在庫数
        mrs明細.ColumnHeaders.SetColumnWidth(7, 80)
        '仕入返品数
        mrs明細.ColumnHeaders.SetColumnWidth(8, 100)
        '下代率
        mrs明細.ColumnHeaders.SetColumnWidth(9, 80)
        '在庫日数
        mrs明細.ColumnHeaders.SetColumnWidth(10, 80)
        '売上ロス
        mrs明細.ColumnHeaders.SetColumnWidth(11, 100)
        '粗利率
        mrs明細.ColumnHeaders.SetColumnWidth(12, 80)
        '仕入金額
        mrs明細.ColumnHeaders.SetColumnWidth(13, 100)
        '売上金額
        mrs明細.ColumnHeaders.SetColumnWidth(14, 80)
        '粗利金額
        mrs明細.ColumnHeaders.SetColumnWidth(15, 80)
        '　回転(日)
        mrs明細.ColumnHeaders.SetColumnWidth(16, 80)
        '　消化率
        mrs明細.ColumnHeaders.SetColumnWidth(17, 80)


        'sheet見出し 1段目
        mrs明細.ColumnHeaders(0, 0).Value = "アイテム"
        ' The ブランド caption sits over the column filled from メーカー, and アイテム sits over the one
        ' filled from 部門.
        mrs明細.ColumnHeaders(1, 0).Value = "ブランド"
        mrs明細.ColumnHeaders(2, 0).Value = "品番"
        mrs明細.ColumnHeaders(3, 0).Value = "商品名"
        mrs明細.ColumnHeaders(4, 0).Value = "上代"

        mrs明細.ColumnHeaders(5, 0).Value = "仕入数"
        mrs明細.ColumnHeaders(6, 0).Value = "売上数"
        mrs明細.ColumnHeaders(7, 0).Value = "在庫数"
        mrs明細.ColumnHeaders(8, 0).Value = "仕入返品数"
        mrs明細.ColumnHeaders(9, 0).Value = "下代率"

        mrs明細.ColumnHeaders(10, 0).Value = "在庫日数"
        mrs明細.ColumnHeaders(11, 0).Value = "売上ロス"
        mrs明細.ColumnHeaders(12, 0).Value = "粗利率"
        mrs明細.ColumnHeaders(13, 0).Value = "仕入金額"
        mrs明細.ColumnHeaders(14, 0).Value = "売上金額"
        mrs明細.ColumnHeaders(15, 0).Value = "粗利金額"
        ' The 回転(日) caption sits over the column whose key and source field are 回転点数.
        mrs明細.ColumnHeaders(16, 0).Value = "回転(日)"
        mrs明細.ColumnHeaders(17, 0).Value = "消化率"


    End Sub

    ''' <summary>
    ''' Rebuilds the detail grid from gdtb品番. Clear plus MaxMRows = 0 empties it, and while adding
    ''' is allowed each write to row lngLp creates that row; for example, 3 table rows fill grid
    ''' rows 0 to 2.
    ''' </summary>
    Private Sub Submrs明細_Set()

        Dim lngLp As Integer
        Dim rowData As DataRow

        '初期化
        mrs明細.Clear()
        mrs明細.MaxMRows = 0
        '追加行可能
        mrs明細.AllowUserToAddMRows = True

        For lngLp = 0 To gdtb品番.Rows.Count - 1
            rowData = gdtb品番.Rows(lngLp)

            ' Department and maker codes are stored as numbers and are shown as names through the
            ' lookup functions; CInt requires the field to be numeric.
            mrs明細(lngLp, "部門").Value = gFncBUMON_Nm_Get(CInt(rowData("部門")))
            mrs明細(lngLp, "メーカー").Value = gFncMAKER_Nm_Get(CInt(rowData("メーカー")))
            mrs明細(lngLp, "品番").Value = CStr(rowData("品番"))
            mrs明細(lngLp, "名前").Value = CStr(rowData("名前"))
            mrs明細(lngLp, "上代").Value = CDec(rowData("上代"))
            mrs明細(lngLp, "仕入数").Value = CDec(rowData("仕入数"))
            mrs明細(lngLp, "売上数").Value = CDec(rowData("売上数"))
            mrs明細(lngLp, "在庫数").Value = CDec(rowData("在庫数"))
            mrs明細(lngLp, "仕入返品数").Value = CDec(rowData("仕入返品数"))
            mrs明細(lngLp, "下代率").Value = CDec(rowData("下代率"))
            mrs明細(lngLp, "在庫日数").Value = CDec(rowData("在庫日数"))
            mrs明細(lngLp, "売上ロス").Value = CDec(rowData("売上ロス"))
            mrs明細(lngLp, "粗利率").Value = CDec(rowData("粗利率"))
            mrs明細(lngLp, "仕入金額").Value = CDec(rowData("仕入金額"))
            mrs明細(lngLp, "売上金額").Value = CDec(rowData("売上金額"))
            mrs明細(lngLp, "粗利金額").Value = CDec(rowData("粗利金額"))
            ' Grid column 回転点数 shows the value captioned 回転(日).
            mrs明細(lngLp, "回転点数").Value = CDec(rowData("回転点数"))
            mrs明細(lngLp, "消化率").Value = CDec(rowData("消化率"))
        Next


        '追加行不可能
        mrs明細.AllowUserToAddMRows = False

    End Sub

    ''' <summary>
    ''' Copies the search conditions from the criteria form into this screen's labels. The CSV title
    ''' lines later reuse the same labels.
    ''' </summary>
    Private Sub sub画面初期化()

        ' The season text boxes must hold whole numbers; CInt throws on blank or non-numeric text.
        Dim intSS季節 As Integer = CInt(gFrmプリント範囲.txt季節From.Text)
        Dim intSE季節 As Integer = CInt(gFrmプリント範囲.txt季節To.Text)

        '選択店舗
        Dim strTmpNM As String
        strTmpNM = gFrmプリント範囲.lbl店舗NmFrom.Text
        ' Drops one trailing comma from the store list, so "A店,B店," becomes "A店,B店". The label
        ' must not be empty, because Mid needs a start position of at least 1.
        If Mid(strTmpNM, Len(strTmpNM), 1) = "," Then
            lbl選択店舗.Text = Mid(strTmpNM, 1, Len(strTmpNM) - 1)
        Else
            lbl選択店舗.Text = strTmpNM
        End If

        '選択アイテム　(品番 から 品番 で設定)
        strTmpNM = gFrmプリント範囲.lbl部門NmFrom.Text
        ' The item label is rewritten only when no part-number From is entered and the To box is
        ' either blank or turned off by mintToTxtFlag = 0; otherwise it keeps its current text.
        If Len(gFrmプリント範囲.txt品番From.Text.TrimEnd) = 0 And _
           (Len(gFrmプリント範囲.txt品番to.Text.TrimEnd) = 0 Or _
            gudt項目Data(C_品番).mintToTxtFlag = 0) Then
            ' Appends the totals word with exactly one comma before it: "婦人," becomes "婦人,合計" and
            ' "婦人" also becomes "婦人,合計".
            If Mid(strTmpNM, Len(strTmpNM), 1) = "," Then
                lbl選択アイテム.Text = strTmpNM & "合計"
            Else
                lbl選択アイテム.Text = strTmpNM & ",合計"
            End If
        End If

        'シーズン　from-to
        lblシーズンFrom.Text = Format(intSS季節, "0") & _
                               "(" & gFncSNAME_Nm_Get(3, intSS季節) & ")"
        ' Each season is shown as its number followed by its name in brackets, for example 3
        ' becomes "3(name)", with the name looked up under kind 3.
        lblシーズンTo.Text = Format(intSE季節, "0") & _
                               "(" & gFncSNAME_Nm_Get(3, intSE季節) & ")"

        '表示順
        If gFrmプリント範囲.rbn1_1.Checked Then
            ' Exactly one of the three first-key buttons is expected to be checked. If none is,
            ' the label keeps its old text and the second key is still appended.
            lbl表示順内容.Text = gFrmプリント範囲.rbn1_1.Text.Trim()
        ElseIf gFrmプリント範囲.rbn1_2.Checked Then
            lbl表示順内容.Text = gFrmプリント範囲.rbn1_2.Text.Trim()
        ElseIf gFrmプリント範囲.rbn1_3.Checked Then
            lbl表示順内容.Text = gFrmプリント範囲.rbn1_3.Text.Trim()
        End If

        If gFrmプリント範囲.rbn3_1.Checked Then
            ' The second sort key is joined with "／", for example "first／second".
            lbl表示順内容.Text += "／" + gFrmプリント範囲.rbn3_1.Text.Trim()
        Else
            lbl表示順内容.Text += "／" + gFrmプリント範囲.rbn3_2.Text.Trim()
        End If


        '売上期間
        If gFrmプリント範囲.rbn2_1.Checked Then
            ' rbn2_3 is the fallback, so its text is used whenever neither of the first two period
            ' buttons is checked.
            lbl選択期間.Text = gFrmプリント範囲.rbn2_1.Text.Trim()
        ElseIf gFrmプリント範囲.rbn2_2.Checked Then
            lbl選択期間.Text = gFrmプリント範囲.rbn2_2.Text.Trim()
        Else
            lbl選択期間.Text = gFrmプリント範囲.rbn2_3.Text.Trim()
        End If


        '指定順位
        If CInt(Val(gFrmプリント範囲.txtレポートFrom.Text)) = 0 Then
            ' Val reads leading digits, so blank or non-numeric text gives 0 and shows "なし", while
            ' "10" shows "10位まで表示".
            lbl指定順位.Text = "なし"
        Else
            lbl指定順位.Text = gFrmプリント範囲.txtレポートFrom.Text & "位まで表示"
        End If

        '基準日日付
        lbl基準日Date.Text = gFrmプリント範囲.txt日付From.Text
        '店頭投入日
        lbl店頭F.Text = gFrmプリント範囲.txt年月日From.Text
        ' The in-store dates are copied as entered, with no parsing or formatting.
        lbl店頭T.Text = gFrmプリント範囲.txt年月日To.Text

    End Sub

    ''' <summary>
    ''' Asks the shared DB object for a CSV destination, then writes the file in four stages. Each
    ''' outcome, including cancel and error, is reported in the footer through a numbered message.
    ''' </summary>
    Private Sub subCSVアイテム書出処理()

        '***************************
        '* 変数定義
        '***************************
        Dim intCSV_Write_Status As Integer                 '戻り値

        Dim strPrintTitle As String

        ' The title is read through the global gFrmｱｲﾃﾑ別ﾍﾞｽﾄ品番 form variable, while
        ' fncCSV_Write_Head uses this instance's CntHP.
        strPrintTitle = gFrmｱｲﾃﾑ別ﾍﾞｽﾄ品番.CntHP.mcntHP_NAME(0)
        'ＣＳＶ書出し中表示
        With gobjCommDB
            ' Message 26 stays in the footer while the user picks a file, and is replaced once the
            ' result is known.
            If .FncGET_MSG(26, 26) = True Then
                CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With
        CntFP.cntsubFP_Disp(5)

        With gobjCommDB
            .mstrCSV_Write_Title = strPrintTitle & "ＣＳＶ書出し" '呼び出し元タイトル名
            ' When gintIniCSV_WRITE_Last is 1 the dialog starts in the folder of the last
            ' successful export; otherwise it starts in the configured default folder.
            If gintIniCSV_WRITE_Last = 1 Then
                .mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast '書出し先ファイルパス
            Else
                .mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH     '書出し先ファイルパス
            End If
            ' The suggested name is the header title, an underscore, the program ID and ".csv".
            .mstrCSV_Write_Name = strPrintTitle & "_" & gstrPGMID & ".csv"      '書出しファイル名
            .mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
            .mstrCSV_Write_Filter_Chk = ".CSV"                              '書出しファイル拡張子チェック
            ' The chosen path and outcome come back through mstrCSV_Write_Path and
            ' mintCSV_Write_Status, which are read after this call.
            .pfcCSV_Write_Main()
            intCSV_Write_Status = .mintCSV_Write_Status
        End With

        ' Status 0 means a path was chosen, 1 means no file name was entered, 2 means cancel, and
        ' anything else is treated as a write error.
        Select Case intCSV_Write_Status
            Case 0  'パス指定、書き込み実行'
                ' If the head or title lines fail, fncCSV_Write_Head shows a message box itself
                ' and the footer keeps message 26.
                If fncCSV_Write_Head() Then
                    ' AndAlso stops after a failed totals block, so the detail block is not
                    ' attempted.
                    If fncCSV_Write_Item_Total() AndAlso fncCSV_Write_Item() Then
                        '完了中表示
                        With gobjCommDB
                            If .FncGET_MSG(27, 27) = True Then
                                CntFP.mcntFPstrMsg = .mstrMsg_1
                            End If
                        End With
                        ' Only a fully successful export stores the chosen path into
                        ' gstrIniCSV_WRITE_PATHLast for the next export's dialog.
                        CntFP.cntsubFP_Disp(5)
                        'ファイルパスの保存
                        gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path '書出し先ファイルパス
                    Else
                        '書き込みエラー
                        With gobjCommDB
                            If .FncGET_MSG(20, 20) = True Then
                                CntFP.mcntFPstrMsg = .mstrMsg_1
                            End If
                        End With
                        CntFP.cntsubFP_Disp(5)
                    End If
                End If
            ' Each status from 1 onward shows its own footer message and writes nothing.
            Case 1                                    'ファイル名入力な'
                With gobjCommDB
                    If .FncGET_MSG(21, 21) = True Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                CntFP.cntsubFP_Disp(5)
            Case 2                                   'キャンセル'
                With gobjCommDB
                    If .FncGET_MSG(22, 22) = True Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                CntFP.cntsubFP_Disp(5)
            Case Else                                   '書き込みエラー'
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                CntFP.cntsubFP_Disp(5)
        End Select

    End Sub

    ''' <summary>
    ''' The first write passes False and every later write passes True. The title line carries its
    ''' own vbCrLf. Only this part reports a failure with a message box; the caller shows a failure in
    ''' the totals or item parts in the footer.
    ''' </summary>
    Private Function fncCSV_Write_Head() As Boolean

        ' blnChk starts False, so a failed first write makes the function return False without
        ' trying the title lines.
        Dim blnChk As Boolean

        Dim strWk_Print_Head As String
        ' The head line is the header title with the program ID in brackets.
        strWk_Print_Head = CntHP.mcntHP_NAME(0) & "(" & gstrPGMID & ")" & vbCrLf

        ' Only after the head line is written does fncCSV_Write_Title add the three condition
        ' lines.
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strWk_Print_Head) Then

            blnChk = fncCSV_Write_Title()

        End If

        ' The same message 20 the caller uses for later failures is shown here as a dialog box
        ' instead.
        If blnChk = False Then
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
        End If

        Return blnChk

    End Function

    ''' <summary>
    ''' Writes three condition lines, each a series of caption,value pairs taken from the labels
    ''' filled by sub画面初期化. The nested Ifs stop at the first failed write, and the result is False.
    ''' </summary>
    Private Function fncCSV_Write_Title() As Boolean

        Dim blnChk As Boolean = True

        Dim strCSV_OutWrite As String = ""

        '******************************
        '* 行１
        '******************************
        strCSV_OutWrite += lbl店舗.Text.Trim() + ","             '店舗
        ' Every field, the last one included, ends with a comma.
        strCSV_OutWrite += lbl選択店舗.Text.Trim + ","           '選択店舗
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strCSV_OutWrite) Then

            '******************************
            '* 行２
            '******************************
            strCSV_OutWrite = lblアイテム区分.Text.Trim + ","        'アイテム区分
            ' The selected-item text is written as it is, without the Trim applied to the other
            ' labels.
            strCSV_OutWrite += lbl選択アイテム.Text + ","            '選択アイテム
            If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strCSV_OutWrite) Then

                '******************************
                '* 行３
                '******************************
                strCSV_OutWrite = lblシーズン.Text.Trim + ","        'シーズン
                strCSV_OutWrite += lblシーズンFrom.Text.Trim + ","      'シーズンFrom
                strCSV_OutWrite += lblシーズンTo.Text.Trim + ","        'シーズンto

                strCSV_OutWrite += lbl表示順.Text.Trim + ","            '表示順指定
                strCSV_OutWrite += lbl表示順内容.Text.Trim + ","         '表示順内容

                strCSV_OutWrite += lbl順位.Text.Trim + ","            '順位
                strCSV_OutWrite += lbl指定順位.Text.Trim + ","       '指定順位


                strCSV_OutWrite += lbl売上期間.Text.Trim + ","          '売上期間
                strCSV_OutWrite += lbl選択期間.Text.Trim + ","       '選択期間

                strCSV_OutWrite += lbl基準日.Text.Trim + ","       '基準年月日
                strCSV_OutWrite += lbl基準日Date.Text.Trim + ","       '基準date

                strCSV_OutWrite += lbl店頭.Text.Trim + ","          '店頭投入日
                strCSV_OutWrite += lbl店頭F.Text.Trim + ","       '店頭投入日from
                strCSV_OutWrite += lbl店頭T.Text.Trim + ","       '店頭投入日to

                If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strCSV_OutWrite) Then
                    '書き込み成功
                Else
                    '書き込みエラー
                    blnChk = False
                End If
            Else
                '書き込みエラー
                blnChk = False
            End If
        Else
            '書込みエラー
            blnChk = False
        End If

        Return blnChk

    End Function

    ''' <summary>
    ''' Writes the totals block: an empty string, a caption line beginning with TTL, then one value
    ''' line from gdtb品番_Total row 0. Both lines have 19 comma-ended fields, the same count as the
    ''' detail block, so columns line up.
    ''' </summary>
    Private Function fncCSV_Write_Item_Total() As Boolean

        Dim blnChk As Boolean = True

        ' Needs at least one totals row, as Submrs表1合計_Set does.
        Dim rowData As DataRow = gdtb品番_Total.Rows(0)
        Dim strCSV_OutWrite As String = ""

        ' The empty string is written ahead of the caption line, to separate this block from the
        ' condition lines.
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strCSV_OutWrite) Then

            strCSV_OutWrite = ""
            '１行目
            strCSV_OutWrite += "TTL,"                                '順位
            strCSV_OutWrite += "アイテム区分,"                       'アイテム区分
            strCSV_OutWrite += ","                                   'ブランド
            strCSV_OutWrite += ","                                   '品番
            strCSV_OutWrite += ","                                   '商品名
            strCSV_OutWrite += ","                                   '上代
            strCSV_OutWrite += "仕入数,"                             '仕入数
            strCSV_OutWrite += "売上数,"                             '売上数
            strCSV_OutWrite += "在庫数,"                             '在庫数
            strCSV_OutWrite += "仕入返品数,"                         '仕入返品数
            strCSV_OutWrite += "下代率,"                             '下代率
            strCSV_OutWrite += ","                             '在庫日数
            strCSV_OutWrite += "売上ロス,"                           '売上ロス
            strCSV_OutWrite += "粗利率,"                             '粗利率
            strCSV_OutWrite += "仕入金額,"                           '仕入金額
            strCSV_OutWrite += "売上金額,"                           '売上金額
            strCSV_OutWrite += "粗利金額,"                           '粗利金額
            strCSV_OutWrite += "回転(日),"                           '回転日数
            strCSV_OutWrite += "消化率,"                             '消化率

            If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strCSV_OutWrite) Then
                strCSV_OutWrite = ""
                strCSV_OutWrite += "," '順位
                ' Commas in the name become spaces so the field count stays fixed; "A,B" is
                ' written as "A B".
                strCSV_OutWrite += Replace(CStr(rowData("名前")), ",", " ") + ","             'アイテム区分
                strCSV_OutWrite += ","           'ブランド
                strCSV_OutWrite += ","            '品番
                strCSV_OutWrite += ","         '商品名
                strCSV_OutWrite += ","             '上代

                ' "#0" drops the fraction with rounding, so 12.6 is written as "13" and 0 as "0".
                strCSV_OutWrite += Format(CDec(rowData("仕入数")), "#0") + "," '仕入数
                strCSV_OutWrite += Format(CDec(rowData("売上数")), "#0") + "," '売上数
                strCSV_OutWrite += Format(CDec(rowData("在庫数")), "#0") + ","  '在庫数
                strCSV_OutWrite += Format(CDec(rowData("仕入返品数")), "#0") + ","  '仕入返品数
                strCSV_OutWrite += Format(CDec(rowData("下代率")), "#0") + ","      '下代率

                ' 在庫日数 has no total and stays empty in the value line too.
                strCSV_OutWrite += "," '在庫日数
                strCSV_OutWrite += Format(CDec(rowData("売上ロス")), "#0") + ","   '売上ロス
                ' Rates and turnover use one decimal place: 12.34 gives "12.3" and 0.04 gives
                ' "0.0".
                strCSV_OutWrite += Format(CDec(rowData("粗利率")), "#0.0") + ","   '粗利率
                strCSV_OutWrite += Format(CDec(rowData("仕入金額")), "#0") + ","   '仕入金額
                strCSV_OutWrite += Format(CDec(rowData("売上金額")), "#0") + ","   '売上金額
                strCSV_OutWrite += Format(CDec(rowData("粗利金額")), "#0") + ","   '粗利金額
                strCSV_OutWrite += Format(CDec(rowData("回転点数")), "#0.0") + ","  '回転日数
                strCSV_OutWrite += Format(CDec(rowData("消化率")), "#0.0") + ","  '消化率

                ' The block is reported as failed if any of its three writes fails.
                If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strCSV_OutWrite) Then
                    '書き込み成功
                Else
                    '書き込みエラー
                    blnChk = False
                End If
            Else
                '書き込みエラー
                blnChk = False
            End If
        Else
            '書き込みエラー
            blnChk = False
        End If

        Return blnChk

    End Function


    ''' <summary>
    ''' Writes the detail block: an empty string, a caption line, then one line per gdtb品番 row in
    ''' table order, which is also the grid's row order.
    ''' </summary>
    Private Function fncCSV_Write_Item() As Boolean

        Dim blnChk As Boolean = True

        Dim ii As Integer
        Dim rowData As DataRow
        Dim strCSV_OutWrite As String = ""

        strCSV_OutWrite = ""
        ' The empty string first separates the detail block from the totals block.
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strCSV_OutWrite) Then

            '項目行

            strCSV_OutWrite = ""
            ' The caption line has 19 fields, one more than the grid, because 順位 is written only
            ' to the CSV.
            strCSV_OutWrite += "順位,"                         '順位
            strCSV_OutWrite += "アイテム,"                         'アイテム
            strCSV_OutWrite += "ブランド,"                       'ブランド
            strCSV_OutWrite += "品番,"                                   '品番
            strCSV_OutWrite += "商品名,"                                   '商品名

            strCSV_OutWrite += "上代,"                             '上代
            strCSV_OutWrite += "仕入数,"                             '仕入数
            strCSV_OutWrite += "売上数,"                             '売上数
            strCSV_OutWrite += "在庫数,"                             '在庫数
            strCSV_OutWrite += "仕入返品数,"                         '仕入返品数
            strCSV_OutWrite += "下代率,"                             '下代率
            strCSV_OutWrite += "在庫日数,"                             '在庫日数
            strCSV_OutWrite += "売上ロス,"                           '売上ロス
            strCSV_OutWrite += "粗利率,"                             '粗利率
            strCSV_OutWrite += "仕入金額,"                           '仕入金額
            strCSV_OutWrite += "売上金額,"                           '売上金額
            strCSV_OutWrite += "粗利金額,"                           '粗利金額
            strCSV_OutWrite += "回転(日),"                           '回転日数
            strCSV_OutWrite += "消化率,"                             '消化率

            If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strCSV_OutWrite) Then


                ' An empty gdtb品番 gives only the caption line; the F8 branch runs the export only
                ' when the grid has rows.
                For ii = 0 To gdtb品番.Rows.Count - 1
                    rowData = gdtb品番.Rows(ii)
                    strCSV_OutWrite = ""
                    ' 順位 comes from the table's own column and must be numeric for CInt.
                    strCSV_OutWrite += Format(CInt(rowData("順位")), "#0") + "," '順位
                    ' Department and maker codes are written as the names the grid shows, using
                    ' the same lookups.
                    strCSV_OutWrite += gFncBUMON_Nm_Get(CInt(rowData("部門"))) + ","             'アイテム区分
                    strCSV_OutWrite += gFncMAKER_Nm_Get(CInt(rowData("メーカー"))) + ","           'ブランド
                    ' Commas in the part number and product name become spaces, so a name such as
                    ' "X,Y" stays in one field.
                    strCSV_OutWrite += Replace(CStr(rowData("品番")), ",", " ") + ","            '品番
                    strCSV_OutWrite += Replace(CStr(rowData("名前")), ",", " ") + ","         '商品名
                    strCSV_OutWrite += Format(CDec(rowData("上代")), "#0") + "," '上代

                    strCSV_OutWrite += Format(CDec(rowData("仕入数")), "#0") + "," '仕入数
                    strCSV_OutWrite += Format(CDec(rowData("売上数")), "#0") + "," '売上数
                    strCSV_OutWrite += Format(CDec(rowData("在庫数")), "#0") + ","  '在庫数
                    strCSV_OutWrite += Format(CDec(rowData("仕入返品数")), "#0") + ","  '仕入返品数
                    strCSV_OutWrite += Format(CDec(rowData("下代率")), "#0") + ","      '下代率

                    ' Unlike the totals line, each detail line carries its own 在庫日数 value.
                    strCSV_OutWrite += Format(CDec(rowData("在庫日数")), "#0") + "," '在庫日数
                    strCSV_OutWrite += Format(CDec(rowData("売上ロス")), "#0") + ","   '売上ロス
                    strCSV_OutWrite += Format(CDec(rowData("粗利率")), "#0.0") + ","   '粗利率
                    strCSV_OutWrite += Format(CDec(rowData("仕入金額")), "#0") + ","   '仕入金額
                    strCSV_OutWrite += Format(CDec(rowData("売上金額")), "#0") + ","   '売上金額
                    strCSV_OutWrite += Format(CDec(rowData("粗利金額")), "#0") + ","   '粗利金額
                    strCSV_OutWrite += Format(CDec(rowData("回転点数")), "#0.0") + ","  '回転日数
                    strCSV_OutWrite += Format(CDec(rowData("消化率")), "#0.0") + ","  '消化率

                    If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strCSV_OutWrite) Then
                        '書き込み成功
                    Else
                        '書き込みエラー
                        blnChk = False
                        ' The loop stops at the first failed line; lines already written stay in
                        ' the file, and the caller then shows message 20.
                        Exit For
                    End If
                Next
            Else
                '書き込みエラー
                blnChk = False
            End If
        Else
            '書込みエラー
            blnChk = False
        End If

        Return blnChk

    End Function

    ''' <summary>
    ''' Uses the same file-choice helper as the CSV export, with a PDF name and filter, to fix the
    ''' PDF destination. It returns the helper's status so the F7 branch opens the print form only
    ''' on 0.
    ''' </summary>
    Private Function subPDFアイテム_Out() As Integer

        '***************************
        '* 変数定義
        '***************************
        Dim intCSV_Write_Status As Integer                 '戻り値

        Dim strPrintTitle As String

        ' As in the CSV export, the title is read through the global form variable.
        strPrintTitle = gFrmｱｲﾃﾑ別ﾍﾞｽﾄ品番.CntHP.mcntHP_NAME(0)

        With gobjCommDB
            .mstrCSV_Write_Title = strPrintTitle & "ＰＤＦ書出し" '呼び出し元タイトル名
            If gintIniCSV_WRITE_Last = 1 Then
                .mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast '書出し先ファイルパス
            Else
                .mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH     '書出し先ファイルパス
            End If
            ' The suggested name is the header title, an underscore, the program ID and ".PDF".
            .mstrCSV_Write_Name = strPrintTitle & "_" & gstrPGMID & ".PDF"      '書出しファイル名
            .mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
            .mstrCSV_Write_Filter_Chk = ".PDF"                              '書出しファイル拡張子チェック
            ' Only the path is chosen here; this function writes no file content.
            .pfcCSV_Write_Main()
            intCSV_Write_Status = .mintCSV_Write_Status
        End With

        Select Case intCSV_Write_Status
            Case 0  'パス指定、書き込み実行'
                '完了中表示
                With gobjCommDB
                    ' Success shows message 29, not the CSV success message 27.
                    If .FncGET_MSG(29, 29) = True Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                CntFP.cntsubFP_Disp(5)
            Case 1                                    'ファイル名入力な'
                With gobjCommDB
                    If .FncGET_MSG(21, 21) = True Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                CntFP.cntsubFP_Disp(5)
            Case 2                                   'キャンセル'
                With gobjCommDB
                    ' Cancel shows message 23 here, where the CSV export uses 22.
                    If .FncGET_MSG(23, 23) = True Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                CntFP.cntsubFP_Disp(5)
            Case Else                                   '書き込みエラー'
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                CntFP.cntsubFP_Disp(5)
        End Select

        ' The caller compares this status with 0 before opening the print form with gintPrintType
        ' 3.
        Return intCSV_Write_Status

    End Function

End Class
