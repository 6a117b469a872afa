Imports System.IO

Public Class DataTests
    <Fact>
    Public Sub FitsRS_ReadsAliasesInAnyCaseNullsNumbersAndDates()
        ResetData()
        ' Column names are matched without regard to case, so COUNTITEM and countItem both reach
        ' Countitem. A NULL reads back as an empty string and a date as yyyy-MM-dd text.
        Dim loRs As FitsRS = goFC.Execute("SELECT Count(*) as Countitem, NULL::numeric AS Nothing1, 12.50 AS Amt, DATE '2026-12-15' AS D FROM xxCode")
        Assert.Equal("5", loRs("COUNTITEM"))
        Assert.Equal("5", loRs!countItem)
        Assert.Equal("", loRs("Nothing1"))
        Assert.Equal(12.5D, ValFS(loRs("amt")))
        Assert.Equal("2026-12-15", loRs(3))
        Assert.Equal(FitsDataType.Numeric, loRs.DataType(2))
        ' The query gives one row, so MoveNext returns False and sets EOF. Reading a field after
        ' that throws InvalidOperationException.
        Assert.False(loRs.MoveNext())
        Assert.True(loRs.EOF)
        Assert.Throws(Of InvalidOperationException)(Function() loRs(0))
    End Sub

    <Fact>
    Public Sub Execute_CountsTheRowsAnUpdateChanged()
        ResetData()
        Dim liCount As Integer
        ' The changed-row count comes back through the second argument. It is 2 here because SHIFT
        ' holds two shifts, the same two rows StartTests finds in fg0.
        goFC.Execute("UPDATE SHIFT SET TimeE = TimeE", liCount)
        Assert.Equal(2, liCount)
    End Sub

    <Fact>
    Public Sub ParamAndCodeLookups_PresentAndMissing()
        ResetData("DRInvoiceSum", "Y")
        Dim lvValue As String = "", lvDscp As String = ""
        Assert.True(goFC.GetParamValue("DRInvoiceSum", lvValue))
        Assert.Equal("Y", lvValue)
        Assert.False(goFC.GetParamValue("NoSuchParam", lvValue))
        Assert.Equal("x", goFC.Param("NoSuchParam", "x"))
        ' GetCodeDscp returns False for a code with no row, here PayType 4.
        Assert.True(GetCodeDscp("PayType", "2", lvDscp))
        Assert.Equal("信用卡", lvDscp)
        Assert.False(GetCodeDscp("PayType", "4", lvDscp))
    End Sub

    <Fact>
    Public Sub QuotStr_DoublesQuotesSoTheValueComesBack()
        ResetData()
        Assert.Equal("'O''Brien'", QuotStr("O'Brien"))
        ' The database hands the doubled-quote literal back as the original text, so the doubling
        ' survives a round trip.
        Assert.Equal("O'Brien", goFC.Execute("SELECT " & QuotStr("O'Brien", False) & " AS s")("s"))
    End Sub

    <Fact>
    Public Sub WriteToCSVAndWriteToLine_ReadBack()
        ResetData()
        Dim loRs As FitsRS = goFC.Execute("SELECT ShiftID, ShiftName FROM SHIFT ORDER BY ShiftID")
        Assert.Equal("""1"",""早班""", loRs.WriteToLine())
        ' Both calls give row 1, so WriteToLine leaves the current row in place. The defaults
        ' quote every field and join them with commas.
        Assert.Equal("1|早班", loRs.WriteToLine(False, "|"))
        Dim lsFile As String = Path.GetTempFileName()
        Assert.True(loRs.WriteToCSV(lsFile, "SHIFT"))
        ' The CSV starts with the lower-cased column names and then holds every row.
        Assert.Equal({"""ShiftID"",""ShiftName""".ToLower(), """1"",""早班""", """2"",""晚班"""}, File.ReadAllLines(lsFile))
        File.Delete(lsFile)
    End Sub
End Class
