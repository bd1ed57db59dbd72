' Stand-in for the DataDynamics.ActiveReports report engine (its report class, layout loader,
' sections and controls, the rendered Document, the preview viewer, the printer and the PDF export),
' which no package registry serves. It is a plain engine: LoadLayout reads the program's own .rpx
' (a simple XML: <Report PaperWidth PaperHeight Margin> holding <Section Type Name Height>, each
' holding <TextBox|Label Name DataField Text Left Top Width Height Size Bold Align Summary> and
' <Line Name X1 Y1 X2 Y2 Weight>; lengths in mm, font sizes in points), Run raises the unbound
' report's events (DataInitialize, then FetchData per record, each section's Format before it is
' placed) and lays the sections out on pages; Document holds the drawn texts, lines and fills.
' The printer is a device: the stand-in writes the printed pages as a PDF file, named after the
' printer, into the folder SK5104_PRINT_DIR (default: the temp folder). PDF through PDFsharp with
' the IPA Gothic font (Debian fonts-ipafont-gothic).
Imports System.IO
Imports System.Xml
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf

Namespace DataDynamics.ActiveReports

    Public Class ActiveReport

        Public Class FetchEventArgs
            Inherits EventArgs
            Public Property EOF As Boolean = True
        End Class
        Public Delegate Sub FetchEventHandler(sender As Object, eArgs As FetchEventArgs)

        Public Event DataInitialize As EventHandler
        Public Event FetchData As FetchEventHandler

        Public ReadOnly Property Sections As New SectionCollection
        Public ReadOnly Property Fields As New FieldCollection
        Public ReadOnly Property Document As New Global.DataDynamics.ActiveReports.Document.Document

        Private mPaperW As Single = 297, mPaperH As Single = 210, mMargin As Single = 10
        Private mPage As Global.DataDynamics.ActiveReports.Document.Page
        Private mY As Single

        Public Sub LoadLayout(t As Type, resourceName As String)
            Dim xd As New XmlDocument
            Using s As Stream = t.Assembly.GetManifestResourceStream(resourceName)
                If s Is Nothing Then Throw New FileNotFoundException("layout not found: " & resourceName)
                xd.Load(s)
            End Using
            Dim r As XmlElement = xd.DocumentElement
            mPaperW = Num(r, "PaperWidth", 297) : mPaperH = Num(r, "PaperHeight", 210) : mMargin = Num(r, "Margin", 10)
            Sections.Clear()
            For Each xs As XmlElement In r.SelectNodes("Section")
                Dim sec As Section
                Select Case xs.GetAttribute("Type")
                    Case "PageHeader" : sec = New PageHeader
                    Case "PageFooter" : sec = New PageFooter
                    Case "GroupHeader" : sec = New GroupHeader
                    Case "GroupFooter" : sec = New GroupFooter
                    Case Else : sec = New Detail
                End Select
                sec.Name = xs.GetAttribute("Name")
                sec.Height = Num(xs, "Height", 0)
                For Each xc As XmlElement In xs.SelectNodes("*")
                    Dim c As ARControl
                    If xc.Name = "Line" Then
                        c = New Line With {.X1 = Num(xc, "X1", 0), .Y1 = Num(xc, "Y1", 0), .X2 = Num(xc, "X2", 0), .Y2 = Num(xc, "Y2", 0), .LineWeight = Num(xc, "Weight", 1)}
                    Else
                        Dim tc As TextControl = If(xc.Name = "Label", CType(New Label, TextControl), New TextBox)
                        tc.Left = Num(xc, "Left", 0) : tc.Top = Num(xc, "Top", 0) : tc.Width = Num(xc, "Width", 0) : tc.Height = Num(xc, "Height", 0)
                        tc.Text = xc.GetAttribute("Text") : tc.DataField = xc.GetAttribute("DataField")
                        tc.FontSize = Num(xc, "Size", 9) : tc.Bold = (xc.GetAttribute("Bold") = "1")
                        tc.Alignment = If(xc.HasAttribute("Align"), xc.GetAttribute("Align"), "Left")
                        tc.Summary = xc.GetAttribute("Summary")
                        c = tc
                    End If
                    c.Name = xc.GetAttribute("Name")
                    sec.Controls.Add(c)
                Next
                Sections.Add(sec)
            Next
        End Sub

        Private Shared Function Num(e As XmlElement, name As String, def As Single) As Single
            If Not e.HasAttribute(name) Then Return def
            Return Single.Parse(e.GetAttribute(name), Globalization.CultureInfo.InvariantCulture)
        End Function

        ' DataInitialize, then per record FetchData and the sections' Format; page header and footer on every page,
        ' the group headers (no grouping field: one group for the whole report) before the first detail, the
        ' group footers after the last.
        Public Sub Run()
            Document.Pages.Clear()
            Document.Bookmarks.Clear()
            Fields.Clear()
            mPage = Nothing
            RaiseEvent DataInitialize(Me, EventArgs.Empty)
            Dim started As Boolean = False
            Do
                Dim e As New FetchEventArgs
                RaiseEvent FetchData(Me, e)
                If e.EOF Then Exit Do
                If Not started Then StartReport() : started = True
                For Each sec As Section In Sections
                    If TypeOf sec Is Detail Then Place(sec)
                Next
            Loop
            If Not started Then StartReport()
            For Each sec As Section In Sections
                If TypeOf sec Is GroupFooter Then Place(sec)
            Next
            EndPage()
            Dim n As Integer = Document.Pages.Count
            For i As Integer = 0 To n - 1
                For Each it As Global.DataDynamics.ActiveReports.Document.PageItem In Document.Pages(i).Items
                    If it.Summary = "PageNumber" Then it.Text = CStr(i + 1)
                    If it.Summary = "PageCount" Then it.Text = CStr(n)
                Next
            Next
        End Sub

        Private Sub StartReport()
            NewPage()
            For Each sec As Section In Sections
                If TypeOf sec Is GroupHeader Then Place(sec)
            Next
        End Sub

        Private Function FooterHeight() As Single
            For Each sec As Section In Sections
                If TypeOf sec Is PageFooter AndAlso sec.Visible Then Return sec.Height
            Next
            Return 0
        End Function

        Private Sub NewPage()
            mPage = New Global.DataDynamics.ActiveReports.Document.Page(mPaperW, mPaperH)
            Document.Pages.Add(mPage)
            mY = mMargin
            For Each sec As Section In Sections
                If TypeOf sec Is PageHeader Then FormatSection(sec) : Draw(sec)
            Next
        End Sub

        Private Sub EndPage()
            For Each sec As Section In Sections
                If TypeOf sec Is PageFooter Then
                    FormatSection(sec)
                    mY = mPaperH - mMargin - sec.Height
                    Draw(sec)
                End If
            Next
        End Sub

        Private Sub Place(sec As Section)
            FormatSection(sec)
            If Not sec.Visible Then sec.mBookmarks.Clear() : Exit Sub
            If mY + sec.Height > mPaperH - mMargin - FooterHeight() + 0.01 Then EndPage() : NewPage()
            Draw(sec)
        End Sub

        ' binds the controls to their fields, then raises Format
        Private Sub FormatSection(sec As Section)
            For Each c As ARControl In sec.Controls
                Dim tc As TextControl = TryCast(c, TextControl)
                If tc IsNot Nothing AndAlso tc.DataField <> "" Then
                    Dim v As Object = Fields(tc.DataField).Value
                    tc.Text = If(v Is Nothing OrElse IsDBNull(v), "", v.ToString)
                End If
            Next
            sec.RaiseFormat()
        End Sub

        Private Sub Draw(sec As Section)
            If Not sec.Visible Then sec.mBookmarks.Clear() : Exit Sub
            Dim x0 As Single = mMargin, y0 As Single = mY
            If sec.BackColor.A > 0 Then mPage.Items.Add(New Global.DataDynamics.ActiveReports.Document.PageItem With {.Kind = "Fill", .X = x0, .Y = y0, .W = mPaperW - 2 * mMargin, .H = sec.Height, .Color = sec.BackColor})
            For Each c As ARControl In sec.Controls
                If Not c.Visible Then Continue For
                Dim it As New Global.DataDynamics.ActiveReports.Document.PageItem With {.Name = c.Name}
                If TypeOf c Is Line Then
                    Dim l As Line = CType(c, Line)
                    it.Kind = "Line" : it.X = x0 + l.X1 : it.Y = y0 + l.Y1 : it.W = l.X2 - l.X1 : it.H = l.Y2 - l.Y1 : it.Weight = l.LineWeight
                Else
                    Dim t As TextControl = CType(c, TextControl)
                    it.Kind = "Text" : it.X = x0 + t.Left : it.Y = y0 + t.Top : it.W = t.Width : it.H = t.Height
                    it.Text = t.Text : it.Size = t.FontSize : it.Bold = t.Bold : it.Align = t.Alignment : it.Summary = t.Summary
                End If
                mPage.Items.Add(it)
            Next
            For Each b As String In sec.mBookmarks
                Document.Bookmarks.Add(New Global.DataDynamics.ActiveReports.Document.Bookmark With {.Label = b, .PageNumber = Document.Pages.Count})
            Next
            sec.mBookmarks.Clear()
            mY += sec.Height
        End Sub
    End Class

    Public Class SectionCollection
        Inherits List(Of Section)
        Default Public Overloads ReadOnly Property Item(name As String) As Section
            Get
                Dim s As Section = Find(Function(x) x.Name = name)
                If s Is Nothing Then Throw New KeyNotFoundException("section " & name)
                Return s
            End Get
        End Property
    End Class

    Public MustInherit Class Section
        Public Property Name As String
        ''' <summary>
        ''' Section and control lengths are in millimetres in this stub, whereas ActiveReports sizes
        ''' sections and controls in inches.
        ''' </summary>
        Public Property Height As Single
        Public Property Visible As Boolean = True
        Public Property BackColor As Color = Color.Transparent
        Public ReadOnly Property Controls As New List(Of ARControl)
        Public Event Format As EventHandler
        Friend ReadOnly mBookmarks As New List(Of String)

        Public Sub AddBookmark(label As String)
            mBookmarks.Add(label)
        End Sub

        Friend Sub RaiseFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class PageHeader
        Inherits Section
    End Class
    Public Class PageFooter
        Inherits Section
    End Class
    Public Class GroupHeader
        Inherits Section
    End Class
    Public Class GroupFooter
        Inherits Section
    End Class
    Public Class Detail
        Inherits Section
    End Class

    Public MustInherit Class ARControl
        Public Property Name As String
        Public Property Visible As Boolean = True
    End Class

    Public MustInherit Class TextControl
        Inherits ARControl
        Public Property Text As String = ""
        Public Property DataField As String = ""
        Public Property Left As Single
        Public Property Top As Single
        Public Property Width As Single
        Public Property Height As Single
        Public Property FontSize As Single = 9
        Public Property Bold As Boolean
        Public Property Alignment As String = "Left"   ' Left / Center / Right
        Public Property Summary As String = ""         ' PageNumber / PageCount
    End Class

    Public Class TextBox
        Inherits TextControl
    End Class

    Public Class Label
        Inherits TextControl
    End Class

    Public Class Line
        Inherits ARControl
        Public Property X1 As Single
        Public Property Y1 As Single
        Public Property X2 As Single
        Public Property Y2 As Single
        Public Property LineWeight As Single = 1
    End Class

    Public Class Field
        Public Property Name As String
        Public Property Value As Object
    End Class

    Public Class FieldCollection
        Private ReadOnly mItems As New Dictionary(Of String, Field)
        Public Sub Add(name As String)
            mItems.Add(name, New Field With {.Name = name})
        End Sub
        Default Public ReadOnly Property Item(name As String) As Field
            Get
                Return mItems(name)
            End Get
        End Property
        Friend Sub Clear()
            mItems.Clear()
        End Sub
    End Class

End Namespace

Namespace DataDynamics.ActiveReports.Document

    Public Class Document
        Public ReadOnly Property Pages As New List(Of Page)
        Public ReadOnly Property Bookmarks As New List(Of Bookmark)
        Public ReadOnly Property Printer As New Printer

        ' prints every page on Printer (the dialogs are not shown by the stand-in)
        Public Sub Print(showPrintDialog As Boolean, showStatusDialog As Boolean)
            Printer.Output(Me)
        End Sub
    End Class

    Public Class Bookmark
        Public Property Label As String
        Public Property PageNumber As Integer
    End Class

    Public Class Page
        Public ReadOnly Property Width As Single      ' mm
        Public ReadOnly Property Height As Single     ' mm
        Public ReadOnly Property Items As New List(Of PageItem)
        Public Sub New(w As Single, h As Single)
            Width = w : Height = h
        End Sub
    End Class

    ' one drawn thing at its place on the page (mm): Kind Text (box X,Y,W,H), Line (from X,Y by W,H) or Fill
    Public Class PageItem
        Public Property Kind As String
        Public Property Name As String
        Public Property X As Single
        Public Property Y As Single
        Public Property W As Single
        Public Property H As Single
        Public Property Text As String
        Public Property Size As Single
        Public Property Bold As Boolean
        Public Property Align As String
        Public Property Summary As String
        Public Property Weight As Single
        Public Property Color As Color
    End Class

    ' The printer: writes the printed pages as <printer name>_<time>.pdf into SK5104_PRINT_DIR (default the temp folder).
    Public Class Printer
        Public Property PrinterName As String = ""

        Friend Sub Output(doc As Document)
            Dim dir As String = Environment.GetEnvironmentVariable("SK5104_PRINT_DIR")
            If String.IsNullOrEmpty(dir) Then dir = Path.GetTempPath()
            Directory.CreateDirectory(dir)
            Dim nm As String = If(PrinterName = "", "DefaultPrinter", PrinterName)
            For Each ch As Char In Path.GetInvalidFileNameChars()
                nm = nm.Replace(ch, "_"c)
            Next
            Call New Global.DataDynamics.ActiveReports.Export.Pdf.PdfExport().Export(doc, Path.Combine(dir, nm & "_" & Now.ToString("yyyyMMdd_HHmmss_fff") & ".pdf"))
        End Sub
    End Class

    Friend Module PageRenderer
        Friend Const FontName As String = "IPAGothic"

        ' draws a page on GDI+ in mm world units (the caller sets the transform)
        Friend Sub DrawGdi(g As Graphics, p As Page)
            For Each it As PageItem In p.Items
                Select Case it.Kind
                    Case "Fill"
                        Using b As New SolidBrush(it.Color)
                            g.FillRectangle(b, it.X, it.Y, it.W, it.H)
                        End Using
                    Case "Line"
                        Using pen As New Pen(Color.Black, it.Weight * 0.2F)
                            g.DrawLine(pen, it.X, it.Y, it.X + it.W, it.Y + it.H)
                        End Using
                    Case "Text"
                        If String.IsNullOrEmpty(it.Text) Then Continue For
                        Using f As New Font(FontName, it.Size * 25.4F / 72, If(it.Bold, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.World),
                              sf As New StringFormat(StringFormatFlags.NoWrap)
                            sf.Alignment = If(it.Align = "Right", StringAlignment.Far, If(it.Align = "Center", StringAlignment.Center, StringAlignment.Near))
                            sf.LineAlignment = StringAlignment.Center
                            g.DrawString(it.Text, f, Brushes.Black, New RectangleF(it.X, it.Y, it.W, it.H), sf)
                        End Using
                End Select
            Next
        End Sub
    End Module

End Namespace

Namespace DataDynamics.ActiveReports.Export.Pdf

    Public Class PdfExport
        Private Const PT As Double = 72 / 25.4

        Public Sub Export(doc As Global.DataDynamics.ActiveReports.Document.Document, filePath As String)
            IpaFontResolver.Install()
            Using pdf As New PdfDocument
                For Each p As Global.DataDynamics.ActiveReports.Document.Page In doc.Pages
                    Dim pg As PdfPage = pdf.AddPage()
                    pg.Width = XUnit.FromMillimeter(p.Width) : pg.Height = XUnit.FromMillimeter(p.Height)
                    Using g As XGraphics = XGraphics.FromPdfPage(pg)
                        For Each it As Global.DataDynamics.ActiveReports.Document.PageItem In p.Items
                            Dim r As New XRect(it.X * PT, it.Y * PT, it.W * PT, it.H * PT)
                            Select Case it.Kind
                                Case "Fill"
                                    g.DrawRectangle(New XSolidBrush(XColor.FromArgb(it.Color.ToArgb)), r)
                                Case "Line"
                                    g.DrawLine(New XPen(XColors.Black, it.Weight * 0.2 * PT), r.X, r.Y, r.X + r.Width, r.Y + r.Height)
                                Case "Text"
                                    If String.IsNullOrEmpty(it.Text) Then Continue For
                                    ' Every text is drawn in IPA Gothic at the control's point
                                    ' size. In ActiveReports each text control carries its own
                                    ' Font, which this stub does not model.
                                    Dim f As New XFont(Global.DataDynamics.ActiveReports.Document.PageRenderer.FontName, it.Size,
                                                       If(it.Bold, XFontStyleEx.Bold, XFontStyleEx.Regular), New XPdfFontOptions(PdfFontEncoding.Unicode))
                                    Dim st As XGraphicsState = g.Save()
                                    g.IntersectClip(r)
                                    g.DrawString(it.Text, f, XBrushes.Black, r,
                                                 If(it.Align = "Right", XStringFormats.CenterRight, If(it.Align = "Center", XStringFormats.Center, XStringFormats.CenterLeft)))
                                    g.Restore(st)
                            End Select
                        Next
                    End Using
                Next
                pdf.Save(filePath)
            End Using
        End Sub
    End Class

    ' hands PDFsharp the IPA Gothic font for every face
    Friend Class IpaFontResolver
        Implements IFontResolver
        Private Const FontPath As String = "/usr/share/fonts/opentype/ipafont-gothic/ipag.ttf"
        Private Shared mBytes As Byte()

        Friend Shared Sub Install()
            If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New IpaFontResolver
        End Sub

        Public Function ResolveTypeface(familyName As String, bold As Boolean, italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            Return New FontResolverInfo("IPAGothic", bold, italic)
        End Function

        Public Function GetFont(faceName As String) As Byte() Implements IFontResolver.GetFont
            If mBytes Is Nothing Then mBytes = File.ReadAllBytes(FontPath)
            Return mBytes
        End Function
    End Class

End Namespace

Namespace DataDynamics.ActiveReports.Viewer

    ' the preview: the document's pages one under another, scaled to the control's width, scrolled
    Public Class Viewer
        Inherits Panel

        Private Const Gap As Integer = 10
        Private mDoc As Global.DataDynamics.ActiveReports.Document.Document

        Public Sub New()
            AutoScroll = True
            DoubleBuffered = True
            BackColor = Color.DimGray
        End Sub

        Public Property Document As Global.DataDynamics.ActiveReports.Document.Document
            Get
                Return mDoc
            End Get
            Set(value As Global.DataDynamics.ActiveReports.Document.Document)
                mDoc = value
                SetScrollSize()
                Invalidate()
            End Set
        End Property

        ' pixels per mm
        Private Function Zoom() As Single
            If mDoc Is Nothing OrElse mDoc.Pages.Count = 0 Then Return 1
            Return Math.Max(1.0F, (ClientSize.Width - 2 * Gap - SystemInformation.VerticalScrollBarWidth) / mDoc.Pages(0).Width)
        End Function

        Private Sub SetScrollSize()
            If mDoc Is Nothing Then AutoScrollMinSize = Size.Empty : Return
            Dim h As Single = Gap
            For Each p As Global.DataDynamics.ActiveReports.Document.Page In mDoc.Pages
                h += p.Height * Zoom() + Gap
            Next
            AutoScrollMinSize = New Size(0, CInt(h))
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            SetScrollSize()
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseEnter(e As EventArgs)
            MyBase.OnMouseEnter(e)
            Focus()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If mDoc Is Nothing Then Return
            Dim z As Single = Zoom()
            Dim y As Single = Gap + AutoScrollPosition.Y
            Dim g As Graphics = e.Graphics
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            For Each p As Global.DataDynamics.ActiveReports.Document.Page In mDoc.Pages
                Dim r As New RectangleF(Gap, y, p.Width * z, p.Height * z)
                If r.Bottom >= 0 AndAlso r.Top <= ClientSize.Height Then
                    g.FillRectangle(Brushes.White, r)
                    Dim st As Drawing2D.GraphicsState = g.Save()
                    g.TranslateTransform(r.X, r.Y)
                    g.ScaleTransform(z, z)
                    Global.DataDynamics.ActiveReports.Document.PageRenderer.DrawGdi(g, p)
                    g.Restore(st)
                End If
                y += r.Height + Gap
            Next
        End Sub
    End Class

End Namespace
