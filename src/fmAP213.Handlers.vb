Option Explicit On

Imports C1.Win.C1FlexGrid
Imports System
Imports System.IO

Partial Public Class fmAP213
    Inherits System.Windows.Forms.Form

    Private msVER_ID As String = "U.231011"

    Public Sub New()
        InitializeComponent()
        initForm()
    End Sub

    ''' <summary>
    ''' Sets the label's tooltip to the file's creation time; the tooltip shows on the next hover,
    ''' not at the click itself.
    ''' </summary>
    Private Sub lblProgID_Click(sender As Object, e As EventArgs) Handles lblProgID.Click
        On Error GoTo L1
        Dim fiWork As System.IO.FileInfo
        Dim sStartPath, sFilePath, sFileName As String

        sStartPath = Application.StartupPath
        sFilePath = System.Reflection.Assembly.GetExecutingAssembly.Location
        sFileName = Path.GetFileName(sFilePath)

        ' The file is looked up in the startup folder by the assembly's file name, not at the
        ' assembly's own location.
        fiWork = My.Computer.FileSystem.GetFileInfo(sStartPath & "\" & sFileName)
        Static ttwork As New ToolTip()
        ttwork.SetToolTip(Me.lblProgID, CStr(fiWork.CreationTime))

L0:
        On Error Resume Next
        Return
L1:
        ErrorProc("lblProgID_Click")
        GoTo L0
        Resume Next
    End Sub

    ''' <summary>
    ''' A click on a shift row (not the header row) puts its ShiftID and ShiftName in the boxes.
    ''' </summary>
    Private Sub fg0_Click(sender As Object, e As EventArgs) Handles fg0.Click
        On Error GoTo L1
        If fg0.Row < 1 Then GoTo L0
        txtNewShiftID.Text = fg0.TextMatrix(fg0.Row, 0)
        txtNewShiftName.Text = fg0.TextMatrix(fg0.Row, 1)
L0:
        On Error Resume Next
        Return
L1:
        ErrorProc("fg0_Click")
        GoTo L0
    End Sub

    ''' <summary>
    ''' Asks for another operating date; text that is no date leaves txtOpDate as it was.
    ''' </summary>
    Private Sub txtOpDate_DoubleClick(sender As Object, e As EventArgs) Handles txtOpDate.DoubleClick
        On Error GoTo L1
        Dim lvDate As String
        lvDate = InputBox(_T("請輸入營業日期"), lblTitle.Text, txtOpDate.Text)
        If IsDate(lvDate) Then
            txtOpDate.Text = Format(CDate(lvDate), gCalendar)
        Else
            DisplblMsg(lblMsg, _T("營業日期錯誤") & ":" & lvDate, 0)
        End If
L0:
        On Error Resume Next
        Return
L1:
        ErrorProc("txtOpDate_DoubleClick")
        GoTo L0
    End Sub

    ''' <summary>Asks for the cashier whose checks the report keeps to; empty means all.</summary>
    Private Sub cmdCasher_Click(sender As Object, e As EventArgs) Handles cmdCasher.Click
        On Error GoTo L1
        txtCasher.Text = Trim(InputBox(_T("請輸入收銀員代號"), lblTitle.Text, txtCasher.Text))
L0:
        On Error Resume Next
        Return
L1:
        ErrorProc("cmdCasher_Click")
        GoTo L0
    End Sub

    ''' <summary>Shows or hides Panel1, the hidden print options.</summary>
    Private Sub lblTitle_Click(sender As Object, e As EventArgs) Handles lblTitle.Click
        Panel1.Visible = Not Panel1.Visible
    End Sub

    ''' <summary>Keeps the TotalOnly setting that initForm reads.</summary>
    Private Sub chkTotalOnly_CheckedChanged(sender As Object, e As EventArgs) Handles chkTotalOnly.CheckedChanged
        SaveSetting("AP7", "AP213", "TotalOnly", IIf(chkTotalOnly.Checked, "Y", "N"))
    End Sub

    Private Sub cmdExec_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub cmdViewLog_Click_1(sender As Object, e As EventArgs)

    End Sub
End Class
