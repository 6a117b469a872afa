Imports System.Configuration
Imports System.IO

''' <summary>The start: settings, connection and globals, then fmAP213.</summary>
Public Module Program
    Public Sub Main()
        On Error GoTo L1
        InitApp()
        Application.Run(New fmAP213)
L0:
        Exit Sub
L1:
        MsgBox(Err.Description, MsgBoxStyle.Critical, App.EXEName)
        ErrorProc("Main")
        Resume L0
    End Sub

    ''' <summary>
    ''' Reads App.config (DBType, ConnectionString, POSID, StoreID, UserID, and OPDate, today's
    ''' date when empty), opens goFC and reads the start's options from the parameter table.
    ''' </summary>
    Public Sub InitApp()
        Dim loSettings As Specialized.NameValueCollection = ConfigurationManager.AppSettings
        gLOGFile = Path.Combine(App.Path, App.EXEName & ".log")
        gERRFile = Path.Combine(App.Path, App.EXEName & ".err")
        gPOSID = "" & loSettings("POSID")
        gStoreID = "" & loSettings("StoreID")
        gUserID = "" & loSettings("UserID")
        gOPDate = "" & loSettings("OPDate")
        If gOPDate = "" Then gOPDate = Format(Today, gCalendar)
        goFC = New FitsConnection([Enum].Parse(GetType(DBType), loSettings("DBType")), loSettings("ConnectionString"))
        gvCustApp = goFC.Param("CustApp")
        gvProdAPP = UCase(goFC.Param("ProdAPP"))
        gvDeductAmtCap = goFC.Param("DeductAmtCap", _T("扣抵金額"))
        gsInputCustCount = goFC.Param("InputCustCount", "N")
        gvInputCardType = UCase(goFC.Param("InputCardType"))
    End Sub
End Module
