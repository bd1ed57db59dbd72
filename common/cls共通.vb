Option Strict Off
Option Explicit On

Namespace cls共通

    ''' <summary>
    ''' 日付管理: 日付(yyyymmdd)を含む週・締め月の範囲を求める。
    ''' </summary>
    Public Class mCls日付管理
        ''' <summary>
        ''' Both range inputs are yyyymmdd integers; a value whose month or day is impossible makes
        ''' ToDate throw instead of returning False.
        ''' </summary>
        Public mintStartDate As Integer         'yyyymmdd
        Public mintEndDate As Integer           'yyyymmdd
        Public mint週開始 As Integer            '週の開始曜日 1:日曜 ～ 7:土曜 (Weekday の曜日番号、0 はシステム設定)
        ''' <summary>
        ''' Neither range function reads mint期首.
        ''' </summary>
        Public mint期首 As Integer              '期首月
        Public mint締日 As Integer              '締日 (0 または月末を超える日は月末)

        Public mintStart週日付 As Integer
        Public mintEnd週日付 As Integer
        Public mintStart月日付 As Integer
        Public mintEnd月日付 As Integer

        Private Shared Function ToDate(ByVal intDate As Integer) As Date
            ' Splits yyyymmdd by integer arithmetic: \10000 gives the year, \100 Mod 100 gives the
            ' month, and Mod 100 gives the day.
            Return New Date(intDate \ 10000, (intDate \ 100) Mod 100, intDate Mod 100)
        End Function

        Private Shared Function ToInt(ByVal dt As Date) As Integer
            ' Inverse of ToDate, so a date converted with ToDate and then ToInt gives back the
            ' same yyyymmdd integer.
            Return dt.Year * 10000 + dt.Month * 100 + dt.Day
        End Function

        ''' <summary>mintStartDate を含む週の初日～mintEndDate を含む週の末日</summary>
        Public Function Fnc日付範囲取得() As Boolean
            Dim dtS As Date = ToDate(mintStartDate)
            Dim dtE As Date = ToDate(mintEndDate)
            ' Weekday counted from the chosen first day returns 1 to 7, so adding 1 minus that
            ' value moves back to the first day of the week; with Monday (2) as the first day, a
            ' Wednesday gives 3 and moves back two days.
            dtS = dtS.AddDays(1 - Weekday(dtS, CType(mint週開始, FirstDayOfWeek)))
            ' Adding 7 minus the weekday moves forward to the last day of the week; a date already
            ' on that day moves 0 days.
            dtE = dtE.AddDays(7 - Weekday(dtE, CType(mint週開始, FirstDayOfWeek)))
            mintStart週日付 = ToInt(dtS)
            mintEnd週日付 = ToInt(dtE)
            ' Always True; a bad date throws before this line is reached.
            Return True
        End Function

        ''' <summary>年月の締め日(締日が 0 か月末を超えれば月末)</summary>
        Private Function 締め日(ByVal intYear As Integer, ByVal intMonth As Integer) As Date
            Dim intDays As Integer = Date.DaysInMonth(intYear, intMonth)
            ' With 締日 31, a 30-day month closes on the 30th; with 締日 0, every month closes on its
            ' last day.
            If mint締日 <= 0 OrElse mint締日 > intDays Then Return New Date(intYear, intMonth, intDays)
            Return New Date(intYear, intMonth, mint締日)
        End Function

        ''' <summary>日付を含む締め月の最終日</summary>
        Private Function 締め月末(ByVal dt As Date) As Date
            Dim dtSime As Date = 締め日(dt.Year, dt.Month)
            ' With 締日 20, the 15th is on or before that month's cutoff and belongs to that month,
            ' while the 25th belongs to the month closing on the 20th of the next month.
            If dt <= dtSime Then Return dtSime
            ' Stepping from day 1 keeps AddMonths from clamping the day, as it would when starting
            ' from the 31st.
            Dim dtNext As Date = New Date(dt.Year, dt.Month, 1).AddMonths(1)
            Return 締め日(dtNext.Year, dtNext.Month)
        End Function

        ''' <summary>mintStartDate を含む締め月の初日～mintEndDate を含む締め月の末日</summary>
        Public Function Fnc年月範囲取得() As Boolean
            Dim dtEnd As Date = 締め月末(ToDate(mintStartDate))
            ' A period starts the day after the previous month's cutoff: with 締日 20 and a period
            ' ending on the 20th of month M, the period starts on the 21st of month M-1; with 締日
            ' 0, it starts on day 1 of month M.
            Dim dtPrev As Date = New Date(dtEnd.Year, dtEnd.Month, 1).AddMonths(-1)
            mintStart月日付 = ToInt(締め日(dtPrev.Year, dtPrev.Month).AddDays(1))
            mintEnd月日付 = ToInt(締め月末(ToDate(mintEndDate)))
            Return True
        End Function
    End Class

    ''' <summary>
    ''' パスワード入力画面。OK(Enter)で入力した数字を mintPassWord に返す。取消(Esc・閉じる)は -1。
    ''' </summary>
    Public Class mFrmPassWord
        Inherits Form

        ''' <summary>
        ''' -1 means cancelled; Shown resets it, so a reused instance does not return an earlier
        ''' entry.
        ''' </summary>
        Public mintPassWord As Integer = -1

        Public WithEvents txtPassWord As New TextBox
        Public WithEvents btnOK As New Button
        Private lblPassWord As New Label

        Public Sub New()
            Text = "パスワード"
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(260, 80)
            lblPassWord.Text = "パスワード:"
            lblPassWord.SetBounds(12, 16, 80, 20)
            txtPassWord.SetBounds(96, 12, 150, 20)
            txtPassWord.PasswordChar = "*"c
            ' At most 9 digits, which stays below the Integer maximum, so CInt in btnOK_Click
            ' cannot overflow.
            txtPassWord.MaxLength = 9
            txtPassWord.ImeMode = ImeMode.Disable
            btnOK.Text = "OK"
            btnOK.SetBounds(171, 44, 75, 26)
            Controls.AddRange(New Control() {lblPassWord, txtPassWord, btnOK})
            AcceptButton = btnOK
        End Sub

        Private Sub mFrmPassWord_Shown(sender As Object, e As EventArgs) Handles Me.Shown
            mintPassWord = -1
            txtPassWord.Text = ""
            txtPassWord.Focus()
        End Sub

        ''' <summary>
        ''' Control characters are let through so Backspace and Enter still work.
        ''' </summary>
        Private Sub txtPassWord_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtPassWord.KeyPress
            '数字だけ
            If Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsDigit(e.KeyChar) Then e.Handled = True
        End Sub

        Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
            ' Val of empty text is 0, so pressing OK with nothing typed returns 0, not -1.
            mintPassWord = CInt(Val(txtPassWord.Text))
            ' Setting DialogResult closes a form shown with ShowDialog.
            DialogResult = DialogResult.OK
        End Sub

        Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
            ' Esc is handled here because no CancelButton is set; closing with the title-bar
            ' button also leaves mintPassWord at -1.
            If keyData = Keys.Escape Then
                DialogResult = DialogResult.Cancel
                Return True
            End If
            Return MyBase.ProcessDialogKey(keyData)
        End Function
    End Class

End Namespace
