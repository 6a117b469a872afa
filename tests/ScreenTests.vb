''' <summary>
''' Drives fmAP213 as a user would and shares two helpers with the other test classes. TypeInto
''' answers the text prompt a form action opens, and OpenWithShift gives a form with a shift already
''' entered. The tests fake clicks on the shift grid and the date box, check the option panel
''' toggle, and print each report layout. They read results back from the form's text boxes and
''' lblMsg, or from the lines PrintReport captures.
''' </summary>
Public Class ScreenTests
    <Fact>
    Public Sub ClickOnSecondShiftRow_FillsShiftBoxes()
        ResetData()
        Using f As fmAP213 = OpenMain()
            ' With RowHeightMin 20 this click lands at y = 45, and 45 \ 20 = 2 picks grid row 2,
            ' the second shift. The later click at y = 5 lands on header row 0, which must leave
            ' the boxes unchanged.
            Raise(f.fg0, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 20, f.fg0.RowHeightMin * 2 + 5, 0))
            Raise(f.fg0, "OnClick")
            Assert.Equal("2", f.txtNewShiftID.Text)
            Assert.Equal("晚班", f.txtNewShiftName.Text)
            Raise(f.fg0, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 20, 5, 0))
            Raise(f.fg0, "OnClick")
            Assert.Equal("2", f.txtNewShiftID.Text)
        End Using
    End Sub

    ''' <summary>Runs poAction and types psText into the InputBox that it opens.</summary>
    Friend Shared Sub TypeInto(ByVal poAction As Action, ByVal psText As String)
        Answer(Of Form)(poAction,
                        Sub(box)
                            ' The handler is also handed the main form, which must be skipped.
                            If TypeOf box Is fmAP213 Then Return
                            ' Takes the first TextBox found on the prompt itself or one container
                            ' down, so a prompt must hold one there. It also needs an
                            ' AcceptButton.
                            box.Controls.OfType(Of TextBox)().Concat(box.Controls.Cast(Of Control).SelectMany(Function(c) c.Controls.OfType(Of TextBox)())).First().Text = psText
                            CType(box.AcceptButton, Button).PerformClick()
                        End Sub)
    End Sub

    <Fact>
    Public Sub DoubleClickOnOpDate_TakesADateAndRefusesOtherText()
        ResetData()
        Using f As fmAP213 = OpenMain()
            TypeInto(Sub() Raise(f.txtOpDate, "OnDoubleClick"), "2026/12/1")
            ' The typed 2026/12/1 comes back normalised to yyyy-MM-dd.
            Assert.Equal("2026-12-01", f.txtOpDate.Text)
            TypeInto(Sub() Raise(f.txtOpDate, "OnDoubleClick"), "abc")
            ' Text that is not a date leaves the previous date in place, and the message quotes
            ' the rejected text.
            Assert.Equal("2026-12-01", f.txtOpDate.Text)
            Assert.Contains("abc", f.lblMsg.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ClickOnTitle_TogglesTheHiddenOptions()
        ResetData()
        Using f As fmAP213 = OpenMain()
            f.TabPage.SelectedIndex = 1
            Application.DoEvents()
            ' Panel1 starts hidden on the second tab, and each title click flips it.
            Assert.False(f.Panel1.Visible)
            Raise(f.lblTitle, "OnClick")
            Assert.True(f.Panel1.Visible)
            Raise(f.lblTitle, "OnClick")
            Assert.False(f.Panel1.Visible)
        End Using
    End Sub

    ''' <summary>fmAP213 with shift psShiftID chosen as a click on its row does.</summary>
    Friend Shared Function OpenWithShift(ByVal psShiftID As String) As fmAP213
        Dim f As fmAP213 = OpenMain()
        f.txtNewShiftID.Text = psShiftID
        Return f
    End Function

    <Fact>
    Public Sub PrintA4_ShowsTheShiftFigures()
        ResetData()
        Using f As fmAP213 = OpenWithShift("1")
            Dim loLines = PrintReport(Sub() f.cmdPrint.PerformClick())
            Assert.Contains("A-廚房#1,000#67%", loLines)
            Assert.Contains("B部門#500#33%", loLines)
            Assert.Contains("1,500", LineOf(loLines, "各部門合計"))
            Assert.Contains("1,500", LineOf(loLines, "營收總額"))
            Assert.Contains("-100", LineOf(loLines, "折價合計"))
            Assert.Contains("1,400", LineOf(loLines, "營收淨額"))
            Assert.Contains("帳單共2筆", LineOf(loLines, "總客數:5"))
            ' For shift 1, 1,500 gross less the 100 discount gives 1,400 net, paid as 900 cash
            ' plus 500 card. S1-0000002 is the card check, with 0 cash.
            Assert.Contains("  現金收入#900", loLines)
            Assert.Contains("信用卡#500", loLines)
            Assert.Contains("S1-0000002#500#0#信用卡", loLines)
            Assert.Empty(ErrorLines())
        End Using
    End Sub

    <Fact>
    Public Sub Print_WithoutShiftPrintsNothing()
        ResetData()
        Using f As fmAP213 = OpenMain()
            ' Without a shift nothing prints and lblMsg asks for one.
            Assert.Empty(PrintReport(Sub() f.cmdPrint.PerformClick()))
            Assert.Equal("請選擇班別", f.lblMsg.Text)
            f.txtOpDate.Text = ""
            Assert.Empty(PrintReport(Sub() f.cmdPrintS.PerformClick()))
            ' With both the shift and the date empty, cmdPrintS reports the date.
            Assert.Equal("請選擇營業日期", f.lblMsg.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Print8cm_WarnsOfTheMissingPrinterThenPrints()
        ResetData()
        ' The printer name is stored under AP7/KP through SaveSetting. The test expects a warning
        ' that it is not set up, and then the 8cm report anyway.
        SaveSetting("AP7", "KP", "CPrinter", "TM88")
        Using f As fmAP213 = OpenWithShift("1")
            Dim loLines As List(Of String) = Nothing
            ' Answer collects each frmMsg the action opens; exactly one is expected.
            Dim loMsgs = Answer(Of frmMsg)(Sub() loLines = PrintReport(Sub() f.cmdPrintS.PerformClick()))
            Assert.Equal("8cm出單機未設定:TM88", loMsgs.Single().lblMsg.Text)
            Assert.Contains("單號#結帳額#現金額#付款別", loLines)
            Assert.Contains("1,400", LineOf(loLines, "營收淨額"))
        End Using
    End Sub

    <Fact>
    Public Sub Print58mm_TakesTheNarrowReport()
        ResetData()
        Using f As fmAP213 = OpenWithShift("1")
            Dim loLines = Print58mm(f)
            Assert.Contains("單號#結帳額#付款別", loLines)
            Assert.Contains("0001#900", loLines)
            Assert.Contains("1,400", LineOf(loLines, "營收淨額"))
            Assert.Contains("營業總金額#1,400", loLines)
            Assert.Empty(ErrorLines())
        End Using
    End Sub
End Class
