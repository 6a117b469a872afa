' Prints parts of a shift report and works out the company-treat figures that go into it. Each
' print routine writes its rows to the table of moPrintForm.vsp and passes the same text to
' moPrintForm.AddFGLine, so the two outputs hold the same lines in the same order. The methods
' share the vSQL field, and ItemInReportItem overwrites it inside the item loop of
' ShiftReportItemSum, which rebuilds it before its next query. Errors are passed to ErrorProc and
' execution resumes at the next statement. The click handler checks the business date and shift,
' disables the button and hands off to PrintShiftRpt.
Partial Public Class fmAP213

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True when xxcode has a ShiftReportItem row whose code equals the given item name.
    ''' ShiftReportItemSum uses it to limit the item list.
    ''' </summary>
    Private Function ItemInReportItem(ByVal psItemName As String) As Boolean
        Dim loRs As FitsRS

        On Error GoTo ErrHandle

        ItemInReportItem = False
        vSQL = "Select * From xxcode "
        vSQL &= " Where codetype = 'ShiftReportItem' "
        vSQL &= "   and code = " & QuotStr(psItemName, False)
        With goFC
            loRs = .Execute(vSQL, 0)
            If loRs.EOF Then
                loRs.Close()
            Else
                loRs.Close()
                ItemInReportItem = True
            End If
        End With
L999:
        On Error Resume Next
        Exit Function
ErrHandle:
        ErrorProc("ItemInReportItem")
        Resume Next
    End Function

    ''' <summary>
    ''' pvSQLwhere must be a WHERE clause over ORDERI as i and OCheck as c, because every later
    ''' condition is appended starting with AND. Rows are grouped by type, name, price cap and
    ''' price, and each group is printed with its complimentary quantity split out.
    ''' </summary>
    Private Sub ShiftReportItemSum(ByVal pvOPDate, ByVal pvShiftID, ByVal pvSQLwhere)
        '單品列印
        Dim lbNarrowPaper As Boolean
        Dim cWidths, cText
        Dim loRs, loRs2, loRs3 As FitsRS
        Dim lvItemTotalQty, lvItemTotalAmt
        Dim lvItemName, lvPrice, lvPriceCap, lvCutQty, lvCut, lvQty, lvAmt, lvTypeNo
        Dim lvReportItem As Integer

        On Error GoTo ErrHandle

        ' The PrintCheck58mm setting "Y" selects the narrow layout of three columns, which drops
        ' the unit price column.
        If GetSetting("AP7", "KP", "PrintCheck58mm", "") = "Y" Then
            lbNarrowPaper = True
        Else
            lbNarrowPaper = False
        End If

        With moPrintForm
            .vsp.Paragraph = ""
            moPrintForm.AddFGLine("")

            vSQL = ""
            ' Only rows with a non-negative price, a check number and a non-zero quantity are
            ' summed.
            vSQL &= "Select  i.TypeNo,  i.ItemName, i.PriceCap, i.Price, Sum(Qty) as SumQty, Sum(Amt) as SumAmt"
            vSQL &= "   From ORDERI i left join OCheck c "
            vSQL &= "    on i.RefCheckNo = c.CheckNo"
            vSQL &= pvSQLwhere
            vSQL &= "    AND i.Price >= 0 "
            vSQL &= "    AND i.refCheckNo <> '' "
            vSQL &= "    AND i.Qty <> 0 "
            vSQL &= "  Group By  i.TypeNo,  i.ItemName, i.PriceCap, i.Price "
            vSQL &= "  Order By  i.TypeNo,  i.ItemName, i.PriceCap, i.Price "
            With goFC
                loRs2 = .Execute(vSQL, 0)
            End With
            ' A failed query leaves no recordset, and the loop below would never reach its end.
            If loRs2 Is Nothing Then GoTo L999

            ' The heading and column header are printed only when at least one group exists.
            If loRs2.EOF Then
            Else
                .vsp.FontBold = False
                .vsp.FontSize = 10
                lvCut = _T("單品銷售統計", "")
                .vsp.Paragraph = lvCut
                moPrintForm.AddFGLine(lvCut)

                ' Widths are separated by '#', as are the cells of each row text, so every row
                ' must have as many cells as the chosen layout: four when wide and three when
                ' narrow.
                cWidths = "1700#>580#>500#>680;"
                cText = _T("單品項目#單價#數#金額;", "")
                If lbNarrowPaper Then
                    .vsp.FontSize = 9
                    cWidths = "1250#>550#>900;"
                    cText = _T("單品項目#數#金額;", "")
                End If

                .vsp.AddTable(cWidths, "", cText)
                moPrintForm.AddFGLine(cText)
            End If

            ' When xxcode has no ShiftReportItem codes, every item is printed. When it has some,
            ' only items listed there are printed.
            lvReportItem = 0
            vSQL = "Select Count(*) as Countitem From xxCode"
            vSQL &= " Where CodeType = 'ShiftReportItem' "
            With goFC
                loRs = .Execute(vSQL, 0)
            End With
            If loRs.EOF Then
            Else
                lvReportItem = ValFS(loRs("Countitem") & "")
            End If
            loRs.Close()

            lvItemTotalQty = 0
            lvItemTotalAmt = 0
            Do Until loRs2.EOF
                lvItemName = loRs2("ItemName") & ""
                ' The filter checks the bare item name, before the price cap is appended.
                If lvReportItem > 0 Then
                    If Not ItemInReportItem(lvItemName) Then GoTo NextItem
                End If

                lvTypeNo = ValFS(loRs2("TypeNo") & "")
                lvPrice = ValFS(loRs2("Price") & "")
                lvPriceCap = loRs2("PriceCap") & ""
                lvPrice = ValFS(loRs2("Price") & "")
                lvQty = ValFS(loRs2("SumQty") & "")
                lvAmt = ValFS(loRs2("SumAmt") & "")

                ' For example, name "Tea" with cap "L" prints as "Tea-L".
                If lvPriceCap <> "" Then
                    lvItemName &= "-" & lvPriceCap
                End If
                ' Repeats the key of the current group, and OpenRS passes the price as parameter
                ' @p0.
                vSQL = ""
                vSQL &= "Select  Sum(Qty) as SumQty"
                vSQL &= "   From ORDERI i left join OCheck c "
                vSQL &= "    on i.RefCheckNo = c.CheckNo"
                vSQL &= pvSQLwhere
                vSQL &= "    AND i.ItemName = " & QuotStr(loRs2("ItemName") & "", False)
                vSQL &= "    AND i.typeno = " & lvTypeNo
                vSQL &= "    AND i.pricecap = " & QuotStr(lvPriceCap, False)
                vSQL &= "    AND i.Price = @p0 "
                ' Complimentary portions are rows of this price with a zero amount. Their summed
                ' quantity is printed on a separate line below the item.
                vSQL &= "   AND ( i.Price > 0 AND i.Amt = 0 ) "
                vSQL &= "    AND i.refCheckNo <> '' "
                vSQL &= "    AND i.Qty <> 0 "
                With goFC
                    loRs3 = .OpenRS(vSQL, 0, lvPrice)
                End With
                lvCutQty = ValFS(loRs3("SumQty") & "")
                loRs3.Close()

                ' The totals take the full quantity, complimentary portions included. Example:
                ' SumQty 5, complimentary 2, amount 300 prints 3 and 300 on the item row and 2 on
                ' the complimentary line, and adds 5 and 300 to the totals.
                lvItemTotalQty += lvQty
                lvItemTotalAmt += lvAmt

                lvCut = lvItemName & "#"
                If lbNarrowPaper = False Then
                    lvCut &= lvPrice & "#"
                End If
                ' A zero net quantity or zero amount leaves that cell blank rather than printing
                ' 0.
                If lvQty - lvCutQty = 0 Then
                    lvCut &= "#"
                Else
                    lvCut &= lvQty - lvCutQty & "#"
                End If
                If lvAmt = 0 Then
                    lvCut &= ";"
                Else
                    lvCut &= lvAmt & ";"
                End If
                .vsp.AddTable(cWidths, cText, lvCut, "", "", True)
                moPrintForm.AddFGLine(lvCut)

                ' The complimentary line leaves the amount cell empty.
                If lvCutQty <> 0 Then
                    lvCut = _T("  -招待份數-", "") & "#"
                    If lbNarrowPaper = False Then
                        lvCut &= lvPrice & "#"
                    End If
                    lvCut &= lvCutQty & "#"
                    lvCut &= "" & ";"

                    .vsp.AddTable(cWidths, cText, lvCut, "", "", True)
                    moPrintForm.AddFGLine(lvCut)
                End If
NextItem:
                loRs2.MoveNext()
            Loop
            loRs2.Close()

            ' In the wide layout a leading empty cell puts the label under the price column, so
            ' the totals line up under quantity and amount.
            If lbNarrowPaper = False Then
                lvCut = "#" & _T("合計", "") & "#"
            Else
                lvCut = _T("合計", "") & "#"
            End If
            lvCut &= lvItemTotalQty & "#"
            lvCut &= lvItemTotalAmt & ";"
            .vsp.AddTable(cWidths, cText, lvCut, "", "", True)
            moPrintForm.AddFGLine(lvCut)

            moPrintForm.AddFGLine("")
        End With
L999:
        On Error Resume Next
        Exit Sub
ErrHandle:
        ErrorProc("fmAP213_ShiftReportItemSum")
        Resume Next
    End Sub

    ''' <summary>
    ''' Prints the cash-count sheet: the denominations to fill in, and the cash amount.
    ''' </summary>
    Private Sub PrintCashCount(ByVal pvCash As Decimal)
        ' Each denomination row leaves its quantity and amount cells blank to be filled in by
        ' hand.
        Dim lvFmt, lvTitle, lvData As String

        On Error GoTo ErrHandle
        With moPrintForm.vsp
            lvTitle = _T("點鈔表")
            .Paragraph = lvTitle
            moPrintForm.AddFGLine(lvTitle)
            .FontSize = 9
            lvFmt = ">1000#^700#>1000;"
            lvTitle = _T("面 額#數 量#金 額;")
            .AddTable(lvFmt, "", lvTitle)
            moPrintForm.AddFGLine(lvTitle)
            ' For example, "2000" gives the row "2000##;", the value followed by two empty cells.
            For Each lvValue As String In {"2000", "1000", "500", "200", "100", "50", "10", "5", "1"}
                lvData = lvValue & "##;"
                .AddTable(lvFmt, lvTitle, lvData, "", "", True)
                moPrintForm.AddFGLine(lvData)
            Next
            ' The total uses its own two-column format, with the cash shown through gAmtFmt.
            lvData = _T("總金額#") & FormatFS(pvCash, gAmtFmt) & ";"
            .AddTable(">1200#>1500;", lvTitle, lvData, "", "", True)
            moPrintForm.AddFGLine(lvData)
        End With
L999:
        On Error Resume Next
        Exit Sub
ErrHandle:
        ErrorProc("PrintCashCount")
        Resume Next
    End Sub

    ''' <summary>
    ''' The company treat of the checks that psWhere selects (OCHECK as c): pvTotal, the pay-type
    ''' 3 part of the bills, and pvSumNI, the prepaid (NI) items on pay-type 3 bills, which are
    ''' not in the revenue and so come back to it.
    ''' </summary>
    Private Sub CalcCompanyTreat(ByVal psWhere As String, ByRef pvTotal As Object, ByRef pvSumNI As Object)
        ' psWhere must start with WHERE, because the second query appends its conditions with AND.
        Dim loRs As FitsRS

        On Error GoTo ErrHandle
        ' For pay type '3' the treat is the check amount less its cash part, so a 1000 check with
        ' 200 in cash adds 800. For 'X' it is PayAmt3, and every other pay type adds 0.
        vSQL = "SELECT Sum(CASE c.PayType WHEN '3' THEN c.CheckAmt - c.CashAmt WHEN 'X' THEN c.PayAmt3 ELSE 0 END) as CompanyTotal"
        vSQL &= "  FROM OCHECK c " & psWhere
        loRs = goFC.Execute(vSQL, 0)
        pvTotal = ValFS(loRs("CompanyTotal") & "")
        vSQL = "SELECT Sum(i.Amt) as SumNI FROM ORDERI i LEFT JOIN OCHECK c ON i.RefCheckNo = c.CheckNo " & psWhere
        ' An item counts as NI when either RefKPType or ItemType is 'NI'. Rows with a negative
        ' price are left out.
        vSQL &= "   AND c.PayType = '3' AND ( i.RefKPType = 'NI' or i.ItemType = 'NI' ) AND i.Price >= 0 "
        loRs = goFC.Execute(vSQL, 0)
        pvSumNI = ValFS(loRs("SumNI") & "")
L999:
        On Error Resume Next
        Exit Sub
ErrHandle:
        ErrorProc("CalcCompanyTreat")
        Resume Next
    End Sub

    ''' <summary>
    ''' Handles both print buttons, and sender tells them apart.
    ''' </summary>
    Private Sub cmdPrintS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintS.Click, cmdPrint.Click
        Dim lvCasher, lvOPDate, lvShiftID As Object
        Dim lvMsg, lvResult As String

        On Error GoTo ErrHandle
        lvMsg = ""
        lvResult = ""
        ' When the program runs as AP208 and chkNoReport is ticked, nothing is printed.
        If UCase(App.EXEName) = "AP208" And chkNoReport.Checked Then
            GoTo L999
        End If

        lvOPDate = txtOpDate.Text
        If lvOPDate = "" Then
            lvMsg = _T("請選擇營業日期", "")
            DisplblMsg(lblMsg, lvMsg, 0)
            GoTo L999
        End If

        lvShiftID = Trim(txtNewShiftID.Text)
        If lvShiftID = "" Then
            lvMsg = _T("請選擇班別", "")
            DisplblMsg(lblMsg, lvMsg, 0)
            GoTo L999
        End If

        ' cmdPrint prints the A4 report, cmdPrintS the 8cm one on the receipt printer.
        ' The button stays disabled while printing. L999 re-enables it and restores the cursor on
        ' every exit path.
        sender.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        ' The cashier is passed only when its field is shown, and is empty otherwise.
        If txtCasher.Visible Then
            lvCasher = txtCasher.Text
        Else
            lvCasher = ""
        End If
        ' The fourth argument is always empty here, and the fifth is "Y" only for cmdPrintS.
        Call PrintShiftRpt(lvOPDate, lvShiftID, lvCasher, "", IIf(sender Is cmdPrintS, "Y", ""))
L999:
        On Error Resume Next
        sender.Enabled = True
        Me.Cursor = Cursors.Default
        Exit Sub
ErrHandle:
        ErrorProc("cmdPrintS_Click")
        Resume Next
    End Sub

End Class
