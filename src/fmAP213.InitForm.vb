' Sets up a shift-report form and handles its small utility events. initForm reads the
' shift-report options from parameter settings and shows or hides the cashier and POS ID controls
' to match. It then loads the shift list into grid fg0 and restores the TotalOnly checkbox from
' saved settings. Double-clicking the date or mode label opens the log or error file, and writeFG
' appends timestamped rows to fg0 and the log. Most handlers send runtime errors to ErrorProc and
' then resume at the next statement.
Imports AP7Fun.Common
Imports AP7Fun.Fit
Imports AP7Fun.FitsDB
Imports AP7Fun.Grid

Partial Public Class fmAP213
    Inherits System.Windows.Forms.Form

    Private Sub initForm()
        On Error GoTo ErrorHandler
        ' Sizing stays off while controls are shown or hidden below, and it is turned back on only
        ' after setup finishes.
        C1SizerLight1.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        ' Lets the wait cursor repaint before the slower setup work starts.
        DoEvents()
        Dim c1tip As New ToolTip
        c1tip.SetToolTip(lblProgID, App.UpdateDate)
        Timer1.Interval = 1000
        Timer1.Enabled = False
        initCaption(Me, False)
        lblDate.Text = Format(Now, gCalendar)
        lblMode.Text = gUserID
        lblMsg.Text = msVER_ID
        WriteLog(lblProgID.Text + ": " + msVER_ID)

        Me.Text = ""
        Me.Cursor = Cursors.Default  '回復游標
        DoEvents()

        txtOpDate.Text = gOPDate
        '----- 讀Parameter設定
        If goFC.GetParamValue("ShiftReportItemSum", mvShiftReportItemSum) = False Then
            mvShiftReportItemSum = "N"
        Else
            mvShiftReportItemSum = UCase(mvShiftReportItemSum)
        End If
        If goFC.GetParamValue("ShiftReportByPOSID", mvShiftReportByPOSID) = False Then
            mvShiftReportByPOSID = "N"
        Else
            mvShiftReportByPOSID = UCase(mvShiftReportByPOSID)
        End If
        If goFC.GetParamValue("ShiftReportByCasher", mvShiftReportByCasher) = False Then
            mvShiftReportByCasher = "N"
        Else
            mvShiftReportByCasher = UCase(mvShiftReportByCasher)
        End If
        If goFC.GetParamValue("DRInvoiceSum", msDRInvoiceSum) = False Then
            msDRInvoiceSum = ""
        Else
            msDRInvoiceSum = UCase(msDRInvoiceSum)
        End If
        If goFC.GetParamValue("DRPrintFreeAmtSum", msDRPrintFreeAmtSum) = False Then
            msDRPrintFreeAmtSum = ""
        Else
            msDRPrintFreeAmtSum = UCase(msDRPrintFreeAmtSum)
        End If
        If goFC.GetParamValue("ShiftReportCashCount", msShiftReportCashCount) = False Then
            msShiftReportCashCount = ""
        Else
            msShiftReportCashCount = UCase(msShiftReportCashCount)
        End If
        '----- set Form status
        If mvShiftReportByCasher = "Y" Then
            ' Cashier mode wins over POS ID mode. ByPOSID is forced to "N" in this branch, so the
            ' POS ID block below hides its controls even when both parameters are "Y".
            cmdCasher.Visible = True
            txtCasher.Visible = True
            '-----IF按收銀員產生，就不可按POSID
            mvShiftReportByPOSID = "N"
            cmdPOSCheckRpt3.Visible = True
        Else
            cmdCasher.Visible = False
            txtCasher.Visible = False
            cmdPOSCheckRpt3.Visible = False
        End If

        If mvShiftReportByPOSID = "Y" Then
            cmdPOSID.Visible = True
            ' Concatenating with "" turns a Nothing gPOSID into an empty label.
            lblPOSID.Text = "" & gPOSID
        Else
            cmdPOSID.Visible = False
            lblPOSID.Visible = False
        End If
        '----- fgShift 
        GridFunc.FGSetHeader(fg0, _T("^班別|班別名稱|開始時間|結束時間", ""))
        ' The selected columns match the four header captions in order, and the shifts are sorted
        ' by ShiftID.
        vSQL = "Select ShiftID, ShiftName, TimeB, TimeE"
        vSQL = vSQL + " FROM SHIFT"
        vSQL = vSQL + " ORDER BY ShiftID"
        GridFunc.FGLoad(fg0, vSQL)
        ' Fits columns 0 through 3, which covers all four loaded fields.
        fg0.AutoSize(0, 3)
        fg0.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionListBox
        fg0.Row = 0

        ' The third tab has index 2 and is hidden.
        TabPage.TabPages(2).TabVisible = False ' 前半營業日，不顯示最後一個page

        Dim vTotalOnly As String
        ' Only an exact saved "Y" checks the box; a missing key returns "" and leaves it
        ' unchecked.
        vTotalOnly = GetSetting("AP7", "AP213", "TotalOnly", "")
        If vTotalOnly = "Y" Then
            chkTotalOnly.Checked = True
        Else
            chkTotalOnly.Checked = False
        End If

        ''-----【ini Registry】
        initRegistryPanel(pag1, "AP213")

        C1SizerLight1.Enabled = True
        SetDispPM(Me)
L0:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("initForm")
        ' Resume Next goes on after the failing statement, so one failed step, such as the grid
        ' load, does not stop the rest of setup.
        Resume Next
    End Sub

    Private Sub lblDate_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDate.DoubleClick
        On Error GoTo ErrorHandler
        Dim vFileName, vMsg As String
        vFileName = ""
        vMsg = ""
        ' Opens the log file when it exists; otherwise the missing path is shown in lblMsg.
        If FileExists(gLOGFile) = True Then
            OpenTxtFile(gLOGFile)
        Else
            vMsg = _T("沒找到檔案:", "") + gLOGFile
            DisplblMsg(lblMsg, vMsg, 0)
        End If
L0:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("lblDate_DoubleClick")
        Resume Next
    End Sub

    Private Sub lblMode_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblMode.DoubleClick
        On Error GoTo ErrorHandler
        Dim vFileName, vMsg As String
        vFileName = ""
        vMsg = ""
        ' Same as the date label, but for the error file.
        If FileExists(gERRFile) = True Then
            OpenTxtFile(gERRFile)
        Else
            vMsg = _T("沒找到檔案:", "") + gERRFile
            DisplblMsg(lblMsg, vMsg, 0)
        End If
L0:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("lblMode_DoubleClick")
        Resume Next
    End Sub

    Private Sub writeFG(ByVal psType As String, ByVal psMessage As String)
        On Error GoTo ErrorHandler
        ' Passing "-" for both arguments means reset: keeping Rows at 1 leaves only the header
        ' row.
        If psType = "-" And psMessage = "-" Then
            fg0.Rows = 1
        Else
            Dim vData As String
            ' Tab separators place the timestamp, type and message in successive grid columns.
            vData = Format(Now, "yyyy-MM-dd HH:mm:ss") + vbTab + psType + vbTab + psMessage
            fg0.AddItem(vData)
            WriteLog(psType + ":" + psMessage)
        End If
L0:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("writeFG")
        Resume Next
    End Sub

    ''' <summary>
    ''' End stops the whole application at once, without raising the form's closing events.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        End
    End Sub

    Private Sub fmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' The timer is set to one second but disabled by initForm; once enabled, it overwrites
    ''' lblMode's user ID with the clock.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim vNow As String
        vNow = Format(Now, "HH:mm:ss")
        lblMode.Text = vNow
    End Sub

    Private Sub cmdViewLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error GoTo ErrorHandler

        Dim vMsg As String
        vMsg = Application.StartupPath

L0:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("cmdViewLog_Click")
        Resume Next
    End Sub

End Class
