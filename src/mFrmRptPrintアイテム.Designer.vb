<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mFrmRptPrintアイテム
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.vwrRpt = New DataDynamics.ActiveReports.Viewer.Viewer
        Me.SuspendLayout()
        '
        'vwrRpt
        '
        Me.vwrRpt.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.vwrRpt.Location = New System.Drawing.Point(0, 0)
        Me.vwrRpt.Name = "vwrRpt"
        Me.vwrRpt.Size = New System.Drawing.Size(1013, 612)
        Me.vwrRpt.TabIndex = 0
        '
        'mFrmRptPrintアイテム
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1013, 713)
        Me.Controls.Add(Me.vwrRpt)
        Me.KeyPreview = True
        Me.Name = "mFrmRptPrintアイテム"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "mFrmRptPrintアイテム"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents vwrRpt As DataDynamics.ActiveReports.Viewer.Viewer
End Class
