Imports System.IO
Imports System.Text.RegularExpressions

Public Class StartTests
    <Fact>
    Public Sub Start_ShowsShiftsDateUserAndHidesPag2()
        ResetData()
        Using f As fmAP213 = OpenMain()
            ' The count includes header row 0, so two shifts give 3 rows.
            Assert.Equal(3, f.fg0.Rows)
            Assert.Equal("1", f.fg0.TextMatrix(1, 0))
            Assert.Equal("晚班", f.fg0.TextMatrix(2, 1))
            Assert.Equal("2026-12-15", f.txtOpDate.Text)
            Assert.Equal("U01", f.lblMode.Text)
            ' txtOpDate shows the business date from the data, while lblDate shows today's date.
            Assert.Equal(Format(Now, "yyyy-MM-dd"), f.lblDate.Text)
            ' In the docking tab stub, a hidden page is removed from the base tab collection, so
            ' TabCount counts only shown pages.
            Assert.Equal(2, f.TabPage.TabCount)
            Assert.False(f.cmdCasher.Visible)
            Assert.Empty(ErrorLines())
        End Using
    End Sub

    <Fact>
    Public Sub Start_CashierParameterShowsCashierControls()
        ' A lower-case y still turns the cashier option on. With both options set, the POS button
        ' stays hidden.
        ResetData("ShiftReportByCasher", "y", "ShiftReportByPOSID", "Y")
        Using f As fmAP213 = OpenMain()
            Assert.True(f.cmdCasher.Visible)
            Assert.True(f.txtCasher.Visible)
            Assert.False(f.cmdPOSID.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub Options_KeepTheirStateBetweenRuns()
        ResetData()
        ' Each block opens a new form, so the ticks must be saved on close and read back on open.
        ' The middle block also proves that unticking is saved.
        Using f As fmAP213 = OpenMain()
            f.chkReturnList.Checked = True
            f.chkTblName.Checked = False
            f.chkTotalOnly.Checked = True
        End Using
        Using f As fmAP213 = OpenMain()
            Assert.True(f.chkReturnList.Checked)
            Assert.False(f.chkTblName.Checked)
            Assert.True(f.chkTotalOnly.Checked)
            f.chkReturnList.Checked = False
            f.chkTotalOnly.Checked = False
        End Using
        Using f As fmAP213 = OpenMain()
            Assert.False(f.chkReturnList.Checked)
            Assert.False(f.chkTotalOnly.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub LogLabels_OpenTheFileOrSayItIsMissing()
        ResetData()
        Using f As fmAP213 = OpenMain()
            Raise(f.lblMode, "OnDoubleClick")
            ' No error file exists after ResetData, so the double-click only reports its path.
            Assert.Equal("沒找到檔案:" & gERRFile, f.lblMsg.Text)
            Raise(f.lblDate, "OnDoubleClick")
            ' The log opens in a form titled with the log path, with the text in its first
            ' control.
            Dim loViewer As Form = Application.OpenForms.Cast(Of Form).Single(Function(v) v.Text = gLOGFile)
            Assert.Contains("AP213: U.231011", loViewer.Controls(0).Text)
            loViewer.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Error_GoesThroughErrorProcIntoTheErrorFile()
        ResetData()
        Using f As fmAP213 = OpenMain()
            ' Text that is not a date makes the print fail. The failure must reach the error file
            ' with the method name, and nothing must print.
            f.txtOpDate.Text = "no date"
            f.txtNewShiftID.Text = "1"
            Assert.Empty(PrintReport(Sub() f.cmdPrint.PerformClick()))
            Assert.Contains(ErrorLines(), Function(l) l.Contains("fmAP213_PrintShiftRpt"))
        End Using
    End Sub

    <Fact>
    Public Sub FormatFSAndValFS_ReadEmptyNumberAndDateText()
        Assert.Equal("", FormatFS("", "#,##0"))
        ' 1234.5 with #,##0 gives 1,235. Empty text stays empty in FormatFS and reads as 0 in
        ' ValFS, as does text that is not a number.
        Assert.Equal("1,235", FormatFS("1234.5", "#,##0"))
        Assert.Equal("20261215", FormatFS("2026-12-15", "yyyyMMdd"))
        Assert.Equal(0D, ValFS(""))
        Assert.Equal(-12.5D, ValFS("-12.50"))
        Assert.Equal(0D, ValFS("abc"))
    End Sub

    <Fact>
    Public Sub CalcTblSales_SumsTheChecksAtEachTableType()
        ResetData()
        Dim lvChk, lvTax, lvOrd, lvOrd2, lvDis, lvDed, lvSales, lvGuests, lvCount, lvSvc As Object
        ' The sums come back through the ByRef arguments. Eat-in on shift 2 gives 2 checks, 4
        ' guests and 1,750 sales, the figures the report prints as 內用#1,750#4#438.
        CalcTblSales("2026-12-15", "2", "內用", lvChk, lvTax, lvOrd, lvOrd2, lvDis, lvDed, lvSales, lvGuests, lvCount, lvSvc)
        Assert.Equal({2D, 4D, 1750D, 1800D}, {lvCount, lvGuests, lvSales, lvOrd2})
        ' The last argument limits the sums to one POS: take-out is all on POS 01, so POS 02 gets
        ' a count of 0.
        CalcTblSales("2026-12-15", "2", "外帶", lvChk, lvTax, lvOrd, lvOrd2, lvDis, lvDed, lvSales, lvGuests, lvCount, lvSvc, "01")
        Assert.Equal({1D, 2D, 600D}, {lvCount, lvGuests, lvSales})
        CalcTblSales("2026-12-15", "2", "外帶", lvChk, lvTax, lvOrd, lvOrd2, lvDis, lvDed, lvSales, lvGuests, lvCount, lvSvc, "02")
        Assert.Equal(0D, lvCount)
    End Sub

    <Fact>
    Public Sub XXParam_OpensWithItsClockTicking()
        ResetData()
        Using f As New fmXXParam
            f.Show()
            Dim ldEnd As Date = Now.AddSeconds(2.5)
            ' Pumps messages for 2.5 seconds so the form's clock can update lblMode before the
            ' check.
            Do While Now < ldEnd
                Application.DoEvents()
            Loop
            Assert.Matches("^\d\d:\d\d:\d\d$", f.lblMode.Text)
            Assert.Equal("作業參數檔維護", f.lblTitle.Text)
        End Using
    End Sub
End Class
