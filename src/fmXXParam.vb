' Builds a form that shows a clock and program-info tooltips. The constructor runs the designer
' setup, then initForm, which starts a one-second timer that writes the time into lblMode.
' Clicking lblProgID shows the executable's file creation time as a tooltip. Each procedure with
' an error handler passes its errors to bmBase.ErrorProc and then continues at the next statement.
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices

Public Class fmXXParam
    Private Sub initForm()
        ' After bmBase.ErrorProc runs, Resume Next continues, so a failing step doesn't stop the
        ' later setup.
        On Error GoTo L1
        C1SizerLight1.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        DoEvents()


        Dim ToolTip1 As New System.Windows.Forms.ToolTip()
        ToolTip1.SetToolTip(Me.lblProgID, App.UpdateDate)
        ' A 1000 ms interval updates the clock once a second.
        Timer1.Interval = 1000
        Timer1.Enabled = True
        bmBase.initCaption(Me, False)
        Me.Cursor = Cursors.Default
        DoEvents()
        C1SizerLight1.Enabled = True
L0:
        On Error GoTo 0
        Exit Sub
L1:
        bmBase.ErrorProc("initForm")
        Resume Next
    End Sub
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        End
    End Sub
    Private Sub fmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim T As String
        ' HH is 24-hour, so 2:05:09 PM becomes "14:05:09".
        T = Format(Now, "HH:mm:ss")
        Me.lblMode.Text = T
    End Sub
    Private Sub lblProgID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblProgID.Click
        On Error GoTo L1
        Dim FileName As String
        Dim dt
        FileName = System.IO.Path.GetFileName( _
        System.Reflection.Assembly.GetExecutingAssembly.Location)

        Dim MyFile As System.IO.FileInfo
        MyFile = My.Computer.FileSystem.GetFileInfo(Application.StartupPath & "\" & FileName)
        dt = MyFile.CreationTime
        ' Static keeps one ToolTip across clicks rather than creating one per click.
        Static ToolTip1 As New System.Windows.Forms.ToolTip()
        ToolTip1.SetToolTip(Me.lblProgID, dt)
L0:
        On Error GoTo 0
        Exit Sub
L1:
        bmBase.ErrorProc("lblProgID_Click")
        Resume Next
    End Sub

    Private Sub cmdExec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub cmdViewLog_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Public Sub New()
		MyBase.New()

		'此為設計工具所需的呼叫。
		Me.InitializeComponent()

		'在 InitializeComponent() 呼叫之後加入任何初始設定。
        initForm()

    End Sub
End Class
