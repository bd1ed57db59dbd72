Imports System.Data.OracleClient
Imports System.Text
Imports System.Threading

Namespace Frm集計明細

    ''' <summary>
    ''' 集計エンジン。subPara_new の後にパラメータを設定して ShowDialog すると、表示された時点で
    ''' 一本の SQL（伝票・在庫・店舗商品の各ソースを UNION ALL して集約）を gcnnMate で実行し、
    ''' gudtOutTable_1 に結果を入れて自分で閉じる。F3（中止ボタン）で gblnCancel。
    ''' 出力列: グループ項目 "G"+名前（Integer、品番・JAN は String）、取得項目 接頭語_明細（Decimal）。
    ''' 取得: 3 ZAI_R 在庫訂正(zaitz kbn2) / 14 SIR 仕入(sitzm kbn1) / 15 SIR_H 仕入返品(sitzm kbn2、負のまま)
    '''       25 URI_N 値引売上(urtzm unebik&lt;&gt;0) / 51 URIALL 売上 / 53 SIRALL 仕入(返品込) / 54 IDOALL 移動
    '''       41 TOT1 = Σ intTotal41 × 1 繰越在庫(zaitz kbn1) 7 仕入 8 仕入返品 9 移動入 10 在庫訂正 11 売上 12 移動出
    '''       68 TENPOJAN 店舗商品: KOSU 部門 DKEI 上代 URKEI 下代 COUNT メーカー HINBAN NAME UKEI_S 店頭投入日
    ''' 会社・店舗・端末（棚管 JAN の絞込み用）は共通設定（clsCommDB）から読む。
    ''' </summary>
    Public Class mFrm集計明細
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Each slot is indexed by the group item number used in mstr基本. gPara基本(n) sets the GROUP
        ''' BY position of item n, and its blnWhereFlag with lngFrom..lngTo limits the rows. Slot 1
        ''' also holds the date bounds used for every source except tenpojan.
        ''' </summary>
        Public Structure Para基本
            Public intGroup As Integer          'グループ順（-1 = グループしない）
            Public blnWhereFlag As Boolean      '範囲で絞る
            Public lngFrom As Long
            Public lngTo As Long
        End Structure
        ''' <summary>
        ''' Indexed by the 取得 number in mstr取得, or by 41 or 68. blnGetFlag requests the item. For
        ''' the unnamed breakdown rows (1 and 7 to 12), intTotal41 is that row's weight in TOT1, and
        ''' a weight of 0 leaves the row out.
        ''' </summary>
        Public Structure Para取得
            Public blnGetFlag As Boolean
            Public intTotal41 As Integer        '41 TOT1 に加える符号
        End Structure
        ''' <summary>
        ''' Indexed by the 明細 number. The flag picks which value columns every requested 取得 item
        ''' produces, and for item 68 it picks which store-product columns are read.
        ''' </summary>
        Public Structure Para明細
            Public blnGetFlag As Boolean
        End Structure
        ''' <summary>
        ''' gParaヒント(n).strHinto is inserted verbatim right after SELECT in the branch whose source
        ''' hint number is n: 4 urtzm, 6 sitzm, 8 idotz, 10 zaitz, 0 tenpojan.
        ''' </summary>
        Public Structure Paraヒント
            Public strHinto As String
        End Structure

        ''' <summary>
        ''' The caller must set this before ShowDialog; the built command is bound to it and filled
        ''' on a worker thread.
        ''' </summary>
        Public gcnnMate As OracleConnection
        Public gPara基本(40) As Para基本
        Public gPara取得(80) As Para取得
        Public gPara明細(30) As Para明細
        Public gParaヒント(20) As Paraヒント
        Public gstrHINBANFrom As String = ""
        Public gstrHINBANTo As String = ""
        Public gintDataTableNo As Integer
        Public gintBaraType As Integer
        Public gintTanaDate As Integer
        Public gblnTanaJanFlag As Boolean
        Public gblnFrmDisp As Boolean
        Public gblnCancel As Boolean
        ''' <summary>
        ''' Replaced, not cleared, at the end of each run: it gets the filled table on success and
        ''' an empty table on cancel or error.
        ''' </summary>
        Public gudtOutTable_1 As New DataTable
        ''' <summary>
        ''' Holds the shared WHERE text of the most recently built command.
        ''' </summary>
        Public mstrSQL_Where As String = ""

        ''' <summary>
        ''' When a Free flag is set, the first Free_MAX codes of the matching SET list become an IN
        ''' filter that overrides the range in gPara基本; Free with max 0 or no list matches no rows.
        ''' </summary>
        Public mblnTenpoFree As Boolean
        Public mudtTENPO_SET() As Integer = {}
        Public mintTENPO_Free_MAX As Integer
        Public mblnBumonFree As Boolean
        Public mudtBUMON_SET() As Integer = {}
        Public mintBUMON_Free_MAX As Integer
        Public mblnSiireFree As Boolean
        Public mudtSIIRE_SET() As Integer = {}
        Public mintSIIRE_Free_MAX As Integer
        Public mblnMakerFree As Boolean
        Public mudtMAKER_SET() As Integer = {}
        Public mintMAKER_Free_MAX As Integer
        Public mblnKisetuFree As Boolean
        Public mudtKISETU_SET() As Integer = {}
        Public mintKISETU_Free_MAX As Integer

        Private mlbl As New Label
        Private mpbr As New ProgressBar
        Private mbtn As New Button
        Private WithEvents mtmr As New System.Windows.Forms.Timer
        ''' <summary>
        ''' Non-Nothing only while a query run is in progress; VisibleChanged, subCancel and
        ''' FormClosing all test it.
        ''' </summary>
        Private mthd As Thread
        Private mdtbWork As DataTable
        ''' <summary>
        ''' Written by the worker thread and read on the UI thread only after IsAlive turns false.
        ''' </summary>
        Private mexErr As Exception
        Private mdtStart As Date
        ''' <summary>
        ''' -1 means the settings have not been read yet; sub設定取得 loads them once per instance.
        ''' </summary>
        Private mintKaisya As Integer = -1
        Private mintTenpo As Integer
        Private mintTnmtno As Integer

        'グループ項目: 番号, 名前, 式（x = 伝票, s = 商品）
        Private Shared ReadOnly mstr基本() As String = {
            "1,DATE,x.hdate", "3,TENPO,x.tenpo", "6,BUMON,s.bumon", "7,SIIRE,s.siire", "8,MAKER,s.maker",
            "10,JAN,s.jan", "26,HINBAN,s.hinban", "27,COLOR,s.color", "28,SIZE,s.size", "29,KISETU,s.kisetu",
            "35,SSDATE,s.ssdate"}
        '取得項目: 番号, 接頭語（空 = TOT1 の内訳のみ）, ソース, 条件
        Private Shared ReadOnly mstr取得() As String = {
            "3,ZAI_R,zaitz,x.kbn = 2", "14,SIR,sitzm,x.kbn = 1", "15,SIR_H,sitzm,x.kbn = 2",
            "25,URI_N,urtzm,x.unebik <> 0", "51,URIALL,urtzm,", "53,SIRALL,sitzm,", "54,IDOALL,idotz,",
            "1,,zaitz,x.kbn = 1", "7,,sitzm,x.kbn = 1", "8,,sitzm,x.kbn = 2", "9,,idotz,x.kosu >= 0",
            "10,,zaitz,x.kbn = 2", "11,,urtzm,", "12,,idotz,x.kosu < 0"}
        '明細: 番号, 接尾語, 列
        Private Shared ReadOnly mstr明細() As String = {"1,KOSU,kosu", "2,DKEI,dkei", "3,UKEI,ukei", "4,URKEI,urkei", "11,UNEBIK,unebik"}
        ''' <summary>
        ''' Store-product columns: 明細 number, suffix, expression, and the default when there is no
        ''' row. They are aggregated with MAX and reuse the gPara明細 flags, so flag 1 yields
        ''' TENPOJAN_KOSU taken from s.bumon.
        ''' </summary>
        Private Shared ReadOnly mstr店舗商品() As String = {
            "1,KOSU,CAST(s.bumon AS numeric),0", "2,DKEI,s.baika,0", "4,URKEI,s.genka,0",
            "15,COUNT,CAST(s.maker AS numeric),0", "18,HINBAN,s.hinban,''", "19,NAME,s.name,''",
            "20,UKEI_S,CAST(s.ssdate AS numeric),0"}
        'ソース: 表, ヒント番号
        Private Shared ReadOnly mstrソース() As String = {"urtzm,4", "sitzm,6", "idotz,8", "zaitz,10"}

        ''' <summary>
        ''' Builds the small dialog in code. KeyPreview lets F3 reach the form's KeyDown whichever
        ''' control has focus, and the 100 ms timer drives progress polling.
        ''' </summary>
        Public Sub New()
            Text = "集計中"
            FormBorderStyle = FormBorderStyle.FixedDialog
            ControlBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterScreen
            KeyPreview = True
            ClientSize = New Size(360, 110)
            mlbl.SetBounds(12, 10, 336, 20)
            mpbr.SetBounds(12, 36, 336, 20)
            mbtn.SetBounds(248, 70, 100, 28)
            mbtn.Text = "F3 中止"
            Controls.AddRange(New Control() {mlbl, mpbr, mbtn})
            AddHandler mbtn.Click, Sub() subCancel()
            mtmr.Interval = 100
            ' Resets parameters so a new instance starts with no grouping, no items and no
            ' filters.
            subPara_new()
        End Sub

        ''' <summary>パラメータを全て初期状態に戻す。</summary>
        Public Sub subPara_new()
            For i As Integer = 0 To gPara基本.GetUpperBound(0)
                ' intGroup -1 marks an item as not grouped; a zeroed structure would instead mean
                ' group position 0.
                gPara基本(i) = New Para基本 With {.intGroup = -1}
            Next
            ' Clearing sets every blnGetFlag to False and every intTotal41 to 0.
            Array.Clear(gPara取得, 0, gPara取得.Length)
            Array.Clear(gPara明細, 0, gPara明細.Length)
            For i As Integer = 0 To gParaヒント.GetUpperBound(0)
                gParaヒント(i).strHinto = ""
            Next
            gstrHINBANFrom = "" : gstrHINBANTo = ""
            gintDataTableNo = 0 : gintBaraType = 0 : gintTanaDate = 0
            gblnTanaJanFlag = False : gblnFrmDisp = False : gblnCancel = False
            mblnTenpoFree = False : mudtTENPO_SET = New Integer() {} : mintTENPO_Free_MAX = 0
            mblnBumonFree = False : mudtBUMON_SET = New Integer() {} : mintBUMON_Free_MAX = 0
            mblnSiireFree = False : mudtSIIRE_SET = New Integer() {} : mintSIIRE_Free_MAX = 0
            mblnMakerFree = False : mudtMAKER_SET = New Integer() {} : mintMAKER_Free_MAX = 0
            mblnKisetuFree = False : mudtKISETU_SET = New Integer() {} : mintKISETU_Free_MAX = 0
        End Sub

        Private Sub mFrm集計明細_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
            ' Skips hide events and any show while a run is active, so each ShowDialog starts one
            ' run.
            If Not Visible OrElse mthd IsNot Nothing Then Exit Sub
            ' 表示し終えてから実行する（ShowDialog のたびに走る）
            BeginInvoke(New MethodInvoker(AddressOf sub実行開始))
        End Sub

        ''' <summary>
        ''' Runs on the UI thread. It builds the command here so errors in building are reported at
        ''' once, then starts the fill on a background thread and lets the timer watch it.
        ''' </summary>
        Private Sub sub実行開始()
            Dim cmd As OracleCommand
            gblnCancel = False
            mexErr = Nothing
            mdtbWork = New DataTable
            ' With gblnFrmDisp off the dialog is still modal but fully transparent, so the caller
            ' blocks without seeing it.
            Opacity = If(gblnFrmDisp, 1, 0)
            mlbl.Text = "集計しています。"
            mbtn.Enabled = True
            Try
                cmd = Fnc命令作成()
            Catch ex As Exception
                mexErr = ex
                ' Building failed before any thread started; sub終了 reports mexErr, hands back an
                ' empty table and closes.
                sub終了()
                Exit Sub
            End Try
            mdtStart = Now
            ' Fill blocks until the database returns; exceptions are stored in mexErr instead of
            ' being thrown on the worker.
            mthd = New Thread(Sub()
                                  Try
                                      Dim da As New OracleDataAdapter(cmd)
                                      da.Fill(mdtbWork)
                                  Catch ex As Exception
                                      mexErr = ex
                                  End Try
                              End Sub)
            ' Background, so a still-running fill does not keep the process alive.
            mthd.IsBackground = True
            mthd.Start()
            mtmr.Start()
        End Sub

        Private Sub mtmr_Tick(sender As Object, e As EventArgs) Handles mtmr.Tick
            ' While the worker runs, the bar advances 5 per tick and wraps (95 becomes 0), and the
            ' label shows whole seconds since mdtStart.
            If mthd.IsAlive Then
                mpbr.Value = (mpbr.Value + 5) Mod 100
                mlbl.Text = If(gblnCancel, "中止しています。", "集計しています。") & "（" & CInt((Now - mdtStart).TotalSeconds) & " 秒）"
                Exit Sub
            End If
            mtmr.Stop()
            sub終了()
        End Sub

        Private Sub sub終了()
            ' Cleared first so FormClosing does not veto the Close below.
            mthd = Nothing
            If mexErr IsNot Nothing Then
                ' An error is treated like a cancel, so the caller gets an empty table and can
                ' test gblnCancel.
                gblnCancel = True
                MsgBox("集計できませんでした。" & vbCrLf & mexErr.Message, MsgBoxStyle.Exclamation)
            End If
            gudtOutTable_1 = If(gblnCancel, New DataTable, mdtbWork)
            mdtbWork = Nothing
            Close()
        End Sub

        Private Sub subCancel()
            ' Acts only during a run. Disabling the button makes repeated presses do nothing more,
            ' and sub終了 discards the result.
            If mthd Is Nothing Then Exit Sub
            ' 実行中の SQL は止められないので、終わるのを待って結果を捨てる
            gblnCancel = True
            mbtn.Enabled = False
        End Sub

        Private Sub mFrm集計明細_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
            If e.KeyCode = Keys.F3 Then subCancel() : e.Handled = True
        End Sub

        Private Sub mFrm集計明細_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
            ' Refuses to close while the worker runs and turns the attempt into a cancel; sub終了
            ' closes the form once the fill ends.
            If mthd IsNot Nothing Then subCancel() : e.Cancel = True
        End Sub

        ''' <summary>会社・店舗・端末を共通設定から読む（初回のみ）。</summary>
        Private Sub sub設定取得()
            If mintKaisya >= 0 Then Exit Sub
            Dim objCommDB As New clsCommDB.mclsCommDB
            ' clsCommDB looks for INI under this folder; trailing separators are trimmed before it
            ' combines paths.
            objCommDB.mstrPATH = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("\"c, "/"c)
            ' Thrown inside Fnc命令作成, so sub実行開始 catches it, reports it and closes.
            If objCommDB.pfc共通開始(Nothing) = False Then Throw New ApplicationException("共通設定を読めません。")
            mintTenpo = CInt(objCommDB.Xml初期設定.Xml店舗)
            mintTnmtno = CInt(objCommDB.Xml初期設定.Xml端末)
            mintKaisya = CInt(objCommDB.Xml初期設定.Xml会社)
        End Sub

        ''' <summary>パラメータから SQL を組み立てる。</summary>
        Private Function Fnc命令作成() As OracleCommand
            ' Builds one statement. Each source table contributes a SELECT with the same columns
            ' in the same order, the SELECTs are joined by UNION ALL, and the outer query groups
            ' them. Example: with URIALL and SIR and KOSU requested, the columns are URIALL_KOSU
            ' and SIR_KOSU; the urtzm branch fills URIALL_KOSU with x.kosu and SIR_KOSU with 0,
            ' and the sitzm branch does the reverse.
            Dim cmd As New OracleCommand
            Dim sbW As New StringBuilder       '全ソース共通の条件（x / s）
            Dim lstG As New List(Of String())  '{名前, 式} をグループ順に
            Dim lstM As New List(Of String())  '{列名, ソース, 式, 集計, 既定値}
            ' Keys are the source tables that at least one column needs; only those sources get a
            ' branch.
            Dim blnSrc As New Dictionary(Of String, Boolean)
            Dim strGroupBy As String

            sub設定取得()
            cmd.Connection = gcnnMate
            ' :kaisya is used both in the base condition and in the tanakan subquery.
            cmd.Parameters.AddWithValue(":kaisya", mintKaisya)

            'グループ項目
            Dim lst基本 = mstr基本.Select(Function(s) s.Split(","c)).Where(Function(a) gPara基本(CInt(a(0))).intGroup >= 0) _
                                  .OrderBy(Function(a) gPara基本(CInt(a(0))).intGroup).ToList
            ' Items with intGroup -1 are dropped and the rest are sorted by intGroup. For example,
            ' TENPO=0 and BUMON=1 give columns GTENPO, GBUMON and a GROUP BY and ORDER BY in that
            ' order.
            For Each a In lst基本
                lstG.Add({"G" & a(1), a(2)})
            Next

            '絞込み
            sbW.Append("x.kaisya = :kaisya")
            ' Each call uses item number n both in its parameter names and to read the range in
            ' gPara基本(n).
            sub条件追加(cmd, sbW, 3, "x.tenpo", mblnTenpoFree, mudtTENPO_SET, mintTENPO_Free_MAX)
            sub条件追加(cmd, sbW, 6, "s.bumon", mblnBumonFree, mudtBUMON_SET, mintBUMON_Free_MAX)
            sub条件追加(cmd, sbW, 7, "s.siire", mblnSiireFree, mudtSIIRE_SET, mintSIIRE_Free_MAX)
            sub条件追加(cmd, sbW, 8, "s.maker", mblnMakerFree, mudtMAKER_SET, mintMAKER_Free_MAX)
            sub条件追加(cmd, sbW, 29, "s.kisetu", mblnKisetuFree, mudtKISETU_SET, mintKISETU_Free_MAX)
            ' Color, size and first-store date have no code lists, only ranges.
            sub条件追加(cmd, sbW, 27, "s.color", False, Nothing, 0)
            sub条件追加(cmd, sbW, 28, "s.size", False, Nothing, 0)
            sub条件追加(cmd, sbW, 35, "s.ssdate", False, Nothing, 0)
            If gPara基本(26).blnWhereFlag Then
                ' COLLATE "C" makes the product-number range compare by code order, not by locale
                ' order.
                sbW.Append(" AND s.hinban COLLATE ""C"" BETWEEN :hinbanf AND :hinbant")
                cmd.Parameters.AddWithValue(":hinbanf", If(gstrHINBANFrom, ""))
                cmd.Parameters.AddWithValue(":hinbant", If(gstrHINBANTo, ""))
            End If
            If gblnTanaJanFlag Then
                ' Limits rows to JANs registered in tanakan for the shop and terminal read from
                ' the common settings.
                sbW.Append(" AND s.jan IN (SELECT t.jan FROM tanakan t WHERE t.kaisya = :kaisya AND t.tenpo = :tntenpo AND t.tnmtno = :tnmtno)")
                cmd.Parameters.AddWithValue(":tntenpo", mintTenpo)
                cmd.Parameters.AddWithValue(":tnmtno", mintTnmtno)
            End If
            ' Built once and appended to every source branch, so x and s must refer to the same
            ' columns in each branch.
            mstrSQL_Where = sbW.ToString

            '取得項目 × 明細
            Dim lst明細 = mstr明細.Select(Function(s) s.Split(","c)).Where(Function(a) gPara明細(CInt(a(0))).blnGetFlag).ToList
            ' Each named 取得 row creates one column per requested 明細, named prefix_suffix. Unnamed
            ' rows are only TOT1 parts and are skipped here.
            For Each m In mstr取得.Select(Function(s) s.Split(","c))
                If m(1) = "" OrElse Not gPara取得(CInt(m(0))).blnGetFlag Then Continue For
                ' Marks the source so its branch is emitted.
                blnSrc(m(2)) = True
                For Each d In lst明細
                    lstM.Add({m(1) & "_" & d(1), m(2), Fnc値(m, d), "SUM", "0"})
                Next
            Next
            ' TOT1 is the weighted sum of the unnamed rows whose flag is set and whose weight is
            ' non-zero; each weight is passed as parameter :w followed by the row number.
            If gPara取得(41).blnGetFlag Then
                Dim lst内訳 = mstr取得.Select(Function(s) s.Split(","c)) _
                    .Where(Function(a) a(1) = "" AndAlso gPara取得(CInt(a(0))).blnGetFlag AndAlso gPara取得(CInt(a(0))).intTotal41 <> 0).ToList
                For Each a In lst内訳
                    blnSrc(a(2)) = True
                    cmd.Parameters.AddWithValue(":w" & a(0), gPara取得(CInt(a(0))).intTotal41)
                Next
                For Each d In lst明細
                    For Each src In mstrソース.Select(Function(s) s.Split(","c)(0))
                        ' Parts from the same source are joined into one expression. For example,
                        ' zaitz with weights on rows 1 and 10 gives ":w1 * CASE WHEN x.kbn = 1
                        ' THEN x.kosu ELSE 0 END + :w10 * CASE WHEN x.kbn = 2 THEN x.kosu ELSE 0
                        ' END".
                        Dim strE = String.Join(" + ", lst内訳.Where(Function(a) a(2) = src).Select(Function(a) ":w" & a(0) & " * " & Fnc値(a, d)))
                        ' Adds one TOT1 entry per source; Distinct below merges them into a single
                        ' column that each branch fills differently.
                        If strE <> "" Then lstM.Add({"TOT1_" & d(1), src, strE, "SUM", "0"})
                    Next
                Next
            End If
            If gPara取得(68).blnGetFlag Then
                ' tenpojan values belong to a store product, so they are taken with MAX instead of
                ' being summed.
                blnSrc("tenpojan") = True
                For Each a In mstr店舗商品.Select(Function(s) s.Split(","c))
                    If gPara明細(CInt(a(0))).blnGetFlag Then lstM.Add({"TENPOJAN_" & a(1), "tenpojan", a(2), "MAX", a(3)})
                Next
            End If

            '列名の一覧（同名は一つ）と集計・既定値
            Dim lst列 = lstM.Select(Function(a) a(0)).Distinct.ToList

            'ソースごとの SELECT を UNION ALL
            Dim lstSel As New List(Of String)
            ' tenpojan is appended with hint number 0.
            For Each src In mstrソース.Select(Function(s) s.Split(","c)).Concat({New String() {"tenpojan", "0"}})
                If Not blnSrc.ContainsKey(src(0)) Then Continue For
                Dim blnTJ As Boolean = (src(0) = "tenpojan")
                Dim sb As New StringBuilder("SELECT ")
                sb.Append(gParaヒント(CInt(src(1))).strHinto).Append(" ")
                For Each g In lstG
                    ' tenpojan has no date, so GDATE is 0 in its branch.
                    sb.Append(If(blnTJ And g(1) = "x.hdate", "0", g(1))).Append(" AS ").Append(g(0)).Append(", ")
                Next
                For Each c In lst列
                    Dim lstE = lstM.Where(Function(a) a(0) = c AndAlso a(1) = src(0)).Select(Function(a) a(2)).ToList
                    ' A column this source does not feed still needs a value: numeric 0 for SUM
                    ' columns, and NULL for MAX columns so that MAX takes the real row's value.
                    Dim strNone = If(lstM.First(Function(a) a(0) = c)(3) = "SUM", "CAST(0 AS numeric)", "NULL")
                    sb.Append(If(lstE.Count = 0, strNone, String.Join(" + ", lstE))).Append(" AS ").Append(c).Append(", ")
                Next
                ' Drops the trailing comma and space.
                sb.Length -= 2
                ' Every source is joined to syohn on company and JAN, so the s filters and
                ' groupings apply to all branches.
                sb.Append(" FROM ").Append(src(0)).Append(" x JOIN syohn s ON s.kaisya = x.kaisya AND s.jan = x.jan WHERE ").Append(mstrSQL_Where)
                If Not blnTJ Then
                    ' With the range flag, rows from lngFrom to lngTo are kept. Without the flag
                    ' but with a to-date, everything up to that date is kept, which gives balances
                    ' as of that day.
                    If gPara基本(1).blnWhereFlag Then
                        sb.Append(" AND x.hdate BETWEEN :datef AND :datet")
                    ElseIf gPara基本(1).lngTo <> 0 Then
                        ' 範囲なしで日付がある = その日現在（その日までの累計）
                        sb.Append(" AND x.hdate <= :datet")
                    End If
                End If
                lstSel.Add(sb.ToString)
            Next
            ' Added whether or not the text uses them.
            cmd.Parameters.AddWithValue(":datef", gPara基本(1).lngFrom)
            cmd.Parameters.AddWithValue(":datet", gPara基本(1).lngTo)

            '集約（数値は SUM、店舗商品は MAX。どちらも NULL にしない）
            Dim sbO As New StringBuilder("SELECT ")
            For Each g In lstG
                sbO.Append(g(0)).Append(", ")
            Next
            For Each c In lst列
                ' The first entry for a column decides its aggregate and default. COALESCE keeps
                ' groups without matching rows at 0, or at an empty string for the text columns.
                Dim aM = lstM.First(Function(a) a(0) = c)
                sbO.Append("COALESCE(").Append(aM(3)).Append("(").Append(c).Append("), ").Append(aM(4)).Append(") AS ").Append(c).Append(", ")
            Next
            sbO.Length -= 2
            ' Keeps FROM ( ... ) syntactically formed when no source is requested.
            If lstSel.Count = 0 Then lstSel.Add("SELECT 1 WHERE FALSE")
            sbO.Append(" FROM (").Append(String.Join(" UNION ALL ", lstSel)).Append(") q")
            ' Without group items, the result is a single total row.
            If lstG.Count > 0 Then
                strGroupBy = String.Join(", ", lstG.Select(Function(g) g(0)))
                sbO.Append(" GROUP BY ").Append(strGroupBy).Append(" ORDER BY ").Append(strGroupBy)
            End If
            cmd.CommandText = sbO.ToString
            Return cmd
        End Function

        ''' <summary>取得項目 m・明細 d の、そのソースの行での値（式）。</summary>
        Private Shared Function Fnc値(m() As String, d() As String) As String
            ' 売上以外に売上金額・値引はない
            If m(2) <> "urtzm" AndAlso (d(2) = "urkei" OrElse d(2) = "unebik") Then Return "CAST(0 AS numeric)"
            ' No condition means every row of the source counts; for example, URIALL with KOSU
            ' gives x.kosu.
            If m(3) = "" Then Return "x." & d(2)
            ' Rows failing the condition add 0; for example, SIR with DKEI gives CASE WHEN x.kbn =
            ' 1 THEN x.dkei ELSE 0 END.
            Return "CASE WHEN " & m(3) & " THEN x." & d(2) & " ELSE 0 END"
        End Function

        ''' <summary>コード一覧（blnFree）または範囲（blnWhereFlag）の条件を足す。</summary>
        Private Sub sub条件追加(cmd As OracleCommand, sbW As StringBuilder, n As Integer, strCol As String,
                              blnFree As Boolean, intSet() As Integer, intMax As Integer)
            ' A code list takes priority over a range for the same item.
            If blnFree Then
                ' A free selection with no codes matches no rows.
                If intMax <= 0 OrElse intSet Is Nothing Then sbW.Append(" AND FALSE") : Exit Sub
                Dim lst As New List(Of String)
                ' Uses only the first intMax codes, capped at the list length. For example, n=3,
                ' max 2 and list {5,7,9} give x.tenpo IN (:l3_0, :l3_1) bound to 5 and 7.
                For i As Integer = 0 To Math.Min(intMax, intSet.Length) - 1
                    lst.Add(":l" & n & "_" & i)
                    cmd.Parameters.AddWithValue(lst(i), intSet(i))
                Next
                sbW.Append(" AND ").Append(strCol).Append(" IN (").Append(String.Join(", ", lst)).Append(")")
            ElseIf gPara基本(n).blnWhereFlag Then
                ' Inclusive range with parameters :f and :t suffixed by n; with neither a list nor
                ' a range flag, the column is not filtered.
                sbW.Append(" AND ").Append(strCol).Append(" BETWEEN :f").Append(n).Append(" AND :t").Append(n)
                cmd.Parameters.AddWithValue(":f" & n, gPara基本(n).lngFrom)
                cmd.Parameters.AddWithValue(":t" & n, gPara基本(n).lngTo)
            End If
        End Sub

    End Class

End Namespace
