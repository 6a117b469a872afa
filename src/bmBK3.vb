''' <summary>Lookups of shifts, pay types and table sales.</summary>
Public Module bmBK3
    ''' <summary>The name of a shift in SHIFT; False when it is missing.</summary>
    Public Function getShiftName(ByVal psShiftID As String, ByRef psShiftName As String) As Boolean
        Dim loRs As FitsRS = goFC.OpenRS("SELECT ShiftName FROM SHIFT WHERE ShiftID = @p0", 0, psShiftID)
        If loRs.EOF Then Return False
        psShiftName = loRs(0)
        Return True
    End Function

    ''' <summary>The descriptions of pay types 1 to 4, "" for a missing one.</summary>
    Public Sub getMainPayType(ByRef pvName1 As String, ByRef pvName2 As String, ByRef pvName3 As String, ByRef pvName4 As String)
        GetCodeDscp("PayType", "1", pvName1)
        GetCodeDscp("PayType", "2", pvName2)
        GetCodeDscp("PayType", "3", pvName3)
        GetCodeDscp("PayType", "4", pvName4)
    End Sub

    ''' <summary>
    ''' The sums of the shift's billed checks whose orders sat at tables of type psTblType
    ''' (TblInfo). pvSales is OrderAmt + Service - Discount; pvOrderAmt2 sums the orders at those
    ''' tables; pvCheckCount counts the checks.
    ''' </summary>
    Public Sub CalcTblSales(ByVal pvOPDate As Object, ByVal pvShiftID As Object, ByVal psTblType As String,
                            ByRef pvCheckAmt As Object, ByRef pvTax As Object, ByRef pvOrderAmt As Object,
                            ByRef pvOrderAmt2 As Object, ByRef pvDiscount As Object, ByRef pvDeductAmt As Object,
                            ByRef pvSales As Object, ByRef pvGuests As Object, ByRef pvCheckCount As Object,
                            ByRef pvService As Object, Optional ByVal pvPOSID As String = "")
        Dim lsSQL As String
        lsSQL = "SELECT Sum(c.CheckAmt), Sum(c.Tax), Sum(c.OrderAmt), Sum(c.Discount), Sum(c.DeductAmt)"
        lsSQL &= ", Sum(c.CustTotal), Count(*), Sum(c.Service), Sum(h.TblOrderAmt)"
        lsSQL &= " FROM OCHECK c JOIN (SELECT h.CheckNo, Sum(h.OrderAmt) AS TblOrderAmt"
        lsSQL &= "   FROM ORDERH h JOIN TblInfo t ON h.TblName = t.TblName WHERE t.TblType = @p0"
        lsSQL &= "   GROUP BY h.CheckNo) h ON h.CheckNo = c.CheckNo"
        lsSQL &= " WHERE (c.OPDate = @p1 OR (@p3 AND c.OPDate IS NULL))"
        lsSQL &= "   AND c.BillTime <> '' AND c.DelMark <> 'X' AND c.ShiftID = @p2"
        lsSQL &= "   AND (@p4 = '' OR c.POSID = @p4)"
        Dim loRs As FitsRS = goFC.OpenRS(lsSQL, 0, psTblType, CDate(pvOPDate), "" & pvShiftID,
                                         CDate(pvOPDate) = CDate(gOPDate), pvPOSID)
        pvCheckAmt = ValFS(loRs(0))
        pvTax = ValFS(loRs(1))
        pvOrderAmt = ValFS(loRs(2))
        pvDiscount = ValFS(loRs(3))
        pvDeductAmt = ValFS(loRs(4))
        pvGuests = ValFS(loRs(5))
        pvCheckCount = ValFS(loRs(6))
        pvService = ValFS(loRs(7))
        pvOrderAmt2 = ValFS(loRs(8))
        pvSales = pvOrderAmt + pvService - pvDiscount
    End Sub
End Module
