Imports Xunit
Imports Frmプリント範囲
Imports Frm店舗選択
Imports DataDynamics.ActiveReports.Document

''' <summary>The reports' own rules, run as the print forms run them from the result and weekly screens.</summary>
Public Class ReportTests

    Public Sub New()
        JobTests.Load()
    End Sub

    ''' <summary>What the report drew: name=text of each text, and each fill colour, page by page.</summary>
    Private Shared Function Drawn(doc As Document, ParamArray names As String()) As String()
        Return doc.Pages.SelectMany(Function(p) p.Items).Where(Function(i) (i.Kind = "Text" AndAlso names.Contains(i.Name)) OrElse i.Kind = "Fill").Select(Function(i) If(i.Kind = "Fill", i.Color.Name, i.Name & "=" & i.Text)).ToArray
    End Function

    <Fact>
    Public Sub The_reports_print_each_row_with_banding_and_merge_the_colour_headings()
        Ui.Run(AddressOf Reports)
    End Sub

    Private Shared Sub Reports()
        JobTests.Analyse(1, 2, 1)
        Ui.On(Of Frmｱｲﾃﾑ別ﾍﾞｽﾄ品番)(
            Sub(f)
                Dim rpt As New Rptアイテム_Out
                rpt.Run()
                Assert.Equal("White|txtNo=1|txt実売=5,800|txt品番=T001|txt売数=6|txt在庫数=36|WhiteSmoke|txtNo=2|txt実売=2,000|txt品番=T002|txt売数=1|txt在庫数=12|White|txtNo=1|txt実売=4,000|txt品番=B001|txt売数=1|txt在庫数=12",
                             String.Join("|", Drawn(rpt.Document, "txtNo", "txt品番", "txt売数", "txt在庫数", "txt実売")))
                Ui.Click(f.mrs明細, 0)
            End Sub)
        Ui.On(Of Frm週間SKU分析)(
            Sub(f)
                Dim rpt As New Rpt週_Out
                rpt.Run()
                ' 白 spans its two sizes (lblColor03 hidden), 黒 likewise (lblColor05 hidden)
                Assert.Equal("txt品番=T001|lblColor02=白|lblColor04=黒|lblSize02=Ｓ|White|txt売01=11|txt在01=36|txt在02=10|lblWeek=TTL|WhiteSmoke|txt売01=6|txt在01=36|txt在02=10|lblWeek=当週|White|txt売01=0|txt在01=42|txt在02=12|lblWeek=－１|WhiteSmoke|txt売01=0|txt在01=43|txt在02=12|lblWeek=－２|White|txt売01=4|txt在01=43|txt在02=12|lblWeek=－３|WhiteSmoke|txt売01=1|txt在01=49|txt在02=14|lblWeek=－４",
                             String.Join("|", Drawn(rpt.Document, "lblColor02", "lblColor03", "lblColor04", "lblColor05", "lblSize02", "txt品番", "lblWeek", "txt売01", "txt在01", "txt在02")))
                Ui.Key(f, Keys.F1)
            End Sub)
        Ui.On(Of Frmｱｲﾃﾑ別ﾍﾞｽﾄ品番)(Sub(f) Ui.Key(f, Keys.F1))
        Ui.On(Of mFrmプリント範囲)(Sub(f) Ui.Key(f, Keys.F1))
        Ui.Start()
    End Sub

End Class
