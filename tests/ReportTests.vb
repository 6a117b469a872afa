''' <summary>
''' Prints the shift report from fmAP213 over varied data, parameters and options, then checks the
''' captured lines; each expected line joins one report row's cells with #. Each test calls
''' ResetData first, which takes parameter names and values in pairs, then opens the form on a shift
''' through ScreenTests.OpenWithShift and ticks options. It prints with cmdPrint for A4 or Print58mm
''' for the narrow layout. Some tests change rows through goFC.Execute between prints, so the same
''' open form reprints from the changed data. LineOf picks the line holding a label, so a figure is
''' checked without fixing its column, and ErrorLines must stay empty after a clean print.
''' </summary>
Public Class ReportTests
    ''' <summary>
    ''' Name and value pairs for ResetData. Each switches on a parameter that the all-options tests
    ''' expect to add sections.
    ''' </summary>
    Private Shared ReadOnly msAllParams() As String = {"DRInvoiceSum", "Y", "DRPrintFreeAmtSum", "Y", "InputCustCount", "2",
                                                        "InputCardType", "Y", "ProdAPP", "Y"}

    ''' <summary>fmAP213 on shift 2 with every option that adds a section ticked.</summary>
    Private Shared Function OpenAllOptions() As fmAP213
        ' Only the shift box is filled. The form reads the shift from it when printing.
        Dim f As fmAP213 = ScreenTests.OpenWithShift("2")
        For Each loCheck As CheckBox In {f.chkReturnList, f.chkCountS1, f.chkPrintCashCount, f.chkPrintTblType, f.chkFreeList,
                                         f.chkTblName, f.chkPrice2AdjustAmt, f.chkFreeAmt2, f.chkPayType3NI}
            loCheck.Checked = True
        Next
        Return f
    End Function

    Private Shared Sub AssertHasAll(ByVal psLines As List(Of String), ParamArray psExpected() As String)
        For Each lsText As String In psExpected
            ' The failure message carries the whole report, so a missing line can be compared with
            ' what did print.
            Assert.True(psLines.Contains(lsText), lsText & " not in the report:" & vbLf & String.Join(vbLf, psLines))
        Next
    End Sub

    <Fact>
    Public Sub AllOptionsA4_PrintsEverySectionWithoutError()
        ResetData(msAllParams)
        Using f As fmAP213 = OpenAllOptions()
            Dim loLines = PrintReport(Sub() f.cmdPrint.PerformClick())
            Assert.Empty(ErrorLines())
            ' Department shares come from the department total line (2,370 = 1,190 + 1,080 + 100):
            ' 1,190/2,370 ≈ 50%, 1,080/2,370 ≈ 46%, 100/2,370 ≈ 4%, printed 04%. The invoice
            ' ranges cover seven numbers (248, 249, 250, 252, 253 twice, 255), so the count is 7
            ' including the void, and 253 is flagged as a duplicate. The payment lines add up to
            ' the business total: 1,350 cash + 200 + 300 + 400 others = 2,250, which matches the
            ' POS rows 1,850 + 400. Eat-in 1,750 over 4 guests gives 437.5, printed as 438.
            AssertHasAll(loLines, "2#01#1,850", "2#02#400", "A-廚房#1,190#50%", "B部門#1,080#46%", "其它#100#04%",
                         "部門折扣#1#-100", "會員折扣#1筆#50", "儲值金#1#300", "001#支出雜費 文具#-30", "退湯#-1#太鹹",
                         "停車折抵#1#-50", "扣抵金額: -100", "B部門#80", "招待甜點#1#生日", "大人#小孩#客數", "5#1#6",
                         "[S1/!]項目#單價#數量#金額", "牛排#500#2#1000", "紅酒!#200#1#200", "#合計#3#1200",
                         "  AB10000248-10000249" & vbCrLf & "  AB10000250-10000250" & vbCrLf & "  AB10000252-10000253" & vbCrLf &
                         "  AB10000253-10000253" & vbCrLf & "  AB10000255-10000255" & vbCrLf & " << 重號:AB10000253 X2 >>",
                         "合計張數: 7張(含作廢)", "總計金額: 1,750", "作廢: AB10000252 (100)", "作廢張數: 1 金額:100",
                         "  CD20000001-20000002", "VISA#1#200", "N/A#1#0", "內用#1,750#4#438", "外帶#600#1#600",
                         "001#P21#1,250#-V卡", "002#P22#600#+現金", "##200#禮券", "##300#信用卡", "003#P23#400#優惠券",
                         "  現金收入#1,350", "禮券#200", "信用卡#300", "  其他合計#400", "營業總金額#2,250", "A-優惠券#1#400")
            Assert.Contains("2,370", LineOf(loLines, "各部門合計"))
            Assert.Contains("2,140", LineOf(loLines, "營收淨額"))
            ' 2,140 net revenue over 6 guests is 356.67, rounded to 357.
            Assert.Contains("客單價:357", LineOf(loLines, "客數:6"))
            Assert.Contains("-450", LineOf(loLines, "扣抵合計"))
            Assert.Contains("券抵數:2, 金額:300", LineOf(loLines, "券抵數"))
            Assert.Contains("50", LineOf(loLines, "試吃金額"))
            Assert.Contains("300", LineOf(loLines, "預收代收"))
        End Using
    End Sub

    <Fact>
    Public Sub AllOptions58mm_PrintsEverySectionWithoutError()
        ResetData(msAllParams)
        Using f As fmAP213 = OpenAllOptions()
            Dim loLines = Print58mm(f)
            Assert.Empty(ErrorLines())
            ' The narrow layout drops the unit price column and shows check numbers by their last
            ' four characters (0002 for S2-0000002).
            AssertHasAll(loLines, "A-廚房#1,190#50%", "其它#100#04%", "會員折扣#1筆#50", "[S1/!]項目#數量#金額", "牛排#2#1000",
                         "合計#3#1200", "  CD20000001-20000002", "VISA#1#200", "內用#1,750#4", "點鈔表", "2000", "總金額",
                         "0002#600#+現金", "##200#禮券", "營業總金額#2,250", "A-優惠券#1#400")
            Assert.Contains("2,140", LineOf(loLines, "營收淨額"))
            Assert.Contains("(券抵數:2, 金額:300)", LineOf(loLines, "券抵數"))
        End Using
    End Sub

    <Fact>
    Public Sub DepartmentShares_FollowTheComplimentaryOptionAndCanBeHidden()
        ResetData()
        Using f As fmAP213 = ScreenTests.OpenWithShift("2")
            Dim loLines = PrintReport(Sub() f.cmdPrint.PerformClick())
            ' With no option ticked, B drops from 1,080 to 1,000, since its 80 complimentary
            ' dessert is left out. The shares then come from 2,290: 1,190/2,290 ≈ 52%, 1,000/2,290
            ' ≈ 44%, 100/2,290 ≈ 4%.
            AssertHasAll(loLines, "A-廚房#1,190#52%", "B部門#1,000#44%", "其它#100#04%")
            Assert.Contains("2,290", LineOf(loLines, "各部門合計"))
            f.chkNoDeptTotal.Checked = True
            loLines = PrintReport(Sub() f.cmdPrint.PerformClick())
            ' Hiding the department rows still prints the total line with the same 2,290.
            Assert.DoesNotContain(loLines, Function(l) l.StartsWith("A-廚房") OrElse l.StartsWith("其它#"))
            Assert.Contains("2,290", LineOf(loLines, "各部門合計"))
            ' A prepaid (item type NI) line of a regular department stays out of its row.
            f.chkNoDeptTotal.Checked = False
            goFC.Execute("INSERT INTO orderi (RefCheckNo, OrderDate, TypeNo, ItemName, ItemType, RefKPType, Price, Qty, Amt) VALUES ('S2-0000001', '2026-12-15', 8, '禮券', 'NI', 'A', 500, 1, 500)")
            loLines = PrintReport(Sub() f.cmdPrint.PerformClick())
            ' A stays at 1,190 and its share at 52% after the 500 NI row is added, and the row is
            ' listed on its own.
            AssertHasAll(loLines, "A-廚房#1,190#52%", "其它#100#04%", "禮券#1#500")
            loLines = Print58mm(f)
            AssertHasAll(loLines, "A-廚房#1,190#52%", "其它#100#04%", "禮券#1#500")
        End Using
    End Sub

    <Fact>
    Public Sub ItemSum_SplitsComplimentaryPortionsAndKeepsToReportItems()
        ResetData("ShiftReportItemSum", "Y")
        Using f As fmAP213 = ScreenTests.OpenWithShift("2")
            Dim loLines = PrintReport(Sub() f.cmdPrint.PerformClick())
            ' The complimentary portion of the 80 dessert prints as a separate sub-line with its
            ' count.
            AssertHasAll(loLines, "單品銷售統計", "招待甜點#80", "  -招待份數-#80#1", "牛排#500#2#1000", "#合計#14#2590")
            goFC.Execute("INSERT INTO xxCode (CodeType, Code) VALUES ('ShiftReportItem', '牛排')")
            loLines = PrintReport(Sub() f.cmdPrint.PerformClick())
            ' Once a ShiftReportItem code exists, only the listed items print and the total
            ' shrinks to them: 2 steaks, 1,000.
            AssertHasAll(loLines, "牛排#500#2#1000", "#合計#2#1000")
            Assert.DoesNotContain("招待甜點#80", loLines)
            ' A second price of the same item keeps its own complimentary count.
            goFC.Execute("DELETE FROM xxCode WHERE CodeType = 'ShiftReportItem'; " &
                         "INSERT INTO orderi (RefCheckNo, OrderDate, TypeNo, ItemName, RefKPType, Price, Qty, Amt) VALUES ('S2-0000001', '2026-12-15', 1, '招待甜點', 'B', 90, 2, 180)")
            loLines = PrintReport(Sub() f.cmdPrint.PerformClick())
            AssertHasAll(loLines, "  -招待份數-#80#1", "招待甜點#90#2#180")
        End Using
    End Sub

    <Fact>
    Public Sub CashierAndPOSFilters_KeepToTheirChecks()
        ResetData("ShiftReportByCasher", "Y")
        Using f As fmAP213 = ScreenTests.OpenWithShift("2")
            ' A voucher on another cashier's check stays out of this cashier's business total.
            goFC.Execute("INSERT INTO orderi (RefCheckNo, OrderDate, TypeNo, ItemName, Price, Qty, Amt) VALUES ('S2-0000001', '2026-12-15', 7, '消費券100', -100, 1, -100)")
            ScreenTests.TypeInto(Sub() f.cmdCasher.PerformClick(), "U02")
            Dim loLines = PrintReport(Sub() f.cmdPrint.PerformClick())
            AssertHasAll(loLines, "班別#收銀員#結帳金額", "2#U02#600", "S2-0000002#600#100#+現金", "營業總金額#600")
            ' U02 has one check with 2 guests.
            Assert.Contains("帳單共1筆", LineOf(loLines, "總客數:2"))
            loLines = Print58mm(f)
            Assert.Contains("營業總金額#600", loLines)
            Assert.DoesNotContain(loLines, Function(l) l.Contains("消費券"))
        End Using
        ResetData("ShiftReportByPOSID", "Y")
        Using f As fmAP213 = ScreenTests.OpenWithShift("2")
            Dim loLines = PrintReport(Sub() f.cmdPrint.PerformClick())
            ' With the POS filter on, only the row for POS 01 prints, with its 2 checks and 6
            ' guests.
            Assert.Contains("2#01#1,850", loLines)
            Assert.DoesNotContain("2#02#400", loLines)
            Assert.Contains("帳單共2筆", LineOf(loLines, "總客數:6"))
        End Using
    End Sub

    <Fact>
    Public Sub DeletedBill_IsListedButCountsInNoTotal()
        ResetData()
        ' DelMark 'X' marks the check deleted. It still lists as 作廢, but the shift-1 figures stay
        ' as in PrintA4_ShowsTheShiftFigures: A 1,000, cash 900, total 1,400, 2 checks.
        goFC.Execute("INSERT INTO ocheck (CheckNo, CheckDate, OPDate, BillTime, ShiftID, POSID, UserID, OrderAmt, CustTotal, CheckAmt, CashAmt, DelMark, Remark) " &
                     "VALUES ('S1-0000003', '2026-12-15', '2026-12-15', '14:00', '1', '01', 'U01', 300, 1, 300, 300, 'X', '作廢重開'); " &
                     "INSERT INTO orderi (RefCheckNo, OrderDate, TypeNo, ItemName, RefKPType, Price, Qty, Amt) VALUES " &
                     "('S1-0000003', '2026-12-15', 1, '牛排', 'A', 500, 1, 400), ('S1-0000003', '2026-12-15', 7, '消費券100', '', -100, 1, -100)")
        Using f As fmAP213 = ScreenTests.OpenWithShift("1")
            Dim loLines = PrintReport(Sub() f.cmdPrint.PerformClick())
            AssertHasAll(loLines, "1#01#1,400", "A-廚房#1,000#67%", "S1-0000003#300#300#作廢", "  現金收入#900", "營業總金額#1,400")
            Assert.Contains("帳單共2筆", LineOf(loLines, "總客數:5"))
            loLines = Print58mm(f)
            AssertHasAll(loLines, "0003#300#作廢", "  現金收入#900", "營業總金額#1,400")
            Assert.Contains("帳單共2筆", LineOf(loLines, "總客數:5"))
        End Using
    End Sub

    <Fact>
    Public Sub CompanyTreat_ComesOffTheNetRevenueLessItsPrepaidItems()
        ResetData()
        ' The treated check is raised to 700, 200 of which is an NI item. The test name says only
        ' the part less its prepaid items comes off net revenue.
        goFC.Execute("UPDATE ocheck SET PayType = '3', OrderAmt = 700, CheckAmt = 700 WHERE CheckNo = 'S1-0000002'; " &
                     "UPDATE orderh SET OrderAmt = 700 WHERE CheckNo = 'S1-0000002'; " &
                     "INSERT INTO orderi (RefCheckNo, OrderDate, TypeNo, ItemName, ItemType, RefKPType, Price, Qty, Amt) VALUES ('S1-0000002', '2026-12-15', 8, '儲值金', 'NI', 'NI', 200, 1, 200)")
        Using f As fmAP213 = ScreenTests.OpenWithShift("1")
            f.chkPayType3NI.Checked = True
            Dim loLines = PrintReport(Sub() f.cmdPrint.PerformClick())
            Assert.Contains("900", LineOf(loLines, "營收淨額"))
            Assert.Contains("700", LineOf(loLines, "公司招待:"))
            loLines = Print58mm(f)
            Assert.Contains("900", LineOf(loLines, "營收淨額"))
            Assert.Contains("700", LineOf(loLines, "公司招待:"))
        End Using
    End Sub

    <Fact>
    Public Sub ShiftWithoutChecks_SaysSoAndPrintsZeroTotals()
        ResetData()
        ' Shift 9 has no checks. The form says so, yet still prints a report with zero totals and
        ' logs no error.
        Using f As fmAP213 = ScreenTests.OpenWithShift("9")
            Dim loLines = PrintReport(Sub() f.cmdPrint.PerformClick())
            Assert.Equal("沒有找到該班次資料:9", f.lblMsg.Text)
            Assert.Contains("帳單共0筆, 總客數:0", loLines)
            Assert.Contains("營業總金額#0", loLines)
            Assert.Empty(ErrorLines())
        End Using
    End Sub
End Class
