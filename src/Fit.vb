Imports System.IO

Namespace Global.AP7Fun.Fit

    Public Module bmBase
        ''' <summary>Sets the captions of the form and of all its controls through _T.</summary>
        Public Sub initCaption(ByVal poForm As Control, ByVal pbFlag As Boolean)
            poForm.Text = _T(poForm.Text)
            For Each loControl As Control In poForm.Controls
                initCaption(loControl, pbFlag)
            Next
        End Sub

        ''' <summary>Appends the time, the procedure and the current error to gERRFile.</summary>
        Public Sub ErrorProc(ByVal psProcName As String)
            Dim lsLine As String = Format(Now, "yyyy-MM-dd HH:mm:ss") & " " & psProcName & " " & Err.Number & " " & Err.Description
            File.AppendAllText(gERRFile, lsLine & vbCrLf)
        End Sub

        ''' <summary>
        ''' Restores every check box and text box inside poContainer from the registry (AP7,
        ''' psProgID, the control's name without its three-letter prefix) and saves each back when
        ''' it changes.
        ''' </summary>
        Public Sub initRegistryPanel(ByVal poContainer As Control, ByVal psProgID As String)
            For Each loControl As Control In poContainer.Controls
                Dim lsKey As String = Mid(loControl.Name, 4)
                Dim lsValue As String = GetSetting("AP7", psProgID, lsKey, "")
                If TypeOf loControl Is CheckBox Then
                    Dim loCheck As CheckBox = loControl
                    If lsValue <> "" Then loCheck.Checked = (lsValue = "Y")
                    AddHandler loCheck.CheckedChanged, Sub() SaveSetting("AP7", psProgID, lsKey, IIf(loCheck.Checked, "Y", "N"))
                ElseIf TypeOf loControl Is TextBox Then
                    If lsValue <> "" Then loControl.Text = lsValue
                    AddHandler loControl.TextChanged, Sub() SaveSetting("AP7", psProgID, lsKey, loControl.Text)
                End If
                initRegistryPanel(loControl, psProgID)
            Next
        End Sub

        ''' <summary>Fits the form into the primary screen's working area.</summary>
        Public Sub SetDispPM(ByVal poForm As Form)
            Dim loArea As Rectangle = Screen.PrimaryScreen.WorkingArea
            poForm.Size = New Size(Math.Min(poForm.Width, loArea.Width), Math.Min(poForm.Height, loArea.Height))
            poForm.Location = New Point(loArea.Left + (loArea.Width - poForm.Width) \ 2, loArea.Top + (loArea.Height - poForm.Height) \ 2)
        End Sub
    End Module

End Namespace
