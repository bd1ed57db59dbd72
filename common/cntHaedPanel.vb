Namespace cntHaedPanel

    ''' <summary>
    ''' ヘッダーパネル：mcntHP_NAME 0 画面タイトル、1 システム名、2 バージョン、3～10 見出しと値の組
    ''' （店舗番号・端末番号・担当者 …）、11 プリンター。mcntHP_Disp で表示する。
    ''' </summary>
    Public Class cntHeadPanel
        Inherits UserControl

        Public mcntHP_NAME(11) As String
        ''' <summary>
        ''' OnPaint draws only this snapshot, so changes to mcntHP_NAME appear only after
        ''' mcntHP_Disp is called.
        ''' </summary>
        Private mstrDisp(11) As String              '表示中の内容

        Public Sub New()
            ' ResizeRedraw repaints the whole panel on resize, because every position in OnPaint
            ' depends on Width and Height.
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.ResizeRedraw, True)
            SetStyle(ControlStyles.Selectable, False)
            TabStop = False
            BackColor = Color.FromArgb(214, 228, 245)
            ForeColor = Color.FromArgb(0, 32, 96)
            Size = New Size(1014, 101)
            mcntHP_Init()
            mcntHP_Disp()
        End Sub

        Public Sub mcntHP_Init()
            For i As Integer = 0 To 11
                mcntHP_NAME(i) = ""
            Next
        End Sub

        Public Sub mcntHP_Disp()
            For i As Integer = 0 To 11
                ' Nothing is treated as an empty string before trimming.
                mstrDisp(i) = If(mcntHP_NAME(i), "").Trim
            Next
            Invalidate()
            ' Update paints at once instead of waiting for the message loop.
            Update()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            Dim intLineH As Integer = Font.Height + 4
            Dim strSub As String = mstrDisp(1) & "  " & mstrDisp(2)
            Dim strInfo As String = ""
            For i As Integer = 3 To 9 Step 2
                ' Pairs 3-4, 5-6, 7-8 and 9-10 are joined; a pair is left out only when both its
                ' caption and its value are empty.
                If mstrDisp(i) & mstrDisp(i + 1) <> "" Then strInfo &= "   " & mstrDisp(i) & " " & mstrDisp(i + 1)
            Next
            Const L As TextFormatFlags = TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis
            Const R As TextFormatFlags = TextFormatFlags.Right Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis
            TextRenderer.DrawText(g, strSub, Font, New Rectangle(8, 2, Width \ 2, intLineH), ForeColor, L)
            ' The printer name in index 11 is drawn right-aligned in the right half of the top
            ' line.
            TextRenderer.DrawText(g, mstrDisp(11), Font, New Rectangle(Width \ 2, 2, Width \ 2 - 8, intLineH), ForeColor, R)
            TextRenderer.DrawText(g, strInfo.Trim, Font, New Rectangle(8, Height - intLineH - 2, Width - 16, intLineH), ForeColor, R)
            ' The title font height is 26 percent of the panel height in pixels, with a minimum of
            ' 12: a height of 101 gives 26 and a height of 80 gives 20.
            Using fntTitle As New Font(Font.FontFamily, Math.Max(12, Height * 26 \ 100), FontStyle.Bold, GraphicsUnit.Pixel)
                ' The title fills the band between the top line and the bottom line.
                TextRenderer.DrawText(g, mstrDisp(0), fntTitle, New Rectangle(0, intLineH, Width, Height - 2 * intLineH - 2), ForeColor,
                                      TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            End Using
            g.DrawLine(SystemPens.ControlDark, 0, Height - 1, Width, Height - 1)
        End Sub

    End Class

End Namespace

Namespace cntHaedPanel86

    ''' <summary>幅 800 の画面用ヘッダーパネル（cntHeadPanel と同じ、大きさのみ異なる）。</summary>
    Public Class cntHeadPanel86
        Inherits Global.cntHaedPanel.cntHeadPanel

        Public Sub New()
            Size = New Size(800, 80)
        End Sub
    End Class

End Namespace
