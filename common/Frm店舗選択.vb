Option Strict Off
Option Explicit On

Namespace Frm店舗選択

    ''' <summary>
    ''' 自由選択一覧（店舗・部門・仕入先・メーカー・季節）。一つのフォームを mintMode で使い分ける。
    ''' 店舗のときは店舗グループも並べ、グループのチェックでその店舗をまとめてチェックする。
    ''' ﾁｪｯｸ結果は mudtXXX_SET に残り、決定のときだけ書き戻す（取消は元のまま）。
    ''' </summary>
    Public Class mFrm店舗選択
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' intGroup matches GROUP_SET.intCd; checking a group uses it to find that group's stores.
        ''' </summary>
        Public Structure TENPO_SET
            Public intCd As Integer
            Public strTNM As String
            Public intGroup As Integer
            Public blnTSEL As Boolean
        End Structure
        Public Structure GROUP_SET
            Public intCd As Integer
            Public strGNM As String
            Public blnGSEL As Boolean
        End Structure
        Public Structure BUMON_SET
            Public intCd As Integer
            Public strNM As String
            Public blnBSEL As Boolean
        End Structure
        Public Structure SEL_SET
            Public intCd As Integer
            Public strNM As String
            Public blnSEL As Boolean
        End Structure

        ''' <summary>
        ''' The values 1–5 are the order used by Choose for the title and by FncMax, so they must
        ''' stay in this order.
        ''' </summary>
        Public Const C_店舗 As Integer = 1
        Public Const C_部門 As Integer = 2
        Public Const C_仕入先 As Integer = 3
        Public Const C_メーカー As Integer = 4
        Public Const C_季節 As Integer = 5

        ''' <summary>
        ''' Fixed at construction; every accessor below uses it to pick which array it reads or
        ''' writes.
        ''' </summary>
        Public mintMode As Integer
        Public mintTenpo_Max As Integer
        ''' <summary>
        ''' The arrays start empty so counts and clearing loops do nothing before subData_Set runs.
        ''' </summary>
        Public mudtTENPO_SET() As TENPO_SET = {}
        Public mudtGROUP_SET() As GROUP_SET = {}
        Public mintBumon_Max As Integer
        Public mudtBUMON_SET() As BUMON_SET = {}
        Public mintSiire_Max As Integer
        Public mudtSiire_SET() As SEL_SET = {}
        Public mintmaker_Max As Integer
        Public mudtmaker_SET() As SEL_SET = {}
        Public mintKisetu_Max As Integer
        Public mudtKISETU_SET() As SEL_SET = {}

        Private lstGroup As New CheckedListBox
        Private lstItem As New CheckedListBox
        ''' <summary>
        ''' True while OnLoad refills the lists, so restoring group checks does not cascade to
        ''' stores.
        ''' </summary>
        Private mblnGroupSet As Boolean

        Public Sub New(ByVal intMode As Integer)
            mintMode = intMode
            ' Choose picks the title by mode; a mode outside 1–5 gives no title.
            Text = Choose(intMode, "店舗選択", "アイテム選択", "仕入先選択", "ブランド選択", "シーズン選択")
            Font = New Font("MS UI Gothic", 12.0!)
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterParent
            MaximizeBox = False : MinimizeBox = False : ShowInTaskbar = False
            ' The store list is wider to make room for the group list on the left.
            ClientSize = New Size(If(intMode = C_店舗, 640, 420), 520)
            lstGroup.CheckOnClick = True : lstItem.CheckOnClick = True
            lstGroup.SetBounds(10, 10, 210, 450) : lstGroup.Visible = (intMode = C_店舗)
            lstItem.SetBounds(If(intMode = C_店舗, 230, 10), 10, 400, 450)
            Controls.Add(lstGroup) : Controls.Add(lstItem)
            Dim i As Integer
            Dim strBtn() As String = {"全選択", "全解除", "決定", "取消"}
            For i = 0 To 3
                Dim btn As New Button
                btn.Text = strBtn(i) : btn.Tag = i
                ' Buttons align to the right edge: with width 420 they sit at x 10, 110, 210 and
                ' 310.
                btn.SetBounds(ClientSize.Width - 410 + i * 100, 472, 90, 36)
                AddHandler btn.Click, AddressOf subBtn_Click
                Controls.Add(btn)
                If i = 2 Then AcceptButton = btn
                ' 取消 and Esc close with Cancel without writing the checks back.
                If i = 3 Then CancelButton = btn : btn.DialogResult = DialogResult.Cancel
            Next
            AddHandler lstGroup.ItemCheck, AddressOf subGroup_ItemCheck
        End Sub

        ''' <summary>一覧の元（CD, NM、店舗は TGROUP も）を入れる。チェックはすべて外れる。</summary>
        Public Sub subData_Set(ByVal dtb As DataTable, Optional ByVal dtbGroup As DataTable = Nothing)
            Dim i As Integer
            Dim n As Integer = dtb.Rows.Count
            Select Case mintMode
                Case C_店舗
                    ' With no rows, n−1 is −1 and the array becomes empty.
                    ReDim mudtTENPO_SET(n - 1) : mintTenpo_Max = n
                    For i = 0 To n - 1
                        mudtTENPO_SET(i).intCd = dtb.Rows(i)("CD")
                        mudtTENPO_SET(i).strTNM = dtb.Rows(i)("NM")
                        mudtTENPO_SET(i).intGroup = dtb.Rows(i)("TGROUP")
                    Next
                    ' Groups are reset first so old groups do not remain when no group table is
                    ' passed.
                    ReDim mudtGROUP_SET(-1)
                    If dtbGroup IsNot Nothing Then
                        ReDim mudtGROUP_SET(dtbGroup.Rows.Count - 1)
                        For i = 0 To dtbGroup.Rows.Count - 1
                            mudtGROUP_SET(i).intCd = dtbGroup.Rows(i)("CD")
                            mudtGROUP_SET(i).strGNM = dtbGroup.Rows(i)("NM")
                        Next
                    End If
                Case C_部門
                    ReDim mudtBUMON_SET(n - 1) : mintBumon_Max = n
                    For i = 0 To n - 1
                        mudtBUMON_SET(i).intCd = dtb.Rows(i)("CD")
                        mudtBUMON_SET(i).strNM = dtb.Rows(i)("NM")
                    Next
                Case Else
                    ' For the other modes the array is filled first and then stored under the
                    ' mode.
                    Dim udt(n - 1) As SEL_SET
                    For i = 0 To n - 1
                        udt(i).intCd = dtb.Rows(i)("CD")
                        udt(i).strNM = dtb.Rows(i)("NM")
                    Next
                    Select Case mintMode
                        Case C_仕入先 : mudtSiire_SET = udt : mintSiire_Max = n
                        Case C_メーカー : mudtmaker_SET = udt : mintmaker_Max = n
                        Case C_季節 : mudtKISETU_SET = udt : mintKisetu_Max = n
                    End Select
            End Select
        End Sub

        Private Function FncMax() As Integer
            ' Row count of the array that the mode uses.
            Return Choose(mintMode, mintTenpo_Max, mintBumon_Max, mintSiire_Max, mintmaker_Max, mintKisetu_Max)
        End Function

        Private Function FncCd(ByVal i As Integer) As Integer
            Select Case mintMode
                Case C_店舗 : Return mudtTENPO_SET(i).intCd
                Case C_部門 : Return mudtBUMON_SET(i).intCd
                Case C_仕入先 : Return mudtSiire_SET(i).intCd
                Case C_メーカー : Return mudtmaker_SET(i).intCd
                Case Else : Return mudtKISETU_SET(i).intCd
            End Select
        End Function

        Private Function FncNm(ByVal i As Integer) As String
            Select Case mintMode
                Case C_店舗 : Return mudtTENPO_SET(i).strTNM
                Case C_部門 : Return mudtBUMON_SET(i).strNM
                Case C_仕入先 : Return mudtSiire_SET(i).strNM
                Case C_メーカー : Return mudtmaker_SET(i).strNM
                Case Else : Return mudtKISETU_SET(i).strNM
            End Select
        End Function

        Private Function FncSel(ByVal i As Integer) As Boolean
            Select Case mintMode
                Case C_店舗 : Return mudtTENPO_SET(i).blnTSEL
                Case C_部門 : Return mudtBUMON_SET(i).blnBSEL
                Case C_仕入先 : Return mudtSiire_SET(i).blnSEL
                Case C_メーカー : Return mudtmaker_SET(i).blnSEL
                Case Else : Return mudtKISETU_SET(i).blnSEL
            End Select
        End Function

        Private Sub subSel(ByVal i As Integer, ByVal blnSel As Boolean)
            Select Case mintMode
                Case C_店舗 : mudtTENPO_SET(i).blnTSEL = blnSel
                Case C_部門 : mudtBUMON_SET(i).blnBSEL = blnSel
                Case C_仕入先 : mudtSiire_SET(i).blnSEL = blnSel
                Case C_メーカー : mudtmaker_SET(i).blnSEL = blnSel
                Case Else : mudtKISETU_SET(i).blnSEL = blnSel
            End Select
        End Sub

        ''' <summary>チェックされている名称をカンマ区切りで返す（一覧の順）。</summary>
        Public Function FncSel_Names() As String
            Dim lst As New List(Of String)
            Dim i As Integer
            For i = 0 To FncMax() - 1
                ' Names follow array order, which is the query order; trailing spaces are removed.
                If FncSel(i) Then lst.Add(RTrim(FncNm(i)))
            Next
            Return String.Join(",", lst)
        End Function

        ''' <summary>チェックをすべて外す（グループも）。</summary>
        Public Sub subSel_Clear()
            Dim i As Integer
            ' Only the arrays are cleared; the list boxes are rebuilt from them in OnLoad.
            For i = 0 To FncMax() - 1
                subSel(i, False)
            Next
            For i = 0 To mudtGROUP_SET.Length - 1
                mudtGROUP_SET(i).blnGSEL = False
            Next
        End Sub

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            Dim i As Integer
            mblnGroupSet = True
            lstGroup.Items.Clear() : lstItem.Items.Clear()
            For i = 0 To mudtGROUP_SET.Length - 1
                ' The code is right-aligned in 5 characters before the name, for example 12
                ' becomes "   12 " plus the name.
                lstGroup.Items.Add(Format(mudtGROUP_SET(i).intCd, "####0").PadLeft(5) & " " & mudtGROUP_SET(i).strGNM, mudtGROUP_SET(i).blnGSEL)
            Next
            For i = 0 To FncMax() - 1
                lstItem.Items.Add(Format(FncCd(i), "####0").PadLeft(5) & " " & FncNm(i), FncSel(i))
            Next
            mblnGroupSet = False
            ActiveControl = lstItem
            MyBase.OnLoad(e)
        End Sub

        ' グループのチェックでその店舗をまとめてチェック／解除する
        Private Sub subGroup_ItemCheck(ByVal sender As Object, ByVal e As ItemCheckEventArgs)
            If mblnGroupSet Then Exit Sub
            Dim i As Integer
            For i = 0 To mintTenpo_Max - 1
                ' Indexes line up because both lists are filled in array order. Checking a group
                ' checks all its stores, and unchecking it unchecks them even if they were checked
                ' one by one.
                If mudtTENPO_SET(i).intGroup = mudtGROUP_SET(e.Index).intCd Then
                    lstItem.SetItemChecked(i, e.NewValue = CheckState.Checked)
                End If
            Next
        End Sub

        Private Sub subBtn_Click(ByVal sender As Object, ByVal e As EventArgs)
            Dim i As Integer
            Select Case CInt(sender.Tag)
                Case 0, 1
                    For i = 0 To lstItem.Items.Count - 1
                        ' Tag 0 checks every item and tag 1 unchecks them. Only tag 1 also clears
                        ' the group checks; 全選択 leaves groups unchanged.
                        lstItem.SetItemChecked(i, CInt(sender.Tag) = 0)
                    Next
                    If CInt(sender.Tag) = 1 Then
                        For i = 0 To lstGroup.Items.Count - 1
                            lstGroup.SetItemChecked(i, False)
                        Next
                    End If
                Case 2
                    For i = 0 To lstItem.Items.Count - 1
                        ' Checks reach the arrays only here, on 決定.
                        subSel(i, lstItem.GetItemChecked(i))
                    Next
                    For i = 0 To lstGroup.Items.Count - 1
                        mudtGROUP_SET(i).blnGSEL = lstGroup.GetItemChecked(i)
                    Next
                    ' Setting DialogResult closes the modal dialog with OK.
                    DialogResult = DialogResult.OK
            End Select
        End Sub

    End Class

End Namespace
