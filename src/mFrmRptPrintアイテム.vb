''' <summary>
''' 帳票出力（アイテム別ベスト品番）。Rptアイテム_Out を作成し、gintPrintType により
''' 1:プレビュー（閉じるまで表示） 2:即印刷（gstrPrinterNm、未設定は既定のプリンター） 3:ＰＤＦ出力
''' （gobjCommDB.mstrCSV_Write_File_Name）を行う。2・3 は出力後に閉じる。
''' 進捗は帳票が gcntFP に表示するので、gcntFP をこの画面に載せる。
''' </summary>
Public Class mFrmRptPrintアイテム

    Private Const F終了 As Integer = 1

    Private Sub mFrmRptPrintアイテム_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = gstrPGMID & " " & gFrmｱｲﾃﾑ別ﾍﾞｽﾄ品番.CntHP.mcntHP_NAME(0)
        Call subFkey_Init(Me)
        AddHandler gcntFP.cntFkey_Down, AddressOf gcntFP_cntFkey_Down

    End Sub

    Private Sub mFrmRptPrintアイテム_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        Dim rpt As New Rptアイテム_Out
        Call subRpt_Out(Me, rpt, vwrRpt)

    End Sub

    Private Sub mFrmRptPrintアイテム_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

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

    Private Sub mFrmRptPrintアイテム_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        RemoveHandler gcntFP.cntFkey_Down, AddressOf gcntFP_cntFkey_Down
        Call subFkey_End(Me)

    End Sub

#Region "帳票出力（mFrmRptPrint週 と共用）"

    ''' <summary>
    ''' gcntFP を画面下に載せ、F1(戻る) だけを表示する。
    ''' </summary>
    Friend Shared Sub subFkey_Init(ByVal frm As Form)

        gcntFP.Location = New System.Drawing.Point(0, 614)
        gcntFP.Size = New System.Drawing.Size(1014, 99)
        gcntFP.TabStop = False
        frm.Controls.Add(gcntFP)

        gcntFP.mcntFP_Init()
        gcntFP.mcntFPintF_FUNC(0) = True
        'F1(戻る) プレビューのみ
        gcntFP.mcntFPintF_FUNC(F終了) = (gintPrintType = 1)
        gcntFP.mcntFPstrL_NAME(F終了) = "F" & F終了
        gcntFP.mcntFPstrB_NAME(F終了) = "戻る"
        gcntFP.mcntFPcolBColor(F終了) = System.Drawing.Color.LightCoral
        gcntFP.mcntFPcolFColor(F終了) = System.Drawing.Color.Black
        gcntFP.cntsubFP_Disp(1)

    End Sub

    ''' <summary>
    ''' gcntFP を画面から外す（共有のパネルなので画面と一緒に破棄させない）。
    ''' </summary>
    Friend Shared Sub subFkey_End(ByVal frm As Form)

        frm.Controls.Remove(gcntFP)

    End Sub

    ''' <summary>
    ''' 帳票を作成し、gintPrintType に従って表示・印刷・ＰＤＦ出力する。
    ''' </summary>
    Friend Shared Sub subRpt_Out(ByVal frm As Form, ByVal rpt As DataDynamics.ActiveReports.ActiveReport, ByVal vwr As DataDynamics.ActiveReports.Viewer.Viewer)

        frm.Refresh()
        frm.Cursor = Cursors.WaitCursor
        Try
            rpt.Run()
            gcntFP.cntsubFP_Disp(1)

            Select Case gintPrintType
                Case 1      'プレビュー
                    vwr.Document = rpt.Document
                    vwr.Focus()
                Case 2      '即印刷
                    If gstrPrinterNm <> "" Then
                        rpt.Document.Printer.PrinterName = gstrPrinterNm
                    End If
                    rpt.Document.Print(False, False)
                Case 3      'ＰＤＦ
                    Dim pdf As New DataDynamics.ActiveReports.Export.Pdf.PdfExport
                    pdf.Export(rpt.Document, gobjCommDB.mstrCSV_Write_File_Name)
            End Select
        Catch ex As Exception
            gobjCommDB.psbログ出力ERR(gstrPGMID, "帳票出力", ex)
            MsgBox(ex.Message)
        End Try
        frm.Cursor = Cursors.Default

        If gintPrintType <> 1 Then
            frm.Close()
        End If

    End Sub

#End Region

End Class
