Namespace cntFkeyPanel

    ''' <summary>
    ''' ファンクションキーパネル：F1～F12 の 12 ボタン（Shift 中の頁は F13～F24）、メッセージ欄、進捗バー。
    ''' 画面の KeyDown が cntFkey_Down_Chk(1～12) を呼び、有効なキーなら cntFkey_Down(k) を発生させる。
    ''' </summary>
    Public Class cntFkeyPanel
        Inherits UserControl

        ''' <summary>
        ''' The argument is the key number 1 to 24, with 13 to 24 meaning the Shift page.
        ''' </summary>
        Public Event cntFkey_Down(ByVal e As Integer)

        ''' <summary>
        ''' Index 0 is a master switch: key k is enabled and raises its event only when both element
        ''' 0 and element k are True.
        ''' </summary>
        Public mcntFPintF_FUNC(24) As Boolean       'キー有効（0 はパネル全体）
        Public mcntFPstrL_NAME(24) As String        'キー名（F1 …）
        Public mcntFPstrB_NAME(24) As String        'ボタン名称
        Public mcntFPcolBColor(24) As Color         '背景色
        Public mcntFPcolFColor(24) As Color         '文字色
        Public mcntFPstrMsg As String = ""          'メッセージ（cntsubFP_Disp(5)）
        Public mcntFPintPbar(1) As Integer          '進捗 0:最大値 1:現在値（cntsubFP_Disp(6)）

        ''' <summary>
        ''' Element 0 is unused; buttons 1 to 12 show page 1 or page 2 depending on mintPage.
        ''' </summary>
        Private mbtnKey(12) As Button
        Private mlblMsg As New Label With {.AutoSize = False, .TextAlign = ContentAlignment.MiddleLeft, .BorderStyle = BorderStyle.Fixed3D}
        Private mpbrBar As New ProgressBar With {.Visible = False}
        Private mintPage As Integer = 1             '1:F1～F12 2:F13～F24

        '押してもフォーカスを取らないボタン
        Private Class FkeyButton
            Inherits Button
            Public Sub New()
                ' Not selectable, so a click never takes focus from the form, whose KeyDown
                ' handler forwards the function keys.
                SetStyle(ControlStyles.Selectable, False)
                TabStop = False
            End Sub
        End Class

        Public Sub New()
            SetStyle(ControlStyles.Selectable, False)
            TabStop = False
            Controls.Add(mlblMsg)
            Controls.Add(mpbrBar)
            For i As Integer = 1 To 12
                ' Tag holds the button's position 1 to 12, which subKey_Click converts to a key
                ' number using the current page.
                mbtnKey(i) = New FkeyButton With {.Tag = i}
                AddHandler mbtnKey(i).Click, AddressOf subKey_Click
                Controls.Add(mbtnKey(i))
            Next
            Size = New Size(1014, 99)
            mcntFP_Init()
            cntsubFP_Disp(1)
        End Sub

        Public Sub mcntFP_Init()
            For i As Integer = 0 To 24
                ' After init only the master switch is on, so no key raises anything until the
                ' caller enables individual keys and calls cntsubFP_Disp.
                mcntFPintF_FUNC(i) = (i = 0)
                mcntFPstrL_NAME(i) = ""
                mcntFPstrB_NAME(i) = ""
                mcntFPcolBColor(i) = Color.Empty
                mcntFPcolFColor(i) = Color.Empty
            Next
            mcntFPstrMsg = ""
            mcntFPintPbar(0) = 0
            mcntFPintPbar(1) = 0
            mintPage = 1
        End Sub

        ''' <summary>1:キー表示 2:Shift 頁（F13～F24）表示 5:メッセージ表示 6:進捗バー表示（最大値 0 で隠す）</summary>
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            Select Case intMode
                Case 1, 2
                    mintPage = intMode
                    For i As Integer = 1 To 12
                        ' Page 2, button 3 gives k = 3 + 12 = 15.
                        Dim k As Integer = i + (mintPage - 1) * 12
                        With mbtnKey(i)
                            .Text = mcntFPstrL_NAME(k) & vbCrLf & mcntFPstrB_NAME(k)
                            .Enabled = mcntFPintF_FUNC(0) AndAlso mcntFPintF_FUNC(k)
                            ' A disabled button shows the system colour whatever background colour
                            ' was configured for it.
                            .BackColor = If(.Enabled, mcntFPcolBColor(k), SystemColors.Control)
                            .ForeColor = mcntFPcolFColor(k)
                        End With
                    Next
                Case 5
                    mlblMsg.Text = mcntFPstrMsg
                    ' Refresh paints immediately, so the message appears even while long work
                    ' holds the UI thread.
                    mlblMsg.Refresh()
                Case 6
                    If mcntFPintPbar(0) <= 0 Then
                        mpbrBar.Visible = False
                    Else
                        mpbrBar.Maximum = mcntFPintPbar(0)
                        ' The current value is clamped to the range 0 to max, so max 100 with
                        ' current 130 shows 100, and a negative current shows 0.
                        mpbrBar.Value = Math.Max(0, Math.Min(mcntFPintPbar(1), mcntFPintPbar(0)))
                        mpbrBar.Visible = True
                        mpbrBar.Refresh()
                    End If
            End Select
        End Sub

        ''' <summary>キー k（1～24）を押した。Shift 頁表示中は 1～12 を 13～24 と読む。有効なら cntFkey_Down(k)。</summary>
        Public Sub cntFkey_Down_Chk(ByVal intKey As Integer)
            ' Values above 12 pass through unchanged, so on page 1 a caller can still send 13 to
            ' 24 directly.
            If mintPage = 2 AndAlso intKey <= 12 Then intKey += 12
            subKey_Raise(intKey)
        End Sub

        Private Sub subKey_Click(ByVal sender As Object, ByVal e As EventArgs)
            subKey_Raise(CInt(CType(sender, Control).Tag) + (mintPage - 1) * 12)
        End Sub

        Private Sub subKey_Raise(ByVal k As Integer)
            ' Values outside 1 to 24 are ignored, which also keeps the array index in range.
            If k < 1 OrElse k > 24 Then Exit Sub
            If mcntFPintF_FUNC(0) AndAlso mcntFPintF_FUNC(k) Then RaiseEvent cntFkey_Down(k)
        End Sub

        '上段：メッセージと進捗バー、下段：4 個ずつ 3 組のキー
        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            ' Layout is skipped until the constructor has created all twelve buttons.
            If mbtnKey(12) Is Nothing Then Exit Sub
            ' The 46 pixels are 4 on the left, 11 gaps of 2, 2 group gaps of 8 and 4 on the right;
            ' a width of 1014 gives (1014 - 46) \ 12 = 80 per key.
            Dim intW As Integer = (Width - 46) \ 12
            ' The message label takes 60 percent of the inner width, and the progress bar takes
            ' the rest.
            Dim intMsgW As Integer = (Width - 8) * 6 \ 10
            mlblMsg.SetBounds(4, 3, intMsgW, 22)
            mpbrBar.SetBounds(intMsgW + 8, 3, Width - intMsgW - 12, 22)
            For i As Integer = 1 To 12
                ' ((i - 1) \ 4) * 8 adds an 8-pixel gap after keys 4 and 8, giving three groups of
                ' four.
                mbtnKey(i).SetBounds(4 + (i - 1) * (intW + 2) + ((i - 1) \ 4) * 8, 29, intW, Height - 33)
            Next
        End Sub

    End Class

End Namespace

Namespace cntFkeyPanel86

    ''' <summary>幅 796 の画面用ファンクションキーパネル（cntFkeyPanel と同じ、大きさのみ異なる）。</summary>
    Public Class cntFkeyPanel86
        Inherits Global.cntFkeyPanel.cntFkeyPanel

        Public Sub New()
            ' The base constructor sets the size to 1014 first; this assignment then resizes the
            ' panel, and OnResize lays the controls out again.
            Size = New Size(796, 99)
        End Sub
    End Class

End Namespace
