<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm週間SKU分析
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm週間SKU分析))
        Me.mrs明細 = New GrapeCity.Win.ElTabelle.MultiRowSheet()
        Me.mrs合計 = New GrapeCity.Win.ElTabelle.MultiRowSheet()
        Me.txt基準日 = New NnsTextBox.NnsTextBox()
        Me.lbl基準日 = New System.Windows.Forms.Label()
        Me.CntFP = New cntFkeyPanel.cntFkeyPanel()
        Me.CntHP = New cntHaedPanel.cntHeadPanel()
        CType(Me.mrs明細, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mrs合計, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mrs明細
        '
        Me.mrs明細.ColumnHeaders.Highlight = False
        Me.mrs明細.Data = CType(resources.GetObject("mrs明細.Data"), GrapeCity.Win.ElTabelle.TemplateData)
        Me.mrs明細.Location = New System.Drawing.Point(12, 200)
        Me.mrs明細.MaxMRows = 1
        Me.mrs明細.Name = "mrs明細"
        Me.mrs明細.RowFooters.MaxMFooters = 1
        Me.mrs明細.RowHeaders.AllowResize = GrapeCity.Win.ElTabelle.DirectionMode.Vertical
        Me.mrs明細.RowHeaders.MaxMHeaders = 1
        Me.mrs明細.Size = New System.Drawing.Size(989, 408)
        Me.mrs明細.TabIndex = 27
        Me.mrs明細.Text = "MultiRowSheet1"
        '
        'mrs合計
        '
        Me.mrs合計.Data = CType(resources.GetObject("mrs合計.Data"), GrapeCity.Win.ElTabelle.TemplateData)
        Me.mrs合計.Location = New System.Drawing.Point(12, 136)
        Me.mrs合計.MaxMRows = 1
        Me.mrs合計.Name = "mrs合計"
        Me.mrs合計.RowFooters.MaxMFooters = 1
        Me.mrs合計.RowHeaders.AllowResize = GrapeCity.Win.ElTabelle.DirectionMode.Vertical
        Me.mrs合計.RowHeaders.MaxMHeaders = 1
        Me.mrs合計.Size = New System.Drawing.Size(989, 58)
        Me.mrs合計.TabIndex = 26
        Me.mrs合計.Text = "MultiRowSheet1"
        '
        'txt基準日
        '
        Me.txt基準日.Enabled = False
        Me.txt基準日.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt基準日.Location = New System.Drawing.Point(168, 107)
        Me.txt基準日.MaxLength = 10
        Me.txt基準日.Name = "txt基準日"
        Me.txt基準日.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.文字制限無し
        Me.txt基準日.NnsDecimal = 0
        Me.txt基準日.NnsDefault = ""
        Me.txt基準日.NnsErrValue = False
        Me.txt基準日.NnsExitCheck = True
        Me.txt基準日.NnsFormat = """0000/00/00"""
        Me.txt基準日.NnsMaxByte = 8
        Me.txt基準日.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txt基準日.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txt基準日.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.日付入力
        Me.txt基準日.NnsMsg = "入力は日付です。"
        Me.txt基準日.NnsNextFocus = True
        Me.txt基準日.NnsOnlyChar = ""
        Me.txt基準日.NnsSelAll = True
        Me.txt基準日.Nnsﾏｲﾅｽ = False
        Me.txt基準日.Size = New System.Drawing.Size(100, 23)
        Me.txt基準日.TabIndex = 25
        Me.txt基準日.Text = "0000/00/00"
        Me.txt基準日.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbl基準日
        '
        Me.lbl基準日.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl基準日.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl基準日.Location = New System.Drawing.Point(12, 107)
        Me.lbl基準日.Name = "lbl基準日"
        Me.lbl基準日.Size = New System.Drawing.Size(150, 22)
        Me.lbl基準日.TabIndex = 23
        Me.lbl基準日.Text = "基準日："
        Me.lbl基準日.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CntFP
        '
        Me.CntFP.Location = New System.Drawing.Point(0, 614)
        Me.CntFP.Name = "CntFP"
        Me.CntFP.Size = New System.Drawing.Size(1014, 99)
        Me.CntFP.TabIndex = 22
        Me.CntFP.TabStop = False
        '
        'CntHP
        '
        Me.CntHP.Location = New System.Drawing.Point(0, 0)
        Me.CntHP.Name = "CntHP"
        Me.CntHP.Size = New System.Drawing.Size(1014, 101)
        Me.CntHP.TabIndex = 21
        Me.CntHP.TabStop = False
        '
        'Frm週間SKU分析
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1013, 713)
        Me.ControlBox = False
        Me.Controls.Add(Me.mrs明細)
        Me.Controls.Add(Me.mrs合計)
        Me.Controls.Add(Me.txt基準日)
        Me.Controls.Add(Me.lbl基準日)
        Me.Controls.Add(Me.CntFP)
        Me.Controls.Add(Me.CntHP)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm週間SKU分析"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SK5006 週間ＳＫＵ売上数"
        CType(Me.mrs明細, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mrs合計, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mrs明細 As GrapeCity.Win.ElTabelle.MultiRowSheet
    Friend WithEvents mrs合計 As GrapeCity.Win.ElTabelle.MultiRowSheet
    Friend WithEvents txt基準日 As NnsTextBox.NnsTextBox
    Friend WithEvents lbl基準日 As System.Windows.Forms.Label
    Friend WithEvents CntFP As cntFkeyPanel.cntFkeyPanel
    Friend WithEvents CntHP As cntHaedPanel.cntHeadPanel
End Class
