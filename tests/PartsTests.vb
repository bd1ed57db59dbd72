Imports Xunit
Imports Frmプリント範囲
Imports Frm店舗選択

''' <summary>The shared parts' rules: dates, keys, entry boxes, the criteria screen, the save dialog.</summary>
Public Class PartsTests

    Public Sub New()
        JobTests.Load()
    End Sub

    Private Shared Function Week(day As Integer, start As Integer) As String
        Dim d As New cls共通.mCls日付管理 With {.mintStartDate = day, .mintEndDate = day, .mint週開始 = start}
        d.Fnc日付範囲取得()
        Return d.mintStart週日付 & "-" & d.mintEnd週日付
    End Function

    Private Shared Function Month(day As Integer, closing As Integer) As String
        Dim d As New cls共通.mCls日付管理 With {.mintStartDate = day, .mintEndDate = day, .mint締日 = closing, .mint期首 = 3}
        d.Fnc年月範囲取得()
        Return d.mintStart月日付 & "-" & d.mintEnd月日付
    End Function

    <Fact>
    Public Sub The_week_and_the_closing_month_holding_a_date()
        Assert.Equal("20261207-20261213", Week(20261209, 2))
        Assert.Equal("20261206-20261212", Week(20261209, 1))
        Assert.Equal("20261207-20261213", Week(20261207, 2))
        Assert.Equal("20261201-20261231", Month(20261209, 0))
        Assert.Equal("20261121-20261220", Month(20261209, 20))
        Assert.Equal("20261221-20270120", Month(20261221, 20))
        Assert.Equal("20270201-20270228", Month(20270215, 31))
    End Sub

    <Fact>
    Public Sub A_function_key_is_raised_only_when_enabled_and_the_shift_page_adds_12()
        Dim panel As New cntFkeyPanel.cntFkeyPanel
        Dim raised As New List(Of Integer)
        AddHandler panel.cntFkey_Down, Sub(k) raised.Add(k)
        panel.mcntFP_Init()
        panel.mcntFPintF_FUNC(12) = True
        panel.mcntFPintF_FUNC(17) = True
        panel.cntsubFP_Disp(1)
        panel.cntFkey_Down_Chk(12)
        panel.cntFkey_Down_Chk(3)
        panel.cntsubFP_Disp(2)
        panel.cntFkey_Down_Chk(5)
        panel.cntFkey_Down_Chk(12)
        Assert.Equal({12, 17}, raised)
    End Sub

    <Fact>
    Public Sub An_entry_box_checks_dates_and_ranges()
        Dim box As New NnsTextBox.NnsTextBox With {.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.日付入力}
        box.Text = "20240105"
        Assert.Equal("2024/01/05", box.Text)
        Assert.False(box.NnsErrValue)
        box.Text = "20240230"
        Assert.True(box.NnsErrValue)
        Dim number As New NnsTextBox.NnsTextBox With {.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.数値入力, .NnsMinValue = 0, .NnsMaxValue = 999}
        number.Text = "999"
        Assert.False(number.NnsErrValue)
        number.Text = "1000"
        Assert.True(number.NnsErrValue)
    End Sub

    <Fact>
    Public Sub The_criteria_screen_is_built_from_its_definitions_flags_a_bad_entry_and_F3_resets_it()
        Ui.Run(AddressOf Criteria)
    End Sub

    Private Shared Sub Criteria()
        Ui.On(Of mFrm店舗選択)(Sub(f) JobTests.Pick(f, {1}))
        Ui.On(Of mFrmプリント範囲)(
            Sub(f)
                ' free selection (store), single box (base date, 品番), From and To (season, 店頭投入日)
                Assert.Equal({False, True, True, True, False, True, True, True},
                             {f.txt店舗From.Visible, f.lbl店舗NmFrom.Visible, f.txt日付From.Visible, f.txt品番From.Visible, f.txt品番To.Visible, f.txt季節To.Visible, f.txt年月日To.Visible, f.txtレポートFrom.Visible})
                Assert.Equal("本店", f.lbl店舗NmFrom.Text)
                Assert.Equal("999", f.txtレポートFrom.Text)
                f.ActiveControl = f.txt日付From
                f.txt日付From.Text = "20240230"
                Ui.Key(f, Keys.F12)
            End Sub)
        Ui.On(Of mFrmプリント範囲)(
            Sub(f)
                Assert.True(f.mblnERR_On)
                Assert.Equal("入力は日付です。", f.CntFP.mcntFPstrMsg)
                f.txtレポートFrom.Text = "5"
                Ui.Key(f, Keys.F3)
            End Sub)
        Ui.On(Of mFrm店舗選択)(
            Sub(f)
                Assert.DoesNotContain(f.mudtTENPO_SET, Function(t) t.blnTSEL)
                JobTests.Pick(f, {2})
            End Sub)
        Ui.On(Of mFrmプリント範囲)(
            Sub(f)
                Assert.False(f.mblnERR_On)
                Assert.Equal("999", f.txtレポートFrom.Text)
                Assert.Equal("駅前店", f.lbl店舗NmFrom.Text)
                Ui.Key(f, Keys.F1)
            End Sub)
        Ui.Start()
    End Sub

    <Fact>
    Public Sub A_cancelled_or_nameless_save_writes_no_CSV_and_says_so()
        Ui.Run(AddressOf CsvStatus)
    End Sub

    Private Shared Sub CsvStatus()
        JobTests.Analyse(1, 1, 1)
        Ui.On(Of Frmｱｲﾃﾑ別ﾍﾞｽﾄ品番)(Sub(f) Ui.Key(f, Keys.F8))
        Ui.Save(Nothing)
        Ui.On(Of Frmｱｲﾃﾑ別ﾍﾞｽﾄ品番)(
            Sub(f)
                Assert.Equal("ＣＳＶ書出しを中止しました。", f.CntFP.mcntFPstrMsg)
                Ui.Key(f, Keys.F8)
            End Sub)
        Ui.Save(".CSV")
        Ui.On(Of Frmｱｲﾃﾑ別ﾍﾞｽﾄ品番)(
            Sub(f)
                Assert.Equal("ファイル名が指定されていません。", f.CntFP.mcntFPstrMsg)
                Ui.Key(f, Keys.F1)
            End Sub)
        Ui.On(Of mFrmプリント範囲)(Sub(f) Ui.Key(f, Keys.F1))
        Ui.Start()
    End Sub

End Class
