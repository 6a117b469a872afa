' Stand-in for the VSPrinter 8 ActiveX print control, which no package registry serves here: only the members AP213 calls.
Imports System.Collections.Generic
Imports System.Drawing.Printing

Namespace VSPrinter8Lib

    Public Enum TextAlignSettings
        taLeftTop = 0
        taCenterBottom = 6
        taJustBottom = 7
    End Enum

End Namespace

Namespace AxVSPrinter8Lib

    ''' <summary>Records a document in twips (1440 per inch) and paints page PreviewPage at 1 pixel = 15 twips.</summary>
    Public Class AxVSPrinter
        Inherits Control

        ''' <summary>One recorded text cell or line.</summary>
        Private Class Item
            Public Page As Integer
            Public IsLine As Boolean
            Public X, Y, X2, Y2, Width As Single
            Public Text As String
            Public FontName As String
            Public FontSize As Single
            Public FontBold As Boolean
            Public Align As StringAlignment
        End Class

        Private ReadOnly mItems As New List(Of Item)
        Private mPage As Integer = 0
        Private mDevice As String = ""
        Private mPaperWidth As Single = 11906
        Private mPaperHeight As Single = 16838

        Public Property MarginLeft As Single = 1440
        Public Property MarginRight As Single = 1440
        Public Property MarginTop As Single = 1440
        Public Property FontName As String = "Arial"
        Public Property FontSize As Single = 10
        Public Property FontBold As Boolean
        Public Property LineSpacing As Single = 100
        Public Property SpaceBefore As Single = 0
        Public Property TableSep As String = "|;"
        Public Property TextAlign As VSPrinter8Lib.TextAlignSettings = VSPrinter8Lib.TextAlignSettings.taLeftTop
        Public Property CurrentX As Single = 1440
        Public Property CurrentY As Single = 1440
        ''' <summary>
        ''' Columns is stored but never read in this stub, unlike VSPrinter, which lays text out in
        ''' that many columns.
        ''' </summary>
        Public Property Columns As Integer = 1
        Public Property PreviewPage As Integer = 1

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.White
        End Sub

        ''' <summary>The printer name. If that printer is installed, PaperWidth and PaperHeight come from its paper.</summary>
        Public Property Device As String
            Get
                Return mDevice
            End Get
            Set(value As String)
                mDevice = value
                mPaperWidth = 11906
                mPaperHeight = 16838
                Try
                    Dim ps As New PrinterSettings()
                    ps.PrinterName = value
                    If ps.IsValid Then
                        mPaperWidth = ps.DefaultPageSettings.PaperSize.Width * 14.4F
                        mPaperHeight = ps.DefaultPageSettings.PaperSize.Height * 14.4F
                    End If
                Catch
                End Try
            End Set
        End Property

        Public ReadOnly Property PaperWidth As Single
            Get
                Return mPaperWidth
            End Get
        End Property

        Public ReadOnly Property PaperHeight As Single
            Get
                Return mPaperHeight
            End Get
        End Property

        Public ReadOnly Property PageCount As Integer
            Get
                Return mPage
            End Get
        End Property

        Public Sub StartDoc()
            mItems.Clear()
            mPage = 1
            PreviewPage = 1
            CurrentX = MarginLeft
            CurrentY = MarginTop
        End Sub

        Public Sub EndDoc()
            Invalidate()
        End Sub

        Public Sub NewPage()
            mPage += 1
            CurrentX = MarginLeft
            CurrentY = MarginTop
        End Sub

        ''' <summary>Writes one line per vbCrLf-separated piece, after SpaceBefore.</summary>
        Public WriteOnly Property Paragraph As String
            Set(value As String)
                CurrentY += SpaceBefore
                WriteLines(value)
            End Set
        End Property

        ''' <summary>Writes the text like Paragraph, without SpaceBefore; a trailing vbCrLf just ends the line.</summary>
        Public Shadows WriteOnly Property Text As String
            Set(value As String)
                value = If(value, "")
                If value.EndsWith(vbCrLf) Then value = value.Substring(0, value.Length - 2)
                WriteLines(value)
            End Set
        End Property

        ''' <summary>
        ''' HeaderShade and BodyShade are ignored in this stub, unlike VSPrinter, which fills the
        ''' header and body backgrounds with those colours.
        ''' </summary>
        Public Sub AddTable(Format As String, Optional Header As String = "", Optional Body As String = "",
                            Optional HeaderShade As Object = Nothing, Optional BodyShade As Object = Nothing, Optional NoHeader As Boolean = False)
            Dim sep As String = If(TableSep, "") & "|;"
            Dim cellSep As Char = sep(0)
            Dim rowSep As Char = sep(1)
            Dim specs() As String = If(Format, "").Split(rowSep)(0).Split(cellSep)
            Dim widths(specs.Length - 1) As Single
            Dim aligns(specs.Length - 1) As StringAlignment
            For i As Integer = 0 To specs.Length - 1
                Dim s As String = specs(i).Trim()
                aligns(i) = StringAlignment.Near
                If s.StartsWith("^") Then aligns(i) = StringAlignment.Center
                If s.StartsWith(">") Then aligns(i) = StringAlignment.Far
                widths(i) = CSng(Val(s.TrimStart("<"c, "^"c, ">"c)))
            Next
            Dim bold As Boolean = FontBold
            If Not NoHeader AndAlso Header <> "" Then
                FontBold = True
                AddRows(Header, cellSep, rowSep, widths, aligns)
                FontBold = bold
            End If
            AddRows(Body, cellSep, rowSep, widths, aligns)
        End Sub

        Public Sub DrawLine(x1 As Single, y1 As Single, x2 As Single, y2 As Single)
            mItems.Add(New Item With {.Page = mPage, .IsLine = True, .X = x1, .Y = y1, .X2 = x2, .Y2 = y2})
        End Sub

        ''' <summary>Prints the recorded pages to Device.</summary>
        Public Sub PrintDoc()
            Using doc As New PrintDocument()
                If mDevice <> "" Then doc.PrinterSettings.PrinterName = mDevice
                Dim page As Integer = 1
                AddHandler doc.PrintPage,
                    Sub(sender As Object, e As PrintPageEventArgs)
                        e.Graphics.PageUnit = GraphicsUnit.Pixel
                        DrawPage(e.Graphics, page, e.Graphics.DpiX / 1440.0F, 0, 0)
                        page += 1
                        e.HasMorePages = page <= mPage
                    End Sub
                doc.Print()
            End Using
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim scale As Single = 1 / 15.0F
            Dim page As New RectangleF(10, 10, mPaperWidth * scale, mPaperHeight * scale)
            e.Graphics.FillRectangle(Brushes.White, page)
            e.Graphics.DrawRectangle(Pens.Gray, page.X, page.Y, page.Width, page.Height)
            DrawPage(e.Graphics, PreviewPage, scale, page.X, page.Y)
        End Sub

        ''' <summary>Draws the items of one page at scale device units per twip, offset by (ox, oy).</summary>
        Private Sub DrawPage(g As Graphics, page As Integer, scale As Single, ox As Single, oy As Single)
            For Each it In mItems
                If it.Page <> page Then Continue For
                If it.IsLine Then
                    g.DrawLine(Pens.Black, ox + it.X * scale, oy + it.Y * scale, ox + it.X2 * scale, oy + it.Y2 * scale)
                    Continue For
                End If
                Dim style As FontStyle = If(it.FontBold, FontStyle.Bold, FontStyle.Regular)
                ' NoWrap clips a line that is wider than its cell, unlike VSPrinter, whose
                ' Paragraph wraps text between the margins.
                Using f As New Font(it.FontName, Math.Max(1.0F, it.FontSize * 20 * scale), style, GraphicsUnit.Pixel),
                      sf As New StringFormat(StringFormatFlags.NoWrap)
                    sf.Alignment = it.Align
                    Dim r As New RectangleF(ox + it.X * scale, oy + it.Y * scale, it.Width * scale, it.FontSize * 30 * scale)
                    g.DrawString(it.Text, f, Brushes.Black, r, sf)
                End Using
            Next
        End Sub

        Private Sub WriteLines(value As String)
            CurrentX = MarginLeft
            ' Only taCenterBottom centres the text in this stub, and taJustBottom is drawn
            ' left-aligned, unlike VSPrinter, which justifies it.
            Dim align As StringAlignment = If(TextAlign = VSPrinter8Lib.TextAlignSettings.taCenterBottom, StringAlignment.Center, StringAlignment.Near)
            For Each line In If(value, "").Replace(vbCrLf, vbLf).Split(ControlChars.Lf)
                AddText(MarginLeft, mPaperWidth - MarginLeft - MarginRight, line, align)
                CurrentY += LineHeight()
            Next
        End Sub

        Private Sub AddRows(rows As String, cellSep As Char, rowSep As Char, widths() As Single, aligns() As StringAlignment)
            If String.IsNullOrEmpty(rows) Then Return
            Dim list() As String = rows.Split(rowSep)
            For r As Integer = 0 To list.Length - 1
                If r = list.Length - 1 AndAlso r > 0 AndAlso list(r) = "" Then Exit For
                Dim cells() As String = list(r).Split(cellSep)
                Dim x As Single = MarginLeft
                For c As Integer = 0 To widths.Length - 1
                    AddText(x, widths(c), If(c < cells.Length, cells(c), ""), aligns(c))
                    x += widths(c)
                Next
                CurrentY += LineHeight()
            Next
        End Sub

        Private Sub AddText(x As Single, width As Single, text As String, align As StringAlignment)
            If CurrentY + LineHeight() > mPaperHeight - MarginTop Then NewPage()
            mItems.Add(New Item With {.Page = mPage, .X = x, .Y = CurrentY, .Width = width, .Text = text,
                                      .FontName = FontName, .FontSize = FontSize, .FontBold = FontBold, .Align = align})
        End Sub

        Private Function LineHeight() As Single
            Return FontSize * 20 * LineSpacing / 100
        End Function

    End Class

End Namespace
