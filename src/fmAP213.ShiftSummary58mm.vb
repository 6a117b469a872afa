Imports ADODB
Imports C1.Win.C1FlexGrid
Imports System.Drawing.Printing

Partial Public Class fmAP213
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prints the shift summary for one operating date and shift. An empty pvCasher means all
    ''' cashiers, and a non-empty one restricts every sW query to that user.
    ''' </summary>
    Private Sub ShiftSummary58mm(ByVal pvOPDate, _
                                 ByVal pvShiftID, _
                                 ByVal pvCasher, _
                                 ByVal pvCashCountStr)
        ' Errors go to ErrorProc, and Resume Next then continues with the statement after the
        ' failing one. A failed section therefore does not stop the sections after it from
        ' printing.
        On Error GoTo ErrorHandler

        '輸出班結轉帳摘要表
        Dim rsK As FitsRS, rs As FitsRS, rsS1 As FitsRS, rs2 As FitsRS
        Dim sTmp As String = "", sTmp1 As String = ""
        ' The date is kept as an Object copy of the parameter and is never reassigned, so every
        ' query below and the CalcTblSales calls see the same operating date.
        Dim vOPDate As Object = pvOPDate
        Dim vShiftID As Object = pvShiftID
        Dim sPayName1, sPayName2, sPayName3, sPayName4 As String
        Dim sW As String, sLine As String, sPOSID As String
        ' Most working amounts are declared As Object, so arithmetic and comparisons on them are
        ' resolved at run time from whatever values they hold.
        Dim vCheckOrderAmt, vCheckAmt, vTaxAmt, vCheckCustTotal, vSumVAR As Object
        Dim vDiscount, vDeductAmt, vSumPayAmt2, vPOSCheckAmt, vDiffOrderAmt As Object
        Dim vFreeAmt, vFreeAmt2, vFreeAmt2Deduct, vKPType, vKPTypeFreeAmt As Object
        Dim iQty, iAmt, iSumQty, iSumAmt, vQty, vAmt, vSum As Object
        Dim vRevenue, vOrderAmt, vNetAmt, vTotalPayType3, vSumNI As Object
        Dim vAverage, vAdvAmt, vDeptCharge, vCouponAmt, vCouponQty As Object
        Dim vPrice, vPriceCap, vCustCap As Object
        Dim vCountInv, vMinNo, vMaxNo, vInvNoRange, vCountInvNo As Object
        Dim vPrevInvNo, vInvNo, vSumInvAmt, vInvCheckAmt, vCountWaste As Object
        Dim vTblOrderAmt, vOrderAmt2, vTblDiscount, vTblPayAmt, vCheckCount As Object
        Dim sItemName As String, sI As String, sTblType As String, sRemark3 As String
        Dim sData As String, sCardType As String, sExcludeWhere As String, vStr As String
        ' These four are Decimal, so they start at 0, and anything assigned to them from the
        ' Object variables is converted to Decimal on assignment.
        Dim iTmp As Decimal, vPercent As Decimal, vLCheckAmt As Decimal, vPayAmt3 As Decimal

        'add 2014/6/24
        With moPrintForm.vsp
            ' If earlier output already filled more than one page, the summary starts on a
            ' fresh page.
            If .PageCount > 1 Then .NewPage()
            ' The timestamp line is printed in 9-point regular type, and the font is then switched
            ' to 10-point bold for the first table.
            .FontSize = 9
            .FontBold = False
            ' The print time comes from Now, formatted with the gCalendar pattern followed by
            ' hours and minutes.
            sTmp1 = _T("印單") & ":" & FormatFS(Now, gCalendar & " hh:mm")
            ' The reprint marker is appended only when the running executable is named BK0213.
            ' Every other executable prints the plain timestamp.
            If App.EXEName = "BK0213" Then
                sTmp1 = sTmp1 & _T(" [補印]")
            End If
            ' Assigning Paragraph writes the text as its own line at the current print position.
            ' This is how every single-line total in this routine is printed.
            .Paragraph = sTmp1
            .FontSize = 10
            .FontBold = True
        End With

        ' sW is the shared filter for almost every query below. It starts with " Where" and
        ' names OCHECK as alias c, so any query that appends it must alias OCHECK as c and add
        ' its own conditions after it with AND.
        sW = ""
        ' When the report is for the current operating date, checks whose OPDate is still NULL
        ' count as part of that date. For any earlier date, only checks stamped with that date
        ' match.
        If CVDate(vOPDate) = CVDate(gOPDate) Then

            ' The parenthesis opened here is closed on the next line, so the OR applies only to
            ' OPDate. Without it, the OR would also bypass every AND condition appended later.
            sW = sW & " Where (c.OPDate = " & goFC.QuotDate(vOPDate)
            sW = sW & "        OR c.OPDate is NULL ) "

        Else

            ' A single equality needs no parentheses, so the AND conditions appended below attach
            ' to it directly.
            sW = sW & " Where c.OPDate = " & goFC.QuotDate(vOPDate)

        End If

        ' Only billed checks (non-empty BillTime) that are not marked deleted are counted.
        sW = sW & "  And c.BillTime <> '' "
        sW = sW & "  And c.DelMark <> 'X'  "
        ' ShiftID goes through QuotStr and is compared as a quoted literal, so the shift is
        ' matched as text and not as a number.
        sW = sW & "  And c.ShiftID = " & QuotStr(vShiftID)
        ' When mvShiftReportByPOSID is "Y", the whole report is limited to the local terminal in
        ' gPOSID. Any other value includes every terminal's checks.
        If mvShiftReportByPOSID = "Y" Then
            sW = sW & "  AND c.POSID = " & QuotStr(gPOSID)
        End If

        ' The cashier filter is driven directly by the parameter. An empty string skips it, so the
        ' report then covers every user.
        If pvCasher <> "" Then

            sW = sW & "  AND c.UserID = " & QuotStr(pvCasher)

        End If

        '列印服務費收取金額
        vSQL = "SELECT ShiftID, POSID, Sum(Tax) as TaxAmt, Sum(CheckAmt) as SumAmt  "
        ' The FROM clause names OCHECK as c so that the appended sW conditions, which all test c
        ' columns, resolve.
        vSQL = vSQL & " FROM OCHECK c "
        vSQL = vSQL & sW
        ' sW already fixes the shift, so grouping by ShiftID and POSID gives one row per terminal
        ' that billed checks in this shift.
        vSQL = vSQL & " GROUP BY ShiftID, POSID"
        vSQL = vSQL & " Order By ShiftID, POSID"

        rsS1 = goFC.Execute(vSQL, 0)

        ' These are the AddTable column widths. '<', '>' and '^' set alignment and '#'
        ' separates columns.
        sLine = "<800#<700#>1200;"
        ' The second column's header depends on the cashier filter. The query still groups by
        ' POSID, so with a cashier set there is one row per terminal, each labelled with that same
        ' cashier ID.
        sTmp = _T("班別#POSID#結帳金額;")
        If pvCasher <> "" Then

            sTmp = _T("班別#收銀員#結帳金額;")

        End If

        ' The header text is passed as the body of a table call on its own. Each data row later
        ' passes it again in the second argument, with the same sLine.
        moPrintForm.vsp.AddTable(sLine, , sTmp)
        ' Each printed row is mirrored to AddFGLine, so the printout and that copy must be
        ' updated together.
        moPrintForm.AddFGLine(sTmp)

        '列印服務費收取金額
        iSumQty = 0
        iSumAmt = 0
        ' One row is printed per terminal with that terminal's check total. The header is printed
        ' above even when the loop finds no rows.
        Do While Not rsS1.EOF

            ' This overwrites vShiftID. sW limits the rows to a single ShiftID, so it still
            ' holds the requested shift for later use. It is reset to pvShiftID below, before
            ' the table-type section.
            vShiftID = rsS1("ShiftID") & ""
            sPOSID = rsS1("POSID") & ""
            ' These per-terminal values are temporary. vTaxAmt and vCheckAmt are overwritten by
            ' the shift-wide sums in the next query.
            vTaxAmt = ValFS(rsS1("TaxAmt") & "")
            vCheckAmt = ValFS(rsS1("SumAmt") & "")

            iSumAmt = iSumAmt + vTaxAmt
            iSumQty = iSumQty + vCheckAmt

            ' Rows follow the header layout: shift, then terminal or cashier, then amount, each
            ' cell ended by '#'.
            sTmp1 = ""
            sTmp1 = sTmp1 & vShiftID & "#"

            ' The cashier ID from the parameter replaces the terminal ID in the row, which matches
            ' the header chosen above.
            If pvCasher <> "" Then
                sTmp1 = sTmp1 & pvCasher & "#"
            Else
                sTmp1 = sTmp1 & sPOSID & "#"
            End If

            ' gAmtFmt is the money format used for most amount cells and total lines in this
            ' report.
            sTmp1 = sTmp1 & _
                    FormatFS(vCheckAmt, gAmtFmt) & "#"

            moPrintForm.vsp.AddTable(sLine, sTmp, sTmp1, "", "", True)
            moPrintForm.AddFGLine(sTmp1)

            ' MoveNext must run on every pass. Without it, EOF never becomes true and the loop
            ' would not end.
            rsS1.MoveNext()
        Loop
        sPayName1 = ""
        sPayName2 = ""
        sPayName3 = ""
        sPayName4 = ""
        Call getMainPayType(sPayName1, sPayName2, sPayName3, sPayName4)

        ' Everything printed from here to the end goes through moPrintForm.vsp. CurrentY is moved
        ' down by fixed amounts between sections to space them out.
        With moPrintForm.vsp

            .CurrentY = .CurrentY + 100
            .FontBold = True
            .FontSize = 12
            ' This single aggregate row supplies the shift totals that later sections reuse:
            ' service charge, discounts, deductions, tax, and the check total. It must therefore
            ' run before all of them.
            vSQL = ""
            vSQL = vSQL & "SELECT "
            vSQL = vSQL & "     Sum(CustTotal) as CheckCustTotal"
            vSQL = vSQL & "   , Sum(OrderAmt) as CheckOrderAmt"
            vSQL = vSQL & "   , Sum(Service) as ServiceAmt"
            vSQL = vSQL & "   , Sum(Discount) as DiscountAmt"
            vSQL = vSQL & "   , Sum(DeductAmt) as DeductAmt"
            vSQL = vSQL & "   , Sum(PayAmt2) as SumPayAmt2 "
            vSQL = vSQL & "   , Sum(Tax) as TaxAmt"
            vSQL = vSQL & "   , Sum(CheckAmt) as CheckAmt"
            vSQL = vSQL & " FROM OCHECK c "
            vSQL = vSQL & sW

            ' rsK is kept apart from rs, which later sections reuse for their own queries.
            rsK = goFC.Execute(vSQL, 0)

            ' A SUM with no GROUP BY returns one row even when nothing matches. An empty shift
            ' therefore normally gets past this check with empty sums.
            If rsK.EOF Then

                ' The message is shown and the routine ends. The timestamp and terminal table
                ' printed above stay on the page.
                sTmp = _T("沒有當班交易資料")
                frmMsg.ShowMsg(sTmp)
                Exit Sub

            Else

                ' Each shift sum is read through ValFS after appending "". vSumVAR is the service
                ' charge, vDiscount the check discounts, vTaxAmt the over-collected amount, and
                ' vDeductAmt and vSumPayAmt2 further check-level sums.
                vCheckCustTotal = ValFS(rsK("CheckCustTotal") & "")
                vCheckOrderAmt = ValFS(rsK("CheckOrderAmt") & "")
                vSumVAR = ValFS(rsK("ServiceAmt") & "")
                vDiscount = ValFS(rsK("DiscountAmt") & "")
                vTaxAmt = ValFS(rsK("TaxAmt") & "")
                vCheckAmt = ValFS(rsK("CheckAmt") & "")
                vDeductAmt = ValFS(rsK("DeductAmt") & "")
                vSumPayAmt2 = ValFS(rsK("SumPayAmt2") & "")

                ' This keeps the shift check total for the POS total line. vCheckAmt is passed
                ' to CalcTblSales later, so the value is copied now.
                vPOSCheckAmt = vCheckAmt

                '2010/03/23 show  差異項目
                'order vs check amt
                vDiffOrderAmt = 0
                ' Avg(c.orderamt) is used because the join repeats the check row once per
                ' order header, so averaging gives back the single check value. For example, a
                ' check with orderamt 300 and two headers of 100 and 150 gives Avg 300, Sum
                ' 250 and a difference of 50, which is printed as the adjustment.
                vSQL = ""
                vSQL = vSQL & "select orderh.checkno"
                vSQL = vSQL & "  , Sum(orderh.orderamt) as SumOrderAmt"
                vSQL = vSQL & "  , Avg(c.orderamt) as SumCheckOrder"
                vSQL = vSQL & "  ,  (Avg(c.orderamt) - Sum(orderh.orderamt)) as DiffOrderAmt "
                ' sW tests c columns, so order headers with no matching billed check in this shift
                ' drop out even though the join is a LEFT JOIN.
                vSQL = vSQL & "  from orderh left join ocheck c "
                vSQL = vSQL & "    on orderh.checkno = c.checkno "
                vSQL = vSQL & sW
                vSQL = vSQL & "  group by orderh.checkno"
                ' HAVING returns only checks whose totals disagree. A difference can be negative
                ' when the order headers exceed the check's order amount.
                vSQL = vSQL & "  having (Avg(c.orderamt) - Sum(orderh.orderamt)) <> 0"
                rs = goFC.Execute(vSQL, 0)
                Do While Not rs.EOF
                    ' The per-check differences are summed as they are read. For example, +50 on
                    ' one check and -20 on another give an adjustment of 30.
                    vDiffOrderAmt = vDiffOrderAmt + ValFS(rs("DiffOrderAmt") & "")
                    rs.MoveNext()
                Loop

                .FontSize = 10
                .FontBold = False

                ' vFreeAmt2 is the department base. It stays 0 if no row comes back, and the
                ' percentage guard in the department loop handles that.
                vFreeAmt2 = 0
                .CurrentY = .CurrentY + 100

                vSQL = ""
                ' Sum(i.Amt) is the charged amount per item line, so comped lines with Amt 0 add
                ' nothing to this base.
                vSQL = vSQL & "SELECT Sum(i.Amt) as SumAmt "
                ' The WHERE in sW tests columns of c, so order items with no matching billed
                ' check drop out even though this is a LEFT JOIN.
                vSQL = vSQL & "  FROM ORDERI i Left Join Ocheck c "
                vSQL = vSQL & "    on i.RefCheckNo = c.CheckNo"
                vSQL = vSQL & sW
                ' The base excludes NI items and negative-price lines. This is the total that
                ' department shares are measured against and that "各部門合計" prints.
                vSQL = vSQL & "   AND ( i.RefKPType is NULL or i.RefKPType <> 'NI' )"
                vSQL = vSQL & "   AND i.ItemType <> 'NI' "
                vSQL = vSQL & "   AND i.Price >= 0 "

                rs = goFC.Execute(vSQL, 0)

                If Not rs.EOF Then

                    ' vFreeAmt is a scratch value. vFreeAmt2 keeps the base for the department
                    ' shares, the remainder line and revenue.
                    vFreeAmt = ValFS(rs("SumAmt") & "")
                    vFreeAmt2 = vFreeAmt

                End If

                vSQL = ""
                ' Comped items are charged 0 but keep a positive price, so their value is Qty
                ' * Price. For example, 2 at 80 gives 160.
                vSQL = vSQL & "SELECT Sum(Qty * Price) as SumAmt "
                vSQL = vSQL & "  FROM ORDERI i Left Join Ocheck c "
                vSQL = vSQL & "    on i.RefCheckNo = c.CheckNo"
                vSQL = vSQL & sW
                vSQL = vSQL & "   AND ( i.RefKPType is NULL or i.RefKPType <> 'NI' )"
                vSQL = vSQL & "   AND i.ItemType <> 'NI' "
                ' Amt = 0 together with Price > 0 selects lines that were charged nothing but
                ' still carry a list price, which is what this section treats as comped.
                vSQL = vSQL & "   AND i.Amt = 0 "
                vSQL = vSQL & "    AND i.Price > 0 "

                rs = goFC.Execute(vSQL, 0)

                If Not rs.EOF Then

                    vFreeAmt = ValFS(rs("SumAmt") & "")
                    ' vFreeAmt2Deduct is used again in net revenue, in the comp line under the
                    ' discount total, and in the comp amount printed after the deductions.
                    vFreeAmt2Deduct = vFreeAmt

                Else

                    vFreeAmt2Deduct = 0

                End If

                ' With this option on, the comped value is added into the department base here
                ' and subtracted again below, so net revenue is unchanged while the
                ' department figures show gross amounts.
                If chkFreeAmt2.Checked Then

                    vFreeAmt2 = vFreeAmt2 + vFreeAmt2Deduct

                End If

                '2007/07/14 列印部門
                vSQL = ""
                ' Grouping by RefKPType gives one row per department. NULL departments form one
                ' group and empty-string departments another, and both read back as "" after the
                ' concatenation.
                vSQL = vSQL & "SELECT i.RefKPType as KPType, Sum(i.Qty) as SumQty, Sum(i.Amt) as SumAmt "
                vSQL = vSQL & "  FROM ORDERI i Left Join Ocheck c "
                vSQL = vSQL & "    on i.RefCheckNo = c.CheckNo"
                vSQL = vSQL & sW
                vSQL = vSQL & "   AND ( i.RefKPType is NULL or i.RefKPType <> 'NI' )"
                vSQL = vSQL & "   AND i.ItemType <> 'NI' "
                vSQL = vSQL & "   AND i.Price >= 0 "
                vSQL = vSQL & " GROUP BY i.RefKPType"
                vSQL = vSQL & " Order By i.RefKPType "

                rs = goFC.Execute(vSQL, 0)

                ' Three columns: department name left-aligned, then amount and percentage
                ' right-aligned.
                sLine = "<1150#>950#>600;"
                sTmp = _T("部門別#金額#比率;")
                ' With chkNoDeptTotal checked, only the header and rows are hidden. The query
                ' still runs and iTmp still accumulates, so the remainder test and the department
                ' total line are unaffected.
                If chkNoDeptTotal.Checked Then

                Else

                    .AddTable(sLine, , sTmp)
                    moPrintForm.AddFGLine(sTmp)

                End If

                ' iTmp adds up the department amounts that are shown, so the remainder line can
                ' print whatever the base holds beyond them.
                iTmp = 0
                Do While Not rs.EOF

                    vKPType = rs("KPtype") & ""
                    iQty = ValFS(rs("SumQty") & "")
                    iAmt = ValFS(rs("SumAmt") & "")

                    ' Items with no department are left out of the per-department rows here.
                    ' Their amount still shows in the remainder line below.
                    If vKPType = "" Then

                        ' The jump lands on the MoveNext below, so a skipped department still
                        ' advances the recordset.
                        GoTo LoopPOSOrderIShiftSummaryAmt_5

                    End If

                    ' chkPrintItemCodeType prints the raw code followed by the department suffix.
                    ' Otherwise GetCodeDscp looks up a description, and the code alone is used
                    ' when the lookup returns False.
                    If chkPrintItemCodeType.Checked Then

                        vStr = vKPType & _T("部門")

                    Else

                        If GetCodeDscp("KPType", vKPType, vStr) = False Then
                            vStr = vKPType & _T("部門")
                        Else
                            ' A found description is joined to the code with a dash. For example,
                            ' code A with description Bar prints "A-Bar".
                            vStr = vKPType & "-" & vStr
                        End If

                    End If

                    ' This adds each department's comped value to its row, matching what was
                    ' added to vFreeAmt2 above, so the department shares stay on the same base.
                    If chkFreeAmt2.Checked Then

                        vSQL = ""
                        vSQL = vSQL & "SELECT Sum(i.Qty * i.Price) as DeptFreeAmt "
                        vSQL = vSQL & "  FROM ORDERI i Left Join Ocheck c "
                        vSQL = vSQL & "    on i.RefCheckNo = c.CheckNo"
                        vSQL = vSQL & sW
                        ' The department is named explicitly here, so no NULL test is needed.
                        ' vKPType can never be 'NI', because the outer query excludes that
                        ' department.
                        vSQL = vSQL & "   AND i.RefKPType = " & QuotStr(vKPType)
                        vSQL = vSQL & "   AND i.ItemType <> 'NI' "
                        vSQL = vSQL & "   AND i.Amt = 0 "
                        vSQL = vSQL & "    AND i.Price > 0 "

                        ' rs2 holds this per-department result so that rs keeps its place in the
                        ' department loop.
                        rs2 = goFC.Execute(vSQL, 0)

                        If Not rs2.EOF Then

                            vKPTypeFreeAmt = ValFS(rs2("DeptFreeAmt") & "")
                            ' iAmt becomes the charged amount plus the comped value. For example,
                            ' 900 charged plus 160 comped gives 1060 for that department.
                            iAmt = ValFS(iAmt) + vKPTypeFreeAmt

                        End If

                    End If

                    If vFreeAmt2 <= 0 Then
                        vPercent = 0
                    Else
                        ' The share is rounded to one decimal place. For example, 1234 of 5000
                        ' gives Int(246.8 + 0.5) / 10 = 24.7. The guard above avoids dividing
                        ' by zero.
                        vPercent = Int((iAmt * 1000 / vFreeAmt2) + 0.5) / 10
                    End If

                    ' iTmp includes the comped add-in when the option is on, so it stays
                    ' comparable with vFreeAmt2 in the remainder test.
                    iTmp = iTmp + iAmt
                    sTmp1 = vStr & "#"
                    sTmp1 = sTmp1 & _
                        FormatFS(iAmt, gAmtFmt) & "#"
                    ' For gvCustApp "A1" the one-decimal share prints as it is, for example 24.7%.
                    ' Other installations pass it through FormatFS with the "00" pattern.
                    If gvCustApp = "A1" Then
                        sTmp1 = sTmp1 & _
                            vPercent & "%#"
                    Else
                        sTmp1 = sTmp1 & _
                            FormatFS(vPercent, "00") & "%#"
                    End If

                    If chkNoDeptTotal.Checked Then

                    Else

                        .AddTable(sLine, sTmp, sTmp1, "", "", True)
                        moPrintForm.AddFGLine(sTmp1)

                    End If
' The label comes before MoveNext, so departments skipped by the GoTo still advance the loop.
LoopPOSOrderIShiftSummaryAmt_5:

                    rs.MoveNext()

                Loop

                ' The 0.0001 margin keeps rounding noise from printing an empty "other" row.
                ' Rows with no department were skipped in the loop, so their amount lands in
                ' this remainder.
                If (vFreeAmt2 - iTmp) > 0.0001 Then

                    ' The remainder row is the base minus the shown departments. It covers items
                    ' with no department and any amount the rows above did not account for.
                    sTmp1 = _T("其它") & "#"
                    sTmp1 = sTmp1 & _
                        FormatFS(vFreeAmt2 - iTmp, gAmtFmt) & "#"
                    ' Unlike the department rows, this remainder percentage is truncated, not
                    ' rounded. For example, 37 of 500 gives Int(7.4) = 7.
                    vPercent = Int((vFreeAmt2 - iTmp) * 100 / vFreeAmt2)
                    sTmp1 = sTmp1 & _
                        FormatFS(vPercent, "00") & "%#"

                    If chkNoDeptTotal.Checked Then

                    Else

                        .AddTable(sLine, sTmp, sTmp1, "", "", True)
                        ' This block adds both the header text and the row to the mirrored copy,
                        ' while the printout gets only the row.
                        moPrintForm.AddFGLine(sTmp)
                        moPrintForm.AddFGLine(sTmp1)

                    End If

                End If

                '----    start 20090108
                .CurrentY = .CurrentY + 50
                ' The department total is the whole base vFreeAmt2. It prints even when
                ' chkNoDeptTotal hides the table rows.
                sTmp1 = _T("    各部門合計") & ": " & FixLenRight(Format(vFreeAmt2, gAmtFmt), 10)
                .Paragraph = sTmp1
                moPrintForm.AddFGLine(sTmp1)

                ' The service line prints only when the sum is positive, but vSumVAR is added to
                ' revenue below whatever its value.
                If vSumVAR > 0 Then
                    .CurrentY = .CurrentY + 50
                    sTmp1 = _T("        服務費") & ": " & FixLenRight(Format(vSumVAR, gAmtFmt), 10)
                    .Paragraph = sTmp1
                    moPrintForm.AddFGLine(sTmp1)
                End If

                ' The adjustment prints only when it is non-zero. It may be negative, and it is
                ' added to revenue as it stands.
                If vDiffOrderAmt <> 0 Then
                    .CurrentY = .CurrentY + 50
                    sTmp1 = _T("      調整金額") & ": " & FixLenRight(Format(vDiffOrderAmt, gAmtFmt), 10)
                    .Paragraph = sTmp1
                    moPrintForm.AddFGLine(sTmp1)
                End If

                ' The coupon figures start at 0. They are filled only when chkPrice2AdjustAmt is
                ' checked, and they reduce the deduction total further down.
                vCouponAmt = 0
                vCouponQty = 0

                ' Revenue is the department total plus service charge plus the order/check
                ' adjustment.
                vRevenue = vFreeAmt2 + vSumVAR + vDiffOrderAmt

                ' Every horizontal rule in this report is drawn 2700 units wide from the current
                ' position.
                .DrawLine(.CurrentX, .CurrentY, .CurrentX + 2700, .CurrentY)

                .FontSize = 11
                .FontBold = True
                .CurrentY = .CurrentY + 100
                ' The bold revenue figure is padded to width 9 by FixLenRight. The 10-point detail
                ' lines above use width 10.
                sTmp1 = _T("    營收總額") & ": " & FixLenRight(Format(vRevenue, gAmtFmt), 9)
                .Paragraph = sTmp1
                moPrintForm.AddFGLine(sTmp1)

                '列出 折價項目
                .CurrentY = .CurrentY + 100

                .FontBold = False

                ' Negative-price items that carry a department are discount items. Their
                ' negative sum becomes vOrderAmt and is added into net revenue below.
                vSQL = "SELECT i.TypeNo, i.ItemName, i.Price "
                vSQL = vSQL & "   , Sum(i.Qty) as SumQty"
                vSQL = vSQL & "   , Sum(i.Amt) as SumAmt"
                vSQL = vSQL & "  FROM ORDERI i LEFT JOIN OCHECK c "
                vSQL = vSQL & "    ON i.RefCheckNo = c.CheckNo "
                vSQL = vSQL & sW
                vSQL = vSQL & "   AND i.Price < 0 "
                ' Comparing with '' also leaves out NULL departments, because such a comparison is
                ' never true. Those negative-price lines appear in the deduction list instead,
                ' which tests for NULL or ''.
                vSQL = vSQL & "   AND i.RefKPType <> '' "
                ' Grouping by Price as well means the same item sold at two different negative
                ' prices prints as two rows.
                vSQL = vSQL & " GROUP BY i.TypeNo, i.ItemName, i.Price"
                vSQL = vSQL & " ORDER BY i.TypeNo, i.ItemName, i.Price "

                rs = goFC.Execute(vSQL, 0)


                .FontSize = 10
                .FontBold = False

                sLine = "<1100#>700#>900;"
                sTmp = _T("折價項目#數量#金 額;")
                ' The header prints only when discount items exist. The total line below prints in
                ' either case.
                If rs.EOF Then

                Else

                    .AddTable(sLine, , sTmp)
                    moPrintForm.AddFGLine(sTmp)

                End If

                ' iSumAmt is reset here because the terminal loop above used it for its own sum.
                iSumAmt = 0
                Do While Not rs.EOF

                    sItemName = rs("ItemName") & ""
                    iQty = ValFS(rs("SumQty") & "")
                    iAmt = ValFS(rs("SumAmt") & "")
                    iSumAmt = iSumAmt + iAmt

                    sTmp1 = ""
                    sTmp1 = sTmp1 & sItemName & "#"
                    ' Quantities are printed unformatted, exactly as the sum came back.
                    sTmp1 = sTmp1 & iQty & "#"
                    sTmp1 = sTmp1 & _
                            FormatFS(iAmt, gAmtFmt) & "#"

                    .AddTable(sLine, sTmp, sTmp1, "", "", True)
                    moPrintForm.AddFGLine(sTmp1)

                    rs.MoveNext()

                Loop

                .FontSize = 11
                .FontBold = True

                .CurrentY = .CurrentY + 100
                sTmp1 = _T("    折價合計") & ": " & _
                        FormatFS(iSumAmt, gAmtFmt)
                .Paragraph = sTmp1
                moPrintForm.AddFGLine(sTmp1)

                ' vOrderAmt carries the negative discount-item total into the net revenue
                ' calculation.
                vOrderAmt = iSumAmt

                '列出週年慶
                .FontSize = 10
                .FontBold = False

                ' Check discounts are grouped by the check's Remark. CountRemark is the number of
                ' checks under each remark.
                vSQL = "SELECT Remark, Count(*) as CountRemark, Sum(Discount) as SumDiscount"
                vSQL = vSQL & " From OCHECK c "
                vSQL = vSQL & sW
                ' Remark <> '' leaves out both empty and NULL remarks, so discounts on checks
                ' without a remark are counted only in the total below.
                vSQL = vSQL & "   AND Remark <> ''"
                vSQL = vSQL & " GROUP BY Remark"
                vSQL = vSQL & " Having Sum(Discount) <> 0 "
                vSQL = vSQL & " order By Remark"

                rs = goFC.Execute(vSQL, 0)

                ' The header prints only when at least one group exists. chkNoDiscountDetail hides
                ' the header and rows but not the discount total.
                If rs.EOF = False Then

                    .CurrentY = .CurrentY + 100

                    sLine = "<1100#>700#>900;"
                    sTmp = _T("折扣異動#筆數#金額;")

                    If Not chkNoDiscountDetail.Checked Then

                        .AddTable(sLine, , sTmp)
                        moPrintForm.AddFGLine(sTmp)

                    End If

                End If

                sLine = "<1100#>700#>900;"

                Do While Not rs.EOF

                    sRemark3 = rs("Remark") & ""

                    If ValFS(rs("SumDiscount") & "") = 0 Then

                        GoTo LoopOcheckRemarkDiscountGroup

                    End If

                    sTmp1 = ""
                    ' The row carries the remark, the count with its suffix, and the raw
                    ' SumDiscount without gAmtFmt. The row ends with ';' instead of '#'.
                    sTmp1 = sTmp1 & rs("Remark") & "#"
                    sTmp1 = sTmp1 & rs("CountRemark") & _T("筆#")
                    sTmp1 = sTmp1 & rs("SumDiscount") & ";"

                    If chkNoDiscountDetail.Checked Then

                    Else

                        .AddTable(sLine, sTmp, sTmp1, "", "", True)
                        moPrintForm.AddFGLine(sTmp1)

                    End If
LoopOcheckRemarkDiscountGroup:
                    rs.MoveNext()

                Loop

                ' Extra space is added before the total only when there were check discounts.
                If vDiscount > 0 Then .CurrentY = .CurrentY + 100
                .FontSize = 11
                .FontBold = True

                ' Check discounts are stored as positive amounts and printed negated.
                sTmp1 = _T("    折扣合計") & ": " & _
                        FormatFS(vDiscount * -1, gAmtFmt)
                .Paragraph = sTmp1
                moPrintForm.AddFGLine(sTmp1)


                '列出單品招待
                If chkFreeAmt2.Checked Then

                    ' This line shows the comped value negated, as the amount taken back out of
                    ' net revenue. It prints only when that option is on.
                    sTmp1 = _T("    單品招待") & ": " & _
                            FormatFS(vFreeAmt2Deduct * -1, gAmtFmt)
                    .Paragraph = sTmp1
                    moPrintForm.AddFGLine(sTmp1)

                End If

                ' Net revenue is revenue plus the discount items (already negative) minus the
                ' check discounts. For example, 10000 + (-300) - 200 = 9500. With the comp
                ' option on, a comped value of 160 is subtracted next, giving 9340.
                vNetAmt = (vRevenue + vOrderAmt) - vDiscount
                'add '2008/11/15
                If chkFreeAmt2.Checked Then

                    vNetAmt = vNetAmt - vFreeAmt2Deduct

                End If

                ' With chkPayType3NI checked, CalcCompanyTreat is given sW and fills
                ' vTotalPayType3 and vSumNI, which are read immediately after.
                If chkPayType3NI.Checked Then

                    CalcCompanyTreat(sW, vTotalPayType3, vSumNI)
                    ' vPayAmt3 keeps the company-treat amount so that it can be printed and added
                    ' back under the expense total.
                    vPayAmt3 = vTotalPayType3

                    ' For example, a net of 9500, a company treat of 300 and an NI sum of 50 give
                    ' 9500 - 300 + 50 = 9250.
                    vNetAmt = vNetAmt - vTotalPayType3 ' 20090429 - sum(ni)

                    If vSumNI <> 0 Then

                        vNetAmt = vNetAmt + vSumNI ' 20090429 + sum(ni)

                    End If

                End If

                ' For TALNONOR the over-collected amount (Tax) is added into net revenue and
                ' printed before it. Other installations print it after the net below without
                ' adding it.
                If gvCustApp = "TALNONOR" Then

                    ' For TALNONOR this line comes before the net line, so the net printed next
                    ' already includes it.
                    sTmp1 = _T("    溢收合計") & ": " & _
                            FormatFS(vTaxAmt, gAmtFmt)
                    .Paragraph = sTmp1
                    moPrintForm.AddFGLine(sTmp1)

                    '2011/1/29 add vTaxAmt 溢收
                    vNetAmt = vNetAmt + vTaxAmt

                End If

                .DrawLine(.CurrentX, .CurrentY, .CurrentX + 2700, .CurrentY)

                .FontBold = True
                .CurrentY = .CurrentY + 100
                ' The net line uses the same width-9 padding as the revenue total, so the two
                ' figures line up.
                sTmp1 = _T("    營收淨額") & ": " & _
                        FixLenRight(Format(vNetAmt, gAmtFmt), 9)
                .Paragraph = sTmp1
                moPrintForm.AddFGLine(sTmp1)

                .CurrentY = .CurrentY + 100

                ' vSum and vAmt are reused here as the guest total and the check count.
                vSum = 0
                vAmt = 0

                ' count(checkno) counts the billed checks matching sW. The guest total sums
                ' CustTotal over the same checks.
                vSQL = "SELECT Sum(c.CustTotal) as SumCustTotal, count(checkno) as CheckCnt  "
                vSQL = vSQL & "  FROM  OCHECK c "
                vSQL = vSQL & sW

                rs = goFC.Execute(vSQL, 0)

                If Not rs.EOF Then

                    ' These values decide which average is printed below: per guest or per check.
                    vSum = ValFS(rs("SumCustTotal") & "")
                    vAmt = ValFS(rs("CheckCnt") & "")

                End If

                sTmp1 = ""
                ' The average is per guest when guest counts exist. Otherwise it falls back to
                ' per check, and it stays 0 when there are no checks.
                If vSum > 0 Then

                    ' Math.Round with 0 digits uses banker's rounding: 250.5 becomes 250 and
                    ' 251.5 becomes 252. For example, 9340 / 30 guests = 311.33, which prints
                    ' as 311.
                    vAverage = (Math.Round(vNetAmt / vSum, 0))
                    .FontSize = 10
                    .FontBold = False
                    sTmp1 = _T(" 客數") & ":" & vSum & _
                            _T(" * 客單價:") & FormatFS(vAverage, "#,##0")
                    .Paragraph = sTmp1
                    moPrintForm.AddFGLine(sTmp1)

                Else

                    ' The per-check fallback starts at 0, so a shift with neither guests nor
                    ' checks prints 0 without dividing.
                    vAverage = 0
                    If vAmt > 0 Then

                        ' For example, a net of 9340 over 20 checks gives 467.
                        vAverage = (Math.Round(vNetAmt / vAmt, 0))

                    End If

                    .FontSize = 10
                    .FontBold = False
                    sTmp1 = _T(" 單數") & ":" & vAmt & _
                            _T(" * 平均金額:") & FormatFS(vAverage, "#,##0")
                    .Paragraph = sTmp1
                    moPrintForm.AddFGLine(sTmp1)

                End If

                .CurrentY = .CurrentY + 50

                .DrawLine(.CurrentX, .CurrentY, .CurrentX + 2700, .CurrentY)

                .CurrentY = .CurrentY + 200
                .FontSize = 11
                .FontBold = True

                ' TALNONOR installations already printed this line before the net, so it is
                ' skipped here for them.
                If vTaxAmt <> 0 And Not gvCustApp = "TALNONOR" Then

                    sTmp1 = _T("    溢收合計") & ": " & _
                            FormatFS(vTaxAmt, gAmtFmt)
                    .Paragraph = sTmp1
                    moPrintForm.AddFGLine(sTmp1)

                End If

                '2007/12/07 add
                vAdvAmt = 0
                vSQL = ""
                vSQL = vSQL & "SELECT i.ItemName, Sum(i.Qty) as SumQty, Sum(i.Amt) as SumAmt "
                vSQL = vSQL & "  FROM ORDERI i LEFT JOIN OCHECK c "
                vSQL = vSQL & "    ON i.RefCheckNo = c.CheckNo "
                vSQL = vSQL & sW
                ' Advance-receipt items are those with department NI or item type NI. These
                ' rows are excluded from the department base above, so they are not
                ' part of revenue.
                vSQL = vSQL & "   AND ( i.RefKPType = 'NI' or i.ItemType = 'NI' ) "
                ' Only non-negative prices are included, so a negative NI line is excluded from
                ' this list.
                vSQL = vSQL & "   AND i.Price >= 0 "
                vSQL = vSQL & " GROUP BY i.ItemName "
                vSQL = vSQL & " ORDER BY i.ItemName "

                rs = goFC.Execute(vSQL, 0)


                .FontSize = 10
                .FontBold = False

                ' The wider first column gives room for item names in this list.
                sLine = "<1350#>450#>1000;"
                sTmp = _T(" 預收項目#數量#金 額 ;")
                If rs.EOF Then

                Else

                    .AddTable(sLine, , sTmp)
                    moPrintForm.AddFGLine(sTmp)

                End If

                Do While Not rs.EOF

                    sItemName = rs("ItemName") & ""
                    iQty = ValFS(rs("SumQty") & "")
                    iAmt = ValFS(rs("SumAmt") & "")
                    ' The sum is taken from the charged Amt of each group.
                    vAdvAmt = vAdvAmt + iAmt

                    sTmp1 = ""
                    sTmp1 = sTmp1 & sItemName & "#"
                    sTmp1 = sTmp1 & iQty & "#"
                    sTmp1 = sTmp1 & _
                            FormatFS(iAmt, gAmtFmt) & "#"

                    .AddTable(sLine, sTmp, sTmp1, "", "", True)

                    moPrintForm.AddFGLine(sTmp1)

                    rs.MoveNext()

                Loop

                ' The advance total prints only when positive. A zero or negative sum leaves no
                ' total line.
                If vAdvAmt > 0 Then

                    .FontSize = 11
                    .FontBold = True

                    .CurrentY = .CurrentY + 100
                    sTmp1 = _T("    預收代收") & ": " & _
                            FormatFS(vAdvAmt, gAmtFmt)
                    .Paragraph = sTmp1
                    moPrintForm.AddFGLine(sTmp1)

                    .CurrentY = .CurrentY + 100

                End If

                '支出列出明細 20070202
                vSQL = "SELECT c.ShiftID, c.ShiftName, c.CheckNo, i.ItemName, i.Remark , i.Amt"
                vSQL = vSQL & "  FROM ORDERI i LEFT JOIN OCHECK c "
                vSQL = vSQL & "    ON i.RefCheckNo = c.CheckNo "
                vSQL = vSQL & sW
                ' Expense rows are found by an ItemName prefix, not by item type. The same
                ' prefix is excluded from the deduction list below.
                vSQL = vSQL & "  AND i.ItemName like " & QuotStr(_T("支出") & "%")
                ' Ordering by shift and then check number keeps the expense rows in check order
                ' within the shift.
                vSQL = vSQL & "  Order By c.ShiftID, c.CheckNo"

                rs = goFC.Execute(vSQL, 0)

                ' The columns are check number, expense text and amount.
                sLine = "<800#<1100#>800;"
                sTmp = _T("單號#支出明細#金額;")
                If rs.EOF Then

                Else

                    .FontSize = 10
                    .FontBold = False

                    .AddTable(sLine, , sTmp)
                    moPrintForm.AddFGLine(sTmp)

                End If


                ' iSumAmt is reset again because the discount section reused it.
                iSumAmt = 0
                Do While Not rs.EOF

                    ' The first 7 characters of the check number are dropped to fit the narrow
                    ' column.
                    sI = Mid(rs("CheckNo") & "", 8) ' 20090810

                    ' The printed text is the item name followed by its remark, separated by a
                    ' space.
                    sItemName = rs("ItemName") & " " & rs("Remark")


                    ' Expense amounts are summed as stored. Their sign is whatever the item lines
                    ' hold.
                    iAmt = ValFS(rs("Amt") & "")
                    iSumAmt = iSumAmt + iAmt

                    sTmp1 = ""
                    sTmp1 = sTmp1 & sI & "#"
                    sTmp1 = sTmp1 & sItemName & "#"
                    sTmp1 = sTmp1 & _
                            FormatFS(iAmt, gAmtFmt) & "#"

                    .AddTable(sLine, sTmp, sTmp1, "", "", True)
                    moPrintForm.AddFGLine(sTmp1)

                    rs.MoveNext()

                Loop

                .FontSize = 11
                .FontBold = True

                ' The expense total is also kept in vDeptCharge after it is printed.
                vDeptCharge = iSumAmt
                sTmp1 = _T("    支出合計") & ": " & _
                        FormatFS(iSumAmt, gAmtFmt)
                .Paragraph = sTmp1
                moPrintForm.AddFGLine(sTmp1)

                ' The company-treat amount removed from net revenue earlier is added back into
                ' vNetAmt here and printed under the expenses.
                If chkPayType3NI.Checked Then

                    vNetAmt = vNetAmt + vPayAmt3
                    sTmp1 = _T("    公司招待") & ": " & _
                            FormatFS(vPayAmt3, gAmtFmt)
                    .Paragraph = sTmp1
                    moPrintForm.AddFGLine(sTmp1)

                End If

                .CurrentY = .CurrentY + 50
                .DrawLine(.CurrentX, .CurrentY, .CurrentX + 2700, .CurrentY)

                .FontSize = 11
                .FontBold = True
                .CurrentY = .CurrentY + 100
                ' This prints vPOSCheckAmt, the raw shift CheckAmt saved earlier, not the computed
                ' net. The two figures can therefore differ.
                sTmp1 = _T(" POS結帳總額") & ": " & _
                        FixLenRight(Format(vPOSCheckAmt, gAmtFmt), 9)

                .Paragraph = sTmp1
                moPrintForm.AddFGLine(sTmp1)

                .FontBold = False

                ' Coupon figures are calculated only with chkPrice2AdjustAmt checked. Otherwise
                ' vCouponAmt stays 0 and does not change the deduction total.
                If chkPrice2AdjustAmt.Checked Then

                    vCouponAmt = 0
                    vCouponQty = 0

                    vSQL = ""
                    ' The coupon amount is the list price from MenuItem.Price1 times the
                    ' quantity, minus the amount actually charged. For example, 2 items at 120
                    ' charged 100 give 140. The aggregate always returns a row, so no EOF test
                    ' is needed.
                    vSQL = vSQL & "SELECT Sum(i.Qty) as SumQty, Sum(i.Qty * mi.Price1 - i.Amt) as SumAmt "
                    ' The parentheses join MenuItem to ORDERI before OCHECK is joined. MenuItem is
                    ' matched on both TypeNo and ItemName.
                    vSQL = vSQL & "  From (ORDERI i Left Join MenuItem mi "
                    vSQL = vSQL & "    ON i.TypeNo = mi.TypeNo and i.ItemName = mi.ItemName) Left JOIN OCHECK c "
                    vSQL = vSQL & "    ON i.RefCheckNo = c.CheckNo "
                    vSQL = vSQL & sW
                    ' Coupon lines are recognised by a PriceCap that starts with the coupon
                    ' prefix.
                    vSQL = vSQL & "    AND i.PriceCap like  " & QuotStr(_T("券抵") & "%") & ""

                    rs = goFC.Execute(vSQL, 0)

                    vCouponAmt = ValFS(rs("SumAmt") & "")
                    vCouponQty = ValFS(rs("SumQty") & "")

                    ' The coupon line prints only when at least one coupon item was sold.
                    If vCouponQty > 0 Then

                        .CurrentY = .CurrentY + 100
                        .FontSize = 11
                        .FontBold = True
                        ' 2009/09/11  顯示券抵數量
                        sTmp1 = "(" & _T("券抵數:") & vCouponQty & ", " & _T("金額:") & FormatFS(vCouponAmt, gAmtFmt) & ")"
                        .Paragraph = sTmp1
                        moPrintForm.AddFGLine(sTmp1)
                        .FontBold = False

                    End If

                End If

                .FontSize = 11
                .FontBold = True

                'add 2007/05/15
                If App.EXEName = "BK0208" Then

                    .CurrentY = .CurrentY + 100

                    vSQL = " SELECT COUNT(*) as CountTbl, SUM(OrderAmt) as SumOrderAmt "
                    vSQL = vSQL & " From ORDERH"
                    ' This query ignores sW. It sums every unbilled, undated order header, not
                    ' only this shift's.
                    vSQL = vSQL & " Where OPDate is NULL "
                    vSQL = vSQL & "   AND BILLTIME = '' "

                    rs = goFC.Execute(vSQL, 0)

                    ' vAmt is reused for the open order total, which prints only when positive.
                    vAmt = ValFS(rs("SumOrderAmt") & "")

                    If vAmt > 0 Then

                        sTmp1 = _T("未結帳點單金額") & ": " & _
                                FormatFS(vAmt, gAmtFmt)
                        .Paragraph = sTmp1
                        moPrintForm.AddFGLine(sTmp1)


                    End If

                End If

                'add end 2007/05/15
                .FontSize = 10
                .FontBold = True

                'Reason for return
                vSQL = ""
                ' Returns are positive-price lines with negative quantity. Both sums are
                ' negated so the printed figures are positive.
                vSQL = vSQL & " SELECT Sum(i.Qty) as SumQty, Sum(i.Amt)  as SumAmt"
                vSQL = vSQL & "  FROM ORDERI i LEFT JOIN OCHECK c "
                vSQL = vSQL & "    ON i.RefCheckNo = c.CheckNo "
                vSQL = vSQL & sW
                vSQL = vSQL & "   AND ( i.Price > 0 AND i.Qty < 0 ) "

                rs = goFC.Execute(vSQL, 0)

                ' An aggregate with no GROUP BY returns one row, so this block runs even when
                ' there were no returns.
                If rs.EOF = False Then

                    .Paragraph = ""
                    ' Negating makes a return of 3 items, stored as Qty -3, print as 3.
                    vQty = ValFS(rs("SumQty") & "") * -1
                    ' vOrderAmt is reused here for the return amount. Net revenue was already
                    ' computed above, so this does not change it. Moving that computation
                    ' below this point would change the net.
                    vOrderAmt = ValFS(rs("SumAmt") & "") * -1

                    sTmp1 = _T("退單量") & ": " & vQty & _
                            _T(" 金額") & ": " & FormatFS(vOrderAmt, gAmtFmt)
                    .Paragraph = sTmp1
                    moPrintForm.AddFGLine(sTmp1)
                    .Paragraph = ""

                End If

                ' The detail list uses Price >= 0, while the totals above use Price > 0.
                ' Zero-price returns therefore appear in the list but not in the return totals.
                If chkReturnList.Checked Then

                    .FontSize = 9
                    .FontBold = False

                    vSQL = ""
                    ' All item columns are fetched, but only ItemName, Qty and Remark are printed.
                    vSQL = vSQL & " SELECT i.* "
                    vSQL = vSQL & "  FROM ORDERI i LEFT JOIN OCHECK c "
                    vSQL = vSQL & "    ON i.RefCheckNo = c.CheckNo "
                    vSQL = vSQL & sW
                    vSQL = vSQL & "   AND ( i.Price >= 0 AND i.Qty < 0 ) "

                    rs = goFC.Execute(vSQL, 0)

                    If rs.EOF Then

                    Else

                        sLine = "<1200#>500#>1000;"
                        sTmp = _T(" 品 項#數#備 註;")

                        .AddTable(sLine, , sTmp)
                        moPrintForm.AddFGLine(sTmp)

                    End If

                    Do While Not rs.EOF

                        sTmp1 = ""
                        sTmp1 = sTmp1 & rs("ItemName") & "#"
                        sTmp1 = sTmp1 & rs("Qty") & "#"
                        ' The remark fills the third column, and the row ends with ';'.
                        sTmp1 = sTmp1 & rs("Remark") & ";"

                        .AddTable(sLine, sTmp, sTmp1, "", "", True)
                        moPrintForm.AddFGLine(sTmp1)

                        rs.MoveNext()

                    Loop

                End If

                'Reason for discount
                vSQL = "SELECT TypeNo, ItemName "
                vSQL = vSQL & "   , Sum(Qty) as SumQty"
                vSQL = vSQL & "   , Sum(Amt) as SumAmt"
                vSQL = vSQL & "  FROM ORDERI i LEFT JOIN OCHECK c "
                vSQL = vSQL & "    ON i.RefCheckNo = c.CheckNo "
                vSQL = vSQL & sW
                vSQL = vSQL & "   AND Price < 0 "
                vSQL = vSQL & "   AND (RefKPType is NULL or RefKPType = '' ) "
                ' Expense items also have negative prices and no department. They are excluded
                ' by name prefix so they are not counted again as deductions.
                vSQL = vSQL + "  AND Not ItemName like " & QuotStr(_T("支出") & "%")
                vSQL = vSQL & " GROUP BY TypeNo, ItemName "
                vSQL = vSQL & " ORDER BY TypeNo, ItemName "

                rs = goFC.Execute(vSQL, 0)

                .FontSize = 10
                .FontBold = False

                sLine = "<1250#>550#>900;"
                sTmp = _T(" 扣抵項目#數量#金 額;")
                ' The header prints only when deduction items exist. The deduction total prints in
                ' either case.
                If rs.EOF Then

                Else

                    .AddTable(sLine, , sTmp)
                    moPrintForm.AddFGLine(sTmp)

                End If

                ' iSumAmt is reset so that only this list's amounts go into the deduction total.
                iSumAmt = 0
                Do While Not rs.EOF

                    sItemName = rs("ItemName") & ""
                    iQty = ValFS(rs("SumQty") & "")
                    iAmt = ValFS(rs("SumAmt") & "")
                    iSumAmt = iSumAmt + iAmt

                    sTmp1 = ""
                    sTmp1 = sTmp1 & sItemName & "#"
                    sTmp1 = sTmp1 & iQty & "#"

                    sTmp1 = sTmp1 & _
                            FormatFS(iAmt, gAmtFmt) & "#"

                    .AddTable(sLine, sTmp, sTmp1, "", "", True)
                    moPrintForm.AddFGLine(sTmp1)
                    rs.MoveNext()

                Loop

                ' The check-level DeductAmt prints negated under the gvDeductAmtCap label, and
                ' only when it is positive.
                If vDeductAmt > 0 Then

                    .CurrentY = .CurrentY + 100
                    .FontSize = 10
                    .FontBold = False

                    sTmp1 = "" & gvDeductAmtCap & ": " & _
                            FormatFS(vDeductAmt * -1, gAmtFmt)
                    .Paragraph = sTmp1
                    moPrintForm.AddFGLine(sTmp1)

                End If
                .FontSize = 11
                .FontBold = True

                .CurrentY = .CurrentY + 100

                ' The deduction total is the item deductions (negative) minus the check
                ' DeductAmt and the coupon amount. For example, -200 - 50 - 140 = -390.
                vAmt = iSumAmt - vDeductAmt - vCouponAmt
                'add 2007/08/11

                sTmp1 = _T("    扣抵合計") & ": " & _
                        FormatFS(vAmt, gAmtFmt)
                .Paragraph = sTmp1
                moPrintForm.AddFGLine(sTmp1)

                .CurrentY = .CurrentY + 100

                .FontSize = 10
                .FontBold = True
                ' This comp amount prints positive and only when greater than 0, whether or not
                ' chkFreeAmt2 is checked.
                If vFreeAmt2Deduct > 0 Then

                    .Paragraph = ""
                    sTmp1 = _T("單品招待金額") & ": " & _
                            FormatFS(vFreeAmt2Deduct, gAmtFmt)
                    .Paragraph = sTmp1
                    moPrintForm.AddFGLine(sTmp1)

                End If

                .CurrentY = .CurrentY + 100

                'Price 0
                If msDRPrintFreeAmtSum = "Y" Then

                    vSQL = ""
                    ' Here the comped value is Price * Qty for each line. OCHECK is inner-joined
                    ' instead of left-joined, so lines without a check drop out.
                    vSQL = vSQL & "SELECT i.RefKPType as KPType, Sum(i.Qty) as SumQty, Sum(i.Price *     i.Qty) as SumAmt "
                    vSQL = vSQL & " From ( OrderI i inner Join Ocheck c on i.RefCheckNo = c.CheckNo )"
                    vSQL = vSQL & "       Left Join MenuItem mi "
                    vSQL = vSQL & "   ON i.TypeNo = mi.TypeNo and i.ItemName = mi.ItemName "
                    vSQL = vSQL & sW
                    vSQL = vSQL & "   AND ( i.RefKPType is NULL or i.RefKPType <> 'NI' )"
                    vSQL = vSQL & "   AND i.Amt = 0 "
                    vSQL = vSQL & "    AND i.Price > 0 "
                    ' Comped lines with no department are grouped together and printed with the
                    ' fallback label below.
                    vSQL = vSQL & " GROUP BY i.RefKPType"

                    rs = goFC.Execute(vSQL, 0)

                    .FontSize = 9
                    .FontBold = False

                    sLine = "<1500#>1200;"
                    sTmp = _T("部門別招待#金額;")
                    If rs.EOF Then

                    Else

                        .AddTable(sLine, , sTmp)
                        moPrintForm.AddFGLine(sTmp)

                    End If

                    ' iTmp is reset so that the department loop above does not carry into this
                    ' table.
                    iTmp = 0
                    Do While Not rs.EOF

                        vKPType = rs("KPtype") & ""
                        iQty = ValFS(rs("SumQty") & "")
                        iAmt = ValFS(rs("SumAmt") & "")

                        If vFreeAmt2 <= 0 Then
                            vPercent = 0
                        Else
                            ' Here the percentage is truncated to a whole number, unlike the
                            ' one-decimal department shares.
                            vPercent = Int((iAmt * 100 / vFreeAmt2))
                        End If

                        ' An empty department gets the fallback label. Other departments are named
                        ' the same way as in the main department table.
                        If vKPType = "" Then

                            vStr = _T("其他")

                        Else

                            If chkPrintItemCodeType.Checked Then

                                vStr = vKPType & _T("部門")

                            Else

                                If GetCodeDscp("KPType", vKPType, vStr) = False Then
                                    vStr = vKPType & _T("部門")
                                Else
                                    vStr = vKPType & "-" & vStr
                                End If

                            End If

                        End If

                        iTmp = iTmp + iAmt
                        sTmp1 = vStr & "#"
                        sTmp1 = sTmp1 & _
                            FormatFS(iAmt, gAmtFmt) & "#"

                        .AddTable(sLine, sTmp, sTmp1, "", "", True)

                        moPrintForm.AddFGLine(sTmp1)

                        rs.MoveNext()

                    Loop

                End If

                ' chkFreeList lists each comped item by name and remark with its total quantity.
                If chkFreeList.Checked Then

                    .FontSize = 9
                    .FontBold = False

                    vSQL = ""
                    vSQL = vSQL & " SELECT i.itemname, i.remark, sum(Qty) as Qty "
                    vSQL = vSQL & " FROM ORDERI i LEFT JOIN OCHECK c "
                    vSQL = vSQL & "      ON i.RefCheckno = c.Checkno "
                    vSQL = vSQL & sW
                    vSQL = vSQL & "   AND ( i.Price > 0 AND i.Amt = 0 ) "
                    ' Qty > 0 keeps returned comped lines out of this list.
                    vSQL = vSQL & "   AND i.Qty > 0 "
                    vSQL = vSQL & " Group By  i.ItemName , i.Remark"
                    vSQL = vSQL & " Order By i.ItemName , i.Remark"

                    rs = goFC.Execute(vSQL, 0)

                    If rs.EOF Then

                    Else

                        sLine = "<1300#>500#>900;"
                        sTmp = _T(" 品 項#數#備 註;")

                        .AddTable(sLine, , sTmp)
                        moPrintForm.AddFGLine(sTmp)

                    End If

                    Do While Not rs.EOF

                        sTmp1 = ""
                        sTmp1 = sTmp1 & rs("ItemName") & "#"
                        ' Quantities are formatted with "##0", unlike the unformatted quantities
                        ' in the other lists.
                        sTmp1 = sTmp1 & FormatFS(rs("Qty") & "", "##0") & "#"
                        sTmp1 = sTmp1 & rs("Remark") & ";"

                        .AddTable(sLine, sTmp, sTmp1, "", "", True)
                        moPrintForm.AddFGLine(sTmp1)

                        rs.MoveNext()

                    Loop

                    ' An empty paragraph leaves a blank line after the list.
                    .Paragraph = ""

                End If

                ' With gvProdAPP = "Y", item-level DelMark values 't' and 's' are totalled
                ' separately. sW tests only the check's DelMark, so these item lines still match.
                If gvProdAPP = "Y" Then

                    .DrawLine(.CurrentX, .CurrentY, .CurrentX + 2700, .CurrentY)
                    .CurrentY = .CurrentY + 100
                    vSQL = ""
                    vSQL = vSQL & "SELECT Sum(i.Qty * i.Price) as SumAmt "
                    vSQL = vSQL & "  FROM ORDERI i LEFT JOIN OCHECK c "
                    vSQL = vSQL & "    ON i.RefCheckNo = c.CheckNo "
                    vSQL = vSQL & sW
                    vSQL = vSQL & "    AND i.DELMARK = 't' "
                    rs = goFC.Execute(vSQL, 0)
                    ' The aggregate always returns one row, so no EOF test is made before reading.
                    vAmt = ValFS(rs("SumAmt") & "")

                    If vAmt > 0 Then

                        ' The trailing vbCrLf adds a blank line after the amount.
                        sTmp1 = _T("  試吃金額") & ": " _
                              & FormatFS(vAmt, gAmtFmt) _
                              & vbCrLf

                        .Paragraph = sTmp1
                        moPrintForm.AddFGLine(sTmp1)

                    End If

                    vSQL = ""
                    vSQL = vSQL & "SELECT Sum(i.Qty * i.Price) as SumAmt "
                    vSQL = vSQL & "  FROM ORDERI i LEFT JOIN OCHECK c "
                    vSQL = vSQL & "    ON i.RefCheckNo = c.CheckNo "
                    vSQL = vSQL & sW
                    vSQL = vSQL & "    AND i.DELMARK = 's' "
                    rs = goFC.Execute(vSQL, 0)
                    vAmt = ValFS(rs("SumAmt") & "")

                    If vAmt > 0 Then

                        sTmp1 = _T("  下架金額") & ": " _
                              & FormatFS(vAmt, gAmtFmt) _
                              & vbCrLf

                        .Paragraph = sTmp1
                        moPrintForm.AddFGLine(sTmp1)

                    End If

                End If

                ' --- Customers count 20070102
                .CurrentY = .CurrentY + 100
                .FontSize = 11
                .FontBold = False

                ' The array has indices 0 to 4. Labels are filled only when guest counts are
                ' entered. The Select Case below reads rs, which must still be the guest-count
                ' recordset read above, so no query may be placed between them.
                Dim sCustTotal(4) As Object

                ' When guest counts are not entered ("N"), the query and the labels are both
                ' skipped.
                If gsInputCustCount <> "N" Then

                    vSQL = "select Sum(CustTotal) as SumTotal"
                    vSQL = vSQL & "  , Sum(CustCount01) as Sum1"
                    vSQL = vSQL & "  , Sum(CustCount02) as Sum2"
                    vSQL = vSQL & "  , Sum(CustCount03) as Sum3"
                    vSQL = vSQL & "  , Sum(CustCount04) as Sum4"
                    vSQL = vSQL & " From ocheck c"
                    vSQL = vSQL & sW

                    rs = goFC.Execute(vSQL, 0)

                    .CurrentY = .CurrentY + 50

                    ' Each label comes from GetCodeDscp under "lblCustTotal" with keys 1 to 4. A
                    ' built-in default is used when a lookup returns False.
                    If Not GetCodeDscp("lblCustTotal", "1", vCustCap) Then

                        sCustTotal(0) = _T("大人")

                    Else

                        sCustTotal(0) = vCustCap

                    End If

                    If Not GetCodeDscp("lblCustTotal", "2", vCustCap) Then

                        sCustTotal(1) = _T("小孩")

                    Else

                        sCustTotal(1) = vCustCap

                    End If

                    If Not GetCodeDscp("lblCustTotal", "3", vCustCap) Then

                        sCustTotal(2) = _T("男")

                    Else

                        sCustTotal(2) = vCustCap

                    End If

                    If Not GetCodeDscp("lblCustTotal", "4", vCustCap) Then

                        sCustTotal(3) = _T("女")

                    Else

                        sCustTotal(3) = vCustCap

                    End If

                End If

                ' Only "2", "3", "4", "Y" and "y" print a guest table. Any other setting
                ' prints nothing here.
                Select Case gsInputCustCount

                    ' Setting "2" prints the first two guest groups and the total, all centred
                    ' except the total.
                    Case "2"

                        sLine = "^900#^900#>800;"
                        sTmp1 = sCustTotal(0) & "#" & sCustTotal(1) & _
                                _T("#客數")
                        .AddTable(sLine, , sTmp1)
                        moPrintForm.AddFGLine(sTmp1)
                        ' The sums print raw. The last cell is the CustTotal sum, not the sum of
                        ' the group columns, so the two can differ.
                        sData = rs("Sum1") & "#" & rs("Sum2") & "#" & _
                                    rs("SumTotal") & ""
                        .AddTable(sLine, , sData)
                        moPrintForm.AddFGLine(sData)
                        .CurrentY = .CurrentY + 100

                    Case "3"

                        sLine = "^700#^700#^700#>700;"
                        sTmp1 = sCustTotal(0) & "#" & sCustTotal(1) & "#" & sCustTotal(2) & _
                                _T("#客數")
                        .AddTable(sLine, , sTmp1)
                        moPrintForm.AddFGLine(sTmp1)
                        sData = rs("Sum1") & "#" & rs("Sum2") & "#" & rs("Sum3") & "#" & _
                                    rs("SumTotal") & ""
                        .AddTable(sLine, , sData)
                        moPrintForm.AddFGLine(sData)
                        .CurrentY = .CurrentY + 100

                    ' Setting "4" and both cases of "Y" print all four groups.
                    Case "4", "Y", "y"

                        sLine = "^500#^500#^500#^500#>700;"
                        sTmp1 = sCustTotal(0) & "#" & sCustTotal(1) & "#" & sCustTotal(2) & "#" & sCustTotal(3) & _
                                _T("#客數")
                        .AddTable(sLine, , sTmp1)
                        moPrintForm.AddFGLine(sTmp1)
                        sData = rs("Sum1") & "#" & rs("Sum2") & "#" & rs("Sum3") & "#" & rs("Sum4") & "#" & _
                                    rs("SumTotal") & ""
                        .AddTable(sLine, , sData)
                        moPrintForm.AddFGLine(sData)
                        .CurrentY = .CurrentY + 100

                End Select

                .FontSize = 11
                .FontBold = True

                .Paragraph = ""

                '列印 重點單品項目統計（ＳＴ Price: 0 ）
                If mvShiftReportItemSum = "Y" Then '20080105

                    ShiftReportItemSum(vOPDate, vShiftID, sW)

                ElseIf chkCountS1.Checked Then

                    vSQL = ""
                    vSQL = vSQL & "Select  i.TypeNo, i.ItemName, i.PriceCap, i.Price, Sum(Qty) as SumQty, Sum(Amt) as SumAmt"
                    vSQL = vSQL & "  FROM ORDERI i LEFT JOIN OCHECK c "
                    vSQL = vSQL & "    ON i.RefCheckNo = c.CheckNo "
                    vSQL = vSQL & sW
                    vSQL = vSQL & "    AND i.Price >= 0 "
                    If mvShiftReportItemSum <> "Y" Then
                        ' Item types S1, ST and SN, or names ending in "!", are included.
                        ' Names ending in "." are always left out.
                        vSQL = vSQL & "    AND ( i.itemtype in ('S1', 'ST', 'SN')"
                        vSQL = vSQL & "          OR Right(i.ItemName, 1) = '!' ) "
                        vSQL = vSQL & "    AND Right(i.ItemName, 1) <> '.' "
                    End If
                    ' Only lines that belong to a check are counted.
                    vSQL = vSQL & "    AND i.refCheckNo <> '' "
                    ' Grouping by PriceCap and Price prints each price variant of an item as its
                    ' own row.
                    vSQL = vSQL & "  Group By i.TypeNo, i.ItemName, i.PriceCap, i.Price "
                    vSQL = vSQL & "  Order By i.TypeNo, i.ItemName, i.PriceCap "

                    rs = goFC.Execute(vSQL, 0)


                    .FontBold = False
                    .FontSize = 9
                    sLine = "1250#>550#>900;"
                    If mvShiftReportItemSum <> "Y" Then
                        sTmp = _T("[S1/!]項目#數量#金額;")
                    Else
                        sTmp = _T("菜式項目#數量#金額;")
                    End If


                    If rs.EOF Then

                    Else

                        sData = _T("重要單品項目統計")
                        .Paragraph = sData
                        moPrintForm.AddFGLine(sData)

                        .AddTable(sLine, , sTmp)
                        moPrintForm.AddFGLine(sTmp)

                    End If

                    iQty = 0
                    iSumAmt = 0
                    Do While Not rs.EOF

                        sItemName = rs("ItemName") & ""
                        vPriceCap = rs("PriceCap") & ""
                        vPrice = ValFS(rs("Price") & "")
                        vQty = ValFS(rs("SumQty") & "")
                        vAmt = ValFS(rs("SumAmt") & "")
                        ' A non-empty PriceCap is appended to the name with a dash, so the
                        ' variants can be told apart.
                        If vPriceCap <> "" Then
                            sItemName = sItemName & "-" & vPriceCap
                        End If

                        sData = sItemName & "#"
                        sData = sData & vQty & "#"
                        ' The quantity and amount print raw, and the row ends with ';'.
                        sData = sData & vAmt & ";"

                        .AddTable(sLine, sTmp, sData, "", "", True)
                        moPrintForm.AddFGLine(sData)

                        iQty = iQty + vQty
                        iSumAmt = iSumAmt + vAmt

                        rs.MoveNext()

                    Loop

                    ' The total row appears only when the listed quantities add up to more than 0.
                    If iQty > 0 Then

                        sData = _T("合計") & "#"
                        sData = sData & iQty & "#"
                        sData = sData & iSumAmt & ";"

                        .AddTable(sLine, sTmp, sData, "", "", True)
                        moPrintForm.AddFGLine(sData)

                    End If

                End If

                ' msDRInvoiceSum = "Y" turns on the per-terminal invoice summary.
                If msDRInvoiceSum <> "Y" Then

                Else

                    ' Each terminal gets a count, the lowest and highest invoice number, and the
                    ' invoice amount sum.
                    vSQL = "SELECT i.POSID, Count(InvNo) as CountInv "
                    vSQL = vSQL & " , Min(InvNo) as MinNO"
                    vSQL = vSQL & " , Max(InvNo) as MaxNo"
                    vSQL = vSQL & " , Sum(InvAmt) as SumInvAmt"
                    vSQL = vSQL & " From INVOICE i   Left Join OCHECK c "
                    vSQL = vSQL & "   ON i.CheckNO = c.CheckNo "
                    vSQL = vSQL & sW
                    vSQL = vSQL & " GROUP BY i.POSID "

                    rs = goFC.Execute(vSQL, 0)

                    Do While Not rs.EOF

                        .Paragraph = ""
                        .FontBold = False
                        sPOSID = rs("POSID") & ""
                        vCountInv = ValFS(rs("CountInv") & "")
                        sTmp = sPOSID & _T("_發票起迄號碼: ")
                        .Paragraph = sTmp
                        moPrintForm.AddFGLine(sTmp)
                        ' The first two characters are dropped so that the rest can be read as a
                        ' number for the gap test.
                        vMinNo = Mid(rs("MinNo") & "", 3)
                        vMaxNo = Mid(rs("MaxNo") & "", 3)
                        ' This is the default range when the numbers are contiguous: the full
                        ' first number, a dash, then the last number without its first two
                        ' characters.
                        vInvNoRange = "  " & rs("MinNo") & "-" & Mid(rs("MaxNo"), 3)

                        ' If the invoice numbers run without gaps, the count equals max - min
                        ' + 1 and one range is printed. For example, 1001..1010 with only 9
                        ' invoices gives 10 <> 9, so the numbers are walked and every break is
                        ' listed. Duplicates can hide a gap in this count, which is why the
                        ' duplicate check below always runs.
                        vCountInvNo = ValFS(vMaxNo) - ValFS(vMinNo) + 1
                        vPrevInvNo = ""
                        vInvNo = ""

                        ' When the count matches the span, the default range built above is
                        ' printed unchanged.
                        If vCountInvNo <> vCountInv Then

                            vSQL = "Select i.InvNo "
                            vSQL = vSQL & " From INVOICE i   Left Join OCHECK c "
                            vSQL = vSQL & "   ON i.CheckNO = c.CheckNo "
                            vSQL = vSQL & sW
                            vSQL = vSQL & "   AND i.POSID = " & QuotStr(sPOSID)
                            vSQL = vSQL & " Order By i.InvNo "

                            rs2 = goFC.Execute(vSQL, 0)

                            ' The invoice numbers are walked in sorted order, so a break between
                            ' neighbours marks a gap.
                            Do While Not rs2.EOF

                                vInvNo = rs2("InvNo") & ""
                                ' The first number opens the first range. Its full text is printed
                                ' before the dash.
                                If vPrevInvNo = "" Then

                                    vInvNoRange = "  " & vInvNo & "-"
                                    vPrevInvNo = vInvNo

                                Else

                                    ' Numbers are compared without their first two characters.
                                    ' Any step other than +1 closes the current range and
                                    ' opens a new one.
                                    If ValFS(Mid(vInvNo, 3)) - ValFS(Mid(vPrevInvNo, 3)) <> 1 Then

                                        vInvNoRange = vInvNoRange & Mid(vPrevInvNo, 3) & vbCrLf
                                        vInvNoRange = vInvNoRange & "  " & vInvNo & "-"

                                    Else

                                        ' A range is also split before a number whose
                                        ' characters from position 8 are 250, 500, 750 or 000,
                                        ' even when it follows the previous number exactly.
                                        ' For example, ...249 then ...250 prints "...-249" and
                                        ' then starts "...250-".
                                        Select Case Mid(vInvNo, 8)
                                            Case "250", "500", "750", "000"

                                                vInvNoRange = vInvNoRange & Mid(vPrevInvNo, 3) & vbCrLf
                                                vInvNoRange = vInvNoRange & "  " & vInvNo & "-"

                                        End Select

                                    End If

                                End If

                                ' The previous number must advance on every pass so that the next
                                ' comparison uses its neighbour.
                                vPrevInvNo = vInvNo

                                rs2.MoveNext()

                            Loop

                            ' The last open range is closed with the tail of the final number
                            ' read.
                            vInvNoRange = vInvNoRange & Mid(vInvNo, 3)

                        End If


                        '2011/1/4 add safe check
                        vSQL = "SELECT i.InvNo , count(i.InvNo) as CountInv "
                        vSQL = vSQL & " From INVOICE i   Left Join OCHECK c "
                        vSQL = vSQL & "   ON i.CheckNO = c.CheckNo "
                        vSQL = vSQL & sW
                        vSQL = vSQL & "   AND i.POSID = " & QuotStr(sPOSID)
                        vSQL = vSQL & " GROUP by i.InvNo "
                        vSQL = vSQL & " Having Count(i.InvNo) > 1 "

                        rs2 = goFC.Execute(vSQL, 0)

                        Do While Not rs2.EOF

                            vInvNoRange = vInvNoRange & vbCrLf & _
                                           _T(" << 重號:") & _
                                           rs2("InvNo") & _
                                           " X" & rs2("CountInv") & " >>"
                            rs2.MoveNext()

                        Loop

                        sTmp = vInvNoRange

                        .Paragraph = sTmp
                        moPrintForm.AddFGLine(sTmp)

                        ' The count comes from the grouped row, so voided invoices are
                        ' included in it.
                        sTmp = _T("合計張數: ") & rs("CountInv") & _T("張(含作廢)")
                        .Paragraph = sTmp
                        moPrintForm.AddFGLine(sTmp)

                        'add summary
                        vSumInvAmt = ValFS(rs("SumInvAmt") & "")
                        vSQL = "SELECT Sum(i.InvAmt) as SumInvAmt "
                        vSQL = vSQL & " From INVOICE i   Left Join OCHECK c "
                        vSQL = vSQL & "   ON i.CheckNO = c.CheckNo "
                        vSQL = vSQL & sW
                        vSQL = vSQL & "   AND i.POSID = " & QuotStr(sPOSID)
                        ' Rows with a non-empty DelMark are voided invoices. The total printed
                        ' below is the amount of all invoices minus the voided ones.
                        vSQL = vSQL & "   AND i.DelMark <> '' "

                        rs2 = goFC.Execute(vSQL, 0)

                        vInvCheckAmt = 0
                        If Not rs2.EOF Then

                            vInvCheckAmt = ValFS(rs2("SumInvAmt") & "")

                        End If

                        ' For example, invoices totalling 12000 with 500 voided print 11500.
                        sTmp = _T("總計金額") & ": " & _
                            FormatFS(vSumInvAmt - vInvCheckAmt, gAmtFmt)
                        .Paragraph = sTmp
                        moPrintForm.AddFGLine(sTmp)

                        .CurrentY = .CurrentY + 50

                        'reprint
                        vSQL = "SELECT i.* "
                        vSQL = vSQL & " From INVOICE i   Left Join OCHECK c "
                        vSQL = vSQL & "   ON i.CheckNO = c.CheckNo "
                        vSQL = vSQL & sW
                        vSQL = vSQL & "   AND i.POSID = " & QuotStr(sPOSID)
                        vSQL = vSQL & "   AND i.DelMark <> '' "
                        ' Voids dated the same day as their check and with a BNo other than
                        ' '00' are listed here. Voids with BNo '00' are listed separately
                        ' below.
                        vSQL = vSQL & "   AND i.InvDate = c.CheckDate "
                        vSQL = vSQL & "   AND (i.BNo <> '00' or i.BNo is null) "

                        rs2 = goFC.Execute(vSQL, 0)

                        ' The counters are reset before each listing, because the total query
                        ' above reused vInvCheckAmt and vSumInvAmt.
                        vCountWaste = 0
                        vInvCheckAmt = 0
                        vSumInvAmt = 0

                        Do While Not rs2.EOF

                            vInvCheckAmt = ValFS(rs2("invamt") & "")
                            sTmp = _T("作廢") & ": " & rs2("InvNo") & " (" & vInvCheckAmt & ")"
                            .Paragraph = sTmp
                            moPrintForm.AddFGLine(sTmp)   ' end 20070523

                            vCountWaste = vCountWaste + 1
                            vSumInvAmt = vSumInvAmt + vInvCheckAmt
                            rs2.MoveNext()

                        Loop

                        ' The void count always prints. The amount is added only when at least one
                        ' void was found.
                        sTmp = _T("作廢張數") & ": " & vCountWaste
                        If vCountWaste > 0 Then

                            sTmp = sTmp & _T(" 金額") & ":" & vSumInvAmt

                        End If
                        .Paragraph = sTmp
                        moPrintForm.AddFGLine(sTmp)

                        '補註
                        vSQL = "SELECT i.* "
                        vSQL = vSQL & " From INVOICE i   Left Join OCHECK c "
                        vSQL = vSQL & "   ON i.CheckNO = c.CheckNo "
                        vSQL = vSQL & sW
                        vSQL = vSQL & "   AND i.POSID = " & QuotStr(sPOSID)
                        vSQL = vSQL & "   AND i.DelMark <> '' AND i.BNo = '00' "

                        rs2 = goFC.Execute(vSQL, 0)

                        vCountWaste = 0
                        vInvCheckAmt = 0
                        vSumInvAmt = 0

                        Do While Not rs2.EOF

                            ' The opening rule is drawn only before the first such void.
                            If vCountWaste = 0 Then

                                .DrawLine(.CurrentX, .CurrentY, .CurrentX + 2700, .CurrentY)
                                moPrintForm.AddFGLine("")

                            End If

                            vInvCheckAmt = ValFS(rs2("invamt") & "")
                            sTmp = _T("作廢") & ": " & rs2("InvNo") & " (" & vInvCheckAmt & ")" 'end 20070523
                            .Paragraph = sTmp
                            moPrintForm.AddFGLine(sTmp)   ' end 20070523

                            vCountWaste = vCountWaste + 1
                            vSumInvAmt = vSumInvAmt + vInvCheckAmt
                            rs2.MoveNext()

                        Loop

                        If vCountWaste > 0 Then

                            sTmp = _T("補註作廢") & ": " & vCountWaste
                            sTmp = sTmp & _T(" 合計") & ":" & vSumInvAmt
                            .Paragraph = sTmp
                            moPrintForm.AddFGLine(sTmp)
                            .DrawLine(.CurrentX, .CurrentY, .CurrentX + 2700, .CurrentY)
                            moPrintForm.AddFGLine("")


                        End If

                        ' The outer per-POS loop walks rs, while every inner query uses rs2.
                        ' Reusing rs inside the loop would lose the POS position.
                        rs.MoveNext()


                    Loop

                End If

                ' Card-type rows count invoices not marked 'X' that have a card type, under the
                ' shift filter in sW.
                vSQL = "Select i.CardType, Count(InvNo) as SumQty, sum(InvAmt) as SumAmt "
                vSQL = vSQL & " FROM INVOICE i   Left Join OCHECK c "
                vSQL = vSQL & "   ON i.CheckNO = c.CheckNo "
                vSQL = vSQL & sW
                vSQL = vSQL & "   AND i.DelMark <> 'X' "
                vSQL = vSQL & "   AND i.CardType <> '' "
                vSQL = vSQL & " GROUP BY i.CardType "

                rs = goFC.Execute(vSQL, 0)

                .FontBold = False
                .FontSize = 9
                sLine = "^1000#>700#>1000;"
                sTmp = _T("卡別#筆數#金額;")

                ' With no card-type rows, a blank line is printed only when gvInputCardType is
                ' "Y".
                If rs.EOF Then

                    If gvInputCardType = "Y" Then

                        .Paragraph = ""
                        moPrintForm.AddFGLine("")

                    End If

                Else

                    .AddTable(sLine, , sTmp)
                    moPrintForm.AddFGLine(sTmp)

                    Do While Not rs.EOF

                        ' sExcludeWhere is rebuilt for each card type from the two queries below.
                        sExcludeWhere = ""
                        sCardType = rs("cardtype") & ""
                        iSumQty = ValFS(rs("SumQty") & "")
                        iSumAmt = ValFS(rs("SumAmt") & "")

                        ' This query builds its own WHERE instead of using sW. It filters by
                        ' invoice date and shift, so the cashier filter and the NULL-OPDate
                        ' rule of sW do not apply to it.
                        vSQL = "select i.InvNo, i.InvAmt, i.CheckNo"
                        ' AdjustAmt is the invoice amount minus the check's PayAmt1.
                        vSQL = vSQL & " , o.PayType, (i.invamt - o.payamt1) as AdjustAmt "
                        vSQL = vSQL & " from invoice i Left Join OCHECK o"
                        vSQL = vSQL & "   on i.CheckNo = o.CheckNo"
                        vSQL = vSQL & " Where i.INVDate = " & goFC.QuotDate(vOPDate)
                        vSQL = vSQL & "   and i.DelMark <> 'X'"
                        vSQL = vSQL & "   and i.CardType = " & QuotStr(sCardType)
                        vSQL = vSQL & "   and o.BillTime <> '' "
                        vSQL = vSQL & "   and o.ShiftID = " & QuotStr(vShiftID)
                        ' Only checks with PayType 'X', a non-zero PayAmt1 and an invoice equal to
                        ' the check amount count toward this first adjustment.
                        vSQL = vSQL & "   and o.paytype = 'X' "
                        vSQL = vSQL & "   and o.PayAmt1 <> 0 "
                        vSQL = vSQL & "   and i.invamt = o.checkamt "
                        vSQL = vSQL & "   and i.invamt > 0 "
                        If mvShiftReportByPOSID = "Y" Then
                            vSQL = vSQL & "   and o.POSID = " & QuotStr(gPOSID)
                        End If

                        rs2 = goFC.Execute(vSQL, 0)

                        vAmt = 0

                        Do While Not rs2.EOF

                            ' Each matching check adds its difference to vAmt and is also excluded
                            ' from the IA adjustment.
                            vAmt = vAmt + ValFS(rs2("AdjustAmt") & "")
                            ' sExcludeWhere names orderi by its table name, not an alias. It
                            ' only fits the subquery above, which leaves orderi unaliased.
                            sExcludeWhere = sExcludeWhere & " and orderi.Refcheckno <> " _
                                 & QuotStr(rs2("CheckNo") & "")
                            rs2.MoveNext()

                        Loop

                        ' Checks that carry more than one active invoice are also left out of
                        ' the IA adjustment below. This list does not depend on the card type,
                        ' so it is rebuilt the same way for every card type.
                        vSQL = "select c.checkno"
                        vSQL = vSQL & " FROM INVOICE i   Left Join OCHECK c "
                        vSQL = vSQL & "   ON i.CheckNO = c.CheckNo "
                        vSQL = vSQL & sW
                        vSQL = vSQL & " and i.DelMark <> 'X' "
                        vSQL = vSQL & " Group By c.CheckNo"
                        vSQL = vSQL & " Having Count(c.CheckNo) > 1"

                        rs2 = goFC.Execute(vSQL, 0)

                        Do While Not rs2.EOF

                            sExcludeWhere = sExcludeWhere & " and orderi.Refcheckno <> " _
                                 & QuotStr(rs2("CheckNo") & "")
                            rs2.MoveNext()

                        Loop

                        ' The second adjustment covers any pay type, but only checks that contain
                        ' an IA item on that date and shift, minus those already excluded.
                        vSQL = "select  sum(i.invamt - o.payamt1) as AdjustAmt "
                        vSQL = vSQL & " from invoice i Left Join OCHECK o"
                        vSQL = vSQL & "   on i.CheckNo = o.CheckNo"
                        vSQL = vSQL & " Where i.INVDate = " & QuotDate(vOPDate)
                        vSQL = vSQL & "   and i.DelMark <> 'X'"
                        vSQL = vSQL & "   and i.CardType = " & QuotStr(sCardType)
                        vSQL = vSQL & "   and o.BillTime <> '' "
                        vSQL = vSQL & "   and o.ShiftID = " & QuotStr(vShiftID)
                        vSQL = vSQL & "   and o.PayAmt1 <> 0 "
                        vSQL = vSQL & "   and i.invamt > 0 "
                        If mvShiftReportByPOSID = "Y" Then
                            vSQL = vSQL & "   and o.POSID = " & QuotStr(gPOSID)
                        End If

                        'add with orderi
                        vSQL = vSQL & " and i.checkno in ( "
                        vSQL = vSQL & " select distinct refcheckno from orderi "
                        vSQL = vSQL & "  left join ocheck"
                        vSQL = vSQL & "    on orderi.refcheckno = ocheck.checkno"
                        ' The subquery filters only by order date, IA item type and shift, not by
                        ' cashier or terminal.
                        vSQL = vSQL & " where orderi.orderdate = " & QuotDate(vOPDate)
                        vSQL = vSQL & " and orderi.itemtype = 'IA'"
                        vSQL = vSQL & " and ocheck.shiftid = " & QuotStr(vShiftID)
                        If sExcludeWhere <> "" Then
                            vSQL = vSQL & sExcludeWhere
                        End If
                        vSQL = vSQL & ")"

                        rs2 = goFC.Execute(vSQL, 0)

                        vLCheckAmt = 0
                        If Not rs2.EOF Then

                            ' The result is taken through Val, and vLCheckAmt stays 0 when no row
                            ' comes back.
                            vLCheckAmt = Val(rs2("Adjustamt") & "")

                        End If

                        sTmp1 = sCardType & "#"
                        sTmp1 = sTmp1 & iSumQty & "#"
                        ' The printed card amount is the invoice sum minus both adjustments.
                        ' For example, 5000 - 200 - 100 prints 4700.
                        sTmp1 = sTmp1 & _
                                 FormatFS(iSumAmt - vAmt - vLCheckAmt, "#,##0") & ";"

                        .AddTable(sLine, sTmp, sTmp1, "", "", True)
                        moPrintForm.AddFGLine(sTmp1)

                        rs.MoveNext()

                    Loop

                    ' Invoices with no card type are summed separately and shown as one "N/A" row.
                    vSQL = "Select Count(i.InvNo) as SumQty, sum(i.InvAmt) as SumAmt "
                    vSQL = vSQL & " FROM INVOICE i   Left Join OCHECK c "
                    vSQL = vSQL & "   ON i.CheckNO = c.CheckNo "
                    vSQL = vSQL & sW
                    vSQL = vSQL & "   AND i.DelMark <> 'X' "
                    vSQL = vSQL & "   AND i.CardType = '' "
                    ' Invoices with no card type but a credit-card remark are counted under
                    ' "N/A".
                    vSQL = vSQL & "   AND ( i.Remark = " & QuotStr(_T("信用卡")) & " or substring(i.Remark, 1, 4) = 'C/N:' ) "

                    rs2 = goFC.Execute(vSQL, 0)

                    If rs2.EOF Then

                    Else

                        sCardType = "N/A"
                        iSumQty = ValFS(rs2("SumQty") & "")
                        iSumAmt = ValFS(rs2("SumAmt") & "")

                        ' The "N/A" row prints only when at least one such invoice exists.
                        If iSumQty > 0 Then

                            sTmp1 = sCardType & "#"
                            sTmp1 = sTmp1 & iSumQty & "#"
                            sTmp1 = sTmp1 & _
                                     FormatFS(iSumAmt, "#,##0") & ";"

                            .AddTable(sLine, sTmp, sTmp1, "", "", True)
                            moPrintForm.AddFGLine(sTmp1)

                        End If

                    End If

                End If

                '餐桌資訊
                If chkPrintTblType.Checked Then

                    .Paragraph = ""
                    sLine = "<800#>1000#^900;"
                    sTmp = _T("桌別#營收額#客.單數;")
                    .FontSize = 9
                    .FontBold = False

                    .AddTable(sLine, , sTmp)
                    moPrintForm.AddFGLine(sTmp)

                    .FontSize = 10

                    vSQL = ""
                    ' Every table type in TblInfo is visited, whether or not it had sales this
                    ' shift.
                    vSQL = vSQL & "SELECT ti.TblType, Sum(ti.TblSeat) as SumSeat "
                    vSQL = vSQL & " From TblInfo ti "
                    vSQL = vSQL & " Group By ti.TblType  "
                    vSQL = vSQL & " Order By ti.TblType  "

                    rs = goFC.Execute(vSQL, 0)

                    ' The requested shift is restored here, because CalcTblSales needs the
                    ' caller's value and not whatever the earlier loops left.
                    vShiftID = pvShiftID
                    Do While Not rs.EOF

                        sTblType = rs("TblType") & ""
                        vCheckCount = 0

                        If mvShiftReportByPOSID = "Y" Then

                            ' CalcTblSales receives the date, shift and table type plus many of
                            ' the shift variables. vTblPayAmt, vSum and vCheckCount are read back
                            ' after it returns.
                            CalcTblSales(vOPDate, vShiftID, sTblType, _
                                     vCheckAmt, vTaxAmt, vTblOrderAmt, _
                                     vOrderAmt2, vTblDiscount, vDeductAmt, vTblPayAmt, vSum, _
                                     vCheckCount, vSumVAR, sPOSID)

                        Else

                            CalcTblSales(vOPDate, vShiftID, sTblType, _
                                     vCheckAmt, vTaxAmt, vTblOrderAmt, _
                                     vOrderAmt2, vTblDiscount, vDeductAmt, vTblPayAmt, vSum, _
                                     vCheckCount, vSumVAR)

                        End If

                        If vSum > 0 Then

                            vAverage = vTblPayAmt / vSum

                            If vAverage <> Int(vAverage) Then

                                vAverage = Math.Round(vAverage, 1)

                            End If

                        Else

                            vAverage = 0

                        End If
                        ' A table type is printed only when CalcTblSales reports vCheckCount
                        ' above 0. For takeaway types, found by the first two characters, that
                        ' count is shown in place of guests.
                        If vCheckCount > 0 Then

                            Select Case LeftFS(sTblType, 2)

                                ' Table types whose first two characters match one of these
                                ' takeaway prefixes print the check count in place of guests.
                                Case _T("外賣"), _T("外帶"), _T("外櫃"), _T("外送")

                                    vAverage = vTblPayAmt / vCheckCount

                                    If vAverage <> Int(vAverage) Then

                                        vAverage = Math.Round(vAverage, 1)

                                    End If

                                    sTmp1 = sTblType & "#" & _
                                            FormatFS(vTblPayAmt, gAmtFmt) & "#" & _
                                            vCheckCount & ";"

                                Case Else

                                    ' Other table types print the guest count vSum in the third
                                    ' column.
                                    sTmp1 = sTblType & "#" & _
                                            FormatFS(vTblPayAmt, gAmtFmt) & "#" & _
                                            vSum & ";"

                            End Select

                            .AddTable(sLine, sTmp, sTmp1, "", "", True)
                            moPrintForm.AddFGLine(sTmp1)

                        End If

                        rs.MoveNext()

                    Loop

                End If

                ' chkPrintCashCount adds a cash-count sheet after everything else.
                If chkPrintCashCount.Checked Then

                    '2014/6/24
                    .CurrentY = .CurrentY + 200
                    sTmp = _T("點鈔表")
                    .Paragraph = sTmp
                    moPrintForm.AddFGLine(sTmp)
                    .FontSize = 9
                    sLine = ">1000#^700#>1000;"
                    sTmp = _T("面 額#數 量#金 額;")

                    ' With no count string supplied, a blank sheet with fixed denominations is
                    ' printed. A supplied string is printed as table rows under the same
                    ' header, so it must use '#' between columns and ';' between rows.
                    If pvCashCountStr = "" Then

                        .AddTable(sLine, , sTmp)
                        moPrintForm.AddFGLine(sTmp)

                        ' "##;" leaves the quantity and amount cells blank, so they can be filled
                        ' in by hand.
                        sData = "2000" & "##;"
                        .AddTable(sLine, sTmp, sData, "", "", True)
                        moPrintForm.AddFGLine(sData)

                        sData = "1000" & "##;"
                        .AddTable(sLine, sTmp, sData, "", "", True)
                        moPrintForm.AddFGLine(sData)
                        sData = "500" & "##;"
                        .AddTable(sLine, sTmp, sData, "", "", True)
                        moPrintForm.AddFGLine(sData)

                        sData = "200" & "##;"

                        .AddTable(sLine, sTmp, sData, "", "", True)
                        moPrintForm.AddFGLine(sData)

                        sData = "100" & "##;"

                        .AddTable(sLine, sTmp, sData, "", "", True)
                        moPrintForm.AddFGLine(sData)

                        sData = "50" & "##;"
                        .AddTable(sLine, sTmp, sData, "", "", True)
                        moPrintForm.AddFGLine(sData)

                        sData = "10" & "##;"
                        .AddTable(sLine, sTmp, sData, "", "", True)
                        moPrintForm.AddFGLine(sData)

                        sData = "5" & "##;"
                        .AddTable(sLine, sTmp, sData, "", "", True)
                        moPrintForm.AddFGLine(sData)

                        sData = "1" & "##;"
                        .AddTable(sLine, sTmp, sData, "", "", True)
                        moPrintForm.AddFGLine(sData)

                        ' The grand-total row switches to a two-column layout.
                        sLine = ">1200#>1500;"
                        sData = _T("總金額#;")

                        .AddTable(sLine, sTmp, sData, "", "", True)
                        moPrintForm.AddFGLine(sData)
                    Else
                        ' The whole supplied string goes in one call as the table body, so every
                        ' row in it prints under the header.
                        .AddTable(sLine, sTmp, pvCashCountStr)
                        moPrintForm.AddFGLine(pvCashCountStr)
                    End If

                    .CurrentY = .CurrentY + 200

                End If

            End If

        End With

' Normal completion falls through to here. On Error Resume Next keeps any later error from
' entering the handler again before Exit Sub.
ExitProc:
        On Error Resume Next
        Exit Sub

ErrorHandler:
        ' ErrorProc is given this routine's name.
        ErrorProc("ShiftSummary58mm")
        ' Resume Next continues with the statement after the one that failed.
        Resume Next

    End Sub

End Class
