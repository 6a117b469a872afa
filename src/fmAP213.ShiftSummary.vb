' Prints a shift settlement report into the preview control moPrintForm.vsp, and copies every
' printed line to moPrintForm through AddFGLine so both outputs stay in step. ShiftSummary builds
' one filter string, osShiftCond, over the OCHECK alias c, and reuses it in nearly every query, so
' all sections count the same checks. Totals from earlier sections feed later ones: oDeptTotal,
' oSvcAmt and oAdjAmt make oSalesTotal, which becomes net revenue oTmp and then the averages. The
' sections that follow cover discounts, prepaid items, expenses, returns, deductions, invoices,
' card types and table types. Any runtime error goes to ErrorProc, and whatever was already
' printed stays in the document.
Imports System.Drawing.Printing
Imports AxVSPrinter8Lib

Partial Public Class fmAP213
    Inherits Form

    ''' <summary>
    ''' pvCasher may be empty to cover all users. pvShiftID is written back from the first grouped
    ''' query, but that query filters on the same ShiftID, so it keeps the value it was given.
    ''' </summary>
    Private Sub ShiftSummary(pvOPDate, pvShiftID, pvCasher, pvCashCountStr)
        ' After any runtime error, control reaches ErrHandler, which calls
        ' ErrorProc("ShiftSummary") and leaves through ExitProc. The report is left cut off at the
        ' point of failure.
        On Error GoTo ErrHandler
        Dim rs1 As FitsRS, rs2 As FitsRS, msErr As String = ""
        ' Most accumulators are declared As Object, so the arithmetic on them is late-bound and
        ' works on whatever ValFS returns.
        Dim oChkAmt, oDisAmt, oOdrAmt, oSvcAmt, oDeduct As Object
        Dim oCustTotal, oPayAmt2, oTax, oTaxAmt As Object
        Dim oAmt, oAdjAmt, oAmtFree, oCustCap As Object
        Dim oNO, oItem, oQty, oL, oM, oMsg, oTmp, oTmpSum As Object
        Dim oKPType, oKPDscp, oDeptFreeAmt, oDeptTotal As Object
        Dim oSum, oSumPre, oSumPay, oSumTotal, oSalesTotal As Object
        Dim oTotal, oTotalTbl, oPPTotal, oDeductTotal As Object
        Dim oFreeAmt, oFreeAmt2, oCountFree, oRetQty, oRetAmt As Object
        Dim oSumQty, oSumAmt, oCap, oPrice, oRemark As Object
        Dim oFrom, oTO, osPrevInvNo, osTo, oCountInv, oCountInvNo As Object
        Dim oInvAmt, oSumInvAmt, oDelcount, oDelAmt As Object
        Dim osTblType, oTblSales, oTmpPerson, oObjCount As Object
        Dim oAmt1, oAmt2, oAmt3 As Object, osPOSID As Object
        Dim oPayType1 As Object, oPayType2 As Object, oPayType3 As Object, oPayType4 As Object
        Dim oCompanyTotal As Object, oSumDeduct As Object
        Dim osShiftCond As String, osWkStr As String, oChkCardType As String
        ' oCash gets the summed CashAmt of the shift and is passed to PrintCashCount at the end.
        Dim oCash As Decimal, oScale As Decimal, oTOTKPAMT As Decimal
        Dim nCalcCardAmt As Decimal, oSumAdjAmt As Decimal, nAdjustAmt As Decimal

        With moPrintForm.vsp
            ' A new page is started only when the document already has more than one page.
            ' Otherwise the report continues on the current page where the caller stopped.
            If .PageCount > 1 Then .NewPage()

            .FontSize = 9 : .FontBold = False
            ' The header stamps the print time, using the gCalendar date pattern followed by hours
            ' and minutes.
            oMsg = _T("印單時間") & ": " & FormatFS(Now(), gCalendar & " hh:mm")
            ' When the running program is BK0213, a reprint marker is added to the time line.
            If (App.EXEName = "BK0213") Then
                oMsg = oMsg & _T(" [補印]")
            End If
            .Paragraph = oMsg
            .FontSize = 11 : .FontBold = True
        End With
        osShiftCond = ""

        '改為雙時間判斷： 如是本日交班，帳到上一班別的單子會出現在本班，應將上一班T_BillTime空白的單子排除
        If CVDate(pvOPDate) = CVDate(gOPDate) Then
            osShiftCond = osShiftCond & " Where (c.OPDate = " & goFC.QuotDate(pvOPDate)
            osShiftCond = osShiftCond & "        OR c.OPDate is NULL ) "
        Else
            osShiftCond = osShiftCond & " Where c.OPDate = " & goFC.QuotDate(pvOPDate)
        End If
        ' In SQL a NULL BillTime also fails this test, so unbilled checks are always left out.
        ' Deleted checks (DelMark "X") are left out too.
        osShiftCond = osShiftCond & "  And c.BillTime <> '' "
        osShiftCond = osShiftCond & "  And c.DelMark <> 'X' "

        ' The shift filter is always applied. The POS filter uses this terminal's gPOSID, not a
        ' parameter, and is applied only when mvShiftReportByPOSID is "Y".
        osShiftCond = osShiftCond & "  And c.ShiftID = " & QuotStr(pvShiftID)
        If mvShiftReportByPOSID = "Y" Then
            osShiftCond = osShiftCond & "  AND c.POSID = " & QuotStr(gPOSID)
        End If
        ' A non-empty casher narrows every later query that uses osShiftCond to checks entered by
        ' that UserID.
        If pvCasher <> "" Then
            osShiftCond = osShiftCond & "  AND c.UserID = " & QuotStr(pvCasher)
        End If
        ' This first table lists check amounts per ShiftID and POSID pair. Because ShiftID is
        ' fixed by the filter, there is one row per POS.
        vSQL = "SELECT ShiftID, POSID, Sum(Tax) as TaxAmt, Sum(CheckAmt) as SumAmt  "
        vSQL = vSQL & " FROM OCHECK c "
        vSQL = vSQL & osShiftCond
        vSQL = vSQL & " GROUP BY ShiftID, POSID"
        vSQL = vSQL & " Order By ShiftID, POSID"
        rs2 = goFC.Execute(vSQL)


        ' The AddTable layout strings use alignment marks followed by column widths. "#" separates
        ' columns and ";" ends the row. The caption oM uses the same separators.
        oL = "<1000#<1000#>1200;"
        oM = _T("班別#POSID#結帳金額;")
        ' When a casher is given, the second column header switches to casher. Rows are still
        ' grouped by POSID, so the same casher name can appear on several rows.
        If pvCasher <> "" Then
            oM = _T("班別#收銀員#結帳金額;")
        End If

        ' Each table header or row goes both to the printer control and to moPrintForm.AddFGLine.
        ' Later sections follow the same pairing.
        moPrintForm.vsp.AddTable(oL, "", oM) : moPrintForm.AddFGLine(oM)
        oTaxAmt = 0 : oSum = 0

        Do Until rs2.EOF
            pvShiftID = rs2!ShiftID & ""
            osPOSID = rs2!POSID & ""
            oTax = ValFS(rs2!TaxAmt & "")
            oChkAmt = ValFS(rs2!SumAmt & "")
            ' oTaxAmt and oSum gather the per-POS figures. oSum is reset before it is reused for
            ' discount items.
            oTaxAmt = oTaxAmt + oTax : oSum = oSum + oChkAmt
            oMsg = "" : oMsg = oMsg & pvShiftID & "#"
            If pvCasher <> "" Then
                oMsg = oMsg & pvCasher & "#"
            Else
                oMsg = oMsg & osPOSID & "#"
            End If
            oMsg = oMsg & FormatFS(oChkAmt, gAmtFmt) & "#"
            moPrintForm.vsp.AddTable(oL, oM, oMsg, "", "", True) : moPrintForm.AddFGLine(oMsg)
            rs2.MoveNext()
        Loop

        'Main Pay Type
        getMainPayType(oPayType1, oPayType2, oPayType3, oPayType4)

        With moPrintForm.vsp
            .CurrentY = .CurrentY + 100 : .FontBold = True : .FontSize = 12
            '結帳總額 -- 收銀員結帳+會員帳
            vSQL = ""
            ' This single aggregate row over all matching checks supplies the base figures.
            ' CheckAmt becomes the POS settlement total, Service the service line, Discount the
            ' discount total, DeductAmt the deduction line, Tax the overpayment line and CashAmt
            ' the cash count.
            vSQL = vSQL & "SELECT "
            vSQL = vSQL & "     Sum(CustTotal) as CheckCustTotal"
            vSQL = vSQL & "   , Sum(OrderAmt) as CheckOrderAmt"
            vSQL = vSQL & "   , Sum(Service) as ServiceAmt"
            vSQL = vSQL & "   , Sum(Discount) as DiscountAmt"
            vSQL = vSQL & "   , Sum(DeductAmt) as DeductAmt"
            vSQL = vSQL & "   , Sum(PayAmt2) as SumPayAmt2 "
            vSQL = vSQL & "   , Sum(CashAmt) as SumCashAmt "
            vSQL = vSQL & "   , Sum(Tax) as TaxAmt"
            vSQL = vSQL & "   , Sum(CheckAmt) as CheckAmt"
            vSQL = vSQL & " FROM OCHECK c "
            vSQL = vSQL & osShiftCond
            rs1 = goFC.Execute(vSQL)
            ' With no row, a message is shown and the sub returns. The header and the per-POS
            ' table already printed remain, and no later section is printed.
            If rs1.EOF Then
                msErr = _T("沒有當班交易資料")
                frmMsg.ShowMsg(msErr, "")
                Exit Sub
            End If
            oCustTotal = ValFS(rs1!CheckCustTotal & "")
            oOdrAmt = ValFS(rs1!CheckOrderAmt & "")
            oSvcAmt = ValFS(rs1!ServiceAmt & "")
            oDisAmt = ValFS(rs1!DiscountAmt & "")
            oTax = ValFS(rs1!TaxAmt & "")
            oChkAmt = ValFS(rs1!CheckAmt & "")
            oDeduct = ValFS(rs1!DeductAmt & "")
            oPayAmt2 = ValFS(rs1!SumPayAmt2 & "")
            oCash = ValFS(rs1!SumCashAmt & "")

            ' CheckAmt is kept in oSumTotal for the POS total printed further down, because
            ' oChkAmt is passed to CalcTblSales later.
            oSumTotal = oChkAmt
            oAdjAmt = 0

            '金額調整
            vSQL = ""
            ' For each check, the check's OrderAmt is compared with the sum of its ORDERH OrderAmt
            ' values. Avg is used because the join repeats the same check value on every header
            ' row. Example: a check of 500 with headers 200 and 250 gives Avg 500, Sum 450 and a
            ' difference of 50. Only non-zero differences are kept and then summed into oAdjAmt.
            vSQL = vSQL & "select orderh.checkno"
            vSQL = vSQL & "  , Sum(orderh.orderamt) as SumOrderAmt"
            vSQL = vSQL & "  , Avg(c.orderamt) as SumCheckOrder"
            vSQL = vSQL & "  ,  (Avg(c.orderamt) - Sum(orderh.orderamt)) as DiffOrderAmt "
            ' The join is a LEFT JOIN, but osShiftCond tests c.BillTime and c.ShiftID in WHERE.
            ' Rows with no matching check fail those tests and drop out, so only joined rows
            ' count. The same holds for every ORDERI and INVOICE left join below.
            vSQL = vSQL & "  from orderh left join ocheck c "
            vSQL = vSQL & "    on orderh.checkno = c.checkno "
            vSQL = vSQL & osShiftCond
            vSQL = vSQL & "  group by orderh.checkno"
            vSQL = vSQL & "  having (Avg(c.orderamt) - Sum(orderh.orderamt)) <> 0"
            rs1 = goFC.Execute(vSQL)
            Do Until rs1.EOF
                oAdjAmt = oAdjAmt + ValFS(rs1!DiffOrderAmt & "")
                rs1.MoveNext()
            Loop

            .FontSize = 11 : .FontBold = False
            oDeptTotal = 0
            .CurrentY = .CurrentY + 100

            '免費招待

            '20170427----檢查所有免費品項均應納入計算
            vSQL = ""
            ' The department base oDeptTotal is the summed Amt of non-negative-price lines that
            ' are not NI by item type or by department. NI lines are reported separately as
            ' prepaid items.
            vSQL = vSQL & "SELECT Sum(i.Amt) as SumAmt "
            vSQL = vSQL & "  FROM ORDERI i Left Join Ocheck c "
            vSQL = vSQL & "    on i.RefCheckNo = c.CheckNo"
            vSQL = vSQL & osShiftCond
            vSQL = vSQL & "   AND ( i.RefKPType is NULL or i.RefKPType <> 'NI' )"
            vSQL = vSQL & "   AND i.ItemType <> 'NI' "
            vSQL = vSQL & "   AND i.Price >= 0 "
            rs1 = goFC.Execute(vSQL)
            If Not rs1.EOF Then
                oAmt = ValFS(rs1!SumAmt & "")
                oDeptTotal = oAmt
            End If

            '單品招待
            vSQL = ""
            ' Free items are lines with Amt 0 but a positive Price, valued at Qty * Price.
            ' Example: 2 × 80 gives 160 in oFreeAmt2.
            vSQL = vSQL & "SELECT Sum(Qty * Price) as SumAmt "
            vSQL = vSQL & "  FROM ORDERI i Left Join Ocheck c "
            vSQL = vSQL & "    on i.RefCheckNo = c.CheckNo"
            vSQL = vSQL & osShiftCond
            vSQL = vSQL & "   AND ( i.RefKPType is NULL or i.RefKPType <> 'NI' )"
            vSQL = vSQL & "   AND i.ItemType <> 'NI' "
            vSQL = vSQL & "   AND i.Amt = 0 "
            vSQL = vSQL & "    AND i.Price > 0 "
            rs1 = goFC.Execute(vSQL)
            If Not rs1.EOF Then
                oAmt = ValFS(rs1!SumAmt & "")
                oFreeAmt2 = oAmt
            Else
                oFreeAmt2 = 0
            End If
            '依設定決定是否加上單品招待
            If chkFreeAmt2.Checked Then oDeptTotal = oDeptTotal + oFreeAmt2

            vSQL = ""
            ' Like the department base, this grouping leaves out NI lines. Lines without a
            ' department have no row, so any positive gap to oDeptTotal is printed as the
            ' remainder line.
            vSQL = vSQL & "SELECT i.RefKPType as KPType, Sum(i.Qty) as SumQty, Sum(i.Amt) as SumAmt "
            vSQL = vSQL & "  FROM ORDERI i Left Join Ocheck c "
            vSQL = vSQL & "    on i.RefCheckNo = c.CheckNo"
            vSQL = vSQL & osShiftCond
            vSQL = vSQL & "   AND ( i.RefKPType is NULL or i.RefKPType <> 'NI' )"
            vSQL = vSQL & "   AND i.ItemType <> 'NI' "
            vSQL = vSQL & "   AND i.Price >= 0 "
            vSQL = vSQL & " GROUP BY i.RefKPType"
            vSQL = vSQL & " Order By i.RefKPType "
            rs1 = goFC.Execute(vSQL)

            ' The A1 customer app uses different column widths, and its percentages are printed
            ' with one decimal.
            If gvCustApp = "A1" Then
                oL = "<1550#>900#>800;"
            Else
                oL = "<1550#>1050#>600;"
            End If
            oM = _T("部門別#金額#比率;")
            ' With chkNoDeptTotal checked, the header and the rows are hidden. The loop still
            ' runs, so oTOTKPAMT and the remainder check stay correct.
            If chkNoDeptTotal.Checked Then
            Else
                .AddTable(oL, "", oM) : moPrintForm.AddFGLine(oM)
            End If
            oTOTKPAMT = 0

            ' Each department row adds its amount to oTOTKPAMT, which is later compared with
            ' oDeptTotal.
            Do Until rs1.EOF
                oKPType = rs1!KPtype & ""
                oQty = ValFS(rs1!SumQty & "")
                oAmt = ValFS(rs1!SumAmt & "")
                ' The group with an empty or NULL department is skipped and not added to
                ' oTOTKPAMT, so its amount shows up in the remainder line.
                If oKPType = "" Then GoTo NextRecord
                ' The label is either the plain code with a suffix, or the code plus the
                ' description from GetCodeDscp. It falls back to the suffix form when no
                ' description is found.
                If chkPrintItemCodeType.Checked Then
                    oKPDscp = oKPType & _T("部門")
                Else
                    If GetCodeDscp("KPType", oKPType, oKPDscp, "", Nothing) = False Then
                        oKPDscp = oKPType & _T("部門")
                    Else
                        oKPDscp = oKPType & "-" & oKPDscp
                    End If
                End If

                ' When free items are counted, each department adds its own free-item value. This
                ' matches oDeptTotal, which had oFreeAmt2 added above, so the ratios stay
                ' consistent.
                If chkFreeAmt2.Checked Then
                    '單品招待
                    vSQL = ""
                    vSQL = vSQL & "SELECT Sum(i.Qty * i.Price) as DeptFreeAmt "
                    vSQL = vSQL & "  FROM ORDERI i Left Join Ocheck c "
                    vSQL = vSQL & "    on i.RefCheckNo = c.CheckNo"
                    vSQL = vSQL & osShiftCond
                    vSQL = vSQL & "   AND i.RefKPType = " & QuotStr(oKPType)
                    vSQL = vSQL & "   AND i.ItemType <> 'NI' "
                    vSQL = vSQL & "   AND i.Amt = 0 "
                    vSQL = vSQL & "    AND i.Price > 0 "
                    rs2 = goFC.Execute(vSQL)
                    If Not rs2.EOF Then
                        oDeptFreeAmt = ValFS(rs2!DeptFreeAmt & "")
                        oAmt = ValFS(oAmt) + oDeptFreeAmt
                    End If
                End If

                ' The share is rounded to one decimal: Int(amt * 1000 / total + 0.5) / 10.
                ' Example: 1234 of 5000 gives 246.8 + 0.5, Int 247, which is 24.7. A total of zero
                ' or less gives 0 and avoids dividing by zero.
                If oDeptTotal <= 0 Then
                    oScale = 0
                Else
                    oScale = Int(oAmt * 1000 / oDeptTotal + 0.5) / 10
                End If

                oTOTKPAMT = oTOTKPAMT + oAmt

                oMsg = oKPDscp & "#"
                oMsg = oMsg & FormatFS(oAmt, gAmtFmt) & "#"

                If gvCustApp = "A1" Then
                    oMsg = oMsg & oScale & "%#"
                Else
                    ' Outside A1, the share goes through the "00" pattern of FormatFS.
                    oMsg = oMsg & FormatFS(oScale, "00") & "%#"
                End If

                If chkNoDeptTotal.Checked Then GoTo NextRecord
                .AddTable(oL, oM, oMsg, "", "", True) : moPrintForm.AddFGLine(oMsg)
NextRecord:
                rs1.MoveNext()
            Loop

            ' The remainder is printed only when it exceeds 0.0001, so rounding noise does not add
            ' a line. Its share is truncated to a whole percent with Int. Example: 200 out of 5000
            ' gives 4.
            If (oDeptTotal - oTOTKPAMT) > 0.0001 Then
                oMsg = _T("其它") & "#"
                oMsg = oMsg & FormatFS((oDeptTotal - oTOTKPAMT), gAmtFmt) & "#"
                oScale = Int(((oDeptTotal - oTOTKPAMT) * 100) / oDeptTotal)
                oMsg = oMsg & FormatFS(oScale, "00") & "%#"
                ' With chkNoDeptTotal checked, the remainder line is skipped, but the department
                ' total below is still printed.
                If chkNoDeptTotal.Checked Then GoTo NextLoop
                .AddTable(oL, oM, oMsg, "", "", True) : moPrintForm.AddFGLine(oM)
                moPrintForm.AddFGLine(oMsg)
            End If

NextLoop:
            .CurrentY = .CurrentY + 50
            oMsg = _T("    各部門合計") & ": "
            ' The department total printed here is oDeptTotal, the base figure, not oTOTKPAMT, the
            ' sum of the listed rows.
            oMsg = oMsg & FixLenRight(Format(oDeptTotal, gAmtFmt), 10)
            .Paragraph = oMsg
            moPrintForm.AddFGLine(oMsg)

            '服務費
            If oSvcAmt > 0 Then
                .CurrentY = .CurrentY + 50
                oMsg = _T("        服務費") & ": "
                oMsg = oMsg & FixLenRight(Format(oSvcAmt, gAmtFmt), 10)
                .Paragraph = oMsg
                moPrintForm.AddFGLine(oMsg)
            End If

            '金額調整
            If oAdjAmt <> 0 Then
                .CurrentY = .CurrentY + 50
                oMsg = _T("      調整金額") & ": "
                oMsg = oMsg & FixLenRight(Format(oAdjAmt, gAmtFmt), 10)
                .Paragraph = oMsg
                moPrintForm.AddFGLine(oMsg)
            End If

            '30店長招待不再減
            oFreeAmt = 0
            oCountFree = 0
            ' Sales total is department total + service + adjustment. Example: 10000 + 1000 +
            ' (-50) gives 10950.
            oSalesTotal = oDeptTotal + oSvcAmt + oAdjAmt

            .DrawLine(.CurrentX, .CurrentY, .CurrentX + 3200, .CurrentY)
            .FontBold = True
            .CurrentY = .CurrentY + 100

            oMsg = _T("    營收總額") & ": "
            oMsg = oMsg & FixLenRight(Format(oSalesTotal, gAmtFmt), 11)
            .Paragraph = oMsg
            moPrintForm.AddFGLine(oMsg)


            .CurrentY = .CurrentY + 100

            .FontBold = False
            '部門消費折扣
            vSQL = "SELECT i.TypeNo, i.ItemName, i.Price "
            vSQL = vSQL & "   , Sum(i.Qty) as SumQty"
            vSQL = vSQL & "   , Sum(i.Amt) as SumAmt"
            vSQL = vSQL & "  FROM ORDERI i LEFT JOIN OCHECK c "
            vSQL = vSQL & "    ON i.RefCheckNo = c.CheckNo "
            vSQL = vSQL & osShiftCond
            vSQL = vSQL & "   AND i.Price < 0 "
            vSQL = vSQL & "   AND i.RefKPType <> '' "
            vSQL = vSQL & " GROUP BY i.TypeNo, i.ItemName, i.Price"
            vSQL = vSQL & " ORDER BY i.TypeNo, i.ItemName, i.Price "
            rs1 = goFC.Execute(vSQL)

            .FontSize = 10 : .FontBold = False

            oL = "<1350#>550#>1000;"
            oM = _T(" 折價項目#數量#金 額 ;")
            ' The header is printed only when at least one discount item exists.
            If Not rs1.EOF Then
                .AddTable(oL, "", oM) : moPrintForm.AddFGLine(oM)
            End If
            oSum = 0
            Do Until rs1.EOF
                oItem = rs1!ItemName & ""
                oQty = ValFS(rs1!SumQty & "")
                oAmt = ValFS(rs1!SumAmt & "")
                oSum = oSum + oAmt
                oMsg = "" : oMsg = oMsg & oItem & "#"
                oMsg = oMsg & oQty & "#"
                oMsg = oMsg & FormatFS(oAmt, gAmtFmt) & "#"
                .AddTable(oL, oM, oMsg, "", "", True) : moPrintForm.AddFGLine(oMsg)
                rs1.MoveNext()
            Loop

            .FontSize = 11 : .FontBold = True

            .CurrentY = .CurrentY + 100
            oMsg = _T("    折價合計") & ": "
            oMsg = oMsg & FormatFS(oSum, gAmtFmt)
            .Paragraph = oMsg
            moPrintForm.AddFGLine(oMsg)
            ' The discount-item sum, which is negative, is kept in oTmpSum because oSum is reused
            ' for expenses and deductions.
            oTmpSum = oSum


            .FontSize = 10 : .FontBold = False

            ' Check-level discounts are grouped by Remark. HAVING drops groups that net to zero,
            ' and checks without a remark are not listed, although their discounts are still in
            ' oDisAmt.
            vSQL = "SELECT Remark, Count(*) as CountRemark, Sum(Discount) as SumDiscount"
            vSQL = vSQL & " From OCHECK c "
            vSQL = vSQL & osShiftCond
            vSQL = vSQL & "   AND Remark <> ''"
            vSQL = vSQL & " GROUP BY Remark"
            vSQL = vSQL & " Having Sum(Discount) <> 0 "
            vSQL = vSQL & " order By Remark"
            rs1 = goFC.Execute(vSQL)

            If Not rs1.EOF Then
                .CurrentY = .CurrentY + 100
                oL = "<1100#>800#>900;"
                oM = _T("折扣異動#筆數#金額;")
                ' chkNoDiscountDetail hides both the header and the rows. The discount total below
                ' is always printed.
                If Not chkNoDiscountDetail.Checked Then
                    .AddTable(oL, "", oM) : moPrintForm.AddFGLine(oM)
                End If
            End If
            oL = "<1100#>800#>900;"
            Do Until rs1.EOF
                oRemark = rs1!Remark & ""
                If ValFS(rs1!SumDiscount & "") = 0 Then GoTo NextItem
                oMsg = "" : oMsg = oMsg & rs1!Remark & "#"
                oMsg = oMsg & rs1!CountRemark & _T("筆#")
                ' SumDiscount is printed as read, without the amount format used elsewhere.
                oMsg = oMsg & rs1!SumDiscount & ";"
                If chkNoDiscountDetail.Checked Then GoTo NextItem
                .AddTable(oL, oM, oMsg, "", "", True) : moPrintForm.AddFGLine(oMsg)
NextItem:
                rs1.MoveNext()
            Loop
            If oDisAmt > 0 Then
                .CurrentY = .CurrentY + 100
            End If
            .FontSize = 11 : .FontBold = True
            oMsg = _T("    折扣合計") & ": "
            ' Check discounts are stored as positive amounts, so they are printed negated to read
            ' as a reduction.
            oMsg = oMsg & FormatFS((oDisAmt * -1), gAmtFmt)
            .Paragraph = oMsg
            moPrintForm.AddFGLine(oMsg)
            '單品招待
            If chkFreeAmt2.Checked Then
                ' The free-item value is printed negated, and only when it is also subtracted
                ' below.
                oMsg = _T("    單品招待") & ": "
                oMsg = oMsg & FormatFS((oFreeAmt2 * -1), gAmtFmt)
                .Paragraph = oMsg
                moPrintForm.AddFGLine(oMsg)
            End If
            ' Net revenue is sales total + discount items, which are already negative, − check
            ' discounts. Example: 10950 + (-300) − 200 gives 10450. Free items are subtracted only
            ' when they were added to the department total.
            oTmp = oSalesTotal + oTmpSum - oDisAmt
            If chkFreeAmt2.Checked Then
                oTmp = oTmp - oFreeAmt2
            End If
            ' CalcCompanyTreat fills oCompanyTotal and oSumDeduct through its arguments. The
            ' company-treat amount is taken out of net revenue, and a non-zero deduction sum is
            ' added back. nCalcCardAmt keeps the amount for the company-treat line printed after
            ' expenses.
            If chkPayType3NI.Checked Then
                CalcCompanyTreat(osShiftCond, oCompanyTotal, oSumDeduct)
                nCalcCardAmt = oCompanyTotal
                oTmp = oTmp - oCompanyTotal
                If oSumDeduct <> 0 Then
                    oTmp = oTmp + oSumDeduct
                End If
            End If
            ' For TALNONOR the overpayment is shown here and added into net revenue. For other
            ' customers it is shown after the averages and left out of net revenue.
            If gvCustApp = "TALNONOR" Then
                oMsg = _T("    溢收合計") & ": "
                oMsg = oMsg & FormatFS(oTax, gAmtFmt)
                .Paragraph = oMsg
                moPrintForm.AddFGLine(oMsg)
                oTmp = oTmp + oTax
            End If
            .DrawLine(.CurrentX, .CurrentY, .CurrentX + 3200, .CurrentY)
            .FontBold = True
            .CurrentY = .CurrentY + 100

            oMsg = _T("    營收淨額") & ": "
            oMsg = oMsg & FixLenRight(Format(oTmp, gAmtFmt), 11)
            .Paragraph = oMsg
            moPrintForm.AddFGLine(oMsg)

            .CurrentY = .CurrentY + 100
            oTotal = 0
            oTotalTbl = 0
            ' Customer count and check count come from the same filter. They choose between
            ' per-customer and per-check averages.
            vSQL = "SELECT Sum(c.CustTotal) as SumCustTotal, count(checkno) as CheckCnt  "

            vSQL = vSQL & "  FROM  OCHECK c "
            vSQL = vSQL & osShiftCond
            rs1 = goFC.Execute(vSQL)

            If Not rs1.EOF Then
                oTotal = ValFS(rs1!SumCustTotal & "")
                oTotalTbl = ValFS(rs1!CheckCnt & "")
            End If

            oMsg = ""
            ' With customers recorded, the average is net revenue / customers, rounded to a whole
            ' number by Math.Round, whose default rounds halves to even. Example: 10260 / 40 =
            ' 256.5 gives 256.
            If (oTotal > 0) Then
                oPPTotal = Math.Round(oTmp / oTotal, 0)
                .FontSize = 10 : .FontBold = False

                oMsg = _T(" 客數") & ":" & oTotal & _T(" * 客單價:") & FormatFS(oPPTotal, "#,##0")
                .Paragraph = oMsg
                moPrintForm.AddFGLine(oMsg)
            Else
                oPPTotal = 0
                ' With no customers, the check count is used instead. With no checks either, the
                ' average stays 0.
                If oTotalTbl > 0 Then
                    oPPTotal = Math.Round(oTmp / oTotalTbl, 0)
                End If

                .FontSize = 10 : .FontBold = False
                oMsg = _T(" 單數") & ":" & oTotalTbl & _T(" * 平均金額:") & FormatFS(oPPTotal, "#,##0")
                .Paragraph = oMsg
                moPrintForm.AddFGLine(oMsg)

            End If

            .CurrentY = .CurrentY + 50
            .DrawLine(.CurrentX, .CurrentY, .CurrentX + 3200, .CurrentY)
            .CurrentY = .CurrentY + 200

            .FontSize = 11 : .FontBold = True
            ' For customers other than TALNONOR, the overpayment is printed here when non-zero and
            ' is not part of net revenue.
            If oTax <> 0 And gvCustApp <> "TALNONOR" Then
                oMsg = _T("    溢收合計") & ": "
                oMsg = oMsg & FormatFS(oTax, gAmtFmt)
                .Paragraph = oMsg
                moPrintForm.AddFGLine(oMsg)
            End If
            oSumPre = 0
            '公司招待
            vSQL = ""
            ' Prepaid items are exactly the NI lines left out of the department base, with Price
            ' >= 0, grouped by name.
            vSQL = vSQL & "SELECT i.ItemName, Sum(i.Qty) as SumQty, Sum(i.Amt) as SumAmt "
            vSQL = vSQL & "  FROM ORDERI i LEFT JOIN OCHECK c "
            vSQL = vSQL & "    ON i.RefCheckNo = c.CheckNo "
            vSQL = vSQL & osShiftCond
            vSQL = vSQL & "   AND ( i.RefKPType = 'NI' or i.ItemType = 'NI' ) "
            vSQL = vSQL & "   AND i.Price >= 0 "
            vSQL = vSQL & " GROUP BY i.ItemName "
            vSQL = vSQL & " ORDER BY i.ItemName "
            rs1 = goFC.Execute(vSQL)

            .FontSize = 10 : .FontBold = False
            oL = "<1350#>450#>1000;"
            oM = _T(" 預收項目#數量#金 額 ;")
            If Not rs1.EOF Then
                .AddTable(oL, "", oM) : moPrintForm.AddFGLine(oM)
            End If
            Do Until rs1.EOF
                oItem = rs1!ItemName & ""
                oQty = ValFS(rs1!SumQty & "")
                oAmt = ValFS(rs1!SumAmt & "")
                oSumPre = oSumPre + oAmt
                oMsg = "" : oMsg = oMsg & oItem & "#"
                oMsg = oMsg & oQty & "#"
                oMsg = oMsg & FormatFS(oAmt, gAmtFmt) & "#"
                .AddTable(oL, oM, oMsg, "", "", True) : moPrintForm.AddFGLine(oMsg)
                rs1.MoveNext()
            Loop

            ' The prepaid subtotal is printed only when it is positive.
            If oSumPre > 0 Then
                .FontSize = 11 : .FontBold = True
                .CurrentY = .CurrentY + 100
                oMsg = _T("    預收代收") & ": "
                oMsg = oMsg & FormatFS(oSumPre, gAmtFmt)
                .Paragraph = oMsg
                moPrintForm.AddFGLine(oMsg)
                .CurrentY = .CurrentY + 100
            End If
            '出單紀錄
            vSQL = "SELECT c.ShiftID, c.ShiftName, c.CheckNo, i.ItemName, i.Remark , i.Amt"
            vSQL = vSQL & "  FROM ORDERI i LEFT JOIN OCHECK c "
            vSQL = vSQL & "    ON i.RefCheckNo = c.CheckNo "
            vSQL = vSQL & osShiftCond
            vSQL = vSQL & "  AND i.ItemName like " & QuotStr(_T("支出") & "%")
            vSQL = vSQL & "  Order By c.ShiftID, c.CheckNo"
            rs1 = goFC.Execute(vSQL)
            oL = "<800#<1550#>800;"
            oM = _T("單號#支出明細#金額;")
            If Not rs1.EOF Then
                .FontSize = 10 : .FontBold = False
                .AddTable(oL, "", oM) : moPrintForm.AddFGLine(oM)
            End If
            oSum = 0
            Do Until rs1.EOF
                ' The check number column shows the check number from its eighth character on.
                ' Example: "ABCDEFG0123" prints "0123".
                oNO = Mid(rs1!CheckNo & "", 8)
                oItem = rs1!ItemName & " " & rs1!Remark
                oAmt = ValFS(rs1!Amt & "")
                oSum = oSum + oAmt
                oMsg = "" : oMsg = oMsg & oNO & "#"
                oMsg = oMsg & oItem & "#"
                oMsg = oMsg & FormatFS(oAmt, gAmtFmt) & "#"
                .AddTable(oL, oM, oMsg, "", "", True) : moPrintForm.AddFGLine(oMsg)
                rs1.MoveNext()
            Loop


            .FontSize = 11 : .FontBold = True
            ' oSumPay keeps the expense total before oSum is reused for deduction items.
            oSumPay = oSum
            oMsg = _T("    支出合計") & ": "
            oMsg = oMsg & FormatFS(oSum, gAmtFmt)
            .Paragraph = oMsg
            moPrintForm.AddFGLine(oMsg)
            If chkPayType3NI.Checked Then
                ' The company-treat amount is added back to oTmp here, after net revenue and the
                ' averages have already been printed.
                oTmp = oTmp + nCalcCardAmt
                oMsg = _T("    公司招待") & ": " & FormatFS(nCalcCardAmt, gAmtFmt)
                .Paragraph = oMsg
                moPrintForm.AddFGLine(oMsg)
            End If
            .CurrentY = .CurrentY + 50

            .DrawLine(.CurrentX, .CurrentY, .CurrentX + 3200, .CurrentY)
            .FontSize = 11 : .FontBold = True
            .CurrentY = .CurrentY + 100
            oMsg = _T(" POS結帳總額") & ": "
            ' The POS settlement total is the raw summed CheckAmt saved in oSumTotal, independent
            ' of the revenue figures above.
            oMsg = oMsg & FixLenRight(Format(oSumTotal, gAmtFmt), 11)
            .Paragraph = oMsg
            moPrintForm.AddFGLine(oMsg)
            .FontBold = False

            ' Coupon-offset lines are those whose PriceCap starts with the localized coupon
            ' prefix. Each is valued at the menu's Price1 × Qty minus the Amt actually charged.
            ' Example: Qty 2, Price1 120, Amt 0 gives 240. The result also lowers the deduction
            ' total.
            If chkPrice2AdjustAmt.Checked = True Then

                oFreeAmt = 0 : oCountFree = 0
                vSQL = ""
                vSQL = vSQL & "SELECT Sum(i.Qty) as SumQty, Sum(i.Qty * mi.Price1 - i.Amt) as SumAmt "
                vSQL = vSQL & "  From (ORDERI i Left Join MenuItem mi "
                vSQL = vSQL & "    ON i.TypeNo = mi.TypeNo and i.ItemName = mi.ItemName) Left JOIN OCHECK c "
                vSQL = vSQL & "    ON i.RefCheckNo = c.CheckNo "
                vSQL = vSQL & osShiftCond
                vSQL = vSQL & "    AND i.PriceCap like  " & QuotStr(_T("券抵") & "%")
                rs1 = goFC.Execute(vSQL)
                oFreeAmt = ValFS(rs1!SumAmt & "")
                oCountFree = ValFS(rs1!SumQty & "")
                If oCountFree > 0 Then
                    .CurrentY = .CurrentY + 100
                    .FontSize = 11 : .FontBold = True
                    oMsg = _T("券抵數:") & oCountFree & ", " & _T("金額:") & FormatFS(oFreeAmt, gAmtFmt) & ")"
                    .Paragraph = oMsg
                    moPrintForm.AddFGLine(oMsg)
                    .FontBold = False
                End If
            End If

            .FontSize = 11 : .FontBold = True

            '未結帳點菜明細
            If App.EXEName = "AP208" Then
                .CurrentY = .CurrentY + 100
                vSQL = " SELECT COUNT(*) as CountTbl, SUM(OrderAmt) as SumOrderAmt "
                vSQL = vSQL & " From ORDERH"
                vSQL = vSQL & " Where OPDate is NULL "
                vSQL = vSQL & "   AND BILLTIME = '' "

                rs1 = goFC.Execute(vSQL)
                oAmt = ValFS(rs1!SumOrderAmt & "")
                If oAmt > 0 Then
                    oMsg = _T("未結帳點單金額") & ": "
                    oMsg = oMsg & FormatFS(oAmt, gAmtFmt)
                    .Paragraph = oMsg
                    moPrintForm.AddFGLine(oMsg)
                End If
            End If

            .FontSize = 10 : .FontBold = True

            vSQL = ""
            vSQL = vSQL & " SELECT Sum(i.Qty) as SumQty, Sum(i.Amt)  as SumAmt"
            vSQL = vSQL & "  FROM ORDERI i LEFT JOIN OCHECK c "
            vSQL = vSQL & "    ON i.RefCheckNo = c.CheckNo "
            vSQL = vSQL & osShiftCond
            ' Returns are lines with a positive price and a negative quantity. Both sums are
            ' negated for display. Example: Qty -3 and Amt -360 print as 3 and 360.
            vSQL = vSQL & "   AND ( i.Price > 0 AND i.Qty < 0 ) "
            rs1 = goFC.Execute(vSQL)
            If Not rs1.EOF Then
                .Paragraph = ""

                oRetQty = ValFS(rs1!SumQty & "") * -1
                oRetAmt = ValFS(rs1!SumAmt & "") * -1
                oMsg = _T("退單量") & ": " & oRetQty & _T(" 金額") & ": " & FormatFS(oRetAmt, gAmtFmt)
                .Paragraph = oMsg
                moPrintForm.AddFGLine(oMsg)
                .Paragraph = ""

            End If

            'display 退單
            If chkReturnList.Checked Then
                .FontSize = 9 : .FontBold = False
                vSQL = ""
                vSQL = vSQL & " SELECT i.* "
                vSQL = vSQL & "  FROM ORDERI i LEFT JOIN OCHECK c "
                vSQL = vSQL & "    ON i.RefCheckNo = c.CheckNo "
                vSQL = vSQL & osShiftCond
                vSQL = vSQL & "   AND ( i.Price >= 0 AND i.Qty < 0 ) "
                rs1 = goFC.Execute(vSQL)
                If Not rs1.EOF Then
                    oL = "<1500#>500#>1000;"
                    oM = _T("退單品項#數#備 註;")
                    .AddTable(oL, "", oM) : moPrintForm.AddFGLine(oM)
                End If
                Do Until rs1.EOF
                    oMsg = ""
                    oMsg = oMsg & rs1!ItemName & "#"
                    oMsg = oMsg & rs1!Qty & "#"
                    oMsg = oMsg & rs1!Remark & ";"
                    .AddTable(oL, oM, oMsg, "", "", True) : moPrintForm.AddFGLine(oMsg)
                    rs1.MoveNext()
                Loop
            End If
            '----折抵
            vSQL = "SELECT TypeNo, ItemName "
            vSQL = vSQL & "   , Sum(Qty) as SumQty"
            vSQL = vSQL & "   , Sum(Amt) as SumAmt"
            vSQL = vSQL & "  FROM ORDERI i LEFT JOIN OCHECK c "
            vSQL = vSQL & "    ON i.RefCheckNo = c.CheckNo "
            vSQL = vSQL & osShiftCond
            vSQL = vSQL & "   AND Price < 0 "
            vSQL = vSQL & "   AND (RefKPType is NULL or RefKPType = '' ) "
            vSQL = vSQL & "  AND Not ItemName like " & QuotStr(_T("支出") & "%")
            vSQL = vSQL & " GROUP BY TypeNo, ItemName "
            vSQL = vSQL & " ORDER BY TypeNo, ItemName "
            rs1 = goFC.Execute(vSQL)
            .FontSize = 10 : .FontBold = False

            oL = "<1350#>550#>1000;"
            oM = _T(" 扣抵項目#數量#金 額 ;")
            If Not rs1.EOF Then
                .AddTable(oL, "", oM) : moPrintForm.AddFGLine(oM)
            End If
            oSum = 0 : oAmtFree = 0
            Do Until rs1.EOF
                oItem = rs1!ItemName & ""
                oQty = ValFS(rs1!SumQty & "")
                oAmt = ValFS(rs1!SumAmt & "")
                oSum = oSum + oAmt
                oMsg = "" : oMsg = oMsg & oItem & "#"
                oMsg = oMsg & oQty & "#"
                oMsg = oMsg & FormatFS(oAmt, gAmtFmt) & "#"
                .AddTable(oL, oM, oMsg, "", "", True) : moPrintForm.AddFGLine(oMsg)
                rs1.MoveNext()
            Loop


            ' The check-level DeductAmt is printed negated under the caption held in
            ' gvDeductAmtCap.
            If oDeduct > 0 Then
                .CurrentY = .CurrentY + 100
                .FontSize = 10 : .FontBold = False
                oMsg = gvDeductAmtCap & ": "
                oMsg = oMsg & FormatFS(oDeduct * (-1), gAmtFmt)
                .Paragraph = oMsg
                moPrintForm.AddFGLine(oMsg)
            End If

            .FontSize = 11 : .FontBold = True
            .CurrentY = .CurrentY + 100
            ' Deduction total is deduction items − check DeductAmt − coupon offset. Example: -200
            ' − 100 − 240 gives -540. It is printed only when non-zero.
            oDeductTotal = oSum - oDeduct - oFreeAmt
            If oDeductTotal <> 0 Then
                oMsg = _T("    扣抵合計") & ": "
                oMsg = oMsg & FormatFS(oDeductTotal, gAmtFmt)
                .Paragraph = oMsg
                moPrintForm.AddFGLine(oMsg)
                .CurrentY = .CurrentY + 100
            End If
            .FontSize = 10 : .FontBold = True

            ' The free-item value is printed here whenever it is positive, whether or not
            ' chkFreeAmt2 was checked.
            If oFreeAmt2 > 0 Then
                .Paragraph = ""
                oMsg = _T("單品招待金額") & ": "
                oMsg = oMsg & FormatFS(oFreeAmt2, gAmtFmt)
                .Paragraph = oMsg
                moPrintForm.AddFGLine(oMsg)
                .CurrentY = .CurrentY + 100
            End If

            ' This per-department free-item table uses an INNER JOIN to OCHECK and filters only on
            ' the NI department, not on ItemType. Lines with no department are labelled with the
            ' generic "other" caption.
            If msDRPrintFreeAmtSum = "Y" Then
                '部門單品招待
                vSQL = ""
                vSQL = vSQL & "SELECT i.RefKPType as KPType, Sum(i.Qty) as SumQty, Sum(i.Price *     i.Qty) as SumAmt "
                vSQL = vSQL & " From ( OrderI i inner Join Ocheck c on i.RefCheckNo = c.CheckNo )"
                vSQL = vSQL & "       Left Join MenuItem mi "
                vSQL = vSQL & "   ON i.TypeNo = mi.TypeNo and i.ItemName = mi.ItemName "
                vSQL = vSQL & osShiftCond
                vSQL = vSQL & "   AND ( i.RefKPType is NULL or i.RefKPType <> 'NI' )"
                vSQL = vSQL & "   AND i.Amt = 0 "
                vSQL = vSQL & "    AND i.Price > 0 "
                vSQL = vSQL & " GROUP BY i.RefKPType"
                rs1 = goFC.Execute(vSQL)

                .FontSize = 10 : .FontBold = False

                oL = "<1550#>1500;"
                oM = _T("部門別招待#金額;")
                If Not rs1.EOF Then
                    .AddTable(oL, "", oM) : moPrintForm.AddFGLine(oM)
                End If
                oTOTKPAMT = 0
                Do Until rs1.EOF
                    oKPType = rs1!KPtype & ""
                    oQty = ValFS(rs1!SumQty & "")
                    oAmt = ValFS(rs1!SumAmt & "")
                    If oDeptTotal <= 0 Then
                        oScale = 0
                    Else
                        oScale = Int(((oAmt) * 100) / oDeptTotal)
                    End If

                    If oKPType = "" Then
                        oKPDscp = _T("其他")
                    Else
                        If chkPrintItemCodeType.Checked Then
                            oKPDscp = oKPType & _T("部門")
                        Else
                            If GetCodeDscp("KPType", oKPType, oKPDscp, "", Nothing) = False Then
                                oKPDscp = oKPType & _T("部門")
                            Else
                                oKPDscp = oKPType & "-" & oKPDscp
                            End If
                        End If
                    End If

                    oTOTKPAMT = oTOTKPAMT + oAmt

                    oMsg = oKPDscp & "#"
                    oMsg = oMsg & FormatFS(oAmt, gAmtFmt) & "#"


                    .AddTable(oL, oM, oMsg, "", "", True) : moPrintForm.AddFGLine(oMsg)
                    rs1.MoveNext()
                Loop
            End If

            '出單品項統計(招待/不含免費招待)
            If chkFreeList.Checked Then
                .FontSize = 9 : .FontBold = False
                vSQL = ""
                vSQL = vSQL & " SELECT i.itemname, i.remark, sum(Qty) as Qty "
                vSQL = vSQL & " FROM ORDERI i LEFT JOIN OCHECK c "
                vSQL = vSQL & "      ON i.RefCheckno = c.Checkno "
                vSQL = vSQL & osShiftCond
                vSQL = vSQL & "   AND ( i.Price > 0 AND i.Amt = 0 ) "
                vSQL = vSQL & "   AND ( i.Qty  > 0 ) "
                vSQL = vSQL & " Group By  i.ItemName , i.Remark"
                vSQL = vSQL & " Order By i.ItemName , i.Remark"
                rs1 = goFC.Execute(vSQL)

                If Not rs1.EOF Then
                    oL = "<1550#>500#>1000;"
                    oM = _T("招待品項#數#備 註;")
                    .AddTable(oL, "", oM) : moPrintForm.AddFGLine(oM)
                End If
                Do Until rs1.EOF
                    oMsg = "" : oMsg = oMsg & rs1!ItemName & "#"
                    oMsg = oMsg & FormatFS(rs1!Qty & "", "##0") & "#"
                    oMsg = oMsg & rs1!Remark & ";"
                    .AddTable(oL, oM, oMsg, "", "", True) : moPrintForm.AddFGLine(oMsg)
                    rs1.MoveNext()
                Loop
                .Paragraph = ""

            End If

            ' With gvProdAPP "Y", two extra amounts are printed: lines whose DELMARK is 't' and
            ' lines whose DELMARK is 's', each valued at Qty × Price and shown only when positive.
            If gvProdAPP = "Y" Then

                .DrawLine(.CurrentX, .CurrentY, .CurrentX + 3200, .CurrentY)
                .CurrentY = .CurrentY + 100

                vSQL = ""
                vSQL = vSQL & "SELECT Sum(i.Qty * i.Price) as SumAmt "
                vSQL = vSQL & "  FROM ORDERI i LEFT JOIN OCHECK c "
                vSQL = vSQL & "    ON i.RefCheckNo = c.CheckNo "
                vSQL = vSQL & osShiftCond
                vSQL = vSQL & "    AND i.DELMARK = 't' "

                rs1 = goFC.Execute(vSQL)
                oAmt = ValFS(rs1!SumAmt & "")
                If oAmt > 0 Then
                    oMsg = _T("  試吃金額") & ": "
                    oMsg = oMsg & FormatFS(oAmt, gAmtFmt) & vbCrLf
                    .Paragraph = oMsg
                    moPrintForm.AddFGLine(oMsg)
                End If

                vSQL = ""
                vSQL = vSQL & "SELECT Sum(i.Qty * i.Price) as SumAmt "
                vSQL = vSQL & "  FROM ORDERI i LEFT JOIN OCHECK c "
                vSQL = vSQL & "    ON i.RefCheckNo = c.CheckNo "
                vSQL = vSQL & osShiftCond
                vSQL = vSQL & "    AND i.DELMARK = 's' "

                rs1 = goFC.Execute(vSQL)
                oAmt = ValFS(rs1!SumAmt & "")
                If oAmt > 0 Then
                    oMsg = _T("  下架金額") & ": "
                    oMsg = oMsg & FormatFS(oAmt, gAmtFmt) & vbCrLf
                    .Paragraph = oMsg
                    moPrintForm.AddFGLine(oMsg)
                End If

            End If

            .CurrentY = .CurrentY + 100

            .FontSize = 11 : .FontBold = False
            ' oCountTitle holds the captions of the four customer-count columns, indexes 0 to 3.
            Dim oCountTitle(4) As Object

            '2012/4/6 客層人數無輸入時不顯示統計
            If gsInputCustCount <> "N" Then
                vSQL = "select Sum(CustTotal) as SumTotal"
                vSQL = vSQL & "  , Sum(CustCount01) as Sum1"
                vSQL = vSQL & "  , Sum(CustCount02) as Sum2"
                vSQL = vSQL & "  , Sum(CustCount03) as Sum3"
                vSQL = vSQL & "  , Sum(CustCount04) as Sum4"
                vSQL = vSQL & " From ocheck c"
                vSQL = vSQL & osShiftCond
                rs1 = goFC.Execute(vSQL)
                .CurrentY = .CurrentY + 50
                If Not GetCodeDscp("lblCustTotal", "1", oCustCap, "", Nothing) Then
                    oCountTitle(0) = _T("大人")
                Else
                    oCountTitle(0) = oCustCap
                End If
                If Not GetCodeDscp("lblCustTotal", "2", oCustCap, "", Nothing) Then
                    oCountTitle(1) = _T("小孩")
                Else
                    oCountTitle(1) = oCustCap
                End If
                If Not GetCodeDscp("lblCustTotal", "3", oCustCap, "", Nothing) Then
                    oCountTitle(2) = _T("男")
                Else
                    oCountTitle(2) = oCustCap
                End If
                If Not GetCodeDscp("lblCustTotal", "4", oCustCap, "", Nothing) Then
                    oCountTitle(3) = _T("女")
                Else
                    oCountTitle(3) = oCustCap
                End If

                ' gsInputCustCount sets the number of count columns: "2" gives two, "3" gives
                ' three, and "4", "Y" or "y" give four, each followed by the total. Any other
                ' value prints nothing. oTmp is reused to hold the data row.
                Select Case gsInputCustCount
                    Case "2"
                        oL = "^900#^900#>800;"
                        oM = oCountTitle(0) & "#" & oCountTitle(1) & _T("#客數")
                        .AddTable(oL, "", oM) : moPrintForm.AddFGLine(oM)
                        oTmp = rs1!Sum1 & "" & "#" & rs1!Sum2 & "" & "#" & rs1!SumTotal & ""
                        .AddTable(oL, "", oTmp) : moPrintForm.AddFGLine(oTmp)

                        .CurrentY = .CurrentY + 100
                    Case "3"
                        oL = "^800#^800#^800#>800;"
                        oM = oCountTitle(0) & "#" & oCountTitle(1) & "#" & oCountTitle(2) & _T("#客數")
                        .AddTable(oL, "", oM) : moPrintForm.AddFGLine(oM)
                        oTmp = rs1!Sum1 & "" & "#" & rs1!Sum2 & "" & "#" & rs1!Sum3 & "" & "#" & rs1!SumTotal & ""
                        .AddTable(oL, "", oTmp) : moPrintForm.AddFGLine(oTmp)
                        .CurrentY = .CurrentY + 100
                    Case "4", "Y", "y"
                        oL = "^600#^600#^600#^600#>800;"
                        oM = oCountTitle(0) & "#" & oCountTitle(1) & "#" & oCountTitle(2) & "#" & oCountTitle(3) & _T("#客數")
                        .AddTable(oL, "", oM) : moPrintForm.AddFGLine(oM)
                        oTmp = rs1!Sum1 & "" & "#" & rs1!Sum2 & "" & "#" & rs1!Sum3 & "" & "#" & rs1!Sum4 & "" & "#" & rs1!SumTotal & ""
                        .AddTable(oL, "", oTmp) : moPrintForm.AddFGLine(oTmp)
                        .CurrentY = .CurrentY + 100
                    Case Else

                End Select

            End If
            .FontSize = 11 : .FontBold = True
            .Paragraph = ""
            ' When mvShiftReportItemSum is "Y", the item summary is handed to ShiftReportItemSum
            ' with the same filter. Otherwise the optional key-item list below runs.
            If mvShiftReportItemSum = "Y" Then
                ShiftReportItemSum(pvOPDate, pvShiftID, osShiftCond)
            Else
                If chkCountS1.Checked Then
                    vSQL = ""
                    vSQL = vSQL & "Select  i.TypeNo, i.ItemName, i.PriceCap, i.Price, Sum(Qty) as SumQty, Sum(Amt) as SumAmt"
                    vSQL = vSQL & "  FROM ORDERI i LEFT JOIN OCHECK c "
                    vSQL = vSQL & "    ON i.RefCheckNo = c.CheckNo "
                    vSQL = vSQL & osShiftCond
                    vSQL = vSQL & "    AND i.Price >= 0 "
                    ' In this branch mvShiftReportItemSum is not "Y", so the filter always
                    ' applies. It keeps item types S1, ST or SN, or names ending in "!", and
                    ' excludes names ending in ".".
                    If mvShiftReportItemSum <> "Y" Then
                        vSQL = vSQL & "    AND ( i.itemtype in ('S1', 'ST', 'SN')"
                        vSQL = vSQL & "          OR Right(i.ItemName, 1) = '!' ) "
                        vSQL = vSQL & "    AND Right(i.ItemName, 1) <> '.' "
                    End If
                    ' Lines without a check reference are excluded.
                    vSQL = vSQL & "    AND i.refCheckNo <> '' "
                    vSQL = vSQL & "  Group By i.TypeNo, i.ItemName, i.PriceCap, i.Price "
                    vSQL = vSQL & "  Order By i.TypeNo, i.ItemName, i.PriceCap "
                    rs1 = goFC.Execute(vSQL)

                    .FontBold = False
                    .FontSize = 10
                    oL = "1700#>580#>550#>800;"
                    If mvShiftReportItemSum <> "Y" Then
                        oM = _T("[S1/!]項目#單價#數量#金額;")
                    Else
                        oM = _T("菜式項目#單價#數量#金額;")
                    End If
                    If Not rs1.EOF Then
                        oMsg = _T("重要單品項目統計")
                        .Paragraph = oMsg
                        moPrintForm.AddFGLine(oMsg)
                        .AddTable(oL, "", oM)
                        moPrintForm.AddFGLine(oM)

                    End If
                    oSumQty = 0 : oSumAmt = 0

                    Do Until rs1.EOF
                        oItem = rs1!ItemName & ""
                        oCap = rs1!PriceCap & ""
                        oPrice = ValFS(rs1!Price & "")
                        oQty = ValFS(rs1!SumQty & "")
                        oAmt = ValFS(rs1!SumAmt & "")
                        If oCap <> "" Then
                            oItem = oItem & "-" & oCap
                        End If
                        oMsg = oItem & "#"
                        oMsg = oMsg & oPrice & "#"
                        oMsg = oMsg & oQty & "#"
                        oMsg = oMsg & oAmt & ";"
                        .AddTable(oL, oM, oMsg, "", "", True) : moPrintForm.AddFGLine(oMsg)
                        oSumQty = oSumQty + oQty : oSumAmt = oSumAmt + oAmt
                        rs1.MoveNext()
                    Loop
                    ' The total row is printed only when the summed quantity is positive.
                    If oSumQty > 0 Then
                        oMsg = "#" : oMsg = oMsg & _T("合計") & "#"
                        oMsg = oMsg & oSumQty & "#"
                        oMsg = oMsg & oSumAmt & ";"
                        .AddTable(oL, oM, oMsg, "", "", True) : moPrintForm.AddFGLine(oMsg)
                    End If

                End If
            End If
            '錄入發票繳回(張數/範圍)
            If msDRInvoiceSum <> "Y" Then
                GoTo LabelExitProc
            End If
            '20090625 統計重號作廢
            vSQL = "SELECT i.POSID, Count(InvNo) as CountInv "
            vSQL = vSQL & " , Min(InvNo) as MinNO"
            vSQL = vSQL & " , Max(InvNo) as MaxNo"
            vSQL = vSQL & " , Sum(InvAmt) as SumInvAmt"
            vSQL = vSQL & " From INVOICE i   Left Join OCHECK c "
            vSQL = vSQL & "   ON i.CheckNO = c.CheckNo "
            vSQL = vSQL & osShiftCond
            vSQL = vSQL & " GROUP BY i.POSID "
            rs1 = goFC.Execute(vSQL)

            '錄入發票繳回 加POS分開顯示
            Do While Not rs1.EOF
                .Paragraph = ""
                .FontBold = False
                osPOSID = rs1!POSID & ""
                oCountInv = ValFS(rs1!CountInv & "")
                oMsg = osPOSID & _T("_發票起迄號碼: ")
                .Paragraph = oMsg
                moPrintForm.AddFGLine(oMsg)
                ' Invoice numbers are compared after dropping their first two characters. Example:
                ' from "XX1000" to "XX1049" with 50 invoices gives 1049 − 1000 + 1 = 50, so one
                ' range line is enough.
                oFrom = Mid(rs1!MinNo & "", 3)
                oTO = Mid(rs1!MaxNo & "", 3)

                ' When the count matches, the single range is printed with the full first number
                ' and the last number without its first two characters.
                oMsg = "  " & rs1!MinNo & "-" & Mid(rs1!MaxNo, 3)
                oCountInvNo = ValFS(oTO) - ValFS(oFrom) + 1
                osPrevInvNo = ""
                osTo = ""
                ' A mismatch means gaps or duplicates, so the invoices are walked in order and the
                ' range text is rebuilt, replacing the single-range text.
                If oCountInvNo <> oCountInv Then
                    vSQL = "Select i.InvNo "
                    vSQL = vSQL & " From INVOICE i   Left Join OCHECK c "
                    vSQL = vSQL & "   ON i.CheckNO = c.CheckNo "
                    vSQL = vSQL & osShiftCond
                    vSQL = vSQL & "   AND i.POSID = " & QuotStr(osPOSID)
                    vSQL = vSQL & " Order By i.InvNo "
                    rs2 = goFC.Execute(vSQL)

                    Do Until rs2.EOF
                        osTo = rs2!InvNo & ""
                        If osPrevInvNo = "" Then
                            oMsg = "  " & osTo & "-"
                            osPrevInvNo = osTo
                        ElseIf ValFS(Mid(osTo, 3)) - ValFS(Mid(osPrevInvNo, 3)) <> 1 Then
                            oMsg = oMsg & Mid(osPrevInvNo, 3) & vbCrLf
                            oMsg = oMsg & "  " & osTo & "-"
                        Else
                            ' Consecutive numbers still break when the text from the eighth
                            ' character on is 250, 500, 750 or 000. For a ten-character number,
                            ' that is its last three digits, so long runs are split into blocks.
                            Select Case Mid(osTo, 8)
                                Case "250", "500", "750", "000"
                                    oMsg = oMsg & Mid(osPrevInvNo, 3) & vbCrLf
                                    oMsg = oMsg & "  " & osTo & "-"

                            End Select

                        End If
                        ' osPrevInvNo always holds the previous invoice, not the start of the current
                        ' range, so the end printed at a break is the last number before it.
                        osPrevInvNo = osTo
                        rs2.MoveNext()
                    Loop
                    oMsg = oMsg & Mid(osTo, 3)

                End If


                '錄入發票繳回:檢查重號者
                vSQL = "SELECT i.InvNo , count(i.InvNo) as CountInv "
                vSQL = vSQL & " From INVOICE i   Left Join OCHECK c "
                vSQL = vSQL & "   ON i.CheckNO = c.CheckNo "
                vSQL = vSQL & osShiftCond
                vSQL = vSQL & "   AND i.POSID = " & QuotStr(osPOSID)
                vSQL = vSQL & " GROUP by i.InvNo "
                vSQL = vSQL & " Having Count(i.InvNo) > 1 "
                rs2 = goFC.Execute(vSQL)

                Do Until rs2.EOF
                    oMsg = oMsg & vbCrLf & _T(" << 重號:") & rs2!InvNo & " X" & rs2!CountInv & " >>"
                    rs2.MoveNext()
                Loop
                .Paragraph = oMsg
                moPrintForm.AddFGLine(oMsg)

                ' The sheet count comes from the grouped query and so includes voided invoices.
                oMsg = _T("合計張數: ") & rs1!CountInv & _T("張(含作廢)")
                .Paragraph = oMsg
                moPrintForm.AddFGLine(oMsg)

                '錄入發票繳回:只計算非空白Delmark(重號為Delmark空白)
                oSumInvAmt = ValFS(rs1!SumInvAmt & "")
                vSQL = "SELECT Sum(i.InvAmt) as SumInvAmt "
                vSQL = vSQL & " From INVOICE i   Left Join OCHECK c "
                vSQL = vSQL & "   ON i.CheckNO = c.CheckNo "
                vSQL = vSQL & osShiftCond
                vSQL = vSQL & "   AND i.POSID = " & QuotStr(osPOSID)
                vSQL = vSQL & "   AND i.DelMark <> '' "
                rs2 = goFC.Execute(vSQL)
                oDelAmt = 0
                If Not rs2.EOF Then
                    oDelAmt = ValFS(rs2!SumInvAmt & "")
                End If


                oMsg = _T("總計金額") & ": "
                oMsg = oMsg & FormatFS((oSumInvAmt - oDelAmt), gAmtFmt)
                .Paragraph = oMsg
                moPrintForm.AddFGLine(oMsg)
                .CurrentY = .CurrentY + 50

                ' Voided invoices are listed here when their invoice date equals the check date
                ' and BNo is not '00'. BNo '00' voids are listed separately below.
                vSQL = "SELECT i.* "
                vSQL = vSQL & " From INVOICE i   Left Join OCHECK c "
                vSQL = vSQL & "   ON i.CheckNO = c.CheckNo "
                vSQL = vSQL & osShiftCond
                vSQL = vSQL & "   AND i.POSID = " & QuotStr(osPOSID)
                vSQL = vSQL & "   AND i.DelMark <> '' "
                vSQL = vSQL & "   AND i.InvDate = c.CheckDate "
                vSQL = vSQL & "   AND (i.BNo <> '00' or i.BNo is null) "
                rs2 = goFC.Execute(vSQL)

                ' oSumInvAmt is reset and reused as the void sum, since the total amount was
                ' already printed.
                oDelcount = 0 : oInvAmt = 0 : oSumInvAmt = 0
                Do Until rs2.EOF
                    oInvAmt = ValFS(rs2!invamt & "")
                    oMsg = _T("作廢") & ": " & rs2!InvNo & " (" & oInvAmt & ")"
                    .Paragraph = oMsg
                    moPrintForm.AddFGLine(oMsg)
                    oDelcount = oDelcount + 1 : oSumInvAmt = oSumInvAmt + oInvAmt
                    rs2.MoveNext()
                Loop
                oMsg = _T("作廢張數") & ": " & oDelcount
                If oDelcount > 0 Then
                    oMsg = oMsg & _T(" 金額") & ":" & oSumInvAmt
                End If

                .Paragraph = oMsg
                moPrintForm.AddFGLine(oMsg)

                vSQL = "SELECT i.* "
                vSQL = vSQL & " From INVOICE i   Left Join OCHECK c "
                vSQL = vSQL & "   ON i.CheckNO = c.CheckNo "
                vSQL = vSQL & osShiftCond
                vSQL = vSQL & "   AND i.POSID = " & QuotStr(osPOSID)
                vSQL = vSQL & "   AND i.DelMark <> '' AND i.BNo = '00' "
                rs2 = goFC.Execute(vSQL)

                oDelcount = 0 : oInvAmt = 0 : oSumInvAmt = 0
                Do Until rs2.EOF
                    ' A separator line is drawn before the first BNo '00' void and after the last
                    ' one, so the group stands apart.
                    If oDelcount = 0 Then
                        .DrawLine(.CurrentX, .CurrentY, .CurrentX + 3200, .CurrentY)
                        moPrintForm.AddFGLine("")
                    End If

                    oInvAmt = ValFS(rs2!invamt & "")
                    oMsg = _T("作廢") & ": " & rs2!InvNo & " (" & oInvAmt & ")"
                    .Paragraph = oMsg
                    moPrintForm.AddFGLine(oMsg)
                    oDelcount = oDelcount + 1 : oSumInvAmt = oSumInvAmt + oInvAmt
                    rs2.MoveNext()
                Loop
                If oDelcount > 0 Then
                    oMsg = _T("補註作廢") & ": " & oDelcount
                    oMsg = oMsg & _T(" 合計") & ":" & oSumInvAmt
                    .Paragraph = oMsg
                    moPrintForm.AddFGLine(oMsg)
                    .DrawLine(.CurrentX, .CurrentY, .CurrentX + 3200, .CurrentY)
                    moPrintForm.AddFGLine("")
                End If

                rs1.MoveNext()
            Loop

' The card-type section runs whether or not the invoice section did.
LabelExitProc:
            '紀錄信用卡張數資料
            vSQL = "Select i.CardType, Count(InvNo) as SumQty, sum(InvAmt) as SumAmt "
            vSQL = vSQL & " FROM INVOICE i   Left Join OCHECK c "
            vSQL = vSQL & "   ON i.CheckNO = c.CheckNo "
            vSQL = vSQL & osShiftCond
            vSQL = vSQL & "   AND i.DelMark <> 'X' "
            vSQL = vSQL & "   AND i.CardType <> '' "
            vSQL = vSQL & " GROUP BY i.CardType "
            rs1 = goFC.Execute(vSQL)
            .FontBold = False
            .FontSize = 10

            oL = "^1000#>700#>1100;"
            oM = _T("卡別#筆數#金額;")
            ' With no card-typed invoices, a blank line is added when gvInputCardType is "Y". The
            ' N/A row below is skipped as well.
            If rs1.EOF Then
                If gvInputCardType = "Y" Then
                    .Paragraph = ""
                    moPrintForm.AddFGLine("")
                End If
                GoTo CardTypeSumNext
            End If

            .AddTable(oL, "", oM) : moPrintForm.AddFGLine(oM)
            '該卡別只需抓取該 Shift 該卡別的信用卡金額
            Do Until rs1.EOF
                osWkStr = ""
                oChkCardType = rs1!cardtype & ""
                oQty = ValFS(rs1!SumQty & "")
                oAmt = ValFS(rs1!SumAmt & "")
                ' For this card type, this query uses INVDate, ShiftID and the optional POS rather
                ' than osShiftCond, so no casher filter applies. It finds 'X' pay-type checks
                ' whose single invoice equals the check amount. Their invoice − PayAmt1 gaps are
                ' summed into oSumAdjAmt, and their check numbers are gathered into exclusions.
                vSQL = "select i.InvNo, i.InvAmt, i.CheckNo"
                vSQL = vSQL & " , o.PayType, (i.invamt - o.payamt1) as AdjustAmt "
                vSQL = vSQL & " from invoice i Left Join OCHECK o"
                vSQL = vSQL & "   on i.CheckNo = o.CheckNo"
                vSQL = vSQL & " Where i.INVDate = " & goFC.QuotDate(pvOPDate)
                vSQL = vSQL & "   and i.DelMark <> 'X'"
                vSQL = vSQL & "   and i.CardType = " & QuotStr(oChkCardType)
                vSQL = vSQL & "   and o.BillTime <> '' "
                '20160408 增添班別時可以自由流水號班別
                vSQL = vSQL & "   and o.ShiftID = " & QuotStr(pvShiftID)
                '只選PType=X 的發票
                vSQL = vSQL & "   and o.paytype = 'X' "
                vSQL = vSQL & "   and o.PayAmt1 <> 0 "
                vSQL = vSQL & "   and i.invamt = o.checkamt "
                vSQL = vSQL & "   and i.invamt > 0 "  '排除sales<0的check
                If mvShiftReportByPOSID = "Y" Then
                    vSQL = vSQL & "   and o.POSID = " & QuotStr(gPOSID)
                End If
                rs2 = goFC.Execute(vSQL)

                oSumAdjAmt = 0
                Do Until rs2.EOF
                    oSumAdjAmt = oSumAdjAmt + ValFS(rs2!AdjustAmt & "")
                    '新增檢查Orderi.Refcheckno != 信用卡的Checkno, 修正以下銷卡單與補銷卡明細
                    osWkStr = osWkStr & " and orderi.Refcheckno <> " & QuotStr(rs2!CheckNo & "")
                    rs2.MoveNext()
                Loop
                '新增檢查多張發票含有同一Check時,加入該Check的OrderI.Refcheckno
                '新增檢查表頭的checkno是否為多張發票, 加入該Check的OrderI.Refcheckno
                vSQL = "select c.checkno"
                vSQL = vSQL & " FROM INVOICE i   Left Join OCHECK c "
                vSQL = vSQL & "   ON i.CheckNO = c.CheckNo "
                vSQL = vSQL & osShiftCond

                vSQL = vSQL & " and i.DelMark <> 'X' "
                vSQL = vSQL & " Group By c.CheckNo"
                vSQL = vSQL & " Having Count(c.CheckNo) > 1"
                rs2 = goFC.Execute(vSQL)

                Do Until rs2.EOF
                    osWkStr = osWkStr & " and orderi.Refcheckno <> " & QuotStr(rs2!CheckNo & "")
                    rs2.MoveNext()
                Loop

                '計算調整金額(OCHECK), 用於信用卡補銷卡處理:Adjustamt = Invamt - payamt1
                '排除已經提過的信用卡刷卡
                vSQL = "select  sum(i.invamt - o.payamt1) as AdjustAmt "
                vSQL = vSQL & " from invoice i Left Join OCHECK o"
                vSQL = vSQL & "   on i.CheckNo = o.CheckNo"
                vSQL = vSQL & " Where i.INVDate = " & QuotDate(pvOPDate)
                vSQL = vSQL & "   and i.DelMark <> 'X'"
                vSQL = vSQL & "   and i.CardType = " & QuotStr(oChkCardType)
                vSQL = vSQL & "   and o.BillTime <> '' "
                '20160408 增添班別時可以自由流水號班別
                vSQL = vSQL & "   and o.ShiftID = " & QuotStr(pvShiftID)
                vSQL = vSQL & "   and o.PayAmt1 <> 0 "
                vSQL = vSQL & "   and i.invamt > 0 "  '排除sales<0的check
                If mvShiftReportByPOSID = "Y" Then
                    vSQL = vSQL & "   and o.POSID = " & QuotStr(gPOSID)
                End If
                vSQL = vSQL & " and i.checkno in ( "
                vSQL = vSQL & " select distinct refcheckno from orderi "
                vSQL = vSQL & "  left join ocheck"
                vSQL = vSQL & "    on orderi.refcheckno = ocheck.checkno"
                vSQL = vSQL & " where orderi.orderdate = " & QuotDate(pvOPDate)
                vSQL = vSQL & " and orderi.itemtype = 'IA'"
                vSQL = vSQL & " and ocheck.shiftid = " & QuotStr(pvShiftID)
                If osWkStr <> "" Then
                    vSQL = vSQL & osWkStr
                End If
                vSQL = vSQL & ")"
                rs2 = goFC.Execute(vSQL)
                nAdjustAmt = 0
                If Not rs2.EOF Then
                    nAdjustAmt = Val(rs2!Adjustamt & "")  ' Sum up all the Adustamt
                End If

                oMsg = oChkCardType & "#"
                oMsg = oMsg & oQty & "#"
                ' The printed card amount is card total − oSumAdjAmt − nAdjustAmt. Example: 30000
                ' − 500 − 200 gives 29300.
                oMsg = oMsg & FormatFS(oAmt - oSumAdjAmt - nAdjustAmt, "#,##0") & ";"
                .AddTable(oL, oM, oMsg, "", "", True) : moPrintForm.AddFGLine(oMsg)
                rs1.MoveNext()
            Loop

            '針對未選卡種的信用卡交易的統計資訊

            vSQL = "Select Count(i.InvNo) as SumQty, sum(i.InvAmt) as SumAmt "
            vSQL = vSQL & " FROM INVOICE i   Left Join OCHECK c "
            vSQL = vSQL & "   ON i.CheckNO = c.CheckNo "
            vSQL = vSQL & osShiftCond
            vSQL = vSQL & "   AND i.DelMark <> 'X' "
            vSQL = vSQL & "   AND i.CardType = '' "
            vSQL = vSQL & "   AND ( i.Remark = " & QuotStr(_T("信用卡")) & " or substring(i.Remark, 1, 4) = 'C/N:' ) "
            rs1 = goFC.Execute(vSQL)

            If Not rs1.EOF Then
                '未選卡種的以"N/A" 稱之
                oChkCardType = "N/A"

                oQty = ValFS(rs1!SumQty & "")
                oAmt = ValFS(rs1!SumAmt & "")
                If oQty > 0 Then
                    oMsg = oChkCardType & "#"
                    oMsg = oMsg & oQty & "#"
                    oMsg = oMsg & FormatFS(oAmt, "#,##0") & ";"
                    .AddTable(oL, oM, oMsg, "", "", True) : moPrintForm.AddFGLine(oMsg)
                End If
            End If

CardTypeSumNext:  '未選卡種不寫出到畫面
            ' The table-type summary takes each TblType from TblInfo. CalcTblSales fills
            ' oTblSales, oTotal and oObjCount through its arguments. When reporting by POS,
            ' osPOSID is passed with whatever value the earlier loops last gave it.
            If chkPrintTblType.Checked = True Then
                .Paragraph = ""
                oL = "<800#>1000#^850#>750;" : oM = _T("桌別#營收額#客.單數#客單價;")
                .FontSize = 9 : .FontBold = False
                .AddTable(oL, "", oM) : moPrintForm.AddFGLine(oM)
                .FontSize = 10
                vSQL = ""
                vSQL = vSQL & "SELECT ti.TblType, Sum(ti.TblSeat) as SumSeat "
                vSQL = vSQL & " From TblInfo ti "
                vSQL = vSQL & " Group By ti.TblType  "
                vSQL = vSQL & " Order By ti.TblType  "
                rs1 = goFC.Execute(vSQL)
                pvShiftID = pvShiftID
                Do While Not rs1.EOF
                    osTblType = rs1!TblType & ""
                    oObjCount = 0

                    If mvShiftReportByPOSID = "Y" Then
                        CalcTblSales(pvOPDate, pvShiftID, osTblType, oChkAmt, oTax, oAmt1, oAmt2, oAmt3, oDeduct, oTblSales, oTotal, oObjCount, oSvcAmt, osPOSID)
                    Else
                        CalcTblSales(pvOPDate, pvShiftID, osTblType, oChkAmt, oTax, oAmt1, oAmt2, oAmt3, oDeduct, oTblSales, oTotal, oObjCount, oSvcAmt, "")
                    End If
                    ' The per-customer average is rounded to one decimal only when it has a
                    ' fraction. Example: 1000 / 3 gives 333.3, while 900 / 3 stays 300.
                    If oTotal > 0 Then

                        oTmpPerson = oTblSales / oTotal

                        If oTmpPerson <> Int(oTmpPerson) Then
                            oTmpPerson = Math.Round(oTmpPerson, 1)
                        End If
                    Else
                        oTmpPerson = 0
                    End If

                    ' Rows appear only when oObjCount is positive. When the first two characters
                    ' of the table type match one of the four localized takeout or delivery
                    ' labels, the average uses that count instead of customers, and the count
                    ' column shows it.
                    If oObjCount > 0 Then
                        Select Case LeftFS(osTblType, 2)
                            Case _T("外賣"), _T("外帶"), _T("外櫃"), _T("外送")
                                oTmpPerson = oTblSales / oObjCount
                                '2009/2/12 原設定如無小數即顯示整數
                                If oTmpPerson <> Int(oTmpPerson) Then
                                    oTmpPerson = Math.Round(oTmpPerson, 1)
                                End If
                                oMsg = osTblType & "#"
                                oMsg = oMsg & FormatFS(oTblSales, gAmtFmt) & "#"
                                oMsg = oMsg & oObjCount & "#"
                                oMsg = oMsg & FormatFS(oTmpPerson, gAmtFmt) & ";"
                            Case Else
                                oMsg = osTblType & "#"
                                oMsg = oMsg & FormatFS(oTblSales, gAmtFmt) & "#"
                                oMsg = oMsg & oTotal & "#"
                                oMsg = oMsg & FormatFS(oTmpPerson, gAmtFmt) & ";"
                        End Select
                        .AddTable(oL, oM, oMsg, "", "", True) : moPrintForm.AddFGLine(oMsg)
                    End If
                    rs1.MoveNext()
                Loop

            End If

            '手動輸入金額做統計 - realcash
            If UCase(App.EXEName) = "AP208" And (msShiftReportCashCount = "Y") Then
                .CurrentY = .CurrentY + 200
                PrintCashCount(oCash)
            End If


        End With
ExitProc:
        ' Errors are ignored from here on so that leaving the sub cannot raise again.
        On Error Resume Next
        Exit Sub
ErrHandler:
        ' ErrorProc reports the error under this sub's name, and control then goes back to the
        ' normal exit.
        ErrorProc("ShiftSummary")
        GoTo ExitProc
        Resume Next
    End Sub

End Class
