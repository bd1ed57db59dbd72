''' <summary>
''' 帳票出力（SKU別週間分析）。Rpt週_Out を mFrmRptPrintアイテム と同じく、gintPrintType により
''' 1:プレビュー 2:即印刷 3:ＰＤＦ出力 する。
''' </summary>
Public Class mFrmRptPrint週
    Inherits mFrmRptPrintアイテム

    Protected Overrides Function FncRpt() As DataDynamics.ActiveReports.ActiveReport
        Return New Rpt週_Out
    End Function

    Protected Overrides Function FncTitle() As String
        Return gFrm週間SKU分析.CntHP.mcntHP_NAME(0)
    End Function

End Class
