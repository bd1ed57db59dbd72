Imports System.Text

Namespace NnsTextBox

    ''' <summary>
    ''' 入力制御付きテキストボックス。文字入力（NnsMaxByte は Shift_JIS のバイト数）、数値入力
    ''' （NnsMinValue～NnsMaxValue、NnsDecimal 桁、Nnsﾏｲﾅｽ）、日付入力（yyyymmdd を打ち、抜けると
    ''' NnsFormat "0000/00/00" で表示；0 と 99999999 は範囲の両端として通す）。抜ける時（NnsExitCheck）と
    ''' 画面外から Text を入れた時に検査し、不正なら NnsErrValue = True。NnsNextFocus なら Enter で次へ。
    ''' </summary>
    Public Class NnsTextBox
        Inherits TextBox

        Public Enum USE_MODE
            文字入力 = 0
            数値入力 = 1
            日付入力 = 2
            ''' <summary>
            ''' blnDate treats this exactly like 日付入力.
            ''' </summary>
            NnsCALENDAR = 3     '日付入力と同じ
        End Enum

        ''' <summary>
        ''' Both members are 0, so they are the same value.
        ''' </summary>
        Public Enum CHAR_MODE
            None = 0
            文字制限無し = 0
        End Enum

        Public Property NnsMode As USE_MODE = USE_MODE.文字入力
        Public Property NnsCharMode As CHAR_MODE = CHAR_MODE.None
        ''' <summary>
        ''' Double quotes inside the format are stripped before use.
        ''' </summary>
        Public Property NnsFormat As String = ""            '表示書式（前後の " は除く）
        Public Property NnsMaxByte As Integer = 0           '0:制限なし
        Public Property NnsMinValue As Decimal = 0          'Min < Max の時だけ範囲検査
        Public Property NnsMaxValue As Decimal = 0
        Public Property NnsDecimal As Integer = 0           '小数桁数
        Public Property NnsDefault As String = ""           '空のまま抜けた時の値
        Public Property NnsErrValue As Boolean = False      '入力エラー
        Public Property NnsExitCheck As Boolean = True      '抜ける時に検査する
        Public Property NnsMsg As String = ""               '入力の案内（表示は画面側）
        Public Property NnsNextFocus As Boolean = False     'Enter で次のコントロールへ
        Public Property NnsOnlyChar As String = ""          '入力できる文字（空は全て）
        Public Property NnsSelAll As Boolean = False        '入った時に全選択
        Public Property Nnsﾏｲﾅｽ As Boolean = False          '負数可

        Private Shared ReadOnly mencSJIS As Encoding = Encoding.GetEncoding("Shift_JIS")
        ''' <summary>
        ''' While this is set, OnTextChanged skips byte trimming, so the control's own rewrites are
        ''' never cut.
        ''' </summary>
        Private mblnSet As Boolean                          '自身で Text を書き換え中

        Private ReadOnly Property blnDate As Boolean
            Get
                Return NnsMode = USE_MODE.日付入力 OrElse NnsMode = USE_MODE.NnsCALENDAR
            End Get
        End Property

        ''' <summary>
        ''' Every internal write goes through here, so it bypasses the overridden Text setter and
        ''' its check.
        ''' </summary>
        Private Sub subSetText(ByVal strText As String)
            mblnSet = True
            MyBase.Text = strText
            mblnSet = False
        End Sub

        '画面側から入れた値は書式を付けて検査する（空は検査しない）
        Public Overrides Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(ByVal value As String)
                ' Assigning from code formats and checks the value at once; for example, 0 in date
                ' mode shows as 0000/00/00. Text mode is never checked here.
                subSetText(value)
                If MyBase.Text <> "" AndAlso NnsMode <> USE_MODE.文字入力 Then subNnsCheck()
            End Set
        End Property

        '入る時：日付は数字だけ、数値は桁区切りを外して編集させる
        Protected Overrides Sub OnEnter(ByVal e As EventArgs)
            ' Separators are removed on entry and put back by subNnsCheck on leave, so the user
            ' edits bare digits.
            If blnDate Then
                subSetText(Text.Replace("/", ""))
            ElseIf NnsMode = USE_MODE.数値入力 Then
                subSetText(Text.Replace(",", ""))
            End If
            MyBase.OnEnter(e)
            If NnsSelAll Then
                SelectAll()
                ' The queued second SelectAll runs after pending focus messages, so the selection
                ' survives them.
                If IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf SelectAll))
            End If
        End Sub

        Protected Overrides Sub OnLeave(ByVal e As EventArgs)
            If NnsExitCheck Then subNnsCheck()
            MyBase.OnLeave(e)
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            ' Skipped if a handler already set Handled. SuppressKeyPress stops the key from
            ' reaching the box, and Shift+Enter moves backward.
            If e.KeyCode = Keys.Enter AndAlso Not e.Handled AndAlso NnsNextFocus Then
                e.SuppressKeyPress = True
                Dim frm As Form = FindForm()
                If frm IsNot Nothing Then frm.SelectNextControl(Me, Not e.Shift, True, True, True)
            End If
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            ' Control characters such as Backspace are never blocked.
            If e.Handled OrElse Char.IsControl(e.KeyChar) Then Exit Sub
            Dim c As Char = e.KeyChar
            Dim blnDigit As Boolean = c >= "0"c AndAlso c <= "9"c
            Dim blnOK As Boolean = NnsOnlyChar = "" OrElse NnsOnlyChar.IndexOf(c) >= 0
            If blnDate Then
                blnOK = blnOK AndAlso blnDigit
            ElseIf NnsMode = USE_MODE.数値入力 Then
                ' A minus sign or decimal point is accepted anywhere while typing; its position
                ' and count are checked on leave.
                blnOK = blnOK AndAlso (blnDigit OrElse (c = "-"c AndAlso Nnsﾏｲﾅｽ) OrElse (c = "."c AndAlso NnsDecimal > 0))
            End If
            If blnOK AndAlso NnsMaxByte > 0 Then
                ' Counts the bytes after the typed character replaces the selection. A full-width
                ' character counts 2 bytes, so with NnsMaxByte 3 and "あ" already present, a second
                ' "あ" is refused.
                blnOK = mencSJIS.GetByteCount(Text.Remove(SelectionStart, SelectionLength) & c) <= NnsMaxByte
            End If
            If Not blnOK Then e.Handled = True
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            '貼り付け・IME 入力でバイト数を超えた分は切る
            If Not mblnSet AndAlso NnsMaxByte > 0 AndAlso mencSJIS.GetByteCount(Text) > NnsMaxByte Then
                Dim s As String = Text
                ' Drops one character from the end until the text fits; for example, limit 4 and
                ' "あいう" (6 bytes) becomes "あい".
                Do While mencSJIS.GetByteCount(s) > NnsMaxByte
                    s = s.Substring(0, s.Length - 1)
                Loop
                subSetText(s)
                SelectionStart = s.Length
            End If
            MyBase.OnTextChanged(e)
        End Sub

        '検査：正しければ書式を付けて表示、不正なら入力のまま NnsErrValue = True
        Private Sub subNnsCheck()
            ' Blank input is replaced by NnsDefault before checking.
            Dim strVal As String = If(Text.Trim = "", If(NnsDefault, ""), Text)
            Dim strFmt As String = If(NnsFormat, "").Replace("""", "")
            Dim blnErr As Boolean = False
            Dim blnRange As Boolean = NnsMinValue < NnsMaxValue
            If blnDate Then
                strVal = strVal.Trim.Replace("/", "")
                Dim d As Date
                ' Blank text, more than 8 characters or any non-digit is an error.
                If strVal = "" OrElse strVal.Length > 8 OrElse Not strVal.All(Function(c) c >= "0"c AndAlso c <= "9"c) Then
                    blnErr = True
                Else
                    Dim lngVal As Long = CLng(strVal)
                    If lngVal <> 0 AndAlso lngVal <> 99999999 Then     '0000/00/00 と 9999/99/99 は範囲の両端
                        ' Any other value must parse as a real yyyyMMdd date and, when Min < Max,
                        ' lie inside that numeric range.
                        blnErr = Not Date.TryParseExact(strVal, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d) OrElse
                                 (blnRange AndAlso (lngVal < NnsMinValue OrElse lngVal > NnsMaxValue))
                    End If
                    ' Formats the number; for example, 99999999 with the default format gives
                    ' 9999/99/99.
                    If Not blnErr Then strVal = Format(lngVal, If(strFmt = "", "0000/00/00", strFmt))
                End If
            ElseIf NnsMode = USE_MODE.数値入力 Then
                Dim decVal As Decimal
                strVal = strVal.Trim.Replace(",", "")
                If Not Decimal.TryParse(strVal, Globalization.NumberStyles.AllowLeadingSign Or Globalization.NumberStyles.AllowDecimalPoint, Globalization.CultureInfo.InvariantCulture, decVal) Then
                    blnErr = True
                Else
                    ' Fails for a negative value without Nnsﾏｲﾅｽ, or for more decimals than
                    ' NnsDecimal allows: with NnsDecimal 1, 1.25 rounds to 1.2, which differs, so
                    ' it is an error.
                    blnErr = (decVal < 0 AndAlso Not Nnsﾏｲﾅｽ) OrElse Math.Round(decVal, Math.Max(0, NnsDecimal)) <> decVal OrElse
                             (blnRange AndAlso (decVal < NnsMinValue OrElse decVal > NnsMaxValue))
                    ' Without NnsFormat, the value is written back with its separators removed.
                    If Not blnErr AndAlso strFmt <> "" Then strVal = Format(decVal, strFmt)
                End If
            Else
                ' Text mode checks only the byte limit.
                blnErr = NnsMaxByte > 0 AndAlso mencSJIS.GetByteCount(strVal) > NnsMaxByte
            End If
            NnsErrValue = blnErr
            ' On error the text is left as typed so the user can correct it.
            If Not blnErr AndAlso strVal <> Text Then subSetText(strVal)
        End Sub

    End Class

End Namespace
