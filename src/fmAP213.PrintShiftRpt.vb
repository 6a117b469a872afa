' Builds a shift report, or a daily cashier report when the new-shift name is "SR", for one
' operating date and shift, then prints it directly or shows a preview. It looks up the shift name
' and sets up a blank print form. On the receipt-printer path it may hand the whole job to the
' 58mm routine. Otherwise it queries the shift's bills from OCHECK, prints a header and the
' ShiftSummary block, and lists each bill while adding up counts and amounts per payment bucket.
' It then prints the coupon, payment-type, other-payment and optional customer-specific sections
' and a signature area. Every printed line goes both to the vsp document and to
' moPrintForm.AddFGLine, and vSQL and loRs are reused by each query in turn.
Partial Public Class fmAP213
    Inherits Form

    ''' <summary>
    ''' An empty pvCasher means bills of all users. pvCashCountStr is only passed on to ShiftSummary
    ''' or the 58mm routine. Only pvTM88Form = "Y" selects the receipt-printer path.
    ''' </summary>
    Public Sub PrintShiftRpt(pvOPDate As String, pvShiftID As String _
            , pvCasher As String, pvCashCountStr As String _
            , Optional pvTM88Form As String = "")

        ' Any runtime error jumps to ErrorProc, which reports it under this routine's name and
        ' leaves through exitsub.
        On Error GoTo ErrorProc
        Dim loRs As FitsRS
        Dim lvFmt As String, lvTitle As String, lvFldStr As String
        Dim lvCashAmt As Decimal
        Dim lvPayName1 As Object, lvCashCountStr As Object, lvCasher As Object
        Dim lvPayName2 As Object, lvPayName3 As Object, lvPayName4 As Object
        Dim lvBillTime As Object, lvCheckNo As Object
        Dim lvPayType As Object, lvCheckDate As Object, lvDeductAmt As Object
        Dim lvCustTotal As Object, lvPayAmt1 As Object, lvPayAmt2 As Object
        Dim lvVIPNo As Object, lvPayAmt4 As Object, lvDelMark As Object
        Dim lvPayTypeDscp As Object, lvPayTypeAmt As Decimal, lvRemark As Object
        Dim lvShiftName As String, lvPayAmt3 As Object
        Dim lvSign0213 As Object
        Dim lvNoPreviewSR As String
        Dim lvTotalAmt As Decimal
        Dim lvCountShift As Integer
        Dim lvTotalCustCNT As Integer
        Dim lvTotalPayAmt As Decimal, lvTotalCashAmt As Decimal
        Dim lvOtherPayAmt As Decimal
        Dim lvPrinter As Object, lvPrintCheck58mm As String
        Dim lvRowCHeader As String
        Dim lvSumPayAmt1 As Object, lvSumPayAmt2 As Object, lvSumPayAmt3 As Object, lvSumPayAmt4 As Object
        Dim lvCountPayIA1 As Object, lvTotalIAAmt1 As Object
        Dim lvOrderH As FitsRS
        Dim lvMsg As String, lvCheckAmt As Decimal, lvOrderAmt As Decimal
        Dim lvTableName As Object, lvDispName As Object

        lvOtherPayAmt = 0
        ' When the shift lookup fails, the raw shift ID is used as the name in the header and
        ' title.
        If Not getShiftName(pvShiftID, lvShiftName) Then
            lvShiftName = pvShiftID
        End If
        lvCasher = pvCasher
        lvCashCountStr = pvCashCountStr

        ' A new blank print form is made on every call. Its header is the translated title, then
        ' the operating date as yyyyMMdd digits, then the shift name, with no separators.
        moPrintForm = New frmVSPBlank
        moPrintForm.fvHeader = _T("交班表", "") & FormatFS(pvOPDate, "yyyyMMdd") & lvShiftName
        ' The receipt printer name is read from the application settings under "AP7", "KP",
        ' "CPrinter".
        lvPrinter = GetSetting("AP7", "KP", "CPrinter")
        moPrintForm.ResetPage(10)

        If pvTM88Form = "Y" Then
            ' If the configured printer is not installed, the user is warned and the device falls
            ' back to the literal name "CPrinter".
            If Not moPrintForm.IsPrinterInstalled(lvPrinter) Then
                lvMsg = _T("8cm出單機未設定", "") & ":" & lvPrinter
                frmMsg.ShowMsg(lvMsg)
                lvPrinter = "CPrinter"
            End If
            moPrintForm.vsp.Device = lvPrinter
            lvPrintCheck58mm = GetSetting("AP7", "KP", "PrintCheck58mm")
            ' With the 58mm setting on, the 58mm routine does all the work and this method returns
            ' before any query or layout below.
            If lvPrintCheck58mm = "Y" Then
                lvMsg = _T("[58mm列印程序]")
                DisplblMsg(lblMsg, lvMsg)
                PrintShiftRpt58mm(pvOPDate, pvShiftID, pvCasher, pvCashCountStr)
                Exit Sub
            End If
        End If

        ' Fills the four main payment-type names. These label the PayAmt1-4 sub-rows and the four
        ' bucket totals.
        getMainPayType(lvPayName1, lvPayName2, lvPayName3, lvPayName4)

        lvCountShift = 0
        ' PayTypeAmt is the non-cash part of a bill, CheckAmt minus CashAmt.
        vSQL = " SELECT   CheckNo, BillTime, CheckDate, OrderAmt, "
        vSQL = vSQL & "  CustTotal, CheckAmt, CashAmt, DeductAmt, "
        vSQL = vSQL & "  PayAmt1, PayAmt2, PayAmt3, PayAmt4, DelMark,  "
        vSQL = vSQL & " PayType, (CheckAmt-CashAmt) as PayTypeAmt, Remark, CustNo, VIPNo "
        vSQL = vSQL & "  From OCHECK "
        ' Only when the report date is the current operating date gOPDate are bills with a null
        ' OPDate included too. For any other date, only exact matches count.
        If CVDate(pvOPDate) = CVDate(gOPDate) Then
            vSQL = vSQL & " Where (OPDate = " & goFC.QuotDate(pvOPDate)
            vSQL = vSQL & "        OR OPDate is NULL ) "
        Else
            vSQL = vSQL & " Where OPDate = " & goFC.QuotDate(pvOPDate)
        End If
        ' Only rows with a non-empty BillTime are read. Filters by shift, by POS when
        ' mvShiftReportByPOSID is "Y", and by cashier when one is given narrow the set further.
        vSQL = vSQL & "   AND BillTime <> '' "
        vSQL = vSQL & "   And ShiftID = " & QuotStr(pvShiftID)
        If mvShiftReportByPOSID = "Y" Then
            vSQL = vSQL & "   AND POSID = " & QuotStr(gPOSID)
        End If
        If lvCasher <> "" Then
            vSQL = vSQL & "   AND UserID = " & QuotStr(lvCasher)
        End If
        ' Sorting by check number fixes the order of the printed bill list.
        vSQL = vSQL & "   ORDER BY CHECKNO "
        loRs = goFC.Execute(vSQL)
        ' An empty result only shows a message. The report is still built, with zero totals.
        If loRs.EOF Then
            lvMsg = _T("沒有找到該班次資料") & ":" & pvShiftID
            DisplblMsg(lblMsg, lvMsg)
        End If
        lvSumPayAmt1 = 0
        lvSumPayAmt2 = 0
        lvSumPayAmt3 = 0
        lvSumPayAmt4 = 0
        ' Wide paper prints in two columns with wider margins. Later alignment choices test
        ' .Columns = 2 to tell the two layouts apart.
        With moPrintForm.vsp
            If .PaperWidth > 6000 Then
                '## 80mm --> 2 Columns
                .Columns = 2
                .MarginLeft = 700
                .MarginRight = 700
                .MarginTop = 700
            Else
                .MarginLeft = 350
                .MarginRight = 350
                .MarginTop = 700
            End If
            .FontName = "Tahoma"
            .FontBold = True
            .LineSpacing = 120
            .SpaceBefore = 70
            .StartDoc()
            ' In every format and row string below, "#" separates columns and ";" ends a row.
            .TableSep = "#;"

            .FontBold = True
            .FontSize = 12
            .TextAlign = VSPrinter8Lib.TextAlignSettings.taCenterBottom
            ' The "SR" name switches the title to the daily cashier report. It also suppresses the
            ' handover signature line near the end.
            If UCase(txtNewShiftName.Text) = "SR" Then
                lvTitle = _T("日收銀報表")
                .Paragraph = lvTitle
                moPrintForm.AddFGLine(lvTitle)
            Else
                lvTitle = "     " & _T("交班表") & "-" & lvShiftName
                .Paragraph = lvTitle
                moPrintForm.AddFGLine(lvTitle)
            End If
            .TextAlign = VSPrinter8Lib.TextAlignSettings.taCenterBottom
            lvTitle = _T("店別") & ": " & gStoreID
            .Paragraph = lvTitle
            moPrintForm.AddFGLine(lvTitle)
            lvTitle = _T("營業日期") & ": " & pvOPDate
            .Paragraph = lvTitle
            moPrintForm.AddFGLine(lvTitle)
            ' Called after the store and date lines and before the bill table, so anything it adds
            ' appears between them.
            Call ShiftSummary(pvOPDate, pvShiftID, lvCasher, lvCashCountStr)

            .CurrentY = .CurrentY + 200
            .FontBold = False
            .FontSize = 10

            If .Columns = 2 Then
                .TextAlign = VSPrinter8Lib.TextAlignSettings.taCenterBottom
            Else
                .TextAlign = VSPrinter8Lib.TextAlignSettings.taJustBottom
            End If
            ' With table names shown, the columns are trimmed check number, table, check amount
            ' and payment text. Without them, the columns are full check number, check amount,
            ' cash amount and payment text. "<" and ">" set alignment and the number sets the
            ' column width.
            If chkTblName.Checked Then
                lvFmt = "<650#<1250#>900#<800;"
                lvRowCHeader = _T("單號#桌次#結帳額#付款別;")
            Else
                lvFmt = "<1250#>850#>800#<750;"
                lvRowCHeader = _T("單號#結帳額#現金額#付款別;")
            End If
            lvTitle = lvRowCHeader
            ' With chkTotalOnly set, the header and per-bill rows are not printed, but the loop
            ' below still runs so every total is still computed.
            If Not chkTotalOnly.Checked Then
                .AddTable(lvFmt, "", lvTitle)
                moPrintForm.AddFGLine(lvTitle)
            End If
            While Not loRs.EOF
                lvBillTime = loRs("BillTime") & ""
                lvCheckNo = loRs("CheckNo") & ""
                lvCheckDate = loRs("CheckDate") & ""
                lvOrderAmt = ValFS(loRs("OrderAmt") & "")
                lvCustTotal = ValFS(loRs("CustTotal") & "")
                lvCheckAmt = ValFS(loRs("CheckAmt") & "")
                lvCashAmt = ValFS(loRs("CashAmt") & "")
                lvDeductAmt = ValFS(loRs("DeductAmt") & "")
                lvPayAmt1 = ValFS(loRs("PayAmt1") & "")
                lvPayAmt2 = ValFS(loRs("PayAmt2") & "")
                lvPayAmt3 = ValFS(loRs("PayAmt3") & "")
                lvPayAmt4 = ValFS(loRs("PayAmt4") & "")
                lvVIPNo = loRs("VIPNo") & ""
                lvDelMark = loRs("DelMark") & ""
                lvPayType = loRs("PayType") & ""
                lvPayTypeDscp = ""
                ' When the code lookup fails, the description stays blank rather than keeping a
                ' previous bill's text.
                If Not GetCodeDscp("PayType", lvPayType, lvPayTypeDscp) Then
                    lvPayTypeDscp = ""
                End If
                lvPayTypeAmt = loRs("PayTypeAmt") & ""
                lvRemark = loRs("Remark") & ""

                ' One extra OrderH query per bill. Several orders on one check are joined with
                ' spaces; for example, OrderPIDs 5 and 7 give "5 7". lvDispName collects
                ' "TblName:Remark" pairs in the same order.
                If chkTblName.Checked Then
                    lvTableName = ""
                    lvDispName = ""
                    '## 顯示桌次資料
                    vSQL = "Select OrderPID, TblName, Remark From OrderH"
                    vSQL = vSQL & " Where CheckNo = " & QuotStr(lvCheckNo)
                    lvOrderH = goFC.Execute(vSQL)
                    While Not lvOrderH.EOF
                        If lvTableName = "" Then
                            lvTableName = lvOrderH("OrderPID") & ""
                            lvDispName = lvOrderH("TblName") & ":" & lvOrderH("Remark") & ""
                        Else
                            lvTableName = lvTableName & " " & lvOrderH("OrderPID") & ""
                            lvDispName = lvDispName & " " & lvOrderH("TblName") & ":" & lvOrderH("Remark") & ""
                        End If
                        lvOrderH.MoveNext()
                    End While
                End If

                ' A deleted bill (DelMark "X") is listed but counts in no total, as in the
                ' other-payment breakdown further down. That breakdown selects by CheckDate, so
                ' its rows need not add up to lvOtherPayAmt.
                If lvDelMark = "X" Then GoTo TotalsDone
                ' Running totals: bill count, order amount, customer count, check amount and cash
                ' amount.
                lvCountShift = lvCountShift + 1
                lvTotalAmt = lvTotalAmt + lvOrderAmt
                lvTotalCustCNT = lvTotalCustCNT + lvCustTotal
                lvTotalPayAmt = lvTotalPayAmt + lvCheckAmt
                lvTotalCashAmt = lvTotalCashAmt + lvCashAmt
                ' PayType "" adds nothing, because its money is already in the cash total. "1"-"4"
                ' add the non-cash part to their bucket; for example, CheckAmt 500 with CashAmt
                ' 200 and PayType "2" adds 300 to bucket 2. "X" spreads PayAmt1-4 over the four
                ' buckets, and any other code goes to lvOtherPayAmt.
                Select Case lvPayType
                    Case ""
                    Case "1"
                        lvSumPayAmt1 = lvSumPayAmt1 + (lvCheckAmt - lvCashAmt)
                    Case "2"
                        lvSumPayAmt2 = lvSumPayAmt2 + (lvCheckAmt - lvCashAmt)
                    Case "3"
                        lvSumPayAmt3 = lvSumPayAmt3 + (lvCheckAmt - lvCashAmt)
                    Case "4"
                        lvSumPayAmt4 = lvSumPayAmt4 + (lvCheckAmt - lvCashAmt)
                    Case "X"
                        lvSumPayAmt1 = lvSumPayAmt1 + lvPayAmt1
                        lvSumPayAmt2 = lvSumPayAmt2 + lvPayAmt2
                        lvSumPayAmt3 = lvSumPayAmt3 + lvPayAmt3
                        lvSumPayAmt4 = lvSumPayAmt4 + lvPayAmt4
                    Case Else
                        lvOtherPayAmt = lvOtherPayAmt + (lvCheckAmt - lvCashAmt)
                End Select
' Deleted bills rejoin here, so they are still printed even though they skipped every total.
TotalsDone:
                ' The payment text is built in steps. "+現金" is added for mixed payment. "-V卡" is
                ' added when DeductAmt is positive, and it replaces the text when CheckAmt is
                ' zero. The VIP number is appended after "/". Last, a deleted bill's text is
                ' overwritten by the first two characters of its Remark.
                If lvPayType <> "" And lvCashAmt > 0 Then
                    lvPayTypeDscp = lvPayTypeDscp + _T("+現金")
                End If
                If lvDeductAmt > 0 Then
                    If lvCheckAmt = 0 Then
                        lvPayTypeDscp = _T("-V卡")
                    Else
                        lvPayTypeDscp = lvPayTypeDscp + _T("-V卡")
                    End If
                End If
                If lvVIPNo <> "" Then
                    lvPayTypeDscp = lvPayTypeDscp & "/" & lvVIPNo
                End If
                If lvDelMark = "X" Then
                    lvPayTypeDscp = LeftFS(lvRemark, 2)  '## 反結帳PayType 顯示 Remark 首2位
                End If
                lvTitle = ""

                ' Mid(lvCheckNo, 8) drops the first seven characters; for example, "ABCDEFG123"
                ' prints as "123". One customer value shows the TblName:Remark pairs instead of
                ' the OrderPID list.
                If chkTblName.Checked Then
                    If gvCustApp = "FENNONIX" Then
                        lvTitle = lvTitle & Mid(lvCheckNo, 8) & "#"
                        lvTitle = lvTitle & lvDispName & "#"
                        lvTitle = lvTitle & FormatFS(lvCheckAmt, "#,##0") & "#"
                    Else
                        lvTitle = lvTitle & Mid(lvCheckNo, 8) & "#"
                        lvTitle = lvTitle & lvTableName & "#"
                        lvTitle = lvTitle & FormatFS(lvCheckAmt, "#,##0") & "#"
                    End If
                Else
                    lvTitle = lvTitle & lvCheckNo & "#"
                    lvTitle = lvTitle & FormatFS(lvCheckAmt, "#,##0") & "#"
                    lvTitle = lvTitle & FormatFS(lvCashAmt, "#,##0") & "#"
                End If
                lvTitle = lvTitle & lvPayTypeDscp & ";"
                If Not chkTotalOnly.Checked Then
                    ' Each row goes to the print document and to the form's line list, with
                    ' lvRowCHeader passed as the table header string.
                    .AddTable(lvFmt, lvRowCHeader, lvTitle, "", "", True)
                    moPrintForm.AddFGLine(lvTitle)

                    ' A split-payment bill gets one sub-row for each non-zero PayAmtN. The leading
                    ' "##" leaves the first two columns empty, so the amount sits in the third
                    ' column and the payment name in the fourth.
                    If lvPayType = "X" Then
                        If lvPayAmt1 <> 0 Then
                            lvTitle = "##" & FormatFS(lvPayAmt1, "#,##0") & "#" & lvPayName1 & ";"
                            .AddTable(lvFmt, lvRowCHeader, lvTitle, "", "", True)
                            moPrintForm.AddFGLine(lvTitle)
                        End If
                        If lvPayAmt2 <> 0 Then
                            lvTitle = "##" & FormatFS(lvPayAmt2, "#,##0") & "#" & lvPayName2 & ";"
                            .AddTable(lvFmt, lvRowCHeader, lvTitle, "", "", True)
                            moPrintForm.AddFGLine(lvTitle)
                        End If
                        If lvPayAmt3 <> 0 Then
                            lvTitle = "##" & FormatFS(lvPayAmt3, "#,##0") & "#" & lvPayName3 & ";"
                            .AddTable(lvFmt, lvRowCHeader, lvTitle, "", "", True)
                            moPrintForm.AddFGLine(lvTitle)
                        End If
                        If lvPayAmt4 <> 0 Then
                            lvTitle = "##" & FormatFS(lvPayAmt4, "#,##0") & "#" & lvPayName4 & ";"
                            .AddTable(lvFmt, lvRowCHeader, lvTitle, "", "", True)
                            moPrintForm.AddFGLine(lvTitle)
                        End If
                    End If
                End If
                loRs.MoveNext()
            End While
            lvTitle = ""
            ' The bill count and customer total exclude deleted bills, because those jumped past
            ' the counters.
            lvTitle = lvTitle & _T("帳單共") & lvCountShift & _T("筆, ")
            lvTitle = lvTitle & _T("總客數:") & FormatFS(lvTotalCustCNT, "#,##0") & ";"
            ' A single centred column spans the width for the summary line.
            lvFmt = "^3300;"
            .AddTable(lvFmt, "", lvTitle)
            moPrintForm.AddFGLine(lvTitle)

            .FontSize = 12
            .CurrentY = .CurrentY + 200

            ' Coupon items are selected by CheckDate and item-name prefix, on the bills of the
            ' cashier when one is given.
            vSQL = "SELECT sum(i.qty)  as CountPayIA, Sum(i.Amt) as TotalIAAmt "
            vSQL = vSQL & "  FROM ORDERI i LEFT JOIN OCHECK c ON i.Refcheckno = c.checkno "
            vSQL = vSQL & " Where CheckDate = " & goFC.QuotDate(pvOPDate)
            vSQL = vSQL & "  AND c.BillTime <> '' "
            vSQL = vSQL & "  AND c.DelMark <> 'X' "
            vSQL = vSQL & "  AND i.ItemName Like " & QuotStr(_T("消費券") & "%")
            vSQL = vSQL & "  AND i.Amt <> 0 "
            vSQL = vSQL & "   And c.ShiftID = " & QuotStr(pvShiftID)
            If mvShiftReportByPOSID = "Y" Then
                vSQL = vSQL & "   AND c.POSID = " & QuotStr(gPOSID)
            End If
            If lvCasher <> "" Then
                vSQL = vSQL & "   AND c.UserID = @p0"
            End If
            loRs = goFC.OpenRS(vSQL, 0, lvCasher)
            ' With no row, both coupon figures are zero.
            If loRs.EOF Then
                lvCountPayIA1 = 0
                lvTotalIAAmt1 = 0
            Else
                lvCountPayIA1 = ValFS(loRs("CountPayIA") & "")
                ' The summed amount is sign-reversed; for example, a Sum(Amt) of -300 gives 300.
                ' That figure decides whether the coupon line prints and is added to the grand
                ' total.
                lvTotalIAAmt1 = ValFS(loRs("TotalIAAmt") & "") * -1
            End If

            lvFmt = "<1800#>1500;"
            ' The cash line and buckets 1-3 always print.
            lvTitle = _T("  現金收入#") & FormatFS(lvTotalCashAmt, gAmtFmt)
            .AddTable(lvFmt, "", lvTitle & ";")
            moPrintForm.AddFGLine(lvTitle)

            lvTitle = lvPayName1 & "#" & FormatFS(lvSumPayAmt1, gAmtFmt)
            .AddTable(lvFmt, "", lvTitle & ";")
            moPrintForm.AddFGLine(lvTitle)
            lvTitle = lvPayName2 & "#" & FormatFS(lvSumPayAmt2, gAmtFmt)
            .AddTable(lvFmt, "", lvTitle & ";")
            moPrintForm.AddFGLine(lvTitle)
            lvTitle = lvPayName3 & "#" & FormatFS(lvSumPayAmt3, gAmtFmt)
            .AddTable(lvFmt, "", lvTitle & ";")
            moPrintForm.AddFGLine(lvTitle)
            ' Bucket 4 is skipped only when both its name is empty and its sum is zero.
            If lvPayName4 = "" And lvSumPayAmt4 = 0 Then
            Else
                lvTitle = lvPayName4 & "#" & FormatFS(lvSumPayAmt4, gAmtFmt)
                .AddTable(lvFmt, "", lvTitle & ";")
                moPrintForm.AddFGLine(lvTitle)
            End If

            lvTitle = _T("  其他合計#") & FormatFS(lvOtherPayAmt, gAmtFmt)
            .AddTable(lvFmt, "", lvTitle & ";")
            moPrintForm.AddFGLine(lvTitle)

            ' The coupon line prints only for a non-zero amount.
            If lvTotalIAAmt1 = 0 Then
            Else
                lvTitle = _T("    消費券#") & FormatFS(lvTotalIAAmt1, gAmtFmt)
                .AddTable(lvFmt, "", lvTitle & ";")
                moPrintForm.AddFGLine(lvTitle)
            End If

            ' The grand total is the sum of CheckAmt over counted bills plus the coupon figure;
            ' for example, 10,000 plus 300 gives 10,300.
            lvTitle = _T("營業總金額#") & FormatFS(lvTotalPayAmt + lvTotalIAAmt1, gAmtFmt)
            .AddTable(lvFmt, "", lvTitle & ";")
            moPrintForm.AddFGLine(lvTitle)

            .Paragraph = ""
            ' Runs only when some bill fell into the Case Else bucket. The excluded codes '',
            ' '1'-'4' and 'X' mirror the cases handled separately in the loop.
            If lvOtherPayAmt <> 0 Then
                vSQL = "SELECT PayType, Count(*) as CountPayType "
                vSQL = vSQL & "    , Sum(CheckAmt - CashAmt) as PayAmt "
                vSQL = vSQL & " From OCHECK "
                vSQL = vSQL & " Where CheckDate = " & goFC.QuotDate(pvOPDate)
                vSQL = vSQL & "   AND BillTime <> '' "
                vSQL = vSQL & "   AND DelMark <> 'X' "
                vSQL = vSQL & "   And ShiftID = " & QuotStr(pvShiftID)
                If mvShiftReportByPOSID = "Y" Then
                    vSQL = vSQL & "   AND POSID = " & QuotStr(gPOSID)
                End If
                If lvCasher <> "" Then
                    vSQL = vSQL & "   AND UserID = " & QuotStr(lvCasher)
                End If
                vSQL = vSQL & "   and PayType <> ''"
                vSQL = vSQL & "   and PayType <> '1'"
                vSQL = vSQL & "   and PayType <> '2'"
                vSQL = vSQL & "   and PayType <> '3'"
                vSQL = vSQL & "   and PayType <> '4'"
                vSQL = vSQL & "   and PayType <> 'X'"
                vSQL = vSQL & " group by paytype "
                vSQL = vSQL & " order by PayType"
                loRs = goFC.Execute(vSQL)
                .CurrentY = .CurrentY + 200
                .FontSize = 10
                .FontBold = False

                lvFmt = "<1250#>550#>900;"
                lvTitle = _T("其它付款#筆數#金額;")
                lvFldStr = lvTitle
                ' The section header prints only when the query returns rows.
                If Not loRs.EOF Then
                    .AddTable(lvFmt, "", lvTitle)
                    moPrintForm.AddFGLine(lvTitle)
                End If

                While Not loRs.EOF
                    lvPayType = loRs("PayType") & ""
                    If Not GetCodeDscp("PayType", lvPayType, lvPayTypeDscp) Then
                        lvPayTypeDscp = ""
                    End If
                    lvTitle = ""
                    ' Each row shows "code-description", the bill count and the summed non-cash
                    ' amount for that code.
                    lvTitle = lvTitle & lvPayType & "-" & lvPayTypeDscp & "#"
                    lvTitle = lvTitle & loRs("CountPayType") & "#"
                    lvTitle = lvTitle & loRs("PayAmt") & ";"
                    .AddTable(lvFmt, lvFldStr, lvTitle, "", "", True)
                    moPrintForm.AddFGLine(lvTitle)
                    loRs.MoveNext()
                End While
            End If

            ' For this executable and customer value, three labelled lines are printed with an
            ' empty amount column for manual entry.
            If UCase(App.EXEName) = "AP208" And gvCustApp = "WELNOZA" Then
                .CurrentY = .CurrentY + 200
                lvFmt = "<1800#>1500;"
                lvTitle = _T("昨日溢收(早班)#;")
                .AddTable(lvFmt, "", lvTitle)
                moPrintForm.AddFGLine(lvTitle)
                lvTitle = _T("本日差收(晚班)#;")
                .AddTable(lvFmt, "", lvTitle)
                moPrintForm.AddFGLine(lvTitle)
                lvTitle = _T("存款金額#;")
                .AddTable(lvFmt, "", lvTitle)
                moPrintForm.AddFGLine(lvTitle)
            End If

            ' For one customer value, stored-value bills are grouped by PayType. These are bills
            ' joined to OrderH rows whose TblName starts with "儲值". This query has no cashier
            ' filter.
            If gvCustApp = "LANRAREL" Then
                vSQL = "SELECT c.PayType, Count(c.Checkno) as CountPayType "
                vSQL = vSQL & "    , Sum(c.CheckAmt) as PayAmt "
                vSQL = vSQL & " From OCHECK c Left Join OrderH h "
                vSQL = vSQL & "   on (c.CheckDate = h.orderdate AND c.checkno = h.checkno ) "
                vSQL = vSQL & " Where c.CheckDate = " & goFC.QuotDate(pvOPDate)
                vSQL = vSQL & "   AND c.BillTime <> '' "
                vSQL = vSQL & "   AND c.DelMark <> 'X' "
                vSQL = vSQL & "   And c.ShiftID = " & QuotStr(pvShiftID)
                If mvShiftReportByPOSID = "Y" Then
                    vSQL = vSQL & "   AND c.POSID = " & QuotStr(gPOSID)
                End If
                vSQL = vSQL & "   and h.TblName like '儲值%' "
                vSQL = vSQL & " group by c.paytype "
                vSQL = vSQL & " order by c.PayType"
                loRs = goFC.Execute(vSQL)
                .CurrentY = .CurrentY + 200
                .FontSize = 10
                .FontBold = False

                lvFmt = "<1250#>550#>900;"
                lvTitle = _T("儲值統計#筆數#金額;")
                lvFldStr = lvTitle
                If Not loRs.EOF Then
                    .AddTable(lvFmt, "", lvTitle)
                    moPrintForm.AddFGLine(lvTitle)
                End If

                While Not loRs.EOF
                    lvPayType = loRs("PayType") & ""
                    If Not GetCodeDscp("PayType", lvPayType, lvPayTypeDscp) Then
                        lvPayTypeDscp = ""
                    End If
                    ' An empty PayType, a pure-cash bill, is labelled "現金" before "儲值" is
                    ' appended.
                    If lvPayType = "" Then
                        lvPayTypeDscp = "現金"
                    End If
                    lvTitle = ""
                    lvTitle = lvTitle & lvPayTypeDscp & "儲值" & "#"
                    lvTitle = lvTitle & loRs("CountPayType") & "#"
                    lvTitle = lvTitle & loRs("PayAmt") & ";"
                    .AddTable(lvFmt, "", lvTitle, "", "", True)
                    moPrintForm.AddFGLine(lvTitle)
                    loRs.MoveNext()
                End While
            End If

            .FontSize = 10
            .CurrentY = .CurrentY + 350
            .TextAlign = VSPrinter8Lib.TextAlignSettings.taJustBottom
            ' When the Sign0213 parameter exists and is non-blank after trimming, it is printed in
            ' bold as the signature text. Otherwise the handover/takeover blanks are printed,
            ' except on the "SR" daily report.
            If Not goFC.GetParamValue("Sign0213", lvSign0213) Then
                lvSign0213 = ""
            Else
                lvSign0213 = Trim(lvSign0213)
            End If
            If lvSign0213 <> "" Then
                .FontSize = 10
                .FontBold = True
                .Paragraph = ""
                lvTitle = lvSign0213
                .Paragraph = lvTitle
                moPrintForm.AddFGLine(lvTitle)
            ElseIf lvSign0213 = "" Then
                If UCase(txtNewShiftName.Text) <> "SR" Then
                    lvTitle = _T("交班: _______ 接班: _______") & vbCrLf
                    .Text = lvTitle
                    moPrintForm.AddFGLine(lvTitle)
                End If
            End If
            .CurrentY = .CurrentY + 300
            ' The footer repeats the operating date followed by its weekday from CWeekDay.
            lvTitle = _T("營業日") & ": " & pvOPDate & "(" & CWeekDay(pvOPDate) & ")"
            .Paragraph = lvTitle
            moPrintForm.AddFGLine(lvTitle)

            ' Columns is reset to 1 before EndDoc closes the document.
            .Columns = 1
            .EndDoc()
        End With
        Me.Cursor = Cursors.Default
        ' Only the AP208 executable with NoPreviewSR = "Y" prints without a preview and then shows
        ' the completion message. One customer value skips PrintDoc but still shows the message.
        ' Every other case opens the preview form modally.
        lvNoPreviewSR = goFC.Param("NoPreviewSR")
        If UCase(App.EXEName) = "AP208" And lvNoPreviewSR = "Y" Then
            If gvCustApp = "MILK" Then
            Else
                moPrintForm.vsp.PrintDoc()
            End If
            lvMsg = _T("交班完成")
            frmMsg.ShowMsg(lvMsg)
        Else
            moPrintForm.ShowDialog()
        End If
exitsub:
        ' Errors are ignored from here to the exit, so leaving the routine cannot raise again.
        On Error Resume Next
        Exit Sub

ErrorProc:
        ' The routine name passed here identifies where the error came from. Control then returns
        ' to exitsub.
        Call ErrorProc("fmAP213_PrintShiftRpt")
        GoTo exitsub
        Resume Next
    End Sub

End Class
