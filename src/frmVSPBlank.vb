Imports System.Drawing.Printing
Imports C1.Win.C1FlexGrid.Classic

''' <summary>The report window: the page in vsp, and each printed line in the grid fg.</summary>
Public Class frmVSPBlank
    Inherits Form

    ''' <summary>
    ''' The page control keeps a fixed size inside an auto-scrolling panel, so a page larger than
    ''' the window is scrolled rather than shrunk.
    ''' </summary>
    Friend WithEvents vsp As New AxVSPrinter8Lib.AxVSPrinter With {.Size = New Size(800, 1130)}
    Friend WithEvents pnlPage As New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True}
    Friend WithEvents fg As New C1FlexGridClassic With {.Dock = DockStyle.Right, .Width = 420, .Cols = 4}

    Public Sub New()
        Me.ClientSize = New Size(1000, 700)
        Me.StartPosition = FormStartPosition.CenterScreen
        pnlPage.Controls.Add(vsp)
        Me.Controls.Add(pnlPage)
        Me.Controls.Add(fg)
    End Sub

    Public Property fvHeader As String
        Get
            Return Me.Text
        End Get
        Set(ByVal value As String)
            Me.Text = value
        End Set
    End Property

    ''' <summary>Adds a printed line to the grid: cells split at "#", a trailing ";" dropped.</summary>
    Public Sub AddFGLine(ByVal psLine As String)
        ' For example "12#Total#5;" becomes the cells 12, Total and 5; a line with no trailing ";"
        ' is split as it stands.
        If psLine.EndsWith(";") Then psLine = psLine.Substring(0, psLine.Length - 1)
        Dim lsCells() As String = Split(psLine, "#")
        ' Columns only grow: the grid starts with four and widens to fit the longest line seen,
        ' and shorter lines never narrow it.
        If lsCells.Length > fg.Cols Then fg.Cols = lsCells.Length
        fg.AddItem(Join(lsCells, vbTab))
    End Sub

    Public Sub ResetPage(ByVal piFontSize As Single, Optional ByVal psFontName As String = "")
        vsp.FontSize = piFontSize
        If psFontName <> "" Then vsp.FontName = psFontName
        ' Setting Rows to 1 removes every line added by AddFGLine and keeps only the first row.
        fg.Rows = 1
    End Sub

    Public Function IsPrinterInstalled(ByVal psPrinter As String) As Boolean
        ' Each installed printer name is compared whole with psPrinter, so a partial name does not
        ' match.
        For Each lsName As String In PrinterSettings.InstalledPrinters
            If lsName = psPrinter Then Return True
        Next
        Return False
    End Function
End Class
