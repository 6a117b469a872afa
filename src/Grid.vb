Imports C1.Win.C1FlexGrid.Classic

Namespace Global.AP7Fun.Grid

    Public Module GridFunc
        ''' <summary>
        ''' Sets the columns from "|"-separated captions; a leading "&lt;", "^" or "&gt;" aligns the
        ''' column left, centre or right.
        ''' </summary>
        Public Sub FGSetHeader(ByVal poGrid As C1FlexGridClassic, ByVal psHeader As String)
            Dim lsCaps() As String = Split(psHeader, "|")
            poGrid.Rows = 1
            poGrid.Cols = lsCaps.Length
            For i As Integer = 0 To lsCaps.Length - 1
                Dim lsCap As String = lsCaps(i)
                Select Case Left(lsCap, 1)
                    Case "<", "^", ">"
                        poGrid.ColAlignment(i) = Choose(InStr("<^>", Left(lsCap, 1)), HorizontalAlignment.Left, HorizontalAlignment.Center, HorizontalAlignment.Right)
                        lsCap = Mid(lsCap, 2)
                End Select
                poGrid.TextMatrix(0, i) = lsCap
            Next
        End Sub

        ''' <summary>Fills the grid with a row for each record of psSQL.</summary>
        Public Sub FGLoad(ByVal poGrid As C1FlexGridClassic, ByVal psSQL As String)
            Dim loRs As FitsRS = goFC.Execute(psSQL)
            poGrid.Rows = 1
            Do Until loRs.EOF
                Dim lsCells(loRs.FieldCount - 1) As String
                For i As Integer = 0 To loRs.FieldCount - 1
                    lsCells(i) = loRs(i)
                Next
                poGrid.AddItem(Join(lsCells, vbTab))
                loRs.MoveNext()
            Loop
        End Sub
    End Module

End Namespace
