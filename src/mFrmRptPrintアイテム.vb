''' <summary>
''' 帳票出力（アイテム別ベスト品番）。Rptアイテム_Out を作成し、gintPrintType により
''' 1:プレビュー（閉じるまで表示） 2:即印刷（gstrPrinterNm、未設定は既定のプリンター） 3:ＰＤＦ出力
''' （gobjCommDB.mstrCSV_Write_File_Name）を行う。2・3 は出力後に閉じる。
''' 進捗は帳票が gcntFP に表示するので、gcntFP をこの画面に載せる。
''' mFrmRptPrint週 はこの画面を継ぎ、帳票と見出しだけを替える。
''' </summary>
Public Class mFrmRptPrintアイテム

    ''' <summary>
    ''' Key number for F1, the only key this screen configures.
    ''' </summary>
    Private Const F終了 As Integer = 1

    Private Sub mFrmRptPrintアイテム_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = gstrPGMID & " " & FncTitle()
        Call subFkey_Init()
        ' gcntFP is shared between screens, so this handler is removed in FormClosed; otherwise a
        ' closed screen would keep receiving key events.
        AddHandler gcntFP.cntFkey_Down, AddressOf gcntFP_cntFkey_Down

    End Sub

    Private Sub mFrmRptPrintアイテム_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        ' Runs in Shown rather than Load, so the screen and the panel are visible before rpt.Run
        ' blocks the UI thread.
        Call subRpt_Out(FncRpt())

    End Sub

    Private Sub mFrmRptPrintアイテム_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Keys F1 to F12 become 1 to 12; the panel turns them into 13 to 24 when its Shift page is
        ' shown.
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
        Me.Controls.Remove(gcntFP)      '共有のパネルなので画面と一緒に破棄させない

    End Sub

#Region "帳票出力"

    ''' <summary>出力する帳票。</summary>
    Protected Overridable Function FncRpt() As DataDynamics.ActiveReports.ActiveReport
        Return New Rptアイテム_Out
    End Function

    ''' <summary>呼び出し元画面の見出し。</summary>
    Protected Overridable Function FncTitle() As String
        Return gFrmｱｲﾃﾑ別ﾍﾞｽﾄ品番.CntHP.mcntHP_NAME(0)
    End Function

    ''' <summary>
    ''' gcntFP を画面下（フォントに合わせて広がった帳票の下）に載せ、F1(戻る) だけを表示する。
    ''' </summary>
    Private Sub subFkey_Init()

        ' The panel fills the client area below the viewer.
        gcntFP.SetBounds(0, vwrRpt.Bottom, Me.ClientSize.Width, Me.ClientSize.Height - vwrRpt.Bottom)
        gcntFP.TabStop = False
        Me.Controls.Add(gcntFP)

        gcntFP.mcntFP_Init()
        ' The master switch is turned back on after mcntFP_Init, so F1 follows its own setting
        ' below.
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
    ''' 帳票を作成し、gintPrintType に従って表示・印刷・ＰＤＦ出力する。
    ''' </summary>
    Private Sub subRpt_Out(ByVal rpt As DataDynamics.ActiveReports.ActiveReport)

        Me.Refresh()
        Me.Cursor = Cursors.WaitCursor
        Try
            rpt.Run()
            ' The key row is redrawn after Run, because the report uses the same panel to show its
            ' progress.
            gcntFP.cntsubFP_Disp(1)

            Select Case gintPrintType
                Case 1      'プレビュー
                    vwrRpt.Document = rpt.Document
                    vwrRpt.Focus()
                Case 2      '即印刷
                    ' With an empty name, the document's current printer is used.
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
        ' The Catch handles every error, so the cursor is always restored here.
        Me.Cursor = Cursors.Default

        ' Modes 2 and 3 close even after an error; preview stays open until F1.
        If gintPrintType <> 1 Then
            Me.Close()
        End If

    End Sub

#End Region

End Class
