' Stand-in for GrapeCity.Win.ElTabelle (the multi-row grid control MultiRowSheet and its template).
' The vendor's control can't be had here, so this keeps the names and the members the three result
' screens call and draws a plain grid: column headers with captions and merges, frozen rows and
' columns, one line of cells per row, row colours, and a click that raises CellClick.
' A template comes from the form's .resx as TemplateData, a plain text parsed by its TypeConverter:
'   H|h0|h1|…                         header rows and their heights
'   R|h                               height of a row
'   C|key|width|format|cap0|cap1|…    one column: cell key, width, number format, header captions
'   M|c1|r1|c2|r2                     merged header cells
' Cells are shown, not edited.
Imports System.ComponentModel
Imports System.Globalization

Namespace GrapeCity.Win.ElTabelle

    ''' <summary>テンプレートの文字列（.resx の mrs明細.Data / mrs合計.Data）。</summary>
    <TypeConverter(GetType(TemplateDataConverter))>
    Public Class TemplateData
        Friend ReadOnly mText As String
        Public Sub New(ByVal text As String)
            mText = text
        End Sub

        Friend Function CreateTemplate() As Template
            Dim t As New Template
            For Each ln As String In mText.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                Dim f() As String = ln.Trim().Split("|"c)
                Select Case f(0)
                    Case "H"
                        t.mHeadH.Clear()
                        For i As Integer = 1 To f.Length - 1
                            t.mHeadH.Add(CInt(f(i)))
                        Next
                    Case "R"
                        t.mRowH = CInt(f(1))
                    Case "C"
                        Dim c As Template.TplColumn = t.AddColumn()
                        c.Width = CInt(f(2))
                        c.Cell.Key = f(1)
                        c.Cell.Editor = New Editors.GridEditor With {.Format = f(3)}
                        For r As Integer = 0 To Math.Min(f.Length - 5, t.mHeadH.Count - 1)
                            c.Heads(r).Caption = f(4 + r)
                        Next
                    Case "M"
                        t.ColumnHeaders.Merge(New TRange(CInt(f(1)), CInt(f(2)), CInt(f(3)), CInt(f(4))))
                End Select
            Next
            Return t
        End Function
    End Class

    Public Class TemplateDataConverter
        Inherits TypeConverter
        Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
            Return sourceType Is GetType(String) OrElse MyBase.CanConvertFrom(context, sourceType)
        End Function
        Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object) As Object
            If TypeOf value Is String Then Return New TemplateData(CStr(value))
            Return MyBase.ConvertFrom(context, culture, value)
        End Function
        Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object
            If destinationType Is GetType(String) AndAlso TypeOf value Is TemplateData Then Return DirectCast(value, TemplateData).mText
            Return MyBase.ConvertTo(context, culture, value, destinationType)
        End Function
    End Class

    Public Enum DirectionMode
        Vertical = 1
    End Enum

    Public Enum BorderLineStyle
        None = 0
        Thin = 7
    End Enum

    <Flags>
    Public Enum Borders
        All = 63
    End Enum

    Public Enum MKeyAction
        Enter = 1
    End Enum

    Public Class BorderLine
        Friend ReadOnly mColor As Color
        Friend ReadOnly mStyle As BorderLineStyle
        Public Sub New(ByVal color As Color, ByVal style As BorderLineStyle)
            mColor = color
            mStyle = style
        End Sub
    End Class

    ''' <summary>固定行・固定列の境界線。Empty は線なし。</summary>
    Public Class GridLine
        Public Shared ReadOnly Empty As New GridLine(Color.Empty)
        Friend ReadOnly mColor As Color
        Friend Sub New(ByVal color As Color)
            mColor = color
        End Sub
    End Class

    ''' <summary>見出しの範囲（列1, 行1, 列2, 行2）。</summary>
    Public Class TRange
        Public ReadOnly Column1, Row1, Column2, Row2 As Integer
        Public Sub New(ByVal column1 As Integer, ByVal row1 As Integer, ByVal column2 As Integer, ByVal row2 As Integer)
            Me.Column1 = column1 : Me.Row1 = row1 : Me.Column2 = column2 : Me.Row2 = row2
        End Sub
        Friend Function Intersects(ByVal o As TRange) As Boolean
            Return Column1 <= o.Column2 AndAlso o.Column1 <= Column2 AndAlso Row1 <= o.Row2 AndAlso o.Row1 <= Row2
        End Function
    End Class

    ''' <summary>セル位置（行, 列, 行内の段）。</summary>
    Public Structure MPosition
        Public MRow, Column, Row As Integer
        Public Sub New(ByVal mRow As Integer, ByVal column As Integer, ByVal row As Integer)
            Me.MRow = mRow : Me.Column = column : Me.Row = row
        End Sub
    End Structure

    Public Class MClickEventArgs
        Inherits EventArgs
        Public ReadOnly MRow, Column, Row As Integer
        Public Sub New(ByVal mRow As Integer, ByVal column As Integer, ByVal row As Integer)
            Me.MRow = mRow : Me.Column = column : Me.Row = row
        End Sub
    End Class

    '==================== テンプレート ====================

    ''' <summary>テンプレート：列（幅・セル・見出しセル）、見出し行の高さ、見出しの結合。行は 1 段。</summary>
    Public Class Template
        Friend Class TplColumn
            Public Width As Integer = 60
            Public Cell As TemplateCell
            Public Heads As New List(Of HeaderCell)
        End Class

        Friend mCols As New List(Of TplColumn)
        Friend mHeadH As New List(Of Integer) From {20}
        Friend mRowH As Integer = 20
        Friend mMerges As New List(Of TRange)
        Friend Event Changed()

        Public ReadOnly Property Cells As TemplateCellCollection
        Public ReadOnly Property ColumnHeaders As ColumnHeaderCollection

        Public Sub New()
            Cells = New TemplateCellCollection(Me)
            ColumnHeaders = New ColumnHeaderCollection(Me)
        End Sub

        Friend Function AddColumn() As TplColumn
            Dim c As New TplColumn With {.Cell = New TemplateCell(Me)}
            For r As Integer = 0 To mHeadH.Count - 1
                c.Heads.Add(New HeaderCell(Me))
            Next
            mCols.Add(c)
            Return c
        End Function

        Friend Function IndexOfKey(ByVal key As String) As Integer
            Return mCols.FindIndex(Function(c) c.Cell.Key = key)
        End Function

        Friend Function MergeAt(ByVal col As Integer, ByVal row As Integer) As TRange
            Return mMerges.Find(Function(m) m.Column1 <= col AndAlso col <= m.Column2 AndAlso m.Row1 <= row AndAlso row <= m.Row2)
        End Function

        Friend Sub OnChanged()
            RaiseEvent Changed()
        End Sub
    End Class

    Public Class TemplateCell
        Private ReadOnly mT As Template
        Private mKey As String = ""
        Private mEditor As Editors.GridEditor
        Private mFont As Font
        Private mEnabled As Boolean = True
        Private mDisFore As Color = SystemColors.GrayText
        Friend mBorder As BorderLine
        Friend Sub New(ByVal t As Template)
            mT = t
        End Sub
        Public Property Key As String
            Get
                Return mKey
            End Get
            Set(ByVal value As String)
                mKey = If(value, "") : mT.OnChanged()
            End Set
        End Property
        Public Property Editor As Editors.GridEditor
            Get
                Return mEditor
            End Get
            Set(ByVal value As Editors.GridEditor)
                mEditor = value : mT.OnChanged()
            End Set
        End Property
        Public Property Font As Font
            Get
                Return mFont
            End Get
            Set(ByVal value As Font)
                mFont = value : mT.OnChanged()
            End Set
        End Property
        Public Property Enabled As Boolean
            Get
                Return mEnabled
            End Get
            Set(ByVal value As Boolean)
                mEnabled = value : mT.OnChanged()
            End Set
        End Property
        ''' <summary>Enabled = False のセルの文字色。</summary>
        Public Property DisabledForeColor As Color
            Get
                Return mDisFore
            End Get
            Set(ByVal value As Color)
                mDisFore = value : mT.OnChanged()
            End Set
        End Property
        Public Sub SetBorder(ByVal line As BorderLine, ByVal borders As Borders)
            mBorder = If(line IsNot Nothing AndAlso line.mStyle <> BorderLineStyle.None AndAlso borders <> 0, line, Nothing)
            mT.OnChanged()
        End Sub
    End Class

    ''' <summary>テンプレートのセル範囲：書いた値が範囲のセルすべてに入る。</summary>
    Public Class TemplateCellRange
        Private ReadOnly mCells As List(Of TemplateCell)
        Friend Sub New(ByVal cells As List(Of TemplateCell))
            mCells = cells
        End Sub
        Public WriteOnly Property Font As Font
            Set(ByVal value As Font)
                mCells.ForEach(Sub(c) c.Font = value)
            End Set
        End Property
        Public WriteOnly Property Editor As Editors.GridEditor
            Set(ByVal value As Editors.GridEditor)
                mCells.ForEach(Sub(c) c.Editor = value)
            End Set
        End Property
        Public WriteOnly Property Enabled As Boolean
            Set(ByVal value As Boolean)
                mCells.ForEach(Sub(c) c.Enabled = value)
            End Set
        End Property
        Public WriteOnly Property DisabledForeColor As Color
            Set(ByVal value As Color)
                mCells.ForEach(Sub(c) c.DisabledForeColor = value)
            End Set
        End Property
        Public Sub SetBorder(ByVal line As BorderLine, ByVal borders As Borders)
            mCells.ForEach(Sub(c) c.SetBorder(line, borders))
        End Sub
    End Class

    Public Class TemplateCellCollection
        Private ReadOnly mT As Template
        Friend Sub New(ByVal t As Template)
            mT = t
        End Sub
        ''' <summary>Cells(列, 段)。段は 0 のみ。</summary>
        Default Public ReadOnly Property Item(ByVal column As Integer, ByVal row As Integer) As TemplateCell
            Get
                ' Every template row here has only one line of cells, so any line index other than
                ' 0 throws; in the vendor's multi-row sheet, one row of the template can span
                ' several lines, and those other line indexes are valid.
                If row <> 0 Then Throw New ArgumentOutOfRangeException(NameOf(row))
                Return mT.mCols(column).Cell
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal column1 As Integer, ByVal row1 As Integer, ByVal column2 As Integer, ByVal row2 As Integer) As TemplateCellRange
            Get
                Dim l As New List(Of TemplateCell)
                For c As Integer = column1 To column2
                    For r As Integer = row1 To row2
                        l.Add(Item(c, r))
                    Next
                Next
                Return New TemplateCellRange(l)
            End Get
        End Property
    End Class

    ''' <summary>見出しセル。Caption と Value は同じ文字。</summary>
    Public Class HeaderCell
        Private ReadOnly mT As Template
        Private mCaption As Object
        Private mBack As Color = SystemColors.Control
        Private mFore As Color = SystemColors.ControlText
        Private mFont As Font
        Friend Sub New(ByVal t As Template)
            mT = t
        End Sub
        Public Property Caption As Object
            Get
                Return mCaption
            End Get
            Set(ByVal value As Object)
                mCaption = value : mT.OnChanged()
            End Set
        End Property
        Public Property Value As Object
            Get
                Return mCaption
            End Get
            Set(ByVal value As Object)
                Caption = value
            End Set
        End Property
        Public Property BackColor As Color
            Get
                Return mBack
            End Get
            Set(ByVal value As Color)
                mBack = value : mT.OnChanged()
            End Set
        End Property
        Public Property ForeColor As Color
            Get
                Return mFore
            End Get
            Set(ByVal value As Color)
                mFore = value : mT.OnChanged()
            End Set
        End Property
        Public Property Font As Font
            Get
                Return mFont
            End Get
            Set(ByVal value As Font)
                mFont = value : mT.OnChanged()
            End Set
        End Property
    End Class

    Public Class HeaderRange
        Private ReadOnly mCells As List(Of HeaderCell)
        Friend Sub New(ByVal cells As List(Of HeaderCell))
            mCells = cells
        End Sub
        Public WriteOnly Property BackColor As Color
            Set(ByVal value As Color)
                mCells.ForEach(Sub(c) c.BackColor = value)
            End Set
        End Property
        Public WriteOnly Property ForeColor As Color
            Set(ByVal value As Color)
                mCells.ForEach(Sub(c) c.ForeColor = value)
            End Set
        End Property
        Public WriteOnly Property Font As Font
            Set(ByVal value As Font)
                mCells.ForEach(Sub(c) c.Font = value)
            End Set
        End Property
    End Class

    ''' <summary>列見出し：見出しセル、列数、列幅、見出し行の高さ（0 で隠す）、結合。</summary>
    Public Class ColumnHeaderCollection
        Private ReadOnly mT As Template
        ''' <summary>アクティブセルの列の見出しを強調する。</summary>
        Public Property Highlight As Boolean = True
        Friend Sub New(ByVal t As Template)
            mT = t
        End Sub
        Default Public ReadOnly Property Item(ByVal column As Integer, ByVal row As Integer) As HeaderCell
            Get
                Return mT.mCols(column).Heads(row)
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal column1 As Integer, ByVal row1 As Integer, ByVal column2 As Integer, ByVal row2 As Integer) As HeaderRange
            Get
                Dim l As New List(Of HeaderCell)
                For c As Integer = column1 To column2
                    For r As Integer = row1 To row2
                        l.Add(Item(c, r))
                    Next
                Next
                Return New HeaderRange(l)
            End Get
        End Property
        ''' <summary>列数。増やすと空の列が右に付き、減らすと右の列とそれに掛かる結合が消える。</summary>
        Public Property MaxColumns As Integer
            Get
                Return mT.mCols.Count
            End Get
            Set(ByVal value As Integer)
                Do While mT.mCols.Count < value
                    mT.AddColumn()
                Loop
                If mT.mCols.Count > value Then
                    mT.mCols.RemoveRange(value, mT.mCols.Count - value)
                    mT.mMerges.RemoveAll(Function(m) m.Column2 >= value)
                End If
                mT.OnChanged()
            End Set
        End Property
        Public Sub SetColumnWidth(ByVal column As Integer, ByVal width As Integer)
            mT.mCols(column).Width = width
            mT.OnChanged()
        End Sub
        Public Sub SetRowHeight(ByVal row As Integer, ByVal height As Integer)
            mT.mHeadH(row) = height
            mT.OnChanged()
        End Sub
        ''' <summary>範囲を 1 つの見出しにする（左上のセルを表示）。重なる結合は置き換える。</summary>
        Public Sub Merge(ByVal range As TRange)
            mT.mMerges.RemoveAll(Function(m) m.Intersects(range))
            mT.mMerges.Add(range)
            mT.OnChanged()
        End Sub
    End Class

    '==================== シート ====================

    ''' <summary>シートの 1 行：キーごとの値と背景色。</summary>
    Public Class MRow
        Private ReadOnly mSheet As MultiRowSheet
        Friend ReadOnly mValues As New Dictionary(Of String, Object)
        Private mBack As Color = Color.Empty
        Friend Sub New(ByVal sheet As MultiRowSheet)
            mSheet = sheet
        End Sub
        Public Property BackColor As Color
            Get
                Return mBack
            End Get
            Set(ByVal value As Color)
                mBack = value : mSheet.Invalidate()
            End Set
        End Property
    End Class

    Public Class MRowCollection
        Private ReadOnly mList As List(Of MRow)
        Friend Sub New(ByVal list As List(Of MRow))
            mList = list
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return mList.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As MRow
            Get
                Return mList(index)
            End Get
        End Property
    End Class

    ''' <summary>シートのセル（行, キー）。行の後ろに書くと AllowUserToAddMRows の間は行が足される。</summary>
    Public Class Cell
        Private ReadOnly mSheet As MultiRowSheet
        Private ReadOnly mRow As Integer
        Private ReadOnly mKey As String
        Friend Sub New(ByVal sheet As MultiRowSheet, ByVal row As Integer, ByVal key As String)
            mSheet = sheet : mRow = row : mKey = key
        End Sub
        Public Property Value As Object
            Get
                Dim v As Object = Nothing
                If mRow < mSheet.mRowList.Count Then mSheet.mRowList(mRow).mValues.TryGetValue(mKey, v)
                Return v
            End Get
            Set(ByVal value As Object)
                If mSheet.Template.IndexOfKey(mKey) < 0 Then Throw New ArgumentException("セルのキーがありません: " & mKey)
                If mRow < 0 OrElse (mRow >= mSheet.mRowList.Count AndAlso Not mSheet.AllowUserToAddMRows) Then Throw New ArgumentOutOfRangeException("row", mRow, "行がありません")
                If mRow >= mSheet.mRowList.Count Then mSheet.MaxMRows = mRow + 1
                mSheet.mRowList(mRow).mValues(mKey) = value
                mSheet.Invalidate()
            End Set
        End Property
    End Class

    Public Class RowHeaderInfo
        ''' <summary>行見出しの列数（行の左に灰色の欄）。</summary>
        Public Property MaxMHeaders As Integer
        Public Property AllowResize As DirectionMode
    End Class

    Public Class RowFooterInfo
        ''' <summary>行フッタの列数（行の右端に灰色の欄）。</summary>
        Public Property MaxMFooters As Integer
    End Class

    ''' <summary>キーと動作の組。セルを編集しないので動作は記録だけ。</summary>
    Public Class ShortcutCollection
        Private ReadOnly mMap As New Dictionary(Of Keys, MKeyAction())
        Public Sub Add(ByVal key As Keys, ByVal actions() As MKeyAction)
            mMap(key) = actions
        End Sub
    End Class

    Public Class MultiRowSheet
        Inherits Control
        Implements ISupportInitialize

        Private Const HDW As Integer = 16               '行見出し・行フッタ 1 列の幅
        Private mTemplate As Template
        Private mData As TemplateData
        Friend ReadOnly mRowList As New List(Of MRow)
        Private mActive As MPosition
        Private mRedraw As Boolean = True
        Private mFreezeCols, mFreezeRows As Integer
        Private mFreezeLine As New GridLine(Color.Black)
        Private mScrollBars As Global.System.Windows.Forms.ScrollBars = Global.System.Windows.Forms.ScrollBars.Both
        Private mColorPattern() As Color
        Private ReadOnly mH As New HScrollBar With {.Visible = False}
        Private ReadOnly mV As New VScrollBar With {.Visible = False}

        Public Event CellClick(ByVal sender As Object, ByVal e As MClickEventArgs)

        Public ReadOnly Property MRows As MRowCollection
        Public ReadOnly Property RowHeaders As New RowHeaderInfo
        Public ReadOnly Property RowFooters As New RowFooterInfo
        Public ReadOnly Property Shortcuts As New ShortcutCollection
        ''' <summary>True の間、行の後ろのセルに書くと行が足される。</summary>
        Public Property AllowUserToAddMRows As Boolean

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            MRows = New MRowCollection(mRowList)
            Template = New Template
            Controls.Add(mH)
            Controls.Add(mV)
            AddHandler mH.ValueChanged, Sub() Invalidate()
            AddHandler mV.ValueChanged, Sub() Invalidate()
        End Sub

        Public Property Data As TemplateData
            Get
                Return mData
            End Get
            Set(ByVal value As TemplateData)
                mData = value
                Dim hl As Boolean = mTemplate.ColumnHeaders.Highlight
                Template = value.CreateTemplate()
                mTemplate.ColumnHeaders.Highlight = hl
            End Set
        End Property

        Public Property Template As Template
            Get
                Return mTemplate
            End Get
            Set(ByVal value As Template)
                If mTemplate IsNot Nothing Then RemoveHandler mTemplate.Changed, AddressOf TemplateChanged
                mTemplate = value
                AddHandler mTemplate.Changed, AddressOf TemplateChanged
                TemplateChanged()
            End Set
        End Property

        Public ReadOnly Property ColumnHeaders As ColumnHeaderCollection
            Get
                Return mTemplate.ColumnHeaders
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal mRow As Integer, ByVal key As String) As Cell
            Get
                Return New Cell(Me, mRow, key)
            End Get
        End Property

        Public Property MaxMRows As Integer
            Get
                Return mRowList.Count
            End Get
            Set(ByVal value As Integer)
                Do While mRowList.Count < value
                    mRowList.Add(New MRow(Me))
                Loop
                If mRowList.Count > value Then mRowList.RemoveRange(value, mRowList.Count - value)
                If mActive.MRow >= value Then mActive.MRow = Math.Max(0, value - 1)
                TemplateChanged()
            End Set
        End Property

        ''' <summary>全行の値と背景色を消す（行数はそのまま）。</summary>
        Public Sub Clear()
            For Each r As MRow In mRowList
                r.mValues.Clear()
                r.BackColor = Color.Empty
            Next
            Invalidate()
        End Sub

        ''' <summary>False の間は描かない。</summary>
        Public Property Redraw As Boolean
            Get
                Return mRedraw
            End Get
            Set(ByVal value As Boolean)
                mRedraw = value
                If value Then TemplateChanged()
            End Set
        End Property

        Public Property ActivePosition As MPosition
            Get
                Return mActive
            End Get
            Set(ByVal value As MPosition)
                mActive = value
                Invalidate()
            End Set
        End Property

        Public ReadOnly Property ActiveMRowIndex As Integer
            Get
                Return mActive.MRow
            End Get
        End Property

        Public Property FreezeColumns As Integer
            Get
                Return mFreezeCols
            End Get
            Set(ByVal value As Integer)
                mFreezeCols = value : TemplateChanged()
            End Set
        End Property

        Public Property FreezeMRows As Integer
            Get
                Return mFreezeRows
            End Get
            Set(ByVal value As Integer)
                mFreezeRows = value : TemplateChanged()
            End Set
        End Property

        Public Property FreezeLine As GridLine
            Get
                Return mFreezeLine
            End Get
            Set(ByVal value As GridLine)
                mFreezeLine = value : Invalidate()
            End Set
        End Property

        Public Property ScrollBars As Global.System.Windows.Forms.ScrollBars
            Get
                Return mScrollBars
            End Get
            Set(ByVal value As Global.System.Windows.Forms.ScrollBars)
                mScrollBars = value : TemplateChanged()
            End Set
        End Property

        ''' <summary>背景色を決めていない行の背景色の繰り返し。</summary>
        Public Property MRowColorPattern As Color()
            Get
                Return mColorPattern
            End Get
            Set(ByVal value As Color())
                mColorPattern = value : Invalidate()
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            TemplateChanged()
        End Sub

        '---------- 配置 ----------

        Private ReadOnly Property HeadW As Integer
            Get
                Return RowHeaders.MaxMHeaders * HDW
            End Get
        End Property

        Private ReadOnly Property HeadH As Integer
            Get
                Return mTemplate.mHeadH.Sum()
            End Get
        End Property

        Private ReadOnly Property FrozenW As Integer
            Get
                Return mTemplate.mCols.Take(FrozenCols).Sum(Function(c) c.Width)
            End Get
        End Property

        Private ReadOnly Property FrozenCols As Integer
            Get
                Return Math.Min(mFreezeCols, mTemplate.mCols.Count)
            End Get
        End Property

        Private ReadOnly Property FrozenRows As Integer
            Get
                Return Math.Min(mFreezeRows, mRowList.Count)
            End Get
        End Property

        '内側（枠とスクロールバーを除く）
        Private ReadOnly Property View As Rectangle
            Get
                Return New Rectangle(1, 1, ClientSize.Width - 2 - If(mV.Visible, mV.Width, 0), ClientSize.Height - 2 - If(mH.Visible, mH.Height, 0))
            End Get
        End Property

        Private Sub TemplateChanged()
            If Not mRedraw Then Return
            '固定でない部分の幅・行数とスクロールバー
            Dim scrollW As Integer = mTemplate.mCols.Skip(FrozenCols).Sum(Function(c) c.Width) + RowFooters.MaxMFooters * HDW
            Dim scrollRows As Integer = mRowList.Count - FrozenRows
            Dim rh As Integer = Math.Max(1, mTemplate.mRowH)
            Dim needH, needV As Boolean
            For i As Integer = 1 To 2
                Dim w As Integer = ClientSize.Width - 2 - HeadW - FrozenW - If(needV, mV.Width, 0)
                Dim h As Integer = ClientSize.Height - 2 - HeadH - FrozenRows * rh - If(needH, mH.Height, 0)
                needH = (mScrollBars And Global.System.Windows.Forms.ScrollBars.Horizontal) <> 0 AndAlso scrollW > w
                needV = (mScrollBars And Global.System.Windows.Forms.ScrollBars.Vertical) <> 0 AndAlso scrollRows * rh > h
            Next
            mH.Visible = needH
            mV.Visible = needV
            mH.SetBounds(1, ClientSize.Height - 1 - mH.Height, ClientSize.Width - 2 - If(needV, mV.Width, 0), mH.Height)
            mV.SetBounds(ClientSize.Width - 1 - mV.Width, 1, mV.Width, ClientSize.Height - 2 - If(needH, mH.Height, 0))
            Dim vw As Integer = Math.Max(1, View.Width - HeadW - FrozenW)
            mH.Maximum = Math.Max(0, scrollW - 1) : mH.LargeChange = vw : mH.SmallChange = 20
            If mH.Value > Math.Max(0, scrollW - vw) Then mH.Value = Math.Max(0, scrollW - vw)
            Dim vr As Integer = Math.Max(1, (View.Height - HeadH - FrozenRows * rh) \ rh)
            mV.Maximum = Math.Max(0, scrollRows - 1) : mV.LargeChange = vr : mV.SmallChange = 1
            If mV.Value > Math.Max(0, scrollRows - vr) Then mV.Value = Math.Max(0, scrollRows - vr)
            Invalidate()
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            TemplateChanged()
        End Sub

        '列の左端 x（固定列はそのまま、ほかは横スクロール分ずらす）
        Private Function ColX(ByVal col As Integer) As Integer
            Dim x As Integer = View.X + HeadW + mTemplate.mCols.Take(col).Sum(Function(c) c.Width)
            Return If(col < FrozenCols, x, x - If(mH.Visible, mH.Value, 0))
        End Function

        '行の上端 y（固定行はそのまま、ほかは縦スクロール分ずらす）
        Private Function RowY(ByVal row As Integer) As Integer
            Dim y As Integer = View.Y + HeadH + row * mTemplate.mRowH
            Return If(row < FrozenRows, y, y - If(mV.Visible, mV.Value, 0) * mTemplate.mRowH)
        End Function

        '---------- 描画 ----------

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            If Not mRedraw Then Return
            Dim g As Graphics = e.Graphics
            Dim t As Template = mTemplate
            Dim vw As Rectangle = View
            g.Clear(SystemColors.AppWorkspace)
            Dim fc As Integer = FrozenCols, fr As Integer = FrozenRows
            Dim xF As Integer = vw.X + HeadW + FrozenW
            Dim yH As Integer = vw.Y + HeadH
            Dim yF As Integer = yH + fr * t.mRowH
            Dim nc As Integer = t.mCols.Count

            '列の帯（固定・スクロール）ごとに、見出し・固定行・ほかの行を切り抜いて描く
            For band As Integer = 0 To 1
                Dim c0 As Integer = If(band = 0, 0, fc), c1 As Integer = If(band = 0, fc, nc)
                Dim bx0 As Integer = If(band = 0, vw.X + HeadW, xF), bx1 As Integer = If(band = 0, xF, vw.Right)
                If bx1 <= bx0 Then Continue For
                g.SetClip(New Rectangle(bx0, vw.Y, bx1 - bx0, HeadH))
                DrawHeaders(g, c0, c1)
                For rb As Integer = 0 To 1
                    Dim r0 As Integer = If(rb = 0, 0, fr), r1 As Integer = If(rb = 0, fr, mRowList.Count)
                    Dim by0 As Integer = If(rb = 0, yH, yF), by1 As Integer = If(rb = 0, yF, vw.Bottom)
                    If by1 <= by0 Then Continue For
                    g.SetClip(New Rectangle(bx0, by0, bx1 - bx0, by1 - by0))
                    For r As Integer = r0 To r1 - 1
                        Dim y As Integer = RowY(r)
                        If y > by1 OrElse y + t.mRowH < by0 Then Continue For
                        For c As Integer = c0 To c1 - 1
                            DrawCell(g, r, c, New Rectangle(ColX(c), y, t.mCols(c).Width, t.mRowH))
                        Next
                        If band = 1 AndAlso RowFooters.MaxMFooters > 0 Then
                            DrawBox(g, New Rectangle(ColX(nc), y, RowFooters.MaxMFooters * HDW, t.mRowH), SystemColors.Control)
                        End If
                    Next
                Next
            Next

            '行見出し（アクティブ行に印）
            If HeadW > 0 Then
                g.SetClip(New Rectangle(vw.X, vw.Y, HeadW, vw.Height))
                DrawBox(g, New Rectangle(vw.X, vw.Y, HeadW, HeadH), SystemColors.Control)
                For r As Integer = 0 To mRowList.Count - 1
                    Dim y As Integer = RowY(r)
                    If r >= fr AndAlso y < yF Then Continue For
                    Dim rc As New Rectangle(vw.X, y, HeadW, t.mRowH)
                    DrawBox(g, rc, SystemColors.Control)
                    If r = mActive.MRow AndAlso Focused Then
                        Dim cy As Integer = y + t.mRowH \ 2
                        g.FillPolygon(Brushes.Black, {New Point(rc.X + 4, cy - 4), New Point(rc.X + 4, cy + 4), New Point(rc.X + 9, cy)})
                    End If
                Next
            End If

            g.ResetClip()
            '固定の境界線
            If Not mFreezeLine.mColor.IsEmpty Then
                Using p As New Pen(mFreezeLine.mColor, 2)
                    If fc > 0 Then g.DrawLine(p, xF, vw.Y, xF, vw.Bottom)
                    If fr > 0 Then g.DrawLine(p, vw.X, yF, vw.Right, yF)
                End Using
            End If
            'アクティブセル
            If mActive.MRow < mRowList.Count AndAlso mActive.Column < nc AndAlso Focused Then
                Dim y As Integer = RowY(mActive.MRow)
                If mActive.MRow < fr OrElse y >= yF Then
                    Dim x As Integer = ColX(mActive.Column)
                    If mActive.Column < fc OrElse x >= xF Then
                        Using p As New Pen(SystemColors.Highlight, 2)
                            g.DrawRectangle(p, x + 1, y + 1, t.mCols(mActive.Column).Width - 2, t.mRowH - 2)
                        End Using
                    End If
                End If
            End If
            ControlPaint.DrawBorder(g, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
        End Sub

        '見出しの列 c0～c1-1（結合は左上の列がこの帯にあれば 1 つの箱）
        Private Sub DrawHeaders(ByVal g As Graphics, ByVal c0 As Integer, ByVal c1 As Integer)
            Dim t As Template = mTemplate
            Dim ys As New List(Of Integer) From {View.Y}
            For Each h As Integer In t.mHeadH
                ys.Add(ys(ys.Count - 1) + h)
            Next
            For c As Integer = c0 To c1 - 1
                For r As Integer = 0 To t.mHeadH.Count - 1
                    Dim m As TRange = t.MergeAt(c, r)
                    Dim rc As Rectangle
                    If m Is Nothing Then
                        rc = New Rectangle(ColX(c), ys(r), t.mCols(c).Width, t.mHeadH(r))
                    ElseIf m.Column1 = c AndAlso m.Row1 = r Then
                        rc = New Rectangle(ColX(c), ys(r), t.mCols.Skip(c).Take(m.Column2 - c + 1).Sum(Function(x) x.Width), ys(Math.Min(m.Row2 + 1, t.mHeadH.Count)) - ys(r))
                    Else
                        Continue For
                    End If
                    If rc.Height <= 0 OrElse rc.Width <= 0 Then Continue For
                    Dim hc As HeaderCell = t.mCols(c).Heads(r)
                    Dim back As Color = hc.BackColor
                    If t.ColumnHeaders.Highlight AndAlso Focused AndAlso mActive.Column >= c AndAlso mActive.Column <= If(m Is Nothing, c, m.Column2) Then back = ControlPaint.Dark(back, 0.05F)
                    DrawBox(g, rc, back)
                    TextRenderer.DrawText(g, If(hc.Caption Is Nothing, "", hc.Caption.ToString()), If(hc.Font, Font), rc, hc.ForeColor,
                                          TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix)
                Next
            Next
        End Sub

        Private Sub DrawCell(ByVal g As Graphics, ByVal r As Integer, ByVal c As Integer, ByVal rc As Rectangle)
            Dim tc As TemplateCell = mTemplate.mCols(c).Cell
            Dim row As MRow = mRowList(r)
            Dim back As Color = row.BackColor
            If back.IsEmpty Then back = If(mColorPattern IsNot Nothing AndAlso mColorPattern.Length > 0, mColorPattern(r Mod mColorPattern.Length), SystemColors.Window)
            Using b As New SolidBrush(back)
                g.FillRectangle(b, rc)
            End Using
            Using p As New Pen(If(tc.mBorder Is Nothing, Color.Silver, tc.mBorder.mColor))
                g.DrawRectangle(p, rc.X, rc.Y, rc.Width - 1, rc.Height - 1)
            End Using
            Dim v As Object = Nothing
            If tc.Key = "" OrElse Not row.mValues.TryGetValue(tc.Key, v) OrElse v Is Nothing OrElse IsDBNull(v) Then Return
            Dim isNumber As Boolean = TypeOf v Is Decimal OrElse TypeOf v Is Double OrElse TypeOf v Is Single OrElse TypeOf v Is Integer OrElse TypeOf v Is Long OrElse TypeOf v Is Short
            Dim s As String = If(isNumber AndAlso tc.Editor IsNot Nothing AndAlso tc.Editor.Format <> "",
                                 DirectCast(v, IFormattable).ToString(tc.Editor.Format, Nothing), v.ToString())
            Dim fore As Color = If(tc.Enabled, SystemColors.WindowText, tc.DisabledForeColor)
            TextRenderer.DrawText(g, s, If(tc.Font, Font), Rectangle.Inflate(rc, -3, 0), fore,
                                  If(isNumber, TextFormatFlags.Right, TextFormatFlags.Left) Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix)
        End Sub

        Private Shared Sub DrawBox(ByVal g As Graphics, ByVal rc As Rectangle, ByVal back As Color)
            Using b As New SolidBrush(back)
                g.FillRectangle(b, rc)
            End Using
            g.DrawRectangle(SystemPens.ControlDark, rc.X, rc.Y, rc.Width - 1, rc.Height - 1)
        End Sub

        '---------- 操作 ----------

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
            Dim vw As Rectangle = View
            Dim yF As Integer = vw.Y + HeadH + FrozenRows * mTemplate.mRowH
            Dim xF As Integer = vw.X + HeadW + FrozenW
            If Not vw.Contains(e.Location) OrElse e.Y < vw.Y + HeadH OrElse e.X < vw.X + HeadW Then Return
            Dim row As Integer = -1, col As Integer = -1
            For r As Integer = 0 To mRowList.Count - 1
                Dim y As Integer = RowY(r)
                If (r < FrozenRows OrElse e.Y >= yF) AndAlso e.Y >= y AndAlso e.Y < y + mTemplate.mRowH Then row = r : Exit For
            Next
            For c As Integer = 0 To mTemplate.mCols.Count - 1
                Dim x As Integer = ColX(c)
                If (c < FrozenCols OrElse e.X >= xF) AndAlso e.X >= x AndAlso e.X < x + mTemplate.mCols(c).Width Then col = c : Exit For
            Next
            If row < 0 OrElse col < 0 Then Return
            ActivePosition = New MPosition(row, col, 0)
            Update()
            RaiseEvent CellClick(Me, New MClickEventArgs(row, col, 0))
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            If Not mV.Visible Then Return
            mV.Value = Math.Max(0, Math.Min(mV.Maximum - mV.LargeChange + 1, mV.Value - Math.Sign(e.Delta) * 3))
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
            MyBase.OnLostFocus(e)
            Invalidate()
        End Sub
    End Class

End Namespace

Namespace GrapeCity.Win.ElTabelle.Editors

    ''' <summary>セルの表示書式。Format が空でなければ数値をその書式で示す（例 "#,##0"）。</summary>
    Public Class GridEditor
        Public Property Format As String = ""
    End Class

End Namespace
