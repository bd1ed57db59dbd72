Imports Xunit
Imports Frmプリント範囲
Imports Frm店舗選択

''' <summary>The rules the jobs rest on: ranking per department, rates per sales period.</summary>
Public Class RuleTests

    Public Sub New()
        JobTests.Load()
    End Sub

    ''' <summary>F12 with the given criteria, then the ranked rows (department, 品番, quantity, amount), then back.</summary>
    Private Shared Sub Ranked(rank As String, best As Integer, period As Integer, order As Integer, day As String, expected As String())
        Ui.On(Of mFrmプリント範囲)(
            Sub(f)
                JobTests.Criteria(f, rank, best, period, order, day)
                Ui.Key(f, Keys.F12)
            End Sub)
        Ui.On(Of Frmｱｲﾃﾑ別ﾍﾞｽﾄ品番)(
            Sub(f)
                Assert.Equal(expected, JobTests.Rows(f.mrs明細, "部門", "品番", "売上数", "売上金額", "在庫数", "回転点数"))
                Ui.Key(f, Keys.F1)
            End Sub)
    End Sub

    <Fact>
    Public Sub Ranking_follows_the_order_chosen_within_each_department_up_to_the_rank()
        Ui.Sql("INSERT INTO urtzm VALUES (1, 1, 20261001, '4900000000031', 1, 1200, 2000, 1000, 0), (1, 1, 20261001, '4900000000041', 1, 500, 1000, 1000, 0)")
        Try
            Ui.Run(AddressOf Ranking)
        Finally
            Ui.Sql("DELETE FROM urtzm WHERE hdate = 20261001")
        End Try
    End Sub

    Private Shared Sub Ranking()
        Ui.On(Of mFrm店舗選択)(Sub(f) JobTests.Pick(f, {1, 2, 3}))
        Ui.On(Of mFrmプリント範囲)(Sub(f) f.Sub部門自由選択())
        Ui.On(Of mFrm店舗選択)(Sub(f) JobTests.Pick(f, {10, 20}))
        ' worst first
        Ranked("10", 2, 1, 1, "20261209", {"トップス	T002	1.00	2000.00	11.00	11.0", "トップス	T001	3.00	2800.00	36.00	12.0", "ボトムス	B001	1.00	4000.00	12.00	12.0"})
        ' worst with the items that sold nothing
        Ranked("10", 3, 1, 1, "20261209", {"トップス	T003	0	0	4.00	0", "トップス	T002	1.00	2000.00	11.00	11.0", "トップス	T001	3.00	2800.00	36.00	12.0", "ボトムス	B001	1.00	4000.00	12.00	12.0"})
        ' the rank limit counts within each department
        Ranked("1", 1, 1, 1, "20261209", {"トップス	T001	3.00	2800.00	36.00	12.0", "ボトムス	B001	1.00	4000.00	12.00	12.0"})
        ' equal sales: maker, then 品番
        Ranked("10", 1, 1, 1, "20261001", {"トップス	T003	1.00	1000.00	-1.00	0", "トップス	T002	1.00	1000.00	-1.00	0"})
        ' by quantity over the closing month (to its last day, 31): stock as of the month end
        Ranked("10", 1, 3, 2, "20261209", {"トップス	T001	11.00	10800.00	31.00	87.4", "トップス	T002	3.00	6000.00	11.00	113.7", "ボトムス	B001	1.00	4000.00	12.00	372.0"})
        Ui.On(Of mFrmプリント範囲)(Sub(f) Ui.Key(f, Keys.F1))
        Ui.Start()
    End Sub

End Class
