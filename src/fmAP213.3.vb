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
        Dim sVerId As Object = fiWork.CreationTime

        Dim ttwork As New ToolTip()
        ttwork.SetToolTip(Me.lblProgID, CStr(sVerId))

L0:
        On Error Resume Next
        Return
L1:
        ErrorProc("lblProgID_Click")
        GoTo L0
        Resume Next
    End Sub

    Private Sub cmdExec_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub cmdViewLog_Click_1(sender As Object, e As EventArgs)

    End Sub
End Class
