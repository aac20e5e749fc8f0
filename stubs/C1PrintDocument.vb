' Stand-in for the ComponentOne report renderer the program was built with: namespace
' C1.C1PrintDocument (C1PrintDocument, RenderTable, RenderText, styles, enums) and namespace
' C1.Win.C1PrintPreview (the C1PrintPreview control, PreviewToolBarButton). It is not a renderer
' rebuilt and has only the members the code uses. The document keeps what is rendered (text
' blocks, tables as they were when rendered, page breaks, page header and footer, landscape) in
' Pages, and draws it simply with System.Drawing on A4 sheets; a table runs on to the next sheet
' when a sheet is full. C1PrintDocument is a System.Drawing.Printing.PrintDocument.
' No printer here: Print(True) shows the pages in Windows Forms' own PrintPreviewDialog, from which
' they can be printed, and Print(False) prints them on the default printer. Mono's
' PrintPreviewDialog lays pages out only for an installed printer (a CUPS queue, such as the PDF
' one of printer-driver-cups-pdf), so with none installed both show the pages in a window holding
' a C1PrintPreview instead.

Imports System.Collections.Generic
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms

Namespace Global.C1.C1PrintDocument

    ' Only the member the code uses: Inch, whose value is 4.
    Public Enum UnitTypeEnum
        Inch = 4
    End Enum

    ' Left and Near both align to the left edge.
    Public Enum AlignHorzEnum
        Left
        Near
        Center
    End Enum

    Public Enum AlignVertEnum
        Near
        Center
        Far
    End Enum

    Public Class NewPageStartedEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>How something is drawn. A value left unset (Nothing, Color.Empty) is taken from
    ''' the next style out: cell, column, table body, table, then the document's default.</summary>
    Public Class Style
        Public Property Font As Font
        Public Property BackColor As Color = Color.Empty
        Public Property TextColor As Color = Color.Empty
        Public Property TextAlignHorz As AlignHorzEnum?
        Public Property TextAlignVert As AlignVertEnum?

        Friend Sub CopyTo(target As Style)
            target.Font = Font
            target.BackColor = BackColor
            target.TextColor = TextColor
            target.TextAlignHorz = TextAlignHorz
            target.TextAlignVert = TextAlignVert
        End Sub

        ' The first value set, most specific style first.
        Friend Shared Function Merge(ParamArray styles() As Style) As Style
            Dim r As New Style
            For Each s In styles
                If s Is Nothing Then Continue For
                If r.Font Is Nothing Then r.Font = s.Font
                If r.BackColor.IsEmpty Then r.BackColor = s.BackColor
                If r.TextColor.IsEmpty Then r.TextColor = s.TextColor
                If Not r.TextAlignHorz.HasValue Then r.TextAlignHorz = s.TextAlignHorz
                If Not r.TextAlignVert.HasValue Then r.TextAlignVert = s.TextAlignVert
            Next
            Return r
        End Function
    End Class

    Public MustInherit Class RenderObject
        Public ReadOnly Property Style As New Style
    End Class

    Public Class RenderText
        Inherits RenderObject
        Public Property Text As String = ""
        ' True for RenderInlineText: it goes on the line of the inline text before it when it fits.
        Friend Property Inline As Boolean

        Friend Function Copy() As RenderText
            Dim t As New RenderText With {.Text = Text, .Inline = Inline}
            Style.CopyTo(t.Style)
            Return t
        End Function
    End Class

    ''' <summary>A table of Columns and Body.Rows; Body.Cell(r, c) makes the row and column it
    ''' names when they are missing.</summary>
    Public Class RenderTable
        Inherits RenderObject
        Implements IDisposable

        Public ReadOnly Property Columns As New TableColumns
        Public ReadOnly Property Body As TableBody
        Public ReadOnly Property StyleTableCell As New Style

        Public Sub New(document As C1PrintDocument)
            Body = New TableBody(Me)
        End Sub

        ' A copy of the table as it is now, so later changes to this one do not reach it.
        Friend Function Copy() As RenderTable
            Dim t As New RenderTable(Nothing)
            Style.CopyTo(t.Style)
            StyleTableCell.CopyTo(t.StyleTableCell)
            Body.StyleTableCell.CopyTo(t.Body.StyleTableCell)
            For Each c In Columns
                Dim n As New TableColumn With {.WidthStr = c.WidthStr}
                c.StyleTableCell.CopyTo(n.StyleTableCell)
                t.Columns.Add(n)
            Next
            For Each r In Body.Rows
                Dim n As New TableRow With {.HeightStr = r.HeightStr}
                For Each kv In r.Cells
                    n.Cells(kv.Key) = kv.Value.Copy()
                Next
                t.Body.Rows.Add(n)
            Next
            Return t
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class TableColumns
        Inherits List(Of TableColumn)
        Public Sub AddSome(count As Integer)
            For i = 1 To count
                Add(New TableColumn)
            Next
        End Sub
    End Class

    Public Class TableColumn
        ''' <summary>Width such as "5.6cm" (cm, mm, in or pt); empty shares what is left.</summary>
        Public Property WidthStr As String = ""
        Public ReadOnly Property StyleTableCell As New Style
    End Class

    Public Class TableRows
        Inherits List(Of TableRow)
        Public Sub AddSome(count As Integer)
            For i = 1 To count
                Add(New TableRow)
            Next
        End Sub
    End Class

    Public Class TableRow
        ''' <summary>Least height, such as "0.6cm"; a row grows to fit its text.</summary>
        Public Property HeightStr As String = ""
        Friend ReadOnly Cells As New Dictionary(Of Integer, TableCell)
    End Class

    Public Class TableBody
        Private ReadOnly _table As RenderTable
        Public ReadOnly Property Rows As New TableRows
        Public ReadOnly Property StyleTableCell As New Style

        Friend Sub New(table As RenderTable)
            _table = table
        End Sub

        Public Function Cell(row As Integer, column As Integer) As TableCell
            If row < 0 OrElse column < 0 Then Throw New ArgumentOutOfRangeException("row/column", "Cell(" & row & ", " & column & ")")
            While Rows.Count <= row
                Rows.Add(New TableRow)
            End While
            If _table.Columns.Count <= column Then _table.Columns.AddSome(column + 1 - _table.Columns.Count)
            Dim c As TableCell = Nothing
            If Not Rows(row).Cells.TryGetValue(column, c) Then
                c = New TableCell
                Rows(row).Cells(column) = c
            End If
            Return c
        End Function
    End Class

    Public Class TableCell
        Public ReadOnly Property RenderText As New RenderText
        Public ReadOnly Property Style As New Style
        Public ReadOnly Property StyleTableCell As New Style

        Friend Function Copy() As TableCell
            Dim c As New TableCell
            c.RenderText.Text = RenderText.Text
            RenderText.Style.CopyTo(c.RenderText.Style)
            Style.CopyTo(c.Style)
            StyleTableCell.CopyTo(c.StyleTableCell)
            Return c
        End Function
    End Class

    ''' <summary>The page header or footer: its text is drawn on every sheet.</summary>
    Public Class PageBand
        ''' <summary>In the document's DefaultUnit (inches). The band is drawn no taller than
        ''' 0.75in and no shorter than its text.</summary>
        Public Property Height As Double = 0.3
        Public ReadOnly Property RenderText As New RenderText
    End Class

    Public Class DocumentPageSettings
        Public Property Landscape As Boolean
        ''' <summary>In hundredths of an inch, as System.Drawing.Printing has them.</summary>
        Public Property Margins As New Margins(100, 100, 100, 100)

        ''' <summary>The whole A4 sheet in hundredths of an inch, turned when Landscape (there is
        ''' no printer here to narrow it).</summary>
        Public ReadOnly Property PrintableArea As RectangleF
            Get
                If Landscape Then Return New RectangleF(0, 0, 1169, 827)
                Return New RectangleF(0, 0, 827, 1169)
            End Get
        End Property
    End Class

    Public Class C1PrintDocument
        Inherits PrintDocument

        Public Event NewPageStarted(sender As C1PrintDocument, e As NewPageStartedEventArgs)
        ' Raised by StartDoc, EndDoc and KillDoc, so a preview showing the document can redraw.
        Friend Event DocumentChanged As EventHandler

        Public ReadOnly Property PageHeader As New PageBand
        Public ReadOnly Property PageFooter As New PageBand
        Public ReadOnly Property PageSettings As New DocumentPageSettings
        Public Property DefaultUnit As UnitTypeEnum = UnitTypeEnum.Inch
        Private _generating As Boolean
        Private _printed As List(Of List(Of PageItem))
        Private _printIndex As Integer

        ''' <summary>What is rendered: one list per page begun by StartDoc or NewPage, holding
        ''' RenderText blocks and copies of the RenderTables, in order.</summary>
        Public ReadOnly Property Pages As New List(Of List(Of RenderObject))

        ''' <summary>True from StartDoc to EndDoc.</summary>
        Public ReadOnly Property IsGenerating As Boolean
            Get
                Return _generating
            End Get
        End Property

        ''' <summary>Drops anything rendered before and begins the first page.</summary>
        Public Sub StartDoc()
            Pages.Clear()
            _generating = True
            RaiseEvent DocumentChanged(Me, EventArgs.Empty)
            NewPage()
        End Sub

        Public Sub NewPage()
            CheckGenerating()
            Pages.Add(New List(Of RenderObject))
            RaiseEvent NewPageStarted(Me, New NewPageStartedEventArgs)
        End Sub

        Public Sub EndDoc()
            If Not _generating Then Exit Sub
            _generating = False
            RaiseEvent DocumentChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Throws away the document.</summary>
        Public Sub KillDoc()
            Pages.Clear()
            _generating = False
            RaiseEvent DocumentChanged(Me, EventArgs.Empty)
        End Sub

        Public Sub RenderBlockText(text As String)
            Add(New RenderText With {.Text = text})
        End Sub

        Public Sub RenderInlineText(text As String)
            Add(New RenderText With {.Text = text, .Inline = True})
        End Sub

        Public Sub RenderInlineText(text As String, font As Font, textColor As Color)
            Dim t As New RenderText With {.Text = text, .Inline = True}
            t.Style.Font = font
            t.Style.TextColor = textColor
            Add(t)
        End Sub

        ''' <summary>Keeps a copy of the table as it is now.</summary>
        Public Sub RenderBlock(table As RenderTable)
            Add(table.Copy())
        End Sub

        Private Sub Add(o As RenderObject)
            CheckGenerating()
            Pages(Pages.Count - 1).Add(o)
        End Sub

        Private Sub CheckGenerating()
            If Not _generating Then Throw New InvalidOperationException("Render between StartDoc and EndDoc.")
        End Sub

        ''' <summary>True shows the pages in a PrintPreviewDialog, from which they can be printed;
        ''' False prints them on the default printer. With no printer installed both show the
        ''' pages in a window holding a C1PrintPreview, as Mono's PrintPreviewDialog lays pages
        ''' out only for an installed printer.</summary>
        Public Overloads Sub Print(showDialog As Boolean)
            If PrinterSettings.InstalledPrinters.Count = 0 Then
                Using f As New Form With {.Text = "Print preview", .Width = 900, .Height = 700}
                    f.Controls.Add(New Global.C1.Win.C1PrintPreview.C1PrintPreview With {.Dock = DockStyle.Fill, .Document = Me})
                    f.ShowDialog()
                End Using
            ElseIf showDialog Then
                Using dlg As New PrintPreviewDialog With {.Document = Me, .Width = 900, .Height = 700}
                    dlg.ShowDialog()
                End Using
            Else
                MyBase.Print()
            End If
        End Sub

        Protected Overrides Sub OnBeginPrint(e As PrintEventArgs)
            _printed = Layout()
            _printIndex = 0
            Try
                DefaultPageSettings.Landscape = PageSettings.Landscape
            Catch ex As Exception
                ' No printer to take page settings: the sheets are drawn as laid out anyway.
            End Try
            MyBase.OnBeginPrint(e)
        End Sub

        Protected Overrides Sub OnQueryPageSettings(e As QueryPageSettingsEventArgs)
            e.PageSettings.Landscape = PageSettings.Landscape
            MyBase.OnQueryPageSettings(e)
        End Sub

        Protected Overrides Sub OnPrintPage(e As PrintPageEventArgs)
            MyBase.OnPrintPage(e)
            If _printIndex < _printed.Count Then
                ' Drawn as a picture of 200 dots an inch: Mono's printer surface scales text
                ' and lines differently, but a picture comes out right.
                Dim a = PageSettings.PrintableArea
                Using bmp = DrawSheet(_printed(_printIndex), a.Size, 200 / 96.0F)
                    e.Graphics.PageUnit = GraphicsUnit.Display
                    e.Graphics.DrawImage(bmp, New RectangleF(0, 0, a.Width, a.Height))
                End Using
            End If
            _printIndex += 1
            e.HasMorePages = _printIndex < _printed.Count
        End Sub

        ' ---- drawing ----

        Friend Shared ReadOnly DefaultFont As New Font("Arial", 10)

        ''' <summary>Lays the pages out on sheets: one list of things to draw per sheet, in
        ''' pixels of 1/96 inch (Mono measures text in pixels whatever the page unit).</summary>
        Friend Function Layout() As List(Of List(Of PageItem))
            Using bmp As New Bitmap(1, 1)
                bmp.SetResolution(96, 96)
                Using g = Graphics.FromImage(bmp)
                    g.PageUnit = GraphicsUnit.Pixel
                    Return New SheetLayout(Me, g).Run()
                End Using
            End Using
        End Function

        ''' <summary>A picture of a laid-out sheet, area being the sheet in hundredths of an inch
        ''' and scale the picture's pixels per 1/96 inch.</summary>
        Friend Shared Function DrawSheet(items As List(Of PageItem), area As SizeF, scale As Single) As Bitmap
            Dim bmp As New Bitmap(CInt(area.Width * 0.96F * scale), CInt(area.Height * 0.96F * scale))
            Using g = Graphics.FromImage(bmp), pen As New Pen(Color.DimGray, 0)
                g.Clear(Color.White)
                g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
                g.PageUnit = GraphicsUnit.Pixel
                g.ScaleTransform(scale, scale)
                For Each it In items
                    If Not it.Back.IsEmpty Then
                        Using b As New SolidBrush(it.Back)
                            g.FillRectangle(b, it.Bounds)
                        End Using
                    End If
                    If it.Border Then g.DrawRectangle(pen, it.Bounds.X, it.Bounds.Y, it.Bounds.Width, it.Bounds.Height)
                    If it.Text IsNot Nothing Then
                        Using b As New SolidBrush(it.Color)
                            g.DrawString(it.Text, it.Font, b, it.Bounds, it.Format)
                        End Using
                    End If
                Next
            End Using
            Return bmp
        End Function

        ''' <summary>"5.6cm", "1in", "10mm", "12pt" or a bare number (inches) in 1/96 inch.</summary>
        Friend Shared Function ToPixels(s As String) As Single
            s = LCase(Trim("" & s)).Replace(",", ".")
            Dim factor As Double = 1
            For Each u In {"cm", "mm", "in", "pt"}
                If s.EndsWith(u) Then
                    factor = If(u = "cm", 1 / 2.54, If(u = "mm", 1 / 25.4, If(u = "pt", 1 / 72, 1)))
                    s = s.Substring(0, s.Length - 2).Trim()
                    Exit For
                End If
            Next
            Dim v As Double
            If Not Double.TryParse(s, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, v) Then Return 0
            Return CSng(v * factor * 96)
        End Function
    End Class

    ''' <summary>One thing to draw on a sheet, in 1/96 inch: a box (fill, border) or a text.</summary>
    Friend Class PageItem
        Public Bounds As RectangleF
        Public Text As String
        Public Font As Font
        Public Color As Color = Color.Black
        Public Back As Color = Color.Empty
        Public Border As Boolean
        Public Format As StringFormat
    End Class

    Friend Class SheetLayout
        Private Const Pad As Single = 4
        Private ReadOnly _doc As C1PrintDocument
        Private ReadOnly _g As Graphics
        Private ReadOnly _sheets As New List(Of List(Of PageItem))
        Private _sheet As List(Of PageItem)
        Private ReadOnly _left, _width, _top, _bottom As Single
        Private ReadOnly _header, _footer As RectangleF
        Private _y As Single
        ' Where inline text may go on: the line's top and the x its last text ended at.
        Private _lineOpen As Boolean
        Private _lineX, _lineY As Single
        Private ReadOnly _fonts As New Dictionary(Of Font, Font)

        Public Sub New(doc As C1PrintDocument, g As Graphics)
            _doc = doc
            _g = g
            Dim ps = doc.PageSettings
            ' Hundredths of an inch to 1/96 inch.
            Const k As Single = 0.96F
            Dim m = ps.Margins
            _left = m.Left * k
            _width = ps.PrintableArea.Width * k - _left - m.Right * k
            Dim hh = BandHeight(doc.PageHeader), fh = BandHeight(doc.PageFooter)
            _header = New RectangleF(_left, m.Top * k, _width, hh)
            _footer = New RectangleF(_left, ps.PrintableArea.Height * k - m.Bottom * k - fh, _width, fh)
            _top = _header.Bottom + 10
            _bottom = _footer.Top - 10
        End Sub

        Private Function BandHeight(band As PageBand) As Single
            Dim hgt = Math.Min(CSng(band.Height) * 96, 72)
            If band.RenderText.Text <> "" Then
                hgt = Math.Max(hgt, _g.MeasureString(Normal(band.RenderText.Text), PixelFont(band.RenderText.Style.Font), New SizeF(_width, 10000)).Height)
            End If
            Return hgt
        End Function

        ' The font sized in pixels of 1/96 inch, so that it scales with the rest of the sheet.
        Private Function PixelFont(f As Font) As Font
            If f Is Nothing Then f = C1PrintDocument.DefaultFont
            Dim p As Font = Nothing
            If Not _fonts.TryGetValue(f, p) Then
                p = New Font(f.FontFamily, f.SizeInPoints * 96 / 72, f.Style, GraphicsUnit.World)
                _fonts(f) = p
            End If
            Return p
        End Function

        Public Function Run() As List(Of List(Of PageItem))
            For Each page In _doc.Pages
                NewSheet()
                For Each o In page
                    If TypeOf o Is RenderTable Then
                        AddTable(CType(o, RenderTable))
                    Else
                        AddText(CType(o, RenderText))
                    End If
                Next
            Next
            Return _sheets
        End Function

        Private Sub NewSheet()
            _sheet = New List(Of PageItem)
            _sheets.Add(_sheet)
            AddBand(_doc.PageHeader, _header)
            AddBand(_doc.PageFooter, _footer)
            _y = _top
            _lineOpen = False
        End Sub

        Private Sub AddBand(band As PageBand, r As RectangleF)
            If band.RenderText.Text = "" Then Exit Sub
            Dim s = band.RenderText.Style
            _sheet.Add(New PageItem With {.Bounds = r, .Text = Normal(band.RenderText.Text),
                .Font = PixelFont(s.Font), .Color = If(s.TextColor.IsEmpty, Color.Black, s.TextColor),
                .Format = MakeFormat(s)})
        End Sub

        Private Sub AddText(t As RenderText)
            Dim f = PixelFont(t.Style.Font)
            Dim col = If(t.Style.TextColor.IsEmpty, Color.Black, t.Style.TextColor)
            Dim s = Normal(t.Text)
            If t.Inline AndAlso _lineOpen AndAlso Not s.Contains(vbLf) Then
                Dim sz = _g.MeasureString(s, f)
                If _lineX + sz.Width <= _left + _width Then
                    _sheet.Add(New PageItem With {.Bounds = New RectangleF(_lineX, _lineY, _left + _width - _lineX, sz.Height), .Text = s, .Font = f, .Color = col})
                    _lineX += sz.Width
                    _y = Math.Max(_y, _lineY + sz.Height)
                    Exit Sub
                End If
            End If
            _lineOpen = False
            Dim lastWidth As Single = -1
            For Each p In s.Split(CChar(vbLf))
                If p = "" Then p = " "
                Dim sz = _g.MeasureString(p, f, New SizeF(_width, 10000))
                If _y + sz.Height > _bottom AndAlso _y > _top Then NewSheet()
                _sheet.Add(New PageItem With {.Bounds = New RectangleF(_left, _y, _width, sz.Height + 2), .Text = p, .Font = f, .Color = col})
                ' A single line: note where it ended, for inline text that follows.
                lastWidth = If(sz.Height < f.GetHeight(_g) * 1.5F, _g.MeasureString(p, f).Width, -1)
                _lineY = _y
                _y += sz.Height
            Next
            If t.Inline AndAlso lastWidth >= 0 AndAlso Not s.EndsWith(vbLf) Then
                _lineOpen = True
                _lineX = _left + lastWidth
            End If
        End Sub

        Private Sub AddTable(t As RenderTable)
            _lineOpen = False
            Dim n = t.Columns.Count
            For Each r In t.Body.Rows
                For Each k In r.Cells.Keys
                    n = Math.Max(n, k + 1)
                Next
            Next
            If n = 0 OrElse t.Body.Rows.Count = 0 Then Exit Sub
            ' Widths as set; the unset share what is left (at least 2cm each); all shrink to fit.
            Dim widths(n - 1) As Single, sum As Single, unset As Integer
            For c = 0 To n - 1
                If c < t.Columns.Count Then widths(c) = C1PrintDocument.ToPixels(t.Columns(c).WidthStr)
                If widths(c) <= 0 Then unset += 1 Else sum += widths(c)
            Next
            For c = 0 To n - 1
                If widths(c) <= 0 Then widths(c) = Math.Max((_width - sum) / unset, 76)
            Next
            Dim total As Single = 0
            For Each w In widths
                total += w
            Next
            If total > _width Then
                For c = 0 To n - 1
                    widths(c) *= _width / total
                Next
            End If
            For Each row In t.Body.Rows
                Dim styles(n - 1) As Style, texts(n - 1) As String
                Dim hgt = C1PrintDocument.ToPixels(row.HeightStr)
                For c = 0 To n - 1
                    Dim cell As TableCell = Nothing
                    row.Cells.TryGetValue(c, cell)
                    Dim colStyle = If(c < t.Columns.Count, t.Columns(c).StyleTableCell, Nothing)
                    If cell Is Nothing Then
                        styles(c) = Style.Merge(colStyle, t.Body.StyleTableCell, t.StyleTableCell, t.Style)
                        texts(c) = ""
                    Else
                        styles(c) = Style.Merge(cell.Style, cell.StyleTableCell, cell.RenderText.Style, colStyle, t.Body.StyleTableCell, t.StyleTableCell, t.Style)
                        texts(c) = Normal(cell.RenderText.Text)
                    End If
                    styles(c).Font = PixelFont(styles(c).Font)
                    If texts(c) <> "" Then
                        hgt = Math.Max(hgt, _g.MeasureString(texts(c), styles(c).Font, New SizeF(Math.Max(widths(c) - 2 * Pad, 10), 10000)).Height + 2 * Pad)
                    End If
                Next
                If hgt <= 0 Then hgt = PixelFont(Nothing).GetHeight(_g) + 2 * Pad
                If _y + hgt > _bottom AndAlso _y > _top Then NewSheet()
                Dim x = _left
                For c = 0 To n - 1
                    Dim box As New RectangleF(x, _y, widths(c), hgt)
                    _sheet.Add(New PageItem With {.Bounds = box, .Back = styles(c).BackColor, .Border = True})
                    If texts(c) <> "" Then
                        box.Inflate(-Pad, -Pad)
                        _sheet.Add(New PageItem With {.Bounds = box, .Text = texts(c), .Font = styles(c).Font,
                            .Color = If(styles(c).TextColor.IsEmpty, Color.Black, styles(c).TextColor), .Format = MakeFormat(styles(c))})
                    End If
                    x += widths(c)
                Next
                _y += hgt
            Next
        End Sub

        Private Shared Function MakeFormat(s As Style) As StringFormat
            Dim f As New StringFormat
            If s.TextAlignHorz.HasValue AndAlso s.TextAlignHorz.Value = AlignHorzEnum.Center Then f.Alignment = StringAlignment.Center
            If s.TextAlignVert.HasValue Then
                f.LineAlignment = If(s.TextAlignVert.Value = AlignVertEnum.Center, StringAlignment.Center,
                                     If(s.TextAlignVert.Value = AlignVertEnum.Far, StringAlignment.Far, StringAlignment.Near))
            End If
            Return f
        End Function

        ' Line ends (CR LF, CR or LF) as LF.
        Private Shared Function Normal(s As String) As String
            Return ("" & s).Replace(vbCrLf, vbLf).Replace(vbCr, vbLf)
        End Function
    End Class

End Namespace

Namespace Global.C1.Win.C1PrintPreview

    ''' <summary>A button of the preview's tool bar.</summary>
    Public Class PreviewToolBarButton
        Inherits ToolStripButton
        Public Sub New()
        End Sub
        Public Sub New(text As String)
            MyBase.New(text)
        End Sub
    End Class

    ''' <summary>Shows the sheets of its Document, redrawn whenever the document is started, ended
    ''' or killed; a tool bar (print, zoom) above and a list of pages at the left.</summary>
    Public Class C1PrintPreview
        Inherits UserControl

        Private WithEvents _doc As Global.C1.C1PrintDocument.C1PrintDocument
        Private ReadOnly _view As New PageView
        Private ReadOnly _nav As New ListBox With {.Dock = DockStyle.Left, .Width = 90, .IntegralHeight = False}
        Private ReadOnly _bar As New ToolStrip With {.Dock = DockStyle.Top, .GripStyle = ToolStripGripStyle.Hidden}
        Private ReadOnly _count As New ToolStripLabel

        Public Sub New()
            _view.Dock = DockStyle.Fill
            Dim print As New PreviewToolBarButton("Print...")
            Dim zoomIn As New PreviewToolBarButton("Zoom in")
            Dim zoomOut As New PreviewToolBarButton("Zoom out")
            AddHandler print.Click, AddressOf PrintClick
            AddHandler zoomIn.Click, Sub() _view.SetZoom(_view.Zoom * 1.25F)
            AddHandler zoomOut.Click, Sub() _view.SetZoom(_view.Zoom / 1.25F)
            _bar.Items.AddRange(New ToolStripItem() {print, New ToolStripSeparator, zoomIn, zoomOut, New ToolStripSeparator, _count})
            AddHandler _nav.SelectedIndexChanged, Sub() _view.ShowPage(_nav.SelectedIndex)
            Controls.Add(_view)
            Controls.Add(_nav)
            Controls.Add(_bar)
            ShowPages()
        End Sub

        Public Property Document As Global.C1.C1PrintDocument.C1PrintDocument
            Get
                Return _doc
            End Get
            Set(value As Global.C1.C1PrintDocument.C1PrintDocument)
                _doc = value
                ShowPages()
            End Set
        End Property

        ''' <summary>The list of pages at the left.</summary>
        Public ReadOnly Property C1PreviewNavigationBar As ListBox
            Get
                Return _nav
            End Get
        End Property

        Private Sub PrintClick(sender As Object, e As EventArgs)
            If _doc Is Nothing Then Exit Sub
            If PrinterSettings.InstalledPrinters.Count = 0 Then
                MessageBox.Show("No printer is installed.", "Print")
            Else
                _doc.Print(False)
            End If
        End Sub

        Private Sub _doc_DocumentChanged(sender As Object, e As EventArgs) Handles _doc.DocumentChanged
            ShowPages()
        End Sub

        Private Sub ShowPages()
            Dim pages As New List(Of List(Of Global.C1.C1PrintDocument.PageItem))
            Dim area As New SizeF(827, 1169)
            If _doc IsNot Nothing AndAlso Not _doc.IsGenerating Then
                pages = _doc.Layout()
                Dim a = _doc.PageSettings.PrintableArea
                area = a.Size
            End If
            _nav.Items.Clear()
            For i = 1 To pages.Count
                _nav.Items.Add("Page " & i)
            Next
            _count.Text = pages.Count & If(pages.Count = 1, " page", " pages")
            _view.SetPages(pages, area)
        End Sub

        ''' <summary>The sheets one below another, each drawn when it comes into view.</summary>
        Private Class PageView
            Inherits Panel
            Private Const Gap As Integer = 12
            Private _pages As New List(Of List(Of Global.C1.C1PrintDocument.PageItem))
            ' The sheet in hundredths of an inch.
            Private _area As SizeF
            Private ReadOnly _drawn As New Dictionary(Of Integer, Bitmap)
            Public Zoom As Single = 1

            Public Sub New()
                DoubleBuffered = True
                ResizeRedraw = True
                AutoScroll = True
                BackColor = Color.Gray
            End Sub

            Private ReadOnly Property PagePixels As Size
                Get
                    Return New Size(CInt(_area.Width * 0.96F * Zoom), CInt(_area.Height * 0.96F * Zoom))
                End Get
            End Property

            Public Sub SetPages(pages As List(Of List(Of Global.C1.C1PrintDocument.PageItem)), area As SizeF)
                _pages = pages
                _area = area
                Restart()
            End Sub

            Public Sub SetZoom(z As Single)
                Zoom = Math.Max(0.25F, Math.Min(4, z))
                Restart()
            End Sub

            Public Sub ShowPage(i As Integer)
                If i >= 0 Then AutoScrollPosition = New Point(-AutoScrollPosition.X, i * (PagePixels.Height + Gap))
            End Sub

            Private Sub Restart()
                For Each b In _drawn.Values
                    b.Dispose()
                Next
                _drawn.Clear()
                Dim p = PagePixels
                AutoScrollMinSize = If(_pages.Count = 0, Size.Empty, New Size(p.Width + 2 * Gap, _pages.Count * (p.Height + Gap) + Gap))
                Invalidate()
            End Sub

            Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
                Focus()
                MyBase.OnMouseDown(e)
            End Sub

            Protected Overrides Sub OnPaint(e As PaintEventArgs)
                MyBase.OnPaint(e)
                Dim p = PagePixels
                For i = 0 To _pages.Count - 1
                    Dim r As New Rectangle(Gap + AutoScrollPosition.X, Gap + i * (p.Height + Gap) + AutoScrollPosition.Y, p.Width, p.Height)
                    If Not r.IntersectsWith(ClientRectangle) Then
                        If _drawn.ContainsKey(i) Then _drawn(i).Dispose() : _drawn.Remove(i)
                        Continue For
                    End If
                    If Not r.IntersectsWith(e.ClipRectangle) Then Continue For
                    If Not _drawn.ContainsKey(i) Then _drawn(i) = Global.C1.C1PrintDocument.C1PrintDocument.DrawSheet(_pages(i), _area, Zoom)
                    e.Graphics.DrawImage(_drawn(i), r)
                    e.Graphics.DrawRectangle(Pens.Black, r)
                Next
            End Sub
        End Class
    End Class

End Namespace
