''' <summary>
''' 帳票出力（SKU別週間分析）。Rpt週_Out を作成し、gintPrintType により
''' 1:プレビュー（閉じるまで表示） 2:即印刷 3:ＰＤＦ出力 を行う（処理は mFrmRptPrintアイテム と共用）。
''' </summary>
Public Class mFrmRptPrint週

    Private Const F終了 As Integer = 1

    Private Sub mFrmRptPrint週_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = gstrPGMID & " " & gFrm週間SKU分析.CntHP.mcntHP_NAME(0)
        Call mFrmRptPrintアイテム.subFkey_Init(Me)
        AddHandler gcntFP.cntFkey_Down, AddressOf gcntFP_cntFkey_Down

    End Sub

    Private Sub mFrmRptPrint週_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        Dim rpt As New Rpt週_Out
        Call mFrmRptPrintアイテム.subRpt_Out(Me, rpt, vwrRpt)

    End Sub

    Private Sub mFrmRptPrint週_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode >= System.Windows.Forms.Keys.F1 And e.KeyCode <= System.Windows.Forms.Keys.F12 Then
            Call gcntFP.cntFkey_Down_Chk(e.KeyCode - System.Windows.Forms.Keys.F1 + 1)
        End If

    End Sub

    Private Sub gcntFP_cntFkey_Down(ByVal e As Integer)

        Select Case e
            Case F終了
                Me.Close()
        End Select

    End Sub

    Private Sub mFrmRptPrint週_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        RemoveHandler gcntFP.cntFkey_Down, AddressOf gcntFP_cntFkey_Down
        Call mFrmRptPrintアイテム.subFkey_End(Me)

    End Sub

End Class
