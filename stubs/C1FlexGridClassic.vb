' Stand-in for the ComponentOne FlexGrid control, which no package registry serves here: only the members AP213 calls.
Imports System.Collections.Generic
Imports System.ComponentModel

Namespace C1.Win.C1FlexGrid

    Public Enum VisualStyle
        Custom = 0
        Office2010Blue = 1
    End Enum

End Namespace

Namespace C1.Win.C1FlexGrid.Classic

    Public Enum SelModeSettings
        flexSelectionFree = 0
        flexSelectionByRow = 1
        flexSelectionListBox = 3
    End Enum

    ''' <summary>A simple self-painted grid. Row 0 is the fixed header row and is counted in Rows.</summary>
    Public Class C1FlexGridClassic
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly mData As New List(Of List(Of String))
        Private ReadOnly mWidths As New List(Of Integer)
        Private ReadOnly mAligns As New List(Of HorizontalAlignment)
        Private ReadOnly mScroll As New VScrollBar()
        Private mColumnInfo As String = ""
        Private mRow As Integer = -1

        Public Property ExtendLastCol As Boolean
        ''' <summary>
        ''' FixedCols is only stored. Painting shades row 0 alone and draws column 0 like any other
        ''' cell, whereas C1FlexGrid draws its fixed columns in the fixed style.
        ''' </summary>
        Public Property FixedCols As Integer
        Public Property GridColorFixed As Color = SystemColors.ControlDark
        ''' <summary>
        ''' The node pictures, OutlineCol and TreeColor are only stored. This stub never draws an
        ''' outline tree, which C1FlexGrid can draw in its outline column.
        ''' </summary>
        Public Property NodeClosedPicture As Image
        Public Property NodeOpenPicture As Image
        Public Property OutlineCol As Integer = -1
        Public Property RowHeightMin As Integer = 20
        ''' <summary>
        ''' SelectionMode is only stored. A click here always selects the whole row under the mouse,
        ''' whereas C1FlexGrid with flexSelectionFree selects single cells.
        ''' </summary>
        Public Property SelectionMode As SelModeSettings = SelModeSettings.flexSelectionFree
        Public Property StyleInfo As String = ""
        Public Property TreeColor As Color = Color.DarkGray
        Public Property VisualStyle As Global.C1.Win.C1FlexGrid.VisualStyle
        Public Property Col As Integer

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.StandardClick Or ControlStyles.StandardDoubleClick Or ControlStyles.Selectable, True)
            BackColor = SystemColors.Window
            mScroll.Dock = DockStyle.Right
            mScroll.Visible = False
            AddHandler mScroll.ValueChanged, Sub(s, e) Invalidate()
            Controls.Add(mScroll)
            Cols = 1
            Rows = 1
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>Setting it takes the column count from the first comma-separated number.</summary>
        Public Property ColumnInfo As String
            Get
                Return mColumnInfo
            End Get
            Set(value As String)
                mColumnInfo = value
                Dim n As Integer
                If value IsNot Nothing AndAlso Integer.TryParse(value.Split(","c)(0), n) AndAlso n > 0 Then Cols = n
            End Set
        End Property

        Public Property Rows As Integer
            Get
                Return mData.Count
            End Get
            Set(value As Integer)
                value = Math.Max(1, value)
                While mData.Count < value
                    mData.Add(FitRow(New List(Of String)))
                End While
                If mData.Count > value Then mData.RemoveRange(value, mData.Count - value)
                If mRow >= value Then mRow = -1
                UpdateScroll()
                Invalidate()
            End Set
        End Property

        Public Property Cols As Integer
            Get
                Return mWidths.Count
            End Get
            Set(value As Integer)
                value = Math.Max(1, value)
                While mWidths.Count < value
                    mWidths.Add(100)
                    mAligns.Add(HorizontalAlignment.Left)
                End While
                If mWidths.Count > value Then
                    mWidths.RemoveRange(value, mWidths.Count - value)
                    mAligns.RemoveRange(value, mAligns.Count - value)
                End If
                For Each r In mData
                    FitRow(r)
                Next
                Invalidate()
            End Set
        End Property

        ''' <summary>The selected row, -1 for none.</summary>
        Public Property Row As Integer
            Get
                Return mRow
            End Get
            Set(value As Integer)
                mRow = value
                Invalidate()
            End Set
        End Property

        Public Property TextMatrix(row As Integer, col As Integer) As String
            Get
                Return mData(row)(col)
            End Get
            Set(value As String)
                mData(row)(col) = If(value, "")
                Invalidate()
            End Set
        End Property

        Public Property ColAlignment(col As Integer) As HorizontalAlignment
            Get
                Return mAligns(col)
            End Get
            Set(value As HorizontalAlignment)
                mAligns(col) = value
                Invalidate()
            End Set
        End Property

        Public Property ColWidth(col As Integer) As Integer
            Get
                Return mWidths(col)
            End Get
            Set(value As Integer)
                mWidths(col) = value
                Invalidate()
            End Set
        End Property

        ''' <summary>Appends a row; cells are split at vbTab.</summary>
        Public Sub AddItem(item As String)
            mData.Add(FitRow(New List(Of String)(If(item, "").Split(ControlChars.Tab))))
            UpdateScroll()
            Invalidate()
        End Sub

        ''' <summary>Sets the widths of columns col1..col2 to their widest text.</summary>
        Public Shadows Sub AutoSize(col1 As Integer, Optional col2 As Integer = -1)
            If col2 < 0 Then col2 = col1
            For c As Integer = col1 To Math.Min(col2, Cols - 1)
                Dim w As Integer = 0
                For Each r In mData
                    w = Math.Max(w, TextRenderer.MeasureText(r(c), Font).Width)
                Next
                mWidths(c) = w + 8
            Next
            Invalidate()
        End Sub

        Private Function FitRow(r As List(Of String)) As List(Of String)
            While r.Count < Cols
                r.Add("")
            End While
            If r.Count > Cols Then r.RemoveRange(Cols, r.Count - Cols)
            Return r
        End Function

        Private ReadOnly Property RowHeight As Integer
            Get
                Return Math.Max(1, RowHeightMin)
            End Get
        End Property

        Private Sub UpdateScroll()
            Dim visibleRows As Integer = Math.Max(1, ClientSize.Height \ RowHeight - 1)
            mScroll.Visible = Rows - 1 > visibleRows
            If Not mScroll.Visible Then mScroll.Value = 0
            mScroll.LargeChange = visibleRows
            mScroll.Maximum = Math.Max(0, Rows - 2)
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            UpdateScroll()
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            Focus()
            Dim r As Integer = e.Y \ RowHeight
            If r > 0 Then r += mScroll.Value
            If r < Rows Then Row = r
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            g.Clear(BackColor)
            Dim rh As Integer = RowHeight
            Dim right As Integer = ClientSize.Width - If(mScroll.Visible, mScroll.Width, 0)
            Dim y As Integer = 0
            Dim r As Integer = 0
            Using pen As New Pen(GridColorFixed)
                While r < Rows AndAlso y < ClientSize.Height
                    Dim x As Integer = 0
                    For c As Integer = 0 To Cols - 1
                        Dim cw As Integer = mWidths(c)
                        If c = Cols - 1 AndAlso ExtendLastCol Then cw = Math.Max(cw, right - x)
                        Dim rc As New Rectangle(x, y, cw, rh)
                        Dim fore As Color = ForeColor
                        If r = 0 Then
                            g.FillRectangle(SystemBrushes.Control, rc)
                        ElseIf r = mRow Then
                            g.FillRectangle(SystemBrushes.Highlight, rc)
                            fore = SystemColors.HighlightText
                        End If
                        Dim flags As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis
                        If mAligns(c) = HorizontalAlignment.Center Then flags = flags Or TextFormatFlags.HorizontalCenter
                        If mAligns(c) = HorizontalAlignment.Right Then flags = flags Or TextFormatFlags.Right
                        TextRenderer.DrawText(g, mData(r)(c), Font, Rectangle.Inflate(rc, -3, 0), fore, flags)
                        g.DrawLine(pen, x + cw - 1, y, x + cw - 1, y + rh - 1)
                        g.DrawLine(pen, x, y + rh - 1, x + cw - 1, y + rh - 1)
                        x += cw
                    Next
                    y += rh
                    r = If(r = 0, 1 + mScroll.Value, r + 1)
                End While
            End Using
            MyBase.OnPaint(e)
        End Sub

    End Class

End Namespace
