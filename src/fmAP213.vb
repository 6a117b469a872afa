' Declares the controls and fields of a Windows Forms window built with C1 FlexGrid, sizer and
' docking-tab components. The layout has top, bottom and main panels, title and status labels, and
' a timer. A three-page docking tab holds a classic FlexGrid plus the report buttons, text boxes
' and option checkboxes. The Dispose override releases the designer's component container before
' handing off to the base form. The class also keeps a few per-instance string fields and a
' print-form reference alongside the controls.
Imports System.Threading
Imports ADODB
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class fmAP213
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base class still disposes the form even if releasing the
        ' component container throws.
        Try
            ' When disposing is False the call comes from finalization, so managed components are
            ' skipped. The Nothing check covers forms whose designer code never created a
            ' container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base disposal runs last, so the form's window handle and child controls are
            ' released after the component list.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses attach event handlers to these controls. Assigning a new
    ''' object to one of these fields moves those handlers to the new object.
    ''' </summary>
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents C1SizerLight1 As C1.Win.C1Sizer.C1SizerLight
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents lblMode As System.Windows.Forms.Label
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents lblProgID As System.Windows.Forms.Label
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    ''' <summary>
    ''' Despite its name, this field holds a C1DockingTab control rather than a single page. The
    ''' pages pag0, pag1 and pag2 are declared separately.
    ''' </summary>
    Friend WithEvents TabPage As C1.Win.C1Command.C1DockingTab
    Friend WithEvents pag0 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents fg0 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents pag1 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents cmdPOSCheckRpt3 As System.Windows.Forms.Button
    Friend WithEvents cmdPOSCheckRpt2 As System.Windows.Forms.Button
    Friend WithEvents cmdPOSCheckRpt1 As System.Windows.Forms.Button
    Friend WithEvents cmdPrintA As System.Windows.Forms.Button
    Friend WithEvents chkTblName As System.Windows.Forms.CheckBox
    Friend WithEvents chkTotalOnly As System.Windows.Forms.CheckBox
    Friend WithEvents cmdPrintS As System.Windows.Forms.Button
    Friend WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents cmdCasher As System.Windows.Forms.Button
    Friend WithEvents txtCasher As System.Windows.Forms.TextBox
    Friend WithEvents cmdPOSID As System.Windows.Forms.Button
    Friend WithEvents lblPOSID As System.Windows.Forms.Label
    Friend WithEvents txtNewShiftID As System.Windows.Forms.TextBox
    Friend WithEvents lbl02 As System.Windows.Forms.Label
    Friend WithEvents txtNewShiftName As System.Windows.Forms.TextBox
    Friend WithEvents lbl01 As System.Windows.Forms.Label
    Friend WithEvents txtOpDate As System.Windows.Forms.TextBox
    Friend WithEvents cmdPOSShiftRpt As System.Windows.Forms.Button
    Friend WithEvents lbl04 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents lbl03 As System.Windows.Forms.Label
    Friend WithEvents chkFreeList As System.Windows.Forms.CheckBox
    Friend WithEvents chkReturnList As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrice2AdjustAmt As System.Windows.Forms.CheckBox
    Friend WithEvents chkPayType3NI As System.Windows.Forms.CheckBox
    Friend WithEvents chkFreeAmt2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkCountS1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrintItemCodeType As System.Windows.Forms.CheckBox
    Friend WithEvents chkInvoiceSum As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrintCashCount As System.Windows.Forms.CheckBox
    Friend WithEvents chkNoReport As System.Windows.Forms.CheckBox
    Friend WithEvents chkNoPreview As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrintTblType As System.Windows.Forms.CheckBox
    Friend WithEvents chkNoDeptTotal As System.Windows.Forms.CheckBox
    Friend WithEvents chkNoDiscountDetail As System.Windows.Forms.CheckBox
    Friend WithEvents pag2 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

    ''' <summary>
    ''' Class-level Dim declarations are Private in Visual Basic. These strings have no initializer,
    ''' so each one starts as Nothing for every new form instance.
    ''' </summary>
    Dim msShiftReportCashCount As String
    ''' <summary>
    ''' This reference starts as Nothing, so any code using it must assign it first.
    ''' </summary>
    Private moPrintForm As frmVSPBlank
    Dim mvShiftReportByPOSID As String
    Dim mvShiftReportItemSum As String
    Dim mvShiftReportByCasher As String
    Dim msDRPrintFreeAmtSum As String
    Dim msDRInvoiceSum As String
End Class
