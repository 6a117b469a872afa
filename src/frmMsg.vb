''' <summary>A modal message window.</summary>
Public Class frmMsg
    Inherits Form

    Friend WithEvents lblMsg As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}
    ''' <summary>
    ''' DialogResult.OK makes a click on this button close the modal dialog by itself, so no Click
    ''' handler is needed.
    ''' </summary>
    Friend WithEvents cmdOK As New Button With {.Text = "OK", .Dock = DockStyle.Bottom, .Height = 40, .DialogResult = DialogResult.OK}

    Public Sub New()
        Me.ClientSize = New Size(420, 180)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.Controls.Add(lblMsg)
        Me.Controls.Add(cmdOK)
        ' Pressing Enter clicks cmdOK, which also closes the window.
        Me.AcceptButton = cmdOK
    End Sub

    ''' <summary>Shows psMessage until OK; pbTopMost keeps the window above the others.</summary>
    Public Shared Sub ShowMsg(ByVal psMessage As String, Optional ByVal psTitle As String = "", Optional ByVal pbTopMost As Boolean = False)
        ' ShowDialog hides the form without disposing it, so the Using block frees it once the
        ' user closes it.
        Using loForm As New frmMsg
            loForm.Text = psTitle
            loForm.lblMsg.Text = psMessage
            loForm.TopMost = pbTopMost
            loForm.ShowDialog()
        End Using
    End Sub
End Class
