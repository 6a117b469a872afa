Imports System.IO
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program's own start (InitApp from this assembly's App.config, database ap213_test), fresh
''' test data, and ways to answer the modal windows that a click opens.
''' </summary>
Public Module TestBase
    ''' <summary>The test data anew, the given parameters, no print options, then InitApp.</summary>
    Public Sub ResetData(ParamArray psParams() As String)
        If goFC Is Nothing Then Program.InitApp()
        goFC.Execute(File.ReadAllText(Path.Combine(Path.GetDirectoryName(GetType(TestBase).Assembly.Location), "TestData.sql")))
        For i As Integer = 0 To psParams.Length - 1 Step 2
            goFC.OpenRS("INSERT INTO XXParam (ParamID, ParamValue) VALUES (@p0, @p1)", 0, psParams(i), psParams(i + 1))
        Next
        Try
            DeleteSetting("AP7", "AP213")
        Catch
        End Try
        SaveSetting("AP7", "KP", "CPrinter", "")
        SaveSetting("AP7", "KP", "PrintCheck58mm", "")
        Program.InitApp()
        If File.Exists(gERRFile) Then File.Delete(gERRFile)
    End Sub

    ''' <summary>fmAP213 as the program builds it, shown.</summary>
    Public Function OpenMain() As fmAP213
        Dim loForm As New fmAP213
        loForm.Show()
        Application.DoEvents()
        Return loForm
    End Function

    ''' <summary>
    ''' Runs poAction; each modal window of type T that opens meanwhile is passed to poAnswer and
    ''' then closed. Returns the windows seen.
    ''' </summary>
    Public Function Answer(Of T As Form)(ByVal poAction As Action, Optional ByVal poAnswer As Action(Of T) = Nothing) As List(Of T)
        Dim loSeen As New List(Of T)
        Dim loTimer As New Timer With {.Interval = 100}
        AddHandler loTimer.Tick, Sub()
                                     For Each loForm As Form In Application.OpenForms.Cast(Of Form).ToList()
                                         If TypeOf loForm Is T AndAlso loForm.Visible AndAlso Not loSeen.Contains(loForm) Then
                                             loSeen.Add(loForm)
                                             If poAnswer IsNot Nothing Then poAnswer(loForm)
                                             loForm.Close()
                                         End If
                                     Next
                                 End Sub
        loTimer.Start()
        poAction()
        loTimer.Stop()
        Return loSeen
    End Function

    ''' <summary>The report printed by poAction: the lines of frmVSPBlank's grid, cells joined by "#".</summary>
    Public Function PrintReport(ByVal poAction As Action) As List(Of String)
        Dim loLines As New List(Of String)
        Answer(Of frmVSPBlank)(poAction, Sub(f)
                                             For r As Integer = 1 To f.fg.Rows - 1
                                                 Dim lsCells As New List(Of String)
                                                 For c As Integer = 0 To f.fg.Cols - 1
                                                     lsCells.Add(f.fg.TextMatrix(r, c))
                                                 Next
                                                 loLines.Add(String.Join("#", lsCells).TrimEnd("#"c))
                                             Next
                                         End Sub)
        Return loLines
    End Function

    ''' <summary>
    ''' The report that cmdPrintS prints with the setting AP7/KP/PrintCheck58mm = "Y" (58 mm); the
    ''' message on the missing receipt printer is closed.
    ''' </summary>
    Public Function Print58mm(ByVal poForm As fmAP213) As List(Of String)
        Dim loLines As List(Of String) = Nothing
        SaveSetting("AP7", "KP", "PrintCheck58mm", "Y")
        Answer(Of frmMsg)(Sub() loLines = PrintReport(Sub() poForm.cmdPrintS.PerformClick()))
        Return loLines
    End Function

    ''' <summary>The first report line that holds psCaption.</summary>
    Public Function LineOf(ByVal psLines As List(Of String), ByVal psCaption As String) As String
        Dim lsLine As String = psLines.FirstOrDefault(Function(l) l.Contains(psCaption))
        Assert.True(lsLine IsNot Nothing, psCaption & " not in the report:" & vbLf & String.Join(vbLf, psLines))
        Return lsLine
    End Function

    ''' <summary>The lines of the error file (none when it is missing).</summary>
    Public Function ErrorLines() As String()
        If Not File.Exists(gERRFile) Then Return New String() {}
        Return File.ReadAllLines(gERRFile)
    End Function
End Module

Public Module EventHelper
    ''' <summary>Raises a control's event as a user's action does, through its On… method.</summary>
    Public Sub Raise(ByVal poControl As Control, ByVal psMethod As String, Optional ByVal poArgs As EventArgs = Nothing)
        poControl.GetType().GetMethod(psMethod, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing,
                                      New Type() {If(poArgs, EventArgs.Empty).GetType()}, Nothing).Invoke(poControl, New Object() {If(poArgs, EventArgs.Empty)})
        Application.DoEvents()
    End Sub
End Module
