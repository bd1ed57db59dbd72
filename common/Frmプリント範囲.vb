Option Strict Off
Option Explicit On

Imports System.Data.OracleClient

Namespace Frmプリント範囲

    ''' <summary>
    ''' 共通の条件入力画面。プログラムが渡す定義（gudt項目Data 1～23、ラジオ 1～3、チェック 1～2）から
    ''' 表示の時に組み立てる：Flag 0 隠す / 1 コード入力（From、ToTxtFlag = 1 で To も）/ 10・11 自由選択
    ''' （一覧で選び名称を lbl…NmFrom にカンマ区切り表示）。コントロールはコンストラクタで全部作る。
    ''' イベント番号：入力欄は From = 項目×2－1、To = 項目×2、自由選択は 101 店舗 102 部門 103 仕入先
    ''' 104 メーカー 105 季節。ファンクションキーは F3 が入力を初期に戻して _Disp_New_Go、Shift+F1 が担当者
    ''' 変更、ほかは _Out(キー番号) でプログラムへ渡す。
    ''' </summary>
    Public Class mFrmプリント範囲
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' One entry per item number 1 to 23. The number picks the caption word in mstr項目名 and the
        ''' From/To event numbers. mintPosX/mintPosY place the caption, and the first box starts 130
        ''' pixels to the right of mintPosX.
        ''' </summary>
        Public Structure 項目
            Public mstrName As String           '見出し
            Public mintFlag As Integer          '0 隠す 1 コード入力 10・11 自由選択
            Public mintKey As Integer
            Public mintPosX As Integer
            Public mintPosY As Integer
            Public mintIndex As Integer
            Public mintTabStop As Integer
            Public mintHome As Integer
            Public mintOrder As Integer
            Public mintNoteFlag As Integer      '2 日付
            Public mstrNoteContents As String
            Public mintToTxtFlag As Integer     '1 From と To
            Public mlngInitFrom As Long
            Public mlngInitTo As Long
            ''' <summary>
            ''' If either string is not Nothing, both boxes switch to text mode. This holds even for
            ''' an empty string, and the Long initial values are then ignored.
            ''' </summary>
            Public mstrInitFrom As String       '文字項目（品番）の初期値
            Public mstrInitTo As String
            ''' <summary>
            ''' Sets box width and numeric range. The width is Max(4, bytes)*11+14, so 6 gives 80.
            ''' The maximum value is 10^bytes − 1 with bytes clamped to 1–18, so 6 gives 999999.
            ''' </summary>
            Public mintNnsMaxByte As Integer
            Public mintCopyFlag As Integer
            Public mstrMemo1 As String          '案内（キーパネルに表示）
            Public mstrMemo2 As String
        End Structure

        ''' <summary>
        ''' Shared by the radio groups and the check groups. The six option field sets are read by
        ''' name through FncOpt, so each name must keep the pattern mstrchkNm{k}, mintchkNm{k}_X/_Y,
        ''' mblnchkNm{k}Flag, mblnchkNm{k}_Chk. A renamed field makes GetField return Nothing and
        ''' the read fails.
        ''' </summary>
        Public Structure チェックボックス項目
            Public mintFlag As Integer          '1 使う
            Public mstrGbxNm As String
            Public mintLocationX As Integer
            Public mintLocationY As Integer
            Public mintSizeWidth As Integer
            Public mintSizeHeight As Integer
            Public mblnchkNm1Flag As Boolean
            Public mintchkNm1_X As Integer
            Public mintchkNm1_Y As Integer
            Public mstrchkNm1 As String
            Public mblnchkNm1_Chk As Boolean
            Public mblnchkNm2Flag As Boolean
            Public mintchkNm2_X As Integer
            Public mintchkNm2_Y As Integer
            Public mstrchkNm2 As String
            Public mblnchkNm2_Chk As Boolean
            Public mblnchkNm3Flag As Boolean
            Public mintchkNm3_X As Integer
            Public mintchkNm3_Y As Integer
            Public mstrchkNm3 As String
            Public mblnchkNm3_Chk As Boolean
            Public mblnchkNm4Flag As Boolean
            Public mintchkNm4_X As Integer
            Public mintchkNm4_Y As Integer
            Public mstrchkNm4 As String
            Public mblnchkNm4_Chk As Boolean
            Public mblnchkNm5Flag As Boolean
            Public mintchkNm5_X As Integer
            Public mintchkNm5_Y As Integer
            Public mstrchkNm5 As String
            Public mblnchkNm5_Chk As Boolean
            Public mblnchkNm6Flag As Boolean
            Public mintchkNm6_X As Integer
            Public mintchkNm6_Y As Integer
            Public mstrchkNm6 As String
            Public mblnchkNm6_Chk As Boolean
        End Structure

        Public Structure Command項目
            Public mstrConnand As String
        End Structure

        ''' <summary>
        ''' Raised once after the form is first shown, just before the first Frmプリント範囲_Disp_New_Go.
        ''' </summary>
        Public Event Frmプリント範囲_ShownGo()
        Public Event Frmプリント範囲_Disp_New_Go()
        Public Event Frmプリント範囲_Out(ByVal e As Integer)
        ''' <summary>
        ''' Raised on the Enter key with the box's Tag, which is 2i−1 for From and 2i for To.
        ''' </summary>
        Public Event Frmプリント範囲_TxtIn(ByVal e As Integer)
        ''' <summary>
        ''' Lost and Got carry FncNo: a box's Tag, or 100 plus the list mode for a 選択 button.
        ''' </summary>
        Public Event Frmプリント範囲_Lost(ByVal e As Integer)
        Public Event Frmプリント範囲_Got(ByVal e As Integer)
        ''' <summary>
        ''' Suppressed while mblnInit is set, so resets by the screen itself reach the program as no
        ''' change at all.
        ''' </summary>
        Public Event Frmプリント範囲_Txtchg(ByVal e As Integer)
        ''' <summary>
        ''' Carries the option number k (1–6) of the radio that became checked in group 1, 2 or 3.
        ''' </summary>
        Public Event Frmプリント範囲_Rbn1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn3Chg(ByVal e As Integer)
        ''' <summary>
        ''' Check group 1 lives in mgbx(4) and group 2 in mgbx(5); the argument is the option number
        ''' k.
        ''' </summary>
        Public Event Frmプリント範囲_Chk1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk2chg(ByVal e As Integer)

        ''' <summary>
        ''' The arrays are sized so the loops can use 1 to 23, 1 to 3 and 1 to 2; index 0 is never
        ''' read by layout or reset.
        ''' </summary>
        Public gudt項目Data(23) As 項目
        Public gudtラジオボックス項目Data(3) As チェックボックス項目
        Public gudtチェックボックス項目Data(2) As チェックボックス項目
        Public gudtCommandData(5) As Command項目
        Public mstr画面定義_File As String
        ''' <summary>
        ''' Masters are read in OnLoad only when this connection is already open, and the lists stay
        ''' empty otherwise.
        ''' </summary>
        Public mcnnMate As OracleConnection
        Public gobjCommDB As clsCommDB.mclsCommDB
        Public glngIni担当者 As Long
        ''' <summary>
        ''' A function key whose flag is False is ignored entirely in CntFP_cntFkey_Down. Key 13 is
        ''' the one that opens the staff change.
        ''' </summary>
        Public Fkey(24) As Boolean
        Public mblnChk_Cancel As Boolean        'F1・F3 が押された（プログラムが抜ける時の検査を一度飛ばす）
        Public mblnERR_On As Boolean            '入力エラーの欄がある

        ''' <summary>
        ''' CD is the primary key, so a duplicate code from the query throws inside subMaster_Fill.
        ''' The error is logged there and rows after it are not loaded.
        ''' </summary>
        Public gdtbTenpo As New DataTable       'CD, NM, TGROUP
        Public gdtbBumon As New DataTable       'CD, NM
        Public gdtbMaker As New DataTable       'CD, NM

        ''' <summary>
        ''' Each list is built once with its mode and lives as long as this form. Its checks
        ''' therefore persist between openings until subEntry_Init clears them.
        ''' </summary>
        Public gFrm店舗選択 As New Frm店舗選択.mFrm店舗選択(Frm店舗選択.mFrm店舗選択.C_店舗)
        Public gFrm部門選択 As New Frm店舗選択.mFrm店舗選択(Frm店舗選択.mFrm店舗選択.C_部門)
        Public gFrm仕入選択 As New Frm店舗選択.mFrm店舗選択(Frm店舗選択.mFrm店舗選択.C_仕入先)
        Public gFrmメーカー選択 As New Frm店舗選択.mFrm店舗選択(Frm店舗選択.mFrm店舗選択.C_メーカー)
        Public gFrm季節選択 As New Frm店舗選択.mFrm店舗選択(Frm店舗選択.mFrm店舗選択.C_季節)

        Public CntHP As New cntHaedPanel.cntHeadPanel
        Public WithEvents CntFP As New cntFkeyPanel.cntFkeyPanel

        ''' <summary>
        ''' Named shortcuts to generated controls, assigned in the constructor after the arrays are
        ''' filled.
        ''' </summary>
        Public txt店舗From, txt店舗To, txt日付From, txt部門From, txt部門To, txtレポートFrom As NnsTextBox.NnsTextBox
        Public txt品番From, txt品番To, txt季節From, txt季節To, txt年月日From, txt年月日To As NnsTextBox.NnsTextBox
        Public lbl店舗NmFrom, lbl部門NmFrom As Label
        Public rbn1_1, rbn1_2, rbn1_3, rbn2_1, rbn2_2, rbn2_3, rbn3_1, rbn3_2 As RadioButton

        ''' <summary>
        ''' Builds control names. Item 1 gives txt店舗From, txt店舗To and lbl店舗NmFrom; index 0 is
        ''' unused.
        ''' </summary>
        Private Shared ReadOnly mstr項目名() As String = {"", "店舗", "年月", "日付", "大分類", "分類", "部門", "仕入先", "メーカー", "商品", "得意先",
            "担当者", "クラス", "委託", "レポート", "レジ", "品番", "カラー", "サイズ", "季節", "年月日", "年月日２", "年月日３", "年月日４"}
        Private mlblCap(23), mlblKara(23), mlblNm(23) As Label
        Private mtxtF(23), mtxtT(23) As NnsTextBox.NnsTextBox
        Private mbtnSel(23) As Button
        Private mgbx(5) As GroupBox                 '1～3 ラジオ、4～5 チェック
        ''' <summary>
        ''' First index is the group (radio 1–3, check 1–2), second is the option 1–6.
        ''' </summary>
        Private mrbn(3, 6) As RadioButton
        Private mchk(2, 6) As CheckBox
        Private mblnInit As Boolean                 '画面側で値を入れている間はイベントを出さない
        ''' <summary>
        ''' Set after the first master read so later loads do not query again.
        ''' </summary>
        Private mblnMaster As Boolean
        Private mstrErrMsg As String = ""
        Private mbtnSink As New Button With {.TabStop = False, .Bounds = New Rectangle(-20, -20, 1, 1)}  'キーを渡す前に入力欄から抜ける先

        Public Sub New()
            Font = New Font("MS UI Gothic", 12.0!)
            FormBorderStyle = FormBorderStyle.FixedSingle
            ControlBox = False : MaximizeBox = False : MinimizeBox = False
            StartPosition = FormStartPosition.CenterScreen
            KeyPreview = True
            ClientSize = New Size(1014, 713)
            CntHP.SetBounds(0, 0, 1014, 101) : CntHP.TabStop = False
            CntFP.SetBounds(0, 614, 1014, 99) : CntFP.TabStop = False
            Controls.Add(CntHP) : Controls.Add(CntFP) : Controls.Add(mbtnSink)
            Dim i, k As Integer
            ' Every row is created hidden. Only subLayout, run from OnLoad, decides what becomes
            ' visible, after the program has filled the definitions.
            For i = 1 To 23
                mlblCap(i) = New Label With {.AutoSize = False, .TextAlign = ContentAlignment.MiddleLeft}
                mlblKara(i) = New Label With {.AutoSize = False, .Text = "～", .TextAlign = ContentAlignment.MiddleCenter}
                mlblNm(i) = New Label With {.Name = "lbl" & mstr項目名(i) & "NmFrom", .AutoSize = False, .AutoEllipsis = True,
                                            .BorderStyle = BorderStyle.Fixed3D, .TextAlign = ContentAlignment.MiddleLeft, .BackColor = Color.White}
                ' Tag holds the item number so subSel_Click and FncItem know which row the button
                ' belongs to.
                mbtnSel(i) = New Button With {.Text = "選択", .Tag = i}
                AddHandler mbtnSel(i).Click, AddressOf subSel_Click
                AddHandler mbtnSel(i).Enter, AddressOf subCtl_Enter
                AddHandler mbtnSel(i).Leave, AddressOf subCtl_Leave
                ' Event numbers: item 6 gets 11 (From) and 12 (To). FncItem maps both back with
                ' (Tag+1)\2.
                mtxtF(i) = FncTxt_New("txt" & mstr項目名(i) & "From", i * 2 - 1)
                mtxtT(i) = FncTxt_New("txt" & mstr項目名(i) & "To", i * 2)
                Controls.AddRange(New Control() {mlblCap(i), mtxtF(i), mlblKara(i), mtxtT(i), mbtnSel(i), mlblNm(i)})
                mlblCap(i).Visible = False : mlblKara(i).Visible = False : mlblNm(i).Visible = False : mbtnSel(i).Visible = False
            Next
            For i = 1 To 5
                mgbx(i) = New GroupBox With {.Visible = False}
                Controls.Add(mgbx(i))
                For k = 1 To 6
                    Dim ctl As ButtonBase
                    If i <= 3 Then
                        mrbn(i, k) = New RadioButton With {.Name = "rbn" & i & "_" & k}
                        AddHandler mrbn(i, k).CheckedChanged, AddressOf subRbn_Changed
                        ctl = mrbn(i, k)
                    Else
                        mchk(i - 3, k) = New CheckBox With {.Name = "chk" & (i - 3) & "_" & k}
                        AddHandler mchk(i - 3, k).CheckedChanged, AddressOf subChk_Changed
                        ctl = mchk(i - 3, k)
                    End If
                    ' Tag is group*10+k, for example 23 for radio group 2 option 3 or 41 for check
                    ' group 1 option 1. The change handlers split it with \10 and Mod 10.
                    ctl.Tag = i * 10 + k : ctl.Width = 140 : ctl.Visible = False
                    mgbx(i).Controls.Add(ctl)
                Next
            Next
            txt店舗From = mtxtF(1) : txt店舗To = mtxtT(1) : txt日付From = mtxtF(3) : txt部門From = mtxtF(6) : txt部門To = mtxtT(6)
            txtレポートFrom = mtxtF(14) : txt品番From = mtxtF(16) : txt品番To = mtxtT(16) : txt季節From = mtxtF(19) : txt季節To = mtxtT(19)
            txt年月日From = mtxtF(20) : txt年月日To = mtxtT(20)
            lbl店舗NmFrom = mlblNm(1) : lbl部門NmFrom = mlblNm(6)
            rbn1_1 = mrbn(1, 1) : rbn1_2 = mrbn(1, 2) : rbn1_3 = mrbn(1, 3) : rbn2_1 = mrbn(2, 1) : rbn2_2 = mrbn(2, 2) : rbn2_3 = mrbn(2, 3)
            rbn3_1 = mrbn(3, 1) : rbn3_2 = mrbn(3, 2)
            ' subMaster_Fill copies reader columns by position. The CD, NM (and TGROUP) column
            ' order here must match the SELECT lists.
            For Each dtb As DataTable In New DataTable() {gdtbTenpo, gdtbBumon, gdtbMaker}
                dtb.PrimaryKey = New DataColumn() {dtb.Columns.Add("CD", GetType(Integer))}
                dtb.Columns.Add("NM", GetType(String))
            Next
            gdtbTenpo.Columns.Add("TGROUP", GetType(Integer))
        End Sub

        Private Function FncTxt_New(ByVal strName As String, ByVal intNo As Integer) As NnsTextBox.NnsTextBox
            ' Boxes start hidden and disabled. Disabled boxes are skipped by the error scan in
            ' subCtl_Leave until subLayout enables them.
            Dim txt As New NnsTextBox.NnsTextBox With {.Name = strName, .Tag = intNo, .Visible = False, .Enabled = False,
                                                       .NnsSelAll = True, .NnsNextFocus = True, .NnsExitCheck = True}
            AddHandler txt.Enter, AddressOf subCtl_Enter
            AddHandler txt.Leave, AddressOf subCtl_Leave
            AddHandler txt.TextChanged, AddressOf subTxt_Changed
            AddHandler txt.KeyDown, AddressOf subTxt_KeyDown
            Return txt
        End Function

        '自由選択の一覧（項目番号 → 一覧、イベント番号）
        Private Function FncSelForm(ByVal i As Integer) As Frm店舗選択.mFrm店舗選択
            ' Only items 1, 6, 7, 8 and 19 have a list. Flag 10 or 11 on any other item falls back
            ' to plain code entry in subLayout.
            Select Case i
                Case 1 : Return gFrm店舗選択
                Case 6 : Return gFrm部門選択
                Case 7 : Return gFrm仕入選択
                Case 8 : Return gFrmメーカー選択
                Case 19 : Return gFrm季節選択
            End Select
            Return Nothing
        End Function

        Private Function FncNo(ByVal ctl As Control) As Integer
            ' For example the department button reports 100 + 2 = 102, while a box reports its own
            ' Tag.
            If TypeOf ctl Is Button Then Return 100 + FncSelForm(ctl.Tag).mintMode
            Return ctl.Tag
        End Function

        Private Function FncOpt(ByVal udt As チェックボックス項目, ByVal strField As String) As Object
            ' Reads a field of the structure copy by its name; the result is an Object converted
            ' by late binding at the caller.
            Return GetType(チェックボックス項目).GetField(strField).GetValue(udt)
        End Function

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            ' Reloaded from the common settings on every load, which resets any staff change made
            ' earlier.
            If gobjCommDB IsNot Nothing Then glngIni担当者 = Val(gobjCommDB.Xml初期設定.Xml担当者)
            If Not mblnMaster AndAlso mcnnMate IsNot Nothing AndAlso mcnnMate.State = ConnectionState.Open Then subMaster_Get()
            ClientSize = New Size(1014, 713)        '見出し（Text）が付いた後で合わせ直す
            ' Layout runs before the reset so each box already has its input mode and format when
            ' the initial values are written.
            subLayout()
            subEntry_Init()
            MyBase.OnLoad(e)
        End Sub

        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            MyBase.OnShown(e)
            ' The program gets its one-time hook first, then the same new-screen event that F3
            ' raises again later.
            RaiseEvent Frmプリント範囲_ShownGo()
            RaiseEvent Frmプリント範囲_Disp_New_Go()
        End Sub

        ''' <summary>
        ''' 終了（F1）で閉じる時、この画面を持ち主として出たメッセージを破棄する。残すと mono が終了時に
        ''' それらを後始末する際、フォントの片付いたこの画面を並べ直して落ちる。
        ''' </summary>
        Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
            MyBase.OnFormClosed(e)
            For Each frm As Form In OwnedForms
                frm.Dispose()
            Next
        End Sub

        ''' <summary>定義から各欄を置く（見出し、From/To、自由選択、ラジオ、チェック）と Tab 順。</summary>
        Private Sub subLayout()
            Dim lstTab As New List(Of Control)
            Dim i, k As Integer
            For i = 1 To 23
                Dim d As 項目 = gudt項目Data(i)
                ' A row is free selection only if the flag is 10 or 11 and a list exists for that
                ' item. Any other non-zero flag means code entry.
                Dim blnFree As Boolean = (d.mintFlag = 10 OrElse d.mintFlag = 11) AndAlso FncSelForm(i) IsNot Nothing
                Dim blnCode As Boolean = d.mintFlag <> 0 AndAlso Not blnFree
                Dim blnStr As Boolean = d.mstrInitFrom IsNot Nothing OrElse d.mstrInitTo IsNot Nothing
                ' Dates are fixed at 110 pixels. For example, 8 bytes gives Max(4,8)*11+14 = 102
                ' and 2 bytes gives 58.
                Dim intW As Integer = If(d.mintNoteFlag = 2, 110, Math.Max(4, d.mintNnsMaxByte) * 11 + 14)
                mlblCap(i).Text = If(d.mstrName, "").Trim
                mlblCap(i).SetBounds(d.mintPosX, d.mintPosY, 128, 26)
                mlblCap(i).Visible = d.mintFlag <> 0
                For Each txt As NnsTextBox.NnsTextBox In New NnsTextBox.NnsTextBox() {mtxtF(i), mtxtT(i)}
                    Dim blnTo As Boolean = txt Is mtxtT(i)
                    If blnStr Then
                        txt.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.文字入力
                        txt.NnsMaxByte = d.mintNnsMaxByte : txt.NnsDefault = "" : txt.NnsMsg = ""
                    ElseIf d.mintNoteFlag = 2 Then
                        txt.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.日付入力
                        txt.NnsFormat = "0000/00/00" : txt.NnsMaxByte = 8 : txt.NnsMsg = "入力は日付です。"
                        ' In a range, an empty From defaults to 0 and an empty To to 99999999, so
                        ' blank means open-ended; a single date has no default.
                        txt.NnsDefault = If(d.mintToTxtFlag = 1, If(blnTo, "99999999", "0"), "")     '範囲は空で端まで
                    Else
                        txt.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.数値入力
                        txt.NnsMaxByte = d.mintNnsMaxByte : txt.NnsDefault = "0" : txt.NnsMsg = "入力は数値です。"
                        ' The digit count is clamped to 1–18, so 0 bytes still allows 0–9 and 3
                        ' bytes allows 0–999.
                        txt.NnsMinValue = 0 : txt.NnsMaxValue = CDec(10 ^ Math.Min(18, Math.Max(1, d.mintNnsMaxByte))) - 1
                    End If
                    ' From starts at X+130 and the ～ label at X+130+W, so To starts at X+160+W.
                    txt.SetBounds(d.mintPosX + 130 + If(blnTo, intW + 30, 0), d.mintPosY, intW, 26)
                    ' The To box shows only when mintToTxtFlag is 1. Hidden boxes are also
                    ' disabled so the error scan ignores them.
                    txt.Visible = blnCode AndAlso (Not blnTo OrElse d.mintToTxtFlag = 1)
                    txt.Enabled = txt.Visible
                    If txt.Visible Then lstTab.Add(txt)
                Next
                mlblKara(i).SetBounds(d.mintPosX + 130 + intW, d.mintPosY, 30, 26)
                mlblKara(i).Visible = mtxtT(i).Visible
                mbtnSel(i).SetBounds(d.mintPosX + 130, d.mintPosY, 64, 26)
                ' The name label starts after the 64-pixel button and ends 20 pixels short of the
                ' right edge.
                mlblNm(i).SetBounds(d.mintPosX + 200, d.mintPosY, ClientSize.Width - d.mintPosX - 220, 26)
                mbtnSel(i).Visible = blnFree : mlblNm(i).Visible = blnFree
                If blnFree Then lstTab.Add(mbtnSel(i))
            Next
            For i = 1 To 5
                Dim u As チェックボックス項目 = If(i <= 3, gudtラジオボックス項目Data(i), gudtチェックボックス項目Data(i - 3))
                mgbx(i).Text = If(u.mstrGbxNm, "").Trim
                mgbx(i).SetBounds(u.mintLocationX, u.mintLocationY, u.mintSizeWidth, u.mintSizeHeight)
                mgbx(i).Visible = (u.mintFlag = 1)
                If mgbx(i).Visible Then lstTab.Add(mgbx(i))
                For k = 1 To 6
                    Dim ctl As Control = If(i <= 3, CType(mrbn(i, k), Control), mchk(i - 3, k))
                    ctl.Text = If(FncOpt(u, "mstrchkNm" & k), "")
                    ' The option is drawn 4 pixels above the defined Y.
                    ctl.Location = New Point(FncOpt(u, "mintchkNm" & k & "_X"), FncOpt(u, "mintchkNm" & k & "_Y") - 4)
                    ctl.Height = 24
                    ctl.Visible = FncOpt(u, "mblnchkNm" & k & "Flag")
                Next
            Next
            ' Tab order follows screen position, top first and then left, not the definition
            ' order. A group box takes one place, and its options keep their own order inside it.
            lstTab.Sort(Function(a, b) If(a.Top <> b.Top, a.Top.CompareTo(b.Top), a.Left.CompareTo(b.Left)))
            For i = 0 To lstTab.Count - 1
                lstTab(i).TabIndex = i
            Next
            ' The panels come after every field; the field count stays well below 100.
            CntHP.TabIndex = 100 : CntFP.TabIndex = 101
        End Sub

        ''' <summary>入力を定義の初期値に戻す（欄、自由選択のチェックと名称、ラジオ、チェック）。</summary>
        Private Sub subEntry_Init()
            Dim i, k As Integer
            ' Today as yyyyMMdd, for example 20240131 written as 2024/01/31. A positive
            ' mintSYSDATE from the common object replaces it.
            Dim intToday As Integer = CInt(Format(Now, "yyyyMMdd"))
            If gobjCommDB IsNot Nothing AndAlso gobjCommDB.mintSYSDATE > 0 Then intToday = gobjCommDB.mintSYSDATE
            mblnInit = True
            For i = 1 To 23
                Dim d As 項目 = gudt項目Data(i)
                If d.mstrInitFrom IsNot Nothing OrElse d.mstrInitTo IsNot Nothing Then
                    mtxtF(i).Text = If(d.mstrInitFrom, "").Trim : mtxtT(i).Text = If(d.mstrInitTo, "").Trim
                ElseIf d.mintNoteFlag = 2 Then
                    '単独の日付で初期値 0 は今日、範囲の 0 と 99999999 は端
                    mtxtF(i).Text = Format(If(d.mlngInitFrom = 0 AndAlso d.mintToTxtFlag <> 1, intToday, d.mlngInitFrom), "0000/00/00")
                    mtxtT(i).Text = Format(d.mlngInitTo, "0000/00/00")
                Else
                    ' Numeric items show the Long as is, so 0 shows "0".
                    mtxtF(i).Text = CStr(d.mlngInitFrom) : mtxtT(i).Text = CStr(d.mlngInitTo)
                End If
                ' Clears error state and colour so a reset (F3) leaves no marked boxes.
                mtxtF(i).NnsErrValue = False : mtxtT(i).NnsErrValue = False
                mtxtF(i).BackColor = SystemColors.Window : mtxtT(i).BackColor = SystemColors.Window
                ' Clears the list's stored checks and the shown names.
                If FncSelForm(i) IsNot Nothing Then FncSelForm(i).subSel_Clear() : mlblNm(i).Text = ""
            Next
            For i = 1 To 5
                Dim u As チェックボックス項目 = If(i <= 3, gudtラジオボックス項目Data(i), gudtチェックボックス項目Data(i - 3))
                For k = 1 To 6
                    If i <= 3 Then
                        ' Setting a radio to True unchecks its siblings, so if a definition marks
                        ' two options the later one stays checked.
                        mrbn(i, k).Checked = FncOpt(u, "mblnchkNm" & k & "_Chk")
                    Else
                        mchk(i - 3, k).Checked = FncOpt(u, "mblnchkNm" & k & "_Chk")
                    End If
                Next
            Next
            mblnERR_On = False
            ' Cleared only after every value is written, so none of the writes above raised a
            ' change event.
            mblnInit = False
        End Sub

        ''' <summary>マスター（店舗・店舗グループ・部門・仕入先・メーカー・季節）を読み、一覧に入れる。</summary>
        Private Sub subMaster_Get()
            ' Groups, suppliers and seasons are kept only locally; they go straight into their
            ' lists.
            Dim dtbGroup As New DataTable, dtbSiire As New DataTable, dtbKisetu As New DataTable
            For Each dtb As DataTable In New DataTable() {dtbGroup, dtbSiire, dtbKisetu}
                dtb.Columns.Add("CD", GetType(Integer)) : dtb.Columns.Add("NM", GetType(String))
            Next
            ' Every query binds :kaisya from the settings. Column order must follow the target
            ' table's columns.
            subMaster_Fill(gdtbTenpo, "SELECT tenpo, nm, tgroup FROM tenpo WHERE kaisya = :kaisya ORDER BY tenpo")
            subMaster_Fill(dtbGroup, "SELECT tgroup, nm FROM tgroup WHERE kaisya = :kaisya ORDER BY tgroup")
            subMaster_Fill(gdtbBumon, "SELECT bumon, nm FROM bumon WHERE kaisya = :kaisya ORDER BY bumon")
            subMaster_Fill(dtbSiire, "SELECT siire, nm FROM siire WHERE kaisya = :kaisya ORDER BY siire")
            subMaster_Fill(gdtbMaker, "SELECT maker, nm FROM maker WHERE kaisya = :kaisya ORDER BY maker")
            subMaster_Fill(dtbKisetu, "SELECT sub, nm FROM sname WHERE kaisya = :kaisya AND main = 3 ORDER BY sub")
            gFrm店舗選択.subData_Set(gdtbTenpo, dtbGroup)
            gFrm部門選択.subData_Set(gdtbBumon)
            gFrm仕入選択.subData_Set(dtbSiire)
            gFrmメーカー選択.subData_Set(gdtbMaker)
            gFrm季節選択.subData_Set(dtbKisetu)
            ' Set even if a query failed, because failures are only logged, so the masters are not
            ' retried on later loads.
            mblnMaster = True
        End Sub

        Private Function FncKaisya() As Integer
            ' Returns 0 when there is no common object.
            If gobjCommDB Is Nothing Then Return 0
            Return Val(gobjCommDB.Xml初期設定.Xml会社)
        End Function

        '列の順に CD, NM（, TGROUP）へ入れる
        Private Sub subMaster_Fill(ByVal dtb As DataTable, ByVal strSQL As String)
            ' Cleared first so a repeated read replaces rows instead of adding them.
            dtb.Clear()
            Try
                Dim cmd As New OracleCommand(strSQL, mcnnMate)
                cmd.Parameters.AddWithValue(":kaisya", FncKaisya())
                Dim rdr As OracleDataReader = cmd.ExecuteReader()
                Do While rdr.Read()
                    Dim row As DataRow = dtb.NewRow()
                    ' Copies as many reader columns as the table has, by position.
                    For c As Integer = 0 To dtb.Columns.Count - 1
                        row(c) = rdr.GetValue(c)
                    Next
                    dtb.Rows.Add(row)
                Loop
                rdr.Close()
            Catch ex As Exception
                ' Errors are logged, not rethrown; the table keeps whatever rows were added before
                ' the failure.
                If gobjCommDB IsNot Nothing Then gobjCommDB.psbログ出力ERR(Name, strSQL, ex)
            End Try
        End Sub

        ''' <summary>Fkey(1～24) をキーパネルに反映する。</summary>
        Public Sub subFkey_Function()
            ' Copies the program's enable flags into the key panel, then shows the unshifted page.
            For i As Integer = 1 To 24
                CntFP.mcntFPintF_FUNC(i) = Fkey(i)
            Next
            CntFP.cntsubFP_Disp(1)
        End Sub

        Public Sub Sub店舗自由選択()
            sub自由選択(1)
        End Sub
        Public Sub Sub部門自由選択()
            sub自由選択(6)
        End Sub
        Public Sub Subメーカー自由選択()
            sub自由選択(8)
        End Sub
        Public Sub Sub季節自由選択()
            sub自由選択(19)
        End Sub

        '一覧を開き、選んだ名称を表示する
        Private Sub sub自由選択(ByVal i As Integer)
            ' The dialog result is not checked. On 取消 the list keeps its earlier checks, so the
            ' label shows the previous names again.
            FncSelForm(i).ShowDialog(Me)
            mlblNm(i).Text = FncSelForm(i).FncSel_Names()
        End Sub

        Private Sub subSel_Click(ByVal sender As Object, ByVal e As EventArgs)
            sub自由選択(sender.Tag)
        End Sub

        Private Function FncItem(ByVal ctl As Control) As Integer
            ' A 選択 button's Tag is the item itself; a box's Tag 2i−1 or 2i gives i.
            Return If(TypeOf ctl Is Button, ctl.Tag, (ctl.Tag + 1) \ 2)
        End Function

        Private Sub subMsg(ByVal strMsg As String)
            ' The message goes to display slot 5 of the key panel.
            CntFP.mcntFPstrMsg = strMsg
            CntFP.cntsubFP_Disp(5)
        End Sub

        '入った時：案内（エラーの欄がある間はそのメッセージ）
        Private Sub subCtl_Enter(ByVal sender As Object, ByVal e As EventArgs)
            ' Memo1 is trimmed of both half-width and full-width spaces; while any field is in
            ' error, its message is shown instead.
            subMsg(If(mblnERR_On, mstrErrMsg, If(gudt項目Data(FncItem(sender)).mstrMemo1, "").Trim(" "c, "　"c)))
            RaiseEvent Frmプリント範囲_Got(FncNo(sender))
        End Sub

        '抜けた時：NnsTextBox の検査結果でエラー表示と mblnERR_On
        Private Sub subCtl_Leave(ByVal sender As Object, ByVal e As EventArgs)
            Dim txt As NnsTextBox.NnsTextBox = TryCast(sender, NnsTextBox.NnsTextBox)
            If txt IsNot Nothing Then
                ' Colours only the box being left, from its own NnsErrValue.
                txt.BackColor = If(txt.NnsErrValue, Color.MistyRose, SystemColors.Window)
                mblnERR_On = False
                ' Rescans every enabled box. The flag stays on while any box is still in error,
                ' and the message comes from the last such box, all From boxes before all To
                ' boxes.
                For Each t As NnsTextBox.NnsTextBox In mtxtF.Concat(mtxtT)
                    If t IsNot Nothing AndAlso t.Enabled AndAlso t.NnsErrValue Then mblnERR_On = True : mstrErrMsg = t.NnsMsg
                Next
                If mblnERR_On Then subMsg(mstrErrMsg)
            End If
            RaiseEvent Frmプリント範囲_Lost(FncNo(sender))
        End Sub

        Private Sub subTxt_Changed(ByVal sender As Object, ByVal e As EventArgs)
            ' The box's Tag is passed as its event number.
            If Not mblnInit Then RaiseEvent Frmプリント範囲_Txtchg(sender.Tag)
        End Sub

        Private Sub subTxt_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            If e.KeyCode = Keys.Enter Then RaiseEvent Frmプリント範囲_TxtIn(sender.Tag)
        End Sub

        Private Sub subRbn_Changed(ByVal sender As Object, ByVal e As EventArgs)
            ' CheckedChanged fires for both the radio losing and the one gaining the check; only
            ' the newly checked one is passed on.
            If mblnInit OrElse Not sender.Checked Then Exit Sub
            Select Case sender.Tag \ 10
                Case 1 : RaiseEvent Frmプリント範囲_Rbn1Chg(sender.Tag Mod 10)
                Case 2 : RaiseEvent Frmプリント範囲_Rbn2Chg(sender.Tag Mod 10)
                Case 3 : RaiseEvent Frmプリント範囲_Rbn3Chg(sender.Tag Mod 10)
            End Select
        End Sub

        Private Sub subChk_Changed(ByVal sender As Object, ByVal e As EventArgs)
            If mblnInit Then Exit Sub
            ' Tag 41–46 belongs to check group 1; any other tag (51–56) goes to group 2.
            If sender.Tag \ 10 = 4 Then
                RaiseEvent Frmプリント範囲_Chk1Chg(sender.Tag Mod 10)
            Else
                RaiseEvent Frmプリント範囲_Chk2chg(sender.Tag Mod 10)
            End If
        End Sub

        'F1～F12 はキーパネルへ（Shift を押している間は Shift 頁）、ラジオ・チェックでの Enter は次へ
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.KeyCode = Keys.ShiftKey Then
                CntFP.cntsubFP_Disp(2)
            ElseIf e.KeyCode >= Keys.F1 AndAlso e.KeyCode <= Keys.F12 Then
                e.Handled = True : e.SuppressKeyPress = True
                ' Chooses the page from the current Shift state in case the Shift release went to
                ' another window.
                CntFP.cntsubFP_Disp(If(e.Shift, 2, 1))        'Shift を離したのが別の画面だった時も合わせる
                ' F1 gives 1 and F12 gives 12.
                CntFP.cntFkey_Down_Chk(e.KeyCode - Keys.F1 + 1)
            ElseIf e.KeyCode = Keys.Enter AndAlso (TypeOf ActiveControl Is RadioButton OrElse TypeOf ActiveControl Is CheckBox) Then
                e.Handled = True : e.SuppressKeyPress = True
                ' Enter on a radio or check box moves forward through tab stops, wrapping at the
                ' end.
                SelectNextControl(ActiveControl, True, True, True, True)
            End If
        End Sub

        Protected Overrides Sub OnKeyUp(ByVal e As KeyEventArgs)
            MyBase.OnKeyUp(e)
            ' Releasing Shift returns the panel to the unshifted page.
            If e.KeyCode = Keys.ShiftKey Then CntFP.cntsubFP_Disp(1)
        End Sub

        Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
            If Not Fkey(e) Then Exit Sub
            ' Set before the program gets the key so its exit checks can see that F1 or F3 was
            ' pressed.
            If e = 1 OrElse e = 3 Then mblnChk_Cancel = True
            Select Case e
                Case 3  '中止
                    subEntry_Init()
                    subMsg("")
                    RaiseEvent Frmプリント範囲_Disp_New_Go()
                Case Else
                    '入力中の欄は抜けて検査してから渡す
                    Dim ctl As Control = ActiveControl
                    ' Moving focus to the off-screen button makes the box run its Leave check
                    ' first, so mblnERR_On is current when the program gets the key. F1 skips this
                    ' so exiting does not check the box.
                    If e <> 1 AndAlso TypeOf ctl Is NnsTextBox.NnsTextBox Then mbtnSink.Focus()
                    ' Key 13 opens the staff change and then restores the unshifted panel page.
                    If e = 13 Then sub担当者変更() : CntFP.cntsubFP_Disp(1)
                    RaiseEvent Frmプリント範囲_Out(e)
                    ' Focus returns to the box only if the form is still open and visible and the
                    ' program did not move focus itself.
                    If Not IsDisposed AndAlso Visible AndAlso ActiveControl Is mbtnSink Then ctl.Focus()
            End Select
        End Sub

        ''' <summary>Shift+F1：担当者を打ち、担当者マスターにあれば glngIni担当者 とヘッダーを変える。</summary>
        Private Sub sub担当者変更()
            ' The current staff code appears as 5 digits. A cancelled or blank entry returns ""
            ' and changes nothing.
            Dim str担当者 As String = InputBox("担当者コードを入力してください。", "担当者", Format(glngIni担当者, "00000")).Trim
            If str担当者 = "" Then Exit Sub
            Dim obj担当者名 As Object = Nothing
            ' Non-numeric input or no connection leaves the name as Nothing, which is reported as
            ' not registered.
            If IsNumeric(str担当者) AndAlso mcnnMate IsNot Nothing Then
                Dim cmd As New OracleCommand("SELECT nm FROM tanto WHERE kaisya = :kaisya AND tanto = :tanto", mcnnMate)
                cmd.Parameters.AddWithValue(":kaisya", FncKaisya())
                cmd.Parameters.AddWithValue(":tanto", CInt(str担当者))
                obj担当者名 = cmd.ExecuteScalar()
            End If
            If obj担当者名 Is Nothing OrElse IsDBNull(obj担当者名) Then
                MsgBox("担当者が登録されていません。")
                Exit Sub
            End If
            glngIni担当者 = CLng(str担当者)
            ' Header slot 8 shows the new staff code as 5 digits.
            CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
            CntHP.mcntHP_Disp()
        End Sub

    End Class

End Namespace
