Partial Class fmAP213
    Inherits System.Windows.Forms.Form

    '注意: 以下為 Windows 窗體設計工具所需的程序
    '可以使用 Windows 窗體設計工具進行修改
    '請不要使用程式碼編輯器進行修改
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fmAP213))
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.lblMsg = New System.Windows.Forms.Label()
        Me.lblMode = New System.Windows.Forms.Label()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.lblProgID = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.TabPage = New C1.Win.C1Command.C1DockingTab()
        Me.pag0 = New C1.Win.C1Command.C1DockingTabPage()
        Me.cmdPOSCheckRpt3 = New System.Windows.Forms.Button()
        Me.chkInvoiceSum = New System.Windows.Forms.CheckBox()
        Me.cmdPOSCheckRpt2 = New System.Windows.Forms.Button()
        Me.cmdPOSCheckRpt1 = New System.Windows.Forms.Button()
        Me.cmdPrintA = New System.Windows.Forms.Button()
        Me.chkTotalOnly = New System.Windows.Forms.CheckBox()
        Me.cmdPrintS = New System.Windows.Forms.Button()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.cmdCasher = New System.Windows.Forms.Button()
        Me.txtCasher = New System.Windows.Forms.TextBox()
        Me.cmdPOSID = New System.Windows.Forms.Button()
        Me.lblPOSID = New System.Windows.Forms.Label()
        Me.txtNewShiftID = New System.Windows.Forms.TextBox()
        Me.lbl02 = New System.Windows.Forms.Label()
        Me.txtNewShiftName = New System.Windows.Forms.TextBox()
        Me.lbl01 = New System.Windows.Forms.Label()
        Me.txtOpDate = New System.Windows.Forms.TextBox()
        Me.fg0 = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.pag1 = New C1.Win.C1Command.C1DockingTabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.chkFreeAmt2 = New System.Windows.Forms.CheckBox()
        Me.chkPayType3NI = New System.Windows.Forms.CheckBox()
        Me.lbl04 = New System.Windows.Forms.Label()
        Me.chkPrice2AdjustAmt = New System.Windows.Forms.CheckBox()
        Me.chkPrintItemCodeType = New System.Windows.Forms.CheckBox()
        Me.chkTblName = New System.Windows.Forms.CheckBox()
        Me.chkNoReport = New System.Windows.Forms.CheckBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.lbl03 = New System.Windows.Forms.Label()
        Me.cmdPOSShiftRpt = New System.Windows.Forms.Button()
        Me.chkReturnList = New System.Windows.Forms.CheckBox()
        Me.chkCountS1 = New System.Windows.Forms.CheckBox()
        Me.chkPrintCashCount = New System.Windows.Forms.CheckBox()
        Me.chkNoPreview = New System.Windows.Forms.CheckBox()
        Me.chkPrintTblType = New System.Windows.Forms.CheckBox()
        Me.chkNoDeptTotal = New System.Windows.Forms.CheckBox()
        Me.chkFreeList = New System.Windows.Forms.CheckBox()
        Me.chkNoDiscountDetail = New System.Windows.Forms.CheckBox()
        Me.pag2 = New C1.Win.C1Command.C1DockingTabPage()
        Me.C1SizerLight1 = New C1.Win.C1Sizer.C1SizerLight(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.pnlBottom.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        CType(Me.TabPage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage.SuspendLayout()
        Me.pag0.SuspendLayout()
        CType(Me.fg0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pag1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.C1SizerLight1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlBottom
        '
        Me.pnlBottom.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.pnlBottom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBottom.Controls.Add(Me.lblMsg)
        Me.pnlBottom.Controls.Add(Me.lblMode)
        Me.pnlBottom.Controls.Add(Me.cmdExit)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 529)
        Me.pnlBottom.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(792, 41)
        Me.pnlBottom.TabIndex = 1
        '
        'lblMsg
        '
        Me.lblMsg.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblMsg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMsg.Font = New System.Drawing.Font("新細明體", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblMsg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMsg.Location = New System.Drawing.Point(200, 3)
        Me.lblMsg.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(400, 35)
        Me.lblMsg.TabIndex = 12
        Me.lblMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMode
        '
        Me.lblMode.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblMode.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMode.Location = New System.Drawing.Point(9, 9)
        Me.lblMode.Name = "lblMode"
        Me.lblMode.Size = New System.Drawing.Size(146, 26)
        Me.lblMode.TabIndex = 11
        Me.lblMode.Text = "lblMode"
        Me.lblMode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(680, 1)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(108, 35)
        Me.cmdExit.TabIndex = 10
        Me.cmdExit.Text = "結束"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.pnlTop.Controls.Add(Me.lblDate)
        Me.pnlTop.Controls.Add(Me.lblProgID)
        Me.pnlTop.Controls.Add(Me.lblTitle)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(792, 40)
        Me.pnlTop.TabIndex = 2
        '
        'lblDate
        '
        Me.lblDate.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblDate.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDate.Location = New System.Drawing.Point(643, 6)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(146, 26)
        Me.lblDate.TabIndex = 2
        Me.lblDate.Text = "2014-09-11"
        Me.lblDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblProgID
        '
        Me.lblProgID.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblProgID.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgID.Location = New System.Drawing.Point(12, 9)
        Me.lblProgID.Name = "lblProgID"
        Me.lblProgID.Size = New System.Drawing.Size(110, 26)
        Me.lblProgID.TabIndex = 1
        Me.lblProgID.Text = "AP213"
        Me.lblProgID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTitle
        '
        Me.lblTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTitle.Font = New System.Drawing.Font("新細明體", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Location = New System.Drawing.Point(250, 1)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(300, 35)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "補印交班表"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.pnlMain.Controls.Add(Me.TabPage)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 40)
        Me.pnlMain.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(792, 530)
        Me.pnlMain.TabIndex = 3
        '
        'TabPage
        '
        Me.TabPage.Controls.Add(Me.pag0)
        Me.TabPage.Controls.Add(Me.pag1)
        Me.TabPage.Controls.Add(Me.pag2)
        Me.TabPage.Font = New System.Drawing.Font("Tahoma", 12.25!)
        Me.TabPage.ItemSize = New System.Drawing.Size(120, 36)
        Me.TabPage.Location = New System.Drawing.Point(2, 3)
        Me.TabPage.Name = "TabPage"
        Me.TabPage.Size = New System.Drawing.Size(787, 490)
        Me.TabPage.TabIndex = 3
        Me.TabPage.TabsSpacing = 1
        Me.TabPage.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2007
        Me.TabPage.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2010Black
        '
        'pag0
        '
        Me.pag0.CaptionText = "TabPage1"
        Me.pag0.Controls.Add(Me.cmdPOSCheckRpt3)
        Me.pag0.Controls.Add(Me.chkInvoiceSum)
        Me.pag0.Controls.Add(Me.cmdPOSCheckRpt2)
        Me.pag0.Controls.Add(Me.cmdPOSCheckRpt1)
        Me.pag0.Controls.Add(Me.cmdPrintA)
        Me.pag0.Controls.Add(Me.chkTotalOnly)
        Me.pag0.Controls.Add(Me.cmdPrintS)
        Me.pag0.Controls.Add(Me.cmdPrint)
        Me.pag0.Controls.Add(Me.cmdCasher)
        Me.pag0.Controls.Add(Me.txtCasher)
        Me.pag0.Controls.Add(Me.cmdPOSID)
        Me.pag0.Controls.Add(Me.lblPOSID)
        Me.pag0.Controls.Add(Me.txtNewShiftID)
        Me.pag0.Controls.Add(Me.lbl02)
        Me.pag0.Controls.Add(Me.txtNewShiftName)
        Me.pag0.Controls.Add(Me.lbl01)
        Me.pag0.Controls.Add(Me.txtOpDate)
        Me.pag0.Controls.Add(Me.fg0)
        Me.pag0.Location = New System.Drawing.Point(1, 39)
        Me.pag0.Name = "pag0"
        Me.pag0.Size = New System.Drawing.Size(785, 450)
        Me.pag0.TabIndex = 0
        Me.pag0.Text = "交班表設定"
        '
        'cmdPOSCheckRpt3
        '
        Me.cmdPOSCheckRpt3.Font = New System.Drawing.Font("Tahoma", 12.25!)
        Me.cmdPOSCheckRpt3.Location = New System.Drawing.Point(582, 375)
        Me.cmdPOSCheckRpt3.Name = "cmdPOSCheckRpt3"
        Me.cmdPOSCheckRpt3.Size = New System.Drawing.Size(146, 51)
        Me.cmdPOSCheckRpt3.TabIndex = 75
        Me.cmdPOSCheckRpt3.Text = "人員收銀表"
        Me.cmdPOSCheckRpt3.UseVisualStyleBackColor = True
        '
        'chkInvoiceSum
        '
        Me.chkInvoiceSum.AutoSize = True
        Me.chkInvoiceSum.BackColor = System.Drawing.SystemColors.Control
        Me.chkInvoiceSum.Location = New System.Drawing.Point(514, 415)
        Me.chkInvoiceSum.Name = "chkInvoiceSum"
        Me.chkInvoiceSum.Size = New System.Drawing.Size(165, 25)
        Me.chkInvoiceSum.TabIndex = 6
        Me.chkInvoiceSum.Text = "列印發票彙總資料"
        Me.chkInvoiceSum.UseVisualStyleBackColor = False
        Me.chkInvoiceSum.Visible = False
        '
        'cmdPOSCheckRpt2
        '
        Me.cmdPOSCheckRpt2.Font = New System.Drawing.Font("Tahoma", 12.25!)
        Me.cmdPOSCheckRpt2.Location = New System.Drawing.Point(361, 375)
        Me.cmdPOSCheckRpt2.Name = "cmdPOSCheckRpt2"
        Me.cmdPOSCheckRpt2.Size = New System.Drawing.Size(151, 51)
        Me.cmdPOSCheckRpt2.TabIndex = 74
        Me.cmdPOSCheckRpt2.Text = "本機人員收銀表"
        Me.cmdPOSCheckRpt2.UseVisualStyleBackColor = True
        Me.cmdPOSCheckRpt2.Visible = False
        '
        'cmdPOSCheckRpt1
        '
        Me.cmdPOSCheckRpt1.Font = New System.Drawing.Font("Tahoma", 12.25!)
        Me.cmdPOSCheckRpt1.Location = New System.Drawing.Point(201, 375)
        Me.cmdPOSCheckRpt1.Name = "cmdPOSCheckRpt1"
        Me.cmdPOSCheckRpt1.Size = New System.Drawing.Size(151, 51)
        Me.cmdPOSCheckRpt1.TabIndex = 73
        Me.cmdPOSCheckRpt1.Text = "本機各班收銀表"
        Me.cmdPOSCheckRpt1.UseVisualStyleBackColor = True
        Me.cmdPOSCheckRpt1.Visible = False
        '
        'cmdPrintA
        '
        Me.cmdPrintA.Font = New System.Drawing.Font("Tahoma", 12.25!)
        Me.cmdPrintA.Location = New System.Drawing.Point(41, 375)
        Me.cmdPrintA.Name = "cmdPrintA"
        Me.cmdPrintA.Size = New System.Drawing.Size(151, 51)
        Me.cmdPrintA.TabIndex = 72
        Me.cmdPrintA.Text = "帳單桌次明細表 (TM88)"
        Me.cmdPrintA.UseVisualStyleBackColor = True
        Me.cmdPrintA.Visible = False
        '
        'chkTotalOnly
        '
        Me.chkTotalOnly.AutoSize = True
        Me.chkTotalOnly.Font = New System.Drawing.Font("Tahoma", 12.25!)
        Me.chkTotalOnly.Location = New System.Drawing.Point(494, 245)
        Me.chkTotalOnly.Name = "chkTotalOnly"
        Me.chkTotalOnly.Size = New System.Drawing.Size(97, 25)
        Me.chkTotalOnly.TabIndex = 70
        Me.chkTotalOnly.Text = "只印總計"
        Me.chkTotalOnly.UseVisualStyleBackColor = True
        '
        'cmdPrintS
        '
        Me.cmdPrintS.Font = New System.Drawing.Font("Tahoma", 12.25!)
        Me.cmdPrintS.Location = New System.Drawing.Point(635, 156)
        Me.cmdPrintS.Name = "cmdPrintS"
        Me.cmdPrintS.Size = New System.Drawing.Size(126, 56)
        Me.cmdPrintS.TabIndex = 69
        Me.cmdPrintS.Text = "8cm列印"
        Me.cmdPrintS.UseVisualStyleBackColor = True
        '
        'cmdPrint
        '
        Me.cmdPrint.Font = New System.Drawing.Font("Tahoma", 12.25!)
        Me.cmdPrint.Location = New System.Drawing.Point(491, 156)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(126, 56)
        Me.cmdPrint.TabIndex = 68
        Me.cmdPrint.Text = "列印(A4報表)"
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'cmdCasher
        '
        Me.cmdCasher.Font = New System.Drawing.Font("Tahoma", 12.25!)
        Me.cmdCasher.Location = New System.Drawing.Point(491, 98)
        Me.cmdCasher.Name = "cmdCasher"
        Me.cmdCasher.Size = New System.Drawing.Size(107, 29)
        Me.cmdCasher.TabIndex = 67
        Me.cmdCasher.Text = "設定收銀員"
        Me.cmdCasher.UseVisualStyleBackColor = True
        '
        'txtCasher
        '
        Me.txtCasher.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtCasher.Font = New System.Drawing.Font("新細明體", 12.0!)
        Me.txtCasher.Location = New System.Drawing.Point(604, 98)
        Me.txtCasher.Name = "txtCasher"
        Me.txtCasher.ReadOnly = True
        Me.txtCasher.Size = New System.Drawing.Size(104, 27)
        Me.txtCasher.TabIndex = 66
        Me.txtCasher.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmdPOSID
        '
        Me.cmdPOSID.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdPOSID.Location = New System.Drawing.Point(409, 19)
        Me.cmdPOSID.Name = "cmdPOSID"
        Me.cmdPOSID.Size = New System.Drawing.Size(138, 52)
        Me.cmdPOSID.TabIndex = 65
        Me.cmdPOSID.Text = "工作站代號:"
        Me.cmdPOSID.UseVisualStyleBackColor = False
        '
        'lblPOSID
        '
        Me.lblPOSID.BackColor = System.Drawing.SystemColors.Control
        Me.lblPOSID.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPOSID.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblPOSID.Location = New System.Drawing.Point(553, 36)
        Me.lblPOSID.Name = "lblPOSID"
        Me.lblPOSID.Size = New System.Drawing.Size(192, 30)
        Me.lblPOSID.TabIndex = 64
        Me.lblPOSID.Text = "工作站代號:"
        '
        'txtNewShiftID
        '
        Me.txtNewShiftID.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtNewShiftID.Font = New System.Drawing.Font("新細明體", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.txtNewShiftID.Location = New System.Drawing.Point(142, 52)
        Me.txtNewShiftID.Name = "txtNewShiftID"
        Me.txtNewShiftID.ReadOnly = True
        Me.txtNewShiftID.Size = New System.Drawing.Size(41, 30)
        Me.txtNewShiftID.TabIndex = 63
        Me.txtNewShiftID.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbl02
        '
        Me.lbl02.Font = New System.Drawing.Font("新細明體", 14.0!)
        Me.lbl02.Location = New System.Drawing.Point(37, 60)
        Me.lbl02.Name = "lbl02"
        Me.lbl02.Size = New System.Drawing.Size(98, 19)
        Me.lbl02.TabIndex = 62
        Me.lbl02.Text = "目前班別:"
        '
        'txtNewShiftName
        '
        Me.txtNewShiftName.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtNewShiftName.Font = New System.Drawing.Font("新細明體", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.txtNewShiftName.Location = New System.Drawing.Point(189, 52)
        Me.txtNewShiftName.Name = "txtNewShiftName"
        Me.txtNewShiftName.ReadOnly = True
        Me.txtNewShiftName.Size = New System.Drawing.Size(114, 30)
        Me.txtNewShiftName.TabIndex = 61
        Me.txtNewShiftName.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbl01
        '
        Me.lbl01.Font = New System.Drawing.Font("新細明體", 14.0!)
        Me.lbl01.Location = New System.Drawing.Point(37, 19)
        Me.lbl01.Name = "lbl01"
        Me.lbl01.Size = New System.Drawing.Size(98, 19)
        Me.lbl01.TabIndex = 60
        Me.lbl01.Text = "營業日期:"
        '
        'txtOpDate
        '
        Me.txtOpDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtOpDate.Font = New System.Drawing.Font("新細明體", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.txtOpDate.Location = New System.Drawing.Point(141, 16)
        Me.txtOpDate.Name = "txtOpDate"
        Me.txtOpDate.ReadOnly = True
        Me.txtOpDate.Size = New System.Drawing.Size(162, 30)
        Me.txtOpDate.TabIndex = 59
        Me.txtOpDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'fg0
        '
        Me.fg0.ColumnInfo = "10,0,0,0,0,130,Columns:"
        Me.fg0.ExtendLastCol = True
        Me.fg0.FixedCols = 0
        Me.fg0.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.fg0.Location = New System.Drawing.Point(41, 110)
        Me.fg0.Name = "fg0"
        Me.fg0.NodeClosedPicture = Nothing
        Me.fg0.NodeOpenPicture = Nothing
        Me.fg0.OutlineCol = -1
        Me.fg0.RowHeightMin = 30
        Me.fg0.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow
        Me.fg0.Size = New System.Drawing.Size(419, 243)
        Me.fg0.StyleInfo = resources.GetString("fg0.StyleInfo")
        Me.fg0.TabIndex = 21
        Me.fg0.TreeColor = System.Drawing.Color.DarkGray
        Me.fg0.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'pag1
        '
        Me.pag1.Controls.Add(Me.Panel1)
        Me.pag1.Controls.Add(Me.cmdPOSShiftRpt)
        Me.pag1.Controls.Add(Me.chkReturnList)
        Me.pag1.Controls.Add(Me.chkCountS1)
        Me.pag1.Controls.Add(Me.chkPrintCashCount)
        Me.pag1.Controls.Add(Me.chkNoPreview)
        Me.pag1.Controls.Add(Me.chkPrintTblType)
        Me.pag1.Controls.Add(Me.chkNoDeptTotal)
        Me.pag1.Controls.Add(Me.chkFreeList)
        Me.pag1.Controls.Add(Me.chkNoDiscountDetail)
        Me.pag1.Location = New System.Drawing.Point(1, 39)
        Me.pag1.Name = "pag1"
        Me.pag1.Size = New System.Drawing.Size(785, 450)
        Me.pag1.TabIndex = 1
        Me.pag1.Text = "列印選項"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.chkFreeAmt2)
        Me.Panel1.Controls.Add(Me.chkPayType3NI)
        Me.Panel1.Controls.Add(Me.lbl04)
        Me.Panel1.Controls.Add(Me.chkPrice2AdjustAmt)
        Me.Panel1.Controls.Add(Me.chkPrintItemCodeType)
        Me.Panel1.Controls.Add(Me.chkTblName)
        Me.Panel1.Controls.Add(Me.chkNoReport)
        Me.Panel1.Controls.Add(Me.TextBox1)
        Me.Panel1.Controls.Add(Me.lbl03)
        Me.Panel1.Location = New System.Drawing.Point(498, 204)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(279, 236)
        Me.Panel1.TabIndex = 72
        Me.Panel1.Visible = False
        '
        'chkFreeAmt2
        '
        Me.chkFreeAmt2.AutoSize = True
        Me.chkFreeAmt2.BackColor = System.Drawing.SystemColors.Control
        Me.chkFreeAmt2.ForeColor = System.Drawing.Color.Tomato
        Me.chkFreeAmt2.Location = New System.Drawing.Point(3, 36)
        Me.chkFreeAmt2.Name = "chkFreeAmt2"
        Me.chkFreeAmt2.Size = New System.Drawing.Size(199, 25)
        Me.chkFreeAmt2.TabIndex = 9
        Me.chkFreeAmt2.Text = "單項招待金額計入營收"
        Me.chkFreeAmt2.UseVisualStyleBackColor = False
        '
        'chkPayType3NI
        '
        Me.chkPayType3NI.AutoSize = True
        Me.chkPayType3NI.BackColor = System.Drawing.SystemColors.Control
        Me.chkPayType3NI.ForeColor = System.Drawing.Color.Tomato
        Me.chkPayType3NI.Location = New System.Drawing.Point(3, 77)
        Me.chkPayType3NI.Name = "chkPayType3NI"
        Me.chkPayType3NI.Size = New System.Drawing.Size(273, 25)
        Me.chkPayType3NI.TabIndex = 10
        Me.chkPayType3NI.Text = "公司招待金額不計營收(付款別3)"
        Me.chkPayType3NI.UseVisualStyleBackColor = False
        '
        'lbl04
        '
        Me.lbl04.AutoSize = True
        Me.lbl04.BackColor = System.Drawing.SystemColors.Control
        Me.lbl04.Font = New System.Drawing.Font("Tahoma", 11.5!)
        Me.lbl04.Location = New System.Drawing.Point(215, 162)
        Me.lbl04.Name = "lbl04"
        Me.lbl04.Size = New System.Drawing.Size(31, 19)
        Me.lbl04.TabIndex = 16
        Me.lbl04.Text = "碼)"
        '
        'chkPrice2AdjustAmt
        '
        Me.chkPrice2AdjustAmt.AutoSize = True
        Me.chkPrice2AdjustAmt.BackColor = System.Drawing.SystemColors.Control
        Me.chkPrice2AdjustAmt.ForeColor = System.Drawing.Color.Tomato
        Me.chkPrice2AdjustAmt.Location = New System.Drawing.Point(3, 5)
        Me.chkPrice2AdjustAmt.Name = "chkPrice2AdjustAmt"
        Me.chkPrice2AdjustAmt.Size = New System.Drawing.Size(165, 25)
        Me.chkPrice2AdjustAmt.TabIndex = 11
        Me.chkPrice2AdjustAmt.Text = "統計抵用價營業額"
        Me.chkPrice2AdjustAmt.UseVisualStyleBackColor = False
        '
        'chkPrintItemCodeType
        '
        Me.chkPrintItemCodeType.AutoSize = True
        Me.chkPrintItemCodeType.BackColor = System.Drawing.SystemColors.Control
        Me.chkPrintItemCodeType.Location = New System.Drawing.Point(3, 133)
        Me.chkPrintItemCodeType.Name = "chkPrintItemCodeType"
        Me.chkPrintItemCodeType.Size = New System.Drawing.Size(199, 25)
        Me.chkPrintItemCodeType.TabIndex = 7
        Me.chkPrintItemCodeType.Text = "依代碼類別統計營業額"
        Me.chkPrintItemCodeType.UseVisualStyleBackColor = False
        '
        'chkTblName
        '
        Me.chkTblName.AutoSize = True
        Me.chkTblName.Font = New System.Drawing.Font("Tahoma", 12.25!)
        Me.chkTblName.Location = New System.Drawing.Point(3, 204)
        Me.chkTblName.Name = "chkTblName"
        Me.chkTblName.Size = New System.Drawing.Size(97, 25)
        Me.chkTblName.TabIndex = 71
        Me.chkTblName.Text = "列印桌號"
        Me.chkTblName.UseVisualStyleBackColor = True
        '
        'chkNoReport
        '
        Me.chkNoReport.AutoSize = True
        Me.chkNoReport.BackColor = System.Drawing.SystemColors.Control
        Me.chkNoReport.ForeColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.chkNoReport.Location = New System.Drawing.Point(3, 102)
        Me.chkNoReport.Name = "chkNoReport"
        Me.chkNoReport.Size = New System.Drawing.Size(131, 25)
        Me.chkNoReport.TabIndex = 4
        Me.chkNoReport.Text = "交班時不印表"
        Me.chkNoReport.UseVisualStyleBackColor = False
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(182, 158)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(29, 27)
        Me.TextBox1.TabIndex = 15
        '
        'lbl03
        '
        Me.lbl03.AutoSize = True
        Me.lbl03.BackColor = System.Drawing.SystemColors.Control
        Me.lbl03.Font = New System.Drawing.Font("Tahoma", 11.5!)
        Me.lbl03.Location = New System.Drawing.Point(66, 161)
        Me.lbl03.Name = "lbl03"
        Me.lbl03.Size = New System.Drawing.Size(111, 19)
        Me.lbl03.TabIndex = 14
        Me.lbl03.Text = "(依菜式代碼前"
        '
        'cmdPOSShiftRpt
        '
        Me.cmdPOSShiftRpt.BackColor = System.Drawing.Color.Silver
        Me.cmdPOSShiftRpt.Font = New System.Drawing.Font("Tahoma", 12.25!)
        Me.cmdPOSShiftRpt.Location = New System.Drawing.Point(131, 335)
        Me.cmdPOSShiftRpt.Name = "cmdPOSShiftRpt"
        Me.cmdPOSShiftRpt.Size = New System.Drawing.Size(126, 62)
        Me.cmdPOSShiftRpt.TabIndex = 70
        Me.cmdPOSShiftRpt.Text = "門市交班表"
        Me.cmdPOSShiftRpt.UseVisualStyleBackColor = False
        Me.cmdPOSShiftRpt.Visible = False
        '
        'chkReturnList
        '
        Me.chkReturnList.AutoSize = True
        Me.chkReturnList.BackColor = System.Drawing.SystemColors.Control
        Me.chkReturnList.Location = New System.Drawing.Point(33, 157)
        Me.chkReturnList.Name = "chkReturnList"
        Me.chkReturnList.Size = New System.Drawing.Size(131, 25)
        Me.chkReturnList.TabIndex = 12
        Me.chkReturnList.Text = "列印退單明細"
        Me.chkReturnList.UseVisualStyleBackColor = False
        '
        'chkCountS1
        '
        Me.chkCountS1.AutoSize = True
        Me.chkCountS1.BackColor = System.Drawing.SystemColors.Control
        Me.chkCountS1.Location = New System.Drawing.Point(33, 29)
        Me.chkCountS1.Name = "chkCountS1"
        Me.chkCountS1.Size = New System.Drawing.Size(263, 25)
        Me.chkCountS1.TabIndex = 8
        Me.chkCountS1.Text = "列印重要單品統計(S1/ST/SN/!)"
        Me.chkCountS1.UseVisualStyleBackColor = False
        '
        'chkPrintCashCount
        '
        Me.chkPrintCashCount.AutoSize = True
        Me.chkPrintCashCount.BackColor = System.Drawing.SystemColors.Control
        Me.chkPrintCashCount.Location = New System.Drawing.Point(233, 281)
        Me.chkPrintCashCount.Name = "chkPrintCashCount"
        Me.chkPrintCashCount.Size = New System.Drawing.Size(114, 25)
        Me.chkPrintCashCount.TabIndex = 5
        Me.chkPrintCashCount.Text = "列印點鈔表"
        Me.chkPrintCashCount.UseVisualStyleBackColor = False
        Me.chkPrintCashCount.Visible = False
        '
        'chkNoPreview
        '
        Me.chkNoPreview.AutoSize = True
        Me.chkNoPreview.BackColor = System.Drawing.SystemColors.Control
        Me.chkNoPreview.Location = New System.Drawing.Point(387, 29)
        Me.chkNoPreview.Name = "chkNoPreview"
        Me.chkNoPreview.Size = New System.Drawing.Size(131, 25)
        Me.chkNoPreview.TabIndex = 3
        Me.chkNoPreview.Text = "交班時不預覽"
        Me.chkNoPreview.UseVisualStyleBackColor = False
        '
        'chkPrintTblType
        '
        Me.chkPrintTblType.AutoSize = True
        Me.chkPrintTblType.BackColor = System.Drawing.SystemColors.Control
        Me.chkPrintTblType.Location = New System.Drawing.Point(33, 95)
        Me.chkPrintTblType.Name = "chkPrintTblType"
        Me.chkPrintTblType.Size = New System.Drawing.Size(165, 25)
        Me.chkPrintTblType.TabIndex = 2
        Me.chkPrintTblType.Text = "列印桌號類別統計"
        Me.chkPrintTblType.UseVisualStyleBackColor = False
        '
        'chkNoDeptTotal
        '
        Me.chkNoDeptTotal.AutoSize = True
        Me.chkNoDeptTotal.BackColor = System.Drawing.SystemColors.Control
        Me.chkNoDeptTotal.Location = New System.Drawing.Point(33, 60)
        Me.chkNoDeptTotal.Name = "chkNoDeptTotal"
        Me.chkNoDeptTotal.Size = New System.Drawing.Size(148, 25)
        Me.chkNoDeptTotal.TabIndex = 1
        Me.chkNoDeptTotal.Text = "不印部門別統計"
        Me.chkNoDeptTotal.UseVisualStyleBackColor = False
        '
        'chkFreeList
        '
        Me.chkFreeList.AutoSize = True
        Me.chkFreeList.BackColor = System.Drawing.SystemColors.Control
        Me.chkFreeList.Location = New System.Drawing.Point(33, 219)
        Me.chkFreeList.Name = "chkFreeList"
        Me.chkFreeList.Size = New System.Drawing.Size(131, 25)
        Me.chkFreeList.TabIndex = 13
        Me.chkFreeList.Text = "列印招待明細"
        Me.chkFreeList.UseVisualStyleBackColor = False
        '
        'chkNoDiscountDetail
        '
        Me.chkNoDiscountDetail.AutoSize = True
        Me.chkNoDiscountDetail.BackColor = System.Drawing.SystemColors.Control
        Me.chkNoDiscountDetail.Location = New System.Drawing.Point(33, 188)
        Me.chkNoDiscountDetail.Name = "chkNoDiscountDetail"
        Me.chkNoDiscountDetail.Size = New System.Drawing.Size(182, 25)
        Me.chkNoDiscountDetail.TabIndex = 0
        Me.chkNoDiscountDetail.Text = "不列印折扣類別統計"
        Me.chkNoDiscountDetail.UseVisualStyleBackColor = False
        '
        'pag2
        '
        Me.pag2.Location = New System.Drawing.Point(1, 39)
        Me.pag2.Name = "pag2"
        Me.pag2.Size = New System.Drawing.Size(785, 450)
        Me.pag2.TabIndex = 2
        Me.pag2.Text = "特別報表"
        '
        'C1SizerLight1
        '
        Me.C1SizerLight1.Enabled = False
        Me.C1SizerLight1.ResizeFonts = False
        Me.C1SizerLight1.SetAutoResize(Me, False)
        '
        'Timer1
        '
        '
        'fmAP213
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(792, 570)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.pnlTop)
        Me.Font = New System.Drawing.Font("新細明體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MinimizeBox = False
        Me.Name = "fmAP213"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "fmMain"
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        CType(Me.TabPage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage.ResumeLayout(False)
        Me.pag0.ResumeLayout(False)
        Me.pag0.PerformLayout()
        CType(Me.fg0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pag1.ResumeLayout(False)
        Me.pag1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.C1SizerLight1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
