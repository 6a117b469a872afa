' Builds a shift report, or a daily cash report when the new-shift name is "SR", for one operating
' date and shift on a receipt printer. PrintShiftRpt58mm reads the shift's bills from OCHECK,
' lists each one and adds up the bill count, guest count, cash and per-pay-type totals. Further
' queries then add a voucher total, a breakdown of other pay types and, for one customer setting,
' stored-value sales. Most lines go both to the VSPrinter document on moPrintForm and, through
' AddFGLine, to that form's line list. The finished document is printed directly or shown in a
' preview, depending on the executable name and the NoPreviewSR parameter.
Partial Public Class fmAP213
    Inherits Form

    ''' <summary>
    ''' pvOPDate is the operating date as text. pvShiftID selects the shift. An empty pvCasher
    ''' reports every user, and any other value limits the bills to that UserID. pvCashCountStr is
    ''' only passed on to ShiftSummary58mm.
    ''' </summary>
    Public Sub PrintShiftRpt58mm(ByVal pvOPDate As String, ByVal pvShiftID As String, ByVal pvCasher As String, ByVal pvCashCountStr As String)
        On Error GoTo ErrPrintShiftRpt
        Dim rs As FitsRS, rs1 As FitsRS

        Dim vH1 As String, sCap As String
        Dim vData As String
        Dim vMsg As String
        Dim vBillTime As Object
        Dim vCheckNo As Object, vCheckDate As Object
        Dim vOrderAmt As Decimal
        Dim vCustTotal As Object
        Dim vCheckAmt As Decimal, vCashAmt As Decimal
        Dim vDeductAmt As Object, vPayAmt1 As Object, vPayAmt2 As Object, vPayAmt3 As Object, vPayAmt4
        Dim vDelMark As Object
        Dim vTblName As Object
        Dim voPrint As Object
        Dim sHdr As String
        Dim vPayType As Object, vPayTypeDscp As String, vPayTypeAmt As Decimal
        Dim vRemark As Object
        Dim vCasher As Object, vCashCountStr As Object

        Dim vStampSign As Object

        Dim vCountPayIA As Object, vTotalIAAmt As Object

        ' If no shift name is found, the raw shift ID labels the header and title instead.
        If Not bmBK3.getShiftName(pvShiftID, vH1) Then
            vH1 = pvShiftID
        End If
        vCasher = pvCasher
        vCashCountStr = pvCashCountStr

        ' A new print form is created on each call. Its header joins the translated title, the
        ' date formatted as yyyyMMdd and the shift label.
        moPrintForm = New frmVSPBlank
        moPrintForm.fvHeader = _
        _T("交班表", "") & FormatFS(pvOPDate, "yyyyMMdd") & vH1

        ' The printer name comes from the AP7/KP/CPrinter registry setting. If that printer is not
        ' installed, a message is shown but the report is still built on the form's current
        ' device.
        voPrint = GetSetting("AP7", "KP", "CPrinter", "")

        moPrintForm.ResetPage(10, "")
        If Not moPrintForm.IsPrinterInstalled(CStr(voPrint)) Then
            vMsg = _T("8cm出單機未設定", "") & ":" & voPrint
            frmMsg.ShowMsg(vMsg, "", False)
        Else
            moPrintForm.vsp.Device = CStr(voPrint)
        End If

        Dim pvMainType1 As String : pvMainType1 = ""
        Dim pvMainType2 As String : pvMainType2 = ""
        Dim pvMainType3 As String : pvMainType3 = ""
        Dim pvMainType4 As String : pvMainType4 = ""
        ' The four main pay-type names filled here caption the totals for pay types 1 to 4 and the
        ' rows of split-payment bills.
        bmBK3.getMainPayType(pvMainType1, pvMainType2, pvMainType3, pvMainType4)

        Dim pvBillCount As Integer : pvBillCount = 0
        Dim pvCustCount As Integer
        Dim pvOrderAmt As Decimal
        Dim pvTotalPay As Decimal
        Dim pvTotalCashAmt As Decimal
        Dim pvTotalPayType1 As Object, pvTotalPayType2 As Object
        Dim pvTotalPayType3 As Object, pvTotalPayType4 As Object
        Dim pvTotalPayOtherType As Decimal
        Dim pvVIPNo As String

        vSQL = " SELECT   CheckNo, BillTime, CheckDate, OrderAmt, "
        vSQL = vSQL & "  CustTotal, CheckAmt, CashAmt, DeductAmt, "
        vSQL = vSQL & "  PayAmt1, PayAmt2, PayAmt3, PayAmt4, DelMark,  "
        vSQL = vSQL & " PayType, (CheckAmt-CashAmt) as PayTypeAmt, Remark, CustNo, VIPNo "
        vSQL = vSQL & "  From OCHECK "
        ' When the report date is the current operating date gOPDate, bills whose OPDate is still
        ' NULL are included too. Earlier dates match OPDate exactly.
        If CVDate(pvOPDate) = CVDate(gOPDate) Then
            vSQL = vSQL & " Where (OPDate = " & goFC.QuotDate(pvOPDate)
            vSQL = vSQL & "        OR OPDate is NULL ) "
        Else
            vSQL = vSQL & " Where OPDate = " & goFC.QuotDate(pvOPDate)
        End If
        ' Only bills with a non-empty BillTime are read. The voucher, other-payment and
        ' stored-value queries below apply the same condition.
        vSQL = vSQL & "   AND BillTime <> '' "
        vSQL = vSQL & "   And ShiftID = " & QuotStr(pvShiftID, False)
        ' When mvShiftReportByPOSID is "Y", each query in this method limits its rows to this
        ' terminal's gPOSID.
        If mvShiftReportByPOSID = "Y" Then
            vSQL = vSQL & "   AND POSID = " & QuotStr(gPOSID, False)
        End If
        If vCasher <> "" Then
            vSQL = vSQL & "   AND UserID = " & QuotStr(CStr(vCasher), False)
        End If

        vSQL = vSQL & "   ORDER BY CHECKNO "
        rs = goFC.Execute(vSQL, 0)
        ' An empty shift only shows a message in lblMsg. The report is still printed, with every
        ' total at zero.
        If rs.EOF Then
            vMsg = _T("沒有找到該班次資料", "") & ":" & pvShiftID
            DisplblMsg(lblMsg, vMsg, 0)
        End If

        ' The four pay-type totals are declared As Object, so they must start at 0 before the
        ' arithmetic below. The Decimal totals already default to zero.
        pvTotalPayType1 = 0
        pvTotalPayType2 = 0
        pvTotalPayType3 = 0
        pvTotalPayType4 = 0

        With moPrintForm.vsp
            .MarginLeft = 150
            .MarginRight = 150
            .MarginTop = 700
            .FontName = "細明體"
            .FontBold = True
            .LineSpacing = 120
            .SpaceBefore = 20
            .StartDoc()
            ' With TableSep "#;", the "#" character separates the cells of each AddTable row and
            ' ";" ends the row.
            .TableSep = "#;"
            .FontBold = True
            .FontSize = 11
            .TextAlign = VSPrinter8Lib.TextAlignSettings.taCenterBottom
            If UCase(txtNewShiftName.Text) = "SR" Then
                vData = _T("日收銀報表", _
                        "")
                .Paragraph = vData
                moPrintForm.AddFGLine(vData)
            Else
                vData = "     " & _T("交班表", _
                        "") & "-" & vH1
                .Paragraph = vData
                moPrintForm.AddFGLine(vData)
            End If

            .TextAlign = VSPrinter8Lib.TextAlignSettings.taCenterBottom
            vData = _T("店別", "") & ": " & gStoreID
            .Paragraph = vData
            moPrintForm.AddFGLine(vData)
            vData = _T("營業日期", "") & ": " & pvOPDate
            .Paragraph = vData
            moPrintForm.AddFGLine(vData)
            ' ShiftSummary58mm is called while the document is open, so whatever it adds falls
            ' after the store and date lines and before the bill table.
            Call ShiftSummary58mm(pvOPDate, pvShiftID, vCasher, vCashCountStr)
            .CurrentY = .CurrentY + 200
            .FontBold = False
            .FontSize = 10
            .TextAlign = VSPrinter8Lib.TextAlignSettings.taCenterBottom

            '下面資料為交班帳單統計
            sHdr = "<700#>800#<1200;"
            sCap = _T("單號#結帳額#付款別;", "")
            vData = sCap
            ' When chkTotalOnly is checked, the per-bill rows are hidden. The bills are still read
            ' and totalled below, so the summary does not change.
            If Not chkTotalOnly.Checked Then
                .AddTable(sHdr, "", vData)
                moPrintForm.AddFGLine(vData)
            End If
            Dim vTblNames As String
            While Not rs.EOF
                ' Each field is concatenated with "" so that a NULL column becomes an empty string
                ' before ValFS or comparison.
                vBillTime = "" & rs!BillTime

                vCheckNo = "" & rs!CheckNo
                vCheckDate = "" & rs!CheckDate
                vOrderAmt = ValFS("" & rs!OrderAmt)
                vCustTotal = ValFS("" & rs!CustTotal)
                vCheckAmt = ValFS("" & rs!CheckAmt)
                vCashAmt = ValFS("" & rs!CashAmt)
                vDeductAmt = ValFS("" & rs!DeductAmt)
                vPayAmt1 = ValFS("" & rs!PayAmt1)
                vPayAmt2 = ValFS("" & rs!PayAmt2)
                vPayAmt3 = ValFS("" & rs!PayAmt3)
                vPayAmt4 = ValFS("" & rs!PayAmt4)
                pvVIPNo = "" & rs!VIPNo
                vDelMark = "" & rs!DelMark
                vPayType = "" & rs!PayType
                vPayTypeDscp = ""
                If Not GetCodeDscp("PayType", _
                                  CStr(vPayType), _
                                  vPayTypeDscp, "", Nothing) Then
                    vPayTypeDscp = ""
                End If

                vPayTypeAmt = "" & rs!PayTypeAmt
                vRemark = "" & rs!Remark

                ' For each bill, its OrderH rows are joined with spaces. For example, orders A1
                ' and A2 give "A1 A2" in vTblName and "T1:r1 T2:r2" in vTblNames.
                If chkTblName.Checked Then
                    vTblName = ""
                    vTblNames = ""
                    vSQL = "Select OrderPID, TblName, Remark From OrderH"
                    vSQL = vSQL & " Where CheckNo = " & QuotStr(CStr(vCheckNo), False)
                    rs1 = goFC.Execute(vSQL, 0)
                    While Not rs1.EOF
                        If vTblName = "" Then
                            vTblName = "" & rs1!OrderPID
                            vTblNames = "" & rs1!TblName & ":" & rs1!Remark
                        Else
                            vTblName = vTblName & " " & rs1!OrderPID & ""
                            vTblNames = vTblNames & " " & rs1!TblName & ":" & rs1!Remark & ""
                        End If
                        rs1.MoveNext()
                    End While
                End If

                '計算統計到交班表內
                ' A deleted bill (DelMark "X") is listed but counts in no total.
                If vDelMark = "X" Then GoTo TotalsDone
                ' The bill count, order amount, guest count, grand total (CheckAmt) and cash total
                ' all grow only for bills that are not deleted.
                pvBillCount = pvBillCount + 1
                pvOrderAmt = pvOrderAmt + vOrderAmt
                pvCustCount = pvCustCount + vCustTotal
                pvTotalPay = pvTotalPay + vCheckAmt
                pvTotalCashAmt = pvTotalCashAmt + vCashAmt

                ' Pay types 1 to 4 receive the non-cash part of the bill. For example, CheckAmt
                ' 500 with CashAmt 200 and type "2" adds 300 to type 2. An empty type means all
                ' cash and adds nothing here. "X" is a split payment, so PayAmt1 to PayAmt4 go to
                ' their own totals. Any other code is added to the other-payments total.
                Select Case vPayType
                    Case ""
                    Case "1"
                        pvTotalPayType1 = pvTotalPayType1 + (vCheckAmt - vCashAmt)
                    Case "2"
                        pvTotalPayType2 = pvTotalPayType2 + (vCheckAmt - vCashAmt)
                    Case "3"
                        pvTotalPayType3 = pvTotalPayType3 + (vCheckAmt - vCashAmt)
                    Case "4"
                        pvTotalPayType4 = pvTotalPayType4 + (vCheckAmt - vCashAmt)
                    Case "X"
                        pvTotalPayType1 = pvTotalPayType1 + vPayAmt1
                        pvTotalPayType2 = pvTotalPayType2 + vPayAmt2
                        pvTotalPayType3 = pvTotalPayType3 + vPayAmt3
                        pvTotalPayType4 = pvTotalPayType4 + vPayAmt4
                    Case Else
                        pvTotalPayOtherType = pvTotalPayOtherType + (vCheckAmt - vCashAmt)
                End Select
TotalsDone:
                ' The description is then extended with suffixes. For example, type description
                ' "D", cash 100, a deduction and VIP number "V01" give "D+現金-V卡/V01". When a
                ' deduction exists and CheckAmt is 0, the description becomes only the V-card
                ' text.
                If vPayType <> "" And vCashAmt > 0 Then
                    vPayTypeDscp = vPayTypeDscp & _T("+現金", "")
                End If
                If vDeductAmt > 0 Then
                    If vCheckAmt = 0 Then
                        vPayTypeDscp = _T("-V卡", "")
                    Else
                        vPayTypeDscp = vPayTypeDscp & _T("-V卡", "")
                    End If
                End If
                If pvVIPNo <> "" Then
                    vPayTypeDscp = vPayTypeDscp & "/" & pvVIPNo
                End If
                ' A deleted bill shows the first two characters of its Remark instead of any
                ' pay-type text. Its amounts were left out of the totals above.
                If vDelMark = "X" Then
                    vPayTypeDscp = LeftFS(CStr(vRemark), 2)
                End If

                vData = ""
                vData = _
                vData & Mid(CStr(vCheckNo), 7) & "#"
                vData = vData & _
                FormatFS(vCheckAmt, "#,##0") & "#"
                vData = vData & _
                vPayTypeDscp & ";"

                If Not chkTotalOnly.Checked Then
                    .AddTable(sHdr, sCap, vData, "", "", True)
                    moPrintForm.AddFGLine(vData)

                    ' Split bills get one extra row for each non-zero PayAmt, captioned with the
                    ' matching main pay-type name. These rows are also hidden by chkTotalOnly.
                    If vPayType = "X" Then
                        If vPayAmt1 <> 0 Then
                            vData = "##" & FormatFS(vPayAmt1, "#,##0") & "#" & pvMainType1 & ";"
                            .AddTable(sHdr, sCap, vData, "", "", True)
                            moPrintForm.AddFGLine(vData)
                        End If
                        If vPayAmt2 <> 0 Then
                            vData = "##" & FormatFS(vPayAmt2, "#,##0") & "#" & pvMainType2 & ";"
                            .AddTable(sHdr, sCap, vData, "", "", True)
                            moPrintForm.AddFGLine(vData)
                        End If
                        If vPayAmt3 <> 0 Then
                            vData = "##" & FormatFS(vPayAmt3, "#,##0") & "#" & pvMainType3 & ";"
                            .AddTable(sHdr, sCap, vData, "", "", True)
                            moPrintForm.AddFGLine(vData)
                        End If
                        If vPayAmt4 <> 0 Then
                            vData = "##" & FormatFS(vPayAmt4, "#,##0") & "#" & pvMainType4 & ";"
                            .AddTable(sHdr, sCap, vData, "", "", True)
                            moPrintForm.AddFGLine(vData)
                        End If
                    End If

                End If
                rs.MoveNext()
            End While

            vData = ""
            vData = vData & _T("帳單共", "") & CStr(pvBillCount) & _T("筆, ", "")
            vData = vData & _T("總客數:", "") & FormatFS(pvCustCount, "#,##0") & ";"
            ' "^2700" gives one centered column 2700 twips wide for the bill count and guest
            ' total.
            sHdr = "^2700;"
            .AddTable(sHdr, "", vData)
            moPrintForm.AddFGLine(vData)

            .FontSize = 11
            .CurrentY = .CurrentY + 200

            ' Sums the quantity and amount of ORDERI items whose name starts with the translated
            ' voucher text, on non-deleted bills of this shift. Unlike the bill query, it matches
            ' CheckDate rather than OPDate.
            vSQL = "SELECT sum(i.qty)  as CountPayIA, Sum(i.Amt) as TotalIAAmt "
            vSQL = vSQL & "  FROM ORDERI i LEFT JOIN OCHECK c ON i.Refcheckno = c.checkno "
            vSQL = vSQL & " Where CheckDate = " & goFC.QuotDate(pvOPDate)
            vSQL = vSQL & "  AND c.BillTime <> '' "
            vSQL = vSQL & "  AND c.DelMark <> 'X' "
            vSQL = vSQL & "  AND i.ItemName Like " & QuotStr(_T("消費券", "") & "%", False) & ""
            vSQL = vSQL & "  AND i.Amt <> 0 "
            vSQL = vSQL & "   And c.ShiftID = " & QuotStr(pvShiftID, False)
            If mvShiftReportByPOSID = "Y" Then
                vSQL = vSQL & "   AND c.POSID = " & QuotStr(gPOSID, False)
            End If
            If vCasher <> "" Then
                ' The user filter here is sent as the parameter @p0, with vCasher passed to
                ' OpenRS.
                vSQL = vSQL & "   AND c.UserID = @p0"
            End If
            rs = goFC.OpenRS(vSQL, 0, vCasher)

            If rs.EOF Then
                vCountPayIA = 0 : vTotalIAAmt = 0
            Else
                vCountPayIA = ValFS("" & rs!CountPayIA)
                ' The summed item amount is negated, so a sum of -300 prints as a voucher total of
                ' 300 and adds 300 to the gross total below.
                vTotalIAAmt = ValFS("" & rs!TotalIAAmt) * (-1)
            End If

            ' The summary rows use two columns: a 1500-twip left-aligned label and a 1200-twip
            ' right-aligned amount formatted with gAmtFmt.
            sHdr = "<1500#>1200;"
            vData = _T("  現金收入#", "") & FormatFS(pvTotalCashAmt, gAmtFmt)
            .AddTable(sHdr, "", vData & ";")
            moPrintForm.AddFGLine(vData)

            vData = pvMainType1 & "#" & FormatFS(pvTotalPayType1, gAmtFmt)
            .AddTable(sHdr, "", vData & ";")
            moPrintForm.AddFGLine(vData)

            vData = pvMainType2 & "#" & FormatFS(pvTotalPayType2, gAmtFmt)
            .AddTable(sHdr, "", vData & ";")
            moPrintForm.AddFGLine(vData)

            vData = pvMainType3 & "#" & FormatFS(pvTotalPayType3, gAmtFmt)
            .AddTable(sHdr, "", vData & ";")
            moPrintForm.AddFGLine(vData)

            If pvMainType4 = "" And pvTotalPayType4 = 0 Then
                'Do nothing
            Else
                vData = pvMainType4 & "#" & FormatFS(pvTotalPayType4, gAmtFmt)
                .AddTable(sHdr, "", vData & ";")
                moPrintForm.AddFGLine(vData)
            End If

            '其他合計
            vData = _T("  其他合計#", "") & FormatFS(pvTotalPayOtherType, gAmtFmt)
            .AddTable(sHdr, "", vData & ";")
            moPrintForm.AddFGLine(vData)

            '消費劵合計
            If vTotalIAAmt <> 0 Then
                vData = _T("    消費券#", "") & FormatFS(vTotalIAAmt, gAmtFmt)
                .AddTable(sHdr, "", vData & ";")
                moPrintForm.AddFGLine(vData)
            End If

            '營業總金額
            vData = _T("營業總金額#", "") & FormatFS(pvTotalPay + vTotalIAAmt, gAmtFmt)

            .AddTable(sHdr, "", vData & ";")
            moPrintForm.AddFGLine(vData)

            .Paragraph = ""
            ' The breakdown runs only when the other-payments total is non-zero. Its query leaves
            ' out the same pay codes ("", 1 to 4, X) that the Select Case handles above, so its
            ' groups are the bills that went to Case Else.
            If pvTotalPayOtherType <> 0 Then
                '其它付款列印
                vSQL = "SELECT PayType, Count(*) as CountPayType "
                vSQL = vSQL & "    , Sum(CheckAmt - CashAmt) as PayAmt "
                vSQL = vSQL & " From OCHECK "
                vSQL = vSQL & " Where CheckDate = " & goFC.QuotDate(pvOPDate)
                vSQL = vSQL & "   AND BillTime <> '' "
                vSQL = vSQL & "   AND DelMark <> 'X' "
                vSQL = vSQL & "   And ShiftID = " & QuotStr(pvShiftID, False)
                If mvShiftReportByPOSID = "Y" Then
                    vSQL = vSQL & "   AND POSID = " & QuotStr(gPOSID, False)
                End If
                If vCasher <> "" Then
                    vSQL = vSQL & "   AND UserID = " & QuotStr(CStr(vCasher), False)
                End If

                vSQL = vSQL & "   and PayType <> ''"
                vSQL = vSQL & "   and PayType <> '1'"
                vSQL = vSQL & "   and PayType <> '2'"
                vSQL = vSQL & "   and PayType <> '3'"
                vSQL = vSQL & "   and PayType <> '4'"
                vSQL = vSQL & "   and PayType <> 'X'"
                vSQL = vSQL & " group by paytype "
                vSQL = vSQL & " order by PayType"
                rs = goFC.Execute(vSQL, 0)

                .CurrentY = .CurrentY + 200
                .FontSize = 10
                .FontBold = False

                sHdr = "<1250#>550#>900;"
                sCap = _T("其它付款#筆數#金額;", "")

                vData = sCap
                ' The caption row is printed only when at least one group exists.
                If Not rs.EOF Then
                    .AddTable(sHdr, "", sCap)
                    moPrintForm.AddFGLine(sCap)
                End If

                Do While Not rs.EOF

                    vPayType = "" & rs!PayType
                    If Not GetCodeDscp("PayType", _
                                     CStr(vPayType), vPayTypeDscp, "", Nothing) Then
                        vPayTypeDscp = ""
                    End If
                    vData = ""
                    ' Each row shows "code-description", the bill count and the summed non-cash
                    ' amount. If the description lookup fails, the text after the dash is empty.
                    vData = vData & vPayType & "-" & vPayTypeDscp & "#"
                    vData = vData & rs!CountPayType & "#"
                    vData = vData & rs!PayAmt & ";"
                    .AddTable(sHdr, sCap, vData, "", "", True)
                    moPrintForm.AddFGLine(vData)
                    rs.MoveNext()
                Loop

            End If
            '儲值列印
            If gvCustApp = "CYT" Then
                vSQL = "SELECT c.PayType, Count(c.Checkno) as CountPayType "
                vSQL = vSQL & "    , Sum(c.CheckAmt) as PayAmt "
                vSQL = vSQL & " From OCHECK c Left Join OrderH h "
                vSQL = vSQL & "   on (c.CheckDate = h.orderdate AND c.checkno = h.checkno ) "
                vSQL = vSQL & " Where c.CheckDate = " & goFC.QuotDate(pvOPDate)
                vSQL = vSQL & "   AND c.BillTime <> '' "
                vSQL = vSQL & "   AND c.DelMark <> 'X' "
                vSQL = vSQL & "   And c.ShiftID = " & QuotStr(pvShiftID, False)
                If mvShiftReportByPOSID = "Y" Then
                    vSQL = vSQL & "   AND c.POSID = " & QuotStr(gPOSID, False)
                End If
                vSQL = vSQL & "   and h.TblName like '儲值%' "
                vSQL = vSQL & " group by c.paytype "
                vSQL = vSQL & " order by c.PayType"
                rs = goFC.Execute(vSQL, 0)

                .CurrentY = .CurrentY + 200
                .FontSize = 10
                .FontBold = False

                sHdr = "<1250#>550#>900;"
                sCap = _T("儲值統計#筆數#金額;", "")

                vData = sCap
                If Not rs.EOF Then
                    .AddTable(sHdr, "", sCap)
                    moPrintForm.AddFGLine(sCap)
                End If

                Do While Not rs.EOF

                    vPayType = "" & rs!PayType
                    If Not GetCodeDscp("PayType", _
                        CStr(vPayType), vPayTypeDscp, "", Nothing) Then
                        vPayTypeDscp = ""
                    End If
                    ' An empty pay type in this section is labelled as cash.
                    If vPayType = "" Then
                        vPayTypeDscp = "現金"
                    End If
                    vData = ""
                    vData = vData & vPayTypeDscp & "儲值" & "#"
                    vData = vData & rs!CountPayType & "#"
                    vData = vData & rs!PayAmt & ";"

                    .AddTable(sHdr, "", vData, "", "", True)
                    moPrintForm.AddFGLine(vData)

                    rs.MoveNext()
                Loop

            End If

            .FontSize = 10
            .CurrentY = .CurrentY + 350
            .TextAlign = VSPrinter8Lib.TextAlignSettings.taJustBottom
            ' A non-blank Sign0213 parameter is printed in bold in place of the handover signature
            ' line. Without it, the signature line is printed except on "SR" reports.
            If Not goFC.GetParamValue("Sign0213", vStampSign) Then
                vStampSign = ""
            Else
                vStampSign = Trim(CStr(vStampSign))
            End If

            If vStampSign <> "" Then
                .FontSize = 10
                .FontBold = True
                .Paragraph = ""
                vData = vStampSign
                .Paragraph = vData
                moPrintForm.AddFGLine(vData)
            ElseIf vStampSign = "" Then
                If UCase(txtNewShiftName.Text) <> "SR" Then
                    vData = _T("交班: _______ 接班: _______", "") & vbCrLf
                    .Text = vData
                    moPrintForm.AddFGLine(vData)
                End If
            End If

            .CurrentY = .CurrentY + 300
            ' The closing line repeats the operating date with its weekday from CWeekDay.
            vData = _T("營業日", "") & ": " & pvOPDate & "(" & CWeekDay(pvOPDate) & ")"
            .Paragraph = vData
            moPrintForm.AddFGLine(vData)

            .EndDoc()
        End With
        Me.Cursor = Cursors.Default
        Dim vNoPreviewSR As String
        ' Running as AP208 with NoPreviewSR "Y" sends the document straight to the printer and
        ' shows a completion message. The MILK setting skips the printing but still shows the
        ' message. Every other case opens the preview dialog.
        vNoPreviewSR = goFC.Param("NoPreviewSR", "")
        If UCase(App.EXEName) = "AP208" And vNoPreviewSR = "Y" Then
            If gvCustApp = "MILK" Then
            Else
                moPrintForm.vsp.PrintDoc()
            End If
            vMsg = _T("交班完成", "")
            frmMsg.ShowMsg(vMsg, "", False)
        Else
            moPrintForm.ShowDialog()
        End If

' The normal exit path. On Error Resume Next keeps any further error from re-entering the handler
' while the method leaves.
ExitPrintShiftRpt:
        On Error Resume Next
        Exit Sub
ErrPrintShiftRpt:
        ' Any runtime error above jumps here. It is reported through ErrorProc under this method's
        ' name, and then control goes to the exit label.
        Call ErrorProc("fmAP213_PrintShiftRpt58mm")
        GoTo ExitPrintShiftRpt
        Resume Next
    End Sub

End Class
