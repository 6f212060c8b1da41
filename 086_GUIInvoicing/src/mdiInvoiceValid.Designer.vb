<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class mdiInvoiceValid
    Inherits GGlobal.GAbstractFormMDI
	
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents lblAmountRest As System.Windows.Forms.Label
	Public WithEvents lblAmountResteuro As System.Windows.Forms.Label
    Public WithEvents fraAmountRest As System.Windows.Forms.GroupBox
	Public WithEvents picControl As System.Windows.Forms.PictureBox
	Public WithEvents lblGroupValue As System.Windows.Forms.Label
	Public WithEvents lblCustvalue As System.Windows.Forms.Label
	Public WithEvents lblGroup As System.Windows.Forms.Label
	Public WithEvents lblCustomer As System.Windows.Forms.Label
	Public WithEvents lblCode As System.Windows.Forms.Label
	Public WithEvents lblCodeValue As System.Windows.Forms.Label
    Public WithEvents fraId As System.Windows.Forms.GroupBox
	Public WithEvents mskDateDeb As GXMask.GMask
    Public WithEvents mskDateEnd As GXMask.GMask
	Public WithEvents lblEnd As System.Windows.Forms.Label
	Public WithEvents lblDeb As System.Windows.Forms.Label
    Public WithEvents FraPer As System.Windows.Forms.GroupBox
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdPrint As System.Windows.Forms.Button
	Public WithEvents lblEdit As System.Windows.Forms.Label
	Public WithEvents lblRef As System.Windows.Forms.Label
	Public WithEvents lblComment As System.Windows.Forms.Label
    Public WithEvents mskComment As GXMask.GMask
    Public WithEvents mskRef As GXMask.GMask
    Public WithEvents lblInvoiceTotalLbl As System.Windows.Forms.Label
	Public WithEvents lblPaymentTotalLbl As System.Windows.Forms.Label
	Public WithEvents lblPaymentTotal As System.Windows.Forms.Label
	Public WithEvents lblInvoiceTotal As System.Windows.Forms.Label
	Public WithEvents Frato As System.Windows.Forms.GroupBox
    Public WithEvents OptVoucher As System.Windows.Forms.RadioButton
    Public WithEvents optDate As System.Windows.Forms.RadioButton
    Public WithEvents optRef As System.Windows.Forms.RadioButton
    Public WithEvents chkTotal As System.Windows.Forms.CheckBox
    Public WithEvents FraDetail As System.Windows.Forms.GroupBox
	Public WithEvents mskFacDate As GXMask.GMask
	Public WithEvents lblPayDate As System.Windows.Forms.Label
	Public WithEvents lblPayDateV As System.Windows.Forms.Label
	Public WithEvents LblCreatedatevalue As System.Windows.Forms.Label
	Public WithEvents LblCreatedate As System.Windows.Forms.Label
	Public WithEvents lblFacDate As System.Windows.Forms.Label
	Public WithEvents lblValiddate As System.Windows.Forms.Label
	Public WithEvents lblValiddateV As System.Windows.Forms.Label
    Public WithEvents FraDate As System.Windows.Forms.GroupBox
	Public WithEvents _SSTab1_TabPage0 As System.Windows.Forms.TabPage
	Public WithEvents lblTaxValue As System.Windows.Forms.Label
	Public WithEvents lblTHValue As System.Windows.Forms.Label
	Public WithEvents lblTTCValue As System.Windows.Forms.Label
	Public WithEvents lblTTC As System.Windows.Forms.Label
	Public WithEvents lblTVA As System.Windows.Forms.Label
	Public WithEvents lblTH As System.Windows.Forms.Label
	Public WithEvents _SSTab1_TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents lblTTSP As System.Windows.Forms.Label
	Public WithEvents lblSalePayValue As System.Windows.Forms.Label
	Public WithEvents lblSalePay As System.Windows.Forms.Label
	Public WithEvents lblSalePayV As System.Windows.Forms.Label
	Public WithEvents lblTermValue As System.Windows.Forms.Label
	Public WithEvents lblTerm As System.Windows.Forms.Label
	Public WithEvents chkSaveSaleAmount As System.Windows.Forms.CheckBox
	Public WithEvents _SSTab1_TabPage2 As System.Windows.Forms.TabPage
	Public WithEvents mskPartialPayCom As GXMask.GMask
	Public WithEvents lblPartialPayV As System.Windows.Forms.Label
	Public WithEvents lblPartialPayCom As System.Windows.Forms.Label
	Public WithEvents lblPartialPay As System.Windows.Forms.Label
	Public WithEvents FraPartialPay As System.Windows.Forms.GroupBox
	Public WithEvents mskExtraCom As GXMask.GMask
	Public WithEvents lblExtraD As System.Windows.Forms.Label
	Public WithEvents lblExtraDV As System.Windows.Forms.Label
	Public WithEvents lblExtraCom As System.Windows.Forms.Label
    Public WithEvents FraExtraD As System.Windows.Forms.GroupBox
	Public WithEvents _SSTab1_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents SSTab1 As System.Windows.Forms.TabControl
	Public WithEvents lblAmount As System.Windows.Forms.Label
	Public WithEvents lblAmountEuro As System.Windows.Forms.Label
    Public WithEvents FraAmount As System.Windows.Forms.GroupBox
    Friend WithEvents ListID As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents ListSP As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mdiInvoiceValid))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.fraAmountRest = New System.Windows.Forms.GroupBox()
        Me.lblAmountRest = New System.Windows.Forms.Label()
        Me.lblAmountResteuro = New System.Windows.Forms.Label()
        Me.fraId = New System.Windows.Forms.GroupBox()
        Me.picControl = New System.Windows.Forms.PictureBox()
        Me.lblGroupValue = New System.Windows.Forms.Label()
        Me.lblCustvalue = New System.Windows.Forms.Label()
        Me.lblGroup = New System.Windows.Forms.Label()
        Me.lblCustomer = New System.Windows.Forms.Label()
        Me.lblCode = New System.Windows.Forms.Label()
        Me.lblCodeValue = New System.Windows.Forms.Label()
        Me.FraPer = New System.Windows.Forms.GroupBox()
        Me.mskDateDeb = New GXMask.GMask()
        Me.mskDateEnd = New GXMask.GMask()
        Me.lblEnd = New System.Windows.Forms.Label()
        Me.lblDeb = New System.Windows.Forms.Label()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.SSTab1 = New System.Windows.Forms.TabControl()
        Me._SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
        Me.lblEdit = New System.Windows.Forms.Label()
        Me.lblRef = New System.Windows.Forms.Label()
        Me.lblComment = New System.Windows.Forms.Label()
        Me.mskComment = New GXMask.GMask()
        Me.mskRef = New GXMask.GMask()
        Me.Frato = New System.Windows.Forms.GroupBox()
        Me.lblInvoiceTotalLbl = New System.Windows.Forms.Label()
        Me.lblPaymentTotalLbl = New System.Windows.Forms.Label()
        Me.lblPaymentTotal = New System.Windows.Forms.Label()
        Me.lblInvoiceTotal = New System.Windows.Forms.Label()
        Me.FraDetail = New System.Windows.Forms.GroupBox()
        Me.OptVoucher = New System.Windows.Forms.RadioButton()
        Me.optDate = New System.Windows.Forms.RadioButton()
        Me.optRef = New System.Windows.Forms.RadioButton()
        Me.chkTotal = New System.Windows.Forms.CheckBox()
        Me.FraDate = New System.Windows.Forms.GroupBox()
        Me.mskFacDate = New GXMask.GMask()
        Me.lblPayDate = New System.Windows.Forms.Label()
        Me.lblPayDateV = New System.Windows.Forms.Label()
        Me.LblCreatedatevalue = New System.Windows.Forms.Label()
        Me.LblCreatedate = New System.Windows.Forms.Label()
        Me.lblFacDate = New System.Windows.Forms.Label()
        Me.lblValiddate = New System.Windows.Forms.Label()
        Me.lblValiddateV = New System.Windows.Forms.Label()
        Me._SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
        Me.ListID = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.lblTaxValue = New System.Windows.Forms.Label()
        Me.lblTHValue = New System.Windows.Forms.Label()
        Me.lblTTCValue = New System.Windows.Forms.Label()
        Me.lblTTC = New System.Windows.Forms.Label()
        Me.lblTVA = New System.Windows.Forms.Label()
        Me.lblTH = New System.Windows.Forms.Label()
        Me._SSTab1_TabPage2 = New System.Windows.Forms.TabPage()
        Me.ListSP = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.lblTTSP = New System.Windows.Forms.Label()
        Me.lblSalePayValue = New System.Windows.Forms.Label()
        Me.lblSalePay = New System.Windows.Forms.Label()
        Me.lblSalePayV = New System.Windows.Forms.Label()
        Me.lblTermValue = New System.Windows.Forms.Label()
        Me.lblTerm = New System.Windows.Forms.Label()
        Me.chkSaveSaleAmount = New System.Windows.Forms.CheckBox()
        Me._SSTab1_TabPage3 = New System.Windows.Forms.TabPage()
        Me.FraPartialPay = New System.Windows.Forms.GroupBox()
        Me.mskPartialPayCom = New GXMask.GMask()
        Me.lblPartialPayV = New System.Windows.Forms.Label()
        Me.lblPartialPayCom = New System.Windows.Forms.Label()
        Me.lblPartialPay = New System.Windows.Forms.Label()
        Me.FraExtraD = New System.Windows.Forms.GroupBox()
        Me.mskExtraCom = New GXMask.GMask()
        Me.lblExtraD = New System.Windows.Forms.Label()
        Me.lblExtraDV = New System.Windows.Forms.Label()
        Me.lblExtraCom = New System.Windows.Forms.Label()
        Me.FraAmount = New System.Windows.Forms.GroupBox()
        Me.lblAmount = New System.Windows.Forms.Label()
        Me.lblAmountEuro = New System.Windows.Forms.Label()
        Me.fraAmountRest.SuspendLayout()
        Me.fraId.SuspendLayout()
        CType(Me.picControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraPer.SuspendLayout()
        CType(Me.mskDateDeb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDateEnd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1.SuspendLayout()
        Me._SSTab1_TabPage0.SuspendLayout()
        CType(Me.mskComment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskRef, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frato.SuspendLayout()
        Me.FraDetail.SuspendLayout()
        Me.FraDate.SuspendLayout()
        CType(Me.mskFacDate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._SSTab1_TabPage1.SuspendLayout()
        CType(Me.ListID, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._SSTab1_TabPage2.SuspendLayout()
        CType(Me.ListSP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._SSTab1_TabPage3.SuspendLayout()
        Me.FraPartialPay.SuspendLayout()
        CType(Me.mskPartialPayCom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraExtraD.SuspendLayout()
        CType(Me.mskExtraCom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraAmount.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraAmountRest
        '
        Me.fraAmountRest.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraAmountRest.BackColor = System.Drawing.SystemColors.Control
        Me.fraAmountRest.Controls.Add(Me.lblAmountRest)
        Me.fraAmountRest.Controls.Add(Me.lblAmountResteuro)
        Me.fraAmountRest.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAmountRest.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.fraAmountRest.Location = New System.Drawing.Point(606, 51)
        Me.fraAmountRest.Name = "fraAmountRest"
        Me.fraAmountRest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraAmountRest.Size = New System.Drawing.Size(176, 54)
        Me.fraAmountRest.TabIndex = 69
        Me.fraAmountRest.TabStop = False
        Me.fraAmountRest.Text = "A Facturer"
        '
        'lblAmountRest
        '
        Me.lblAmountRest.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAmountRest.BackColor = System.Drawing.SystemColors.Control
        Me.lblAmountRest.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAmountRest.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAmountRest.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblAmountRest.Location = New System.Drawing.Point(51, 16)
        Me.lblAmountRest.Name = "lblAmountRest"
        Me.lblAmountRest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAmountRest.Size = New System.Drawing.Size(116, 18)
        Me.lblAmountRest.TabIndex = 71
        Me.lblAmountRest.Text = "lblAmountRest"
        Me.lblAmountRest.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblAmountResteuro
        '
        Me.lblAmountResteuro.BackColor = System.Drawing.SystemColors.Control
        Me.lblAmountResteuro.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAmountResteuro.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAmountResteuro.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblAmountResteuro.Location = New System.Drawing.Point(16, 32)
        Me.lblAmountResteuro.Name = "lblAmountResteuro"
        Me.lblAmountResteuro.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAmountResteuro.Size = New System.Drawing.Size(151, 16)
        Me.lblAmountResteuro.TabIndex = 70
        Me.lblAmountResteuro.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraId
        '
        Me.fraId.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraId.BackColor = System.Drawing.SystemColors.Control
        Me.fraId.Controls.Add(Me.picControl)
        Me.fraId.Controls.Add(Me.lblGroupValue)
        Me.fraId.Controls.Add(Me.lblCustvalue)
        Me.fraId.Controls.Add(Me.lblGroup)
        Me.fraId.Controls.Add(Me.lblCustomer)
        Me.fraId.Controls.Add(Me.lblCode)
        Me.fraId.Controls.Add(Me.lblCodeValue)
        Me.fraId.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraId.Location = New System.Drawing.Point(6, 1)
        Me.fraId.Name = "fraId"
        Me.fraId.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraId.Size = New System.Drawing.Size(777, 49)
        Me.fraId.TabIndex = 25
        Me.fraId.TabStop = False
        Me.fraId.Text = "Identification"
        Me.fraId.UseCompatibleTextRendering = True
        '
        'picControl
        '
        Me.picControl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picControl.Cursor = System.Windows.Forms.Cursors.Default
        Me.picControl.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picControl.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picControl.Image = CType(resources.GetObject("picControl.Image"), System.Drawing.Image)
        Me.picControl.Location = New System.Drawing.Point(735, 12)
        Me.picControl.Name = "picControl"
        Me.picControl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picControl.Size = New System.Drawing.Size(32, 32)
        Me.picControl.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picControl.TabIndex = 26
        Me.picControl.TabStop = False
        '
        'lblGroupValue
        '
        Me.lblGroupValue.AutoSize = True
        Me.lblGroupValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblGroupValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblGroupValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroupValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblGroupValue.Location = New System.Drawing.Point(673, 24)
        Me.lblGroupValue.Name = "lblGroupValue"
        Me.lblGroupValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGroupValue.Size = New System.Drawing.Size(39, 16)
        Me.lblGroupValue.TabIndex = 32
        Me.lblGroupValue.Text = "code"
        '
        'lblCustvalue
        '
        Me.lblCustvalue.AutoSize = True
        Me.lblCustvalue.BackColor = System.Drawing.SystemColors.Control
        Me.lblCustvalue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCustvalue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCustvalue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblCustvalue.Location = New System.Drawing.Point(266, 24)
        Me.lblCustvalue.Name = "lblCustvalue"
        Me.lblCustvalue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCustvalue.Size = New System.Drawing.Size(39, 16)
        Me.lblCustvalue.TabIndex = 31
        Me.lblCustvalue.Text = "code"
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.BackColor = System.Drawing.SystemColors.Control
        Me.lblGroup.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblGroup.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGroup.Location = New System.Drawing.Point(565, 24)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGroup.Size = New System.Drawing.Size(103, 16)
        Me.lblGroup.TabIndex = 30
        Me.lblGroup.Text = "Groupe de titre :"
        '
        'lblCustomer
        '
        Me.lblCustomer.AutoSize = True
        Me.lblCustomer.BackColor = System.Drawing.SystemColors.Control
        Me.lblCustomer.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCustomer.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCustomer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCustomer.Location = New System.Drawing.Point(154, 24)
        Me.lblCustomer.Name = "lblCustomer"
        Me.lblCustomer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCustomer.Size = New System.Drawing.Size(76, 16)
        Me.lblCustomer.TabIndex = 29
        Me.lblCustomer.Text = "Calendrier :"
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCode.Location = New System.Drawing.Point(40, 24)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCode.Size = New System.Drawing.Size(46, 16)
        Me.lblCode.TabIndex = 28
        Me.lblCode.Text = "Code :"
        '
        'lblCodeValue
        '
        Me.lblCodeValue.AutoSize = True
        Me.lblCodeValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblCodeValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCodeValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCodeValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblCodeValue.Location = New System.Drawing.Point(96, 24)
        Me.lblCodeValue.Name = "lblCodeValue"
        Me.lblCodeValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCodeValue.Size = New System.Drawing.Size(39, 16)
        Me.lblCodeValue.TabIndex = 27
        Me.lblCodeValue.Text = "code"
        '
        'FraPer
        '
        Me.FraPer.BackColor = System.Drawing.SystemColors.Control
        Me.FraPer.Controls.Add(Me.mskDateDeb)
        Me.FraPer.Controls.Add(Me.mskDateEnd)
        Me.FraPer.Controls.Add(Me.lblEnd)
        Me.FraPer.Controls.Add(Me.lblDeb)
        Me.FraPer.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraPer.Location = New System.Drawing.Point(6, 51)
        Me.FraPer.Name = "FraPer"
        Me.FraPer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraPer.Size = New System.Drawing.Size(406, 54)
        Me.FraPer.TabIndex = 17
        Me.FraPer.TabStop = False
        Me.FraPer.Text = "Période de facturation"
        Me.FraPer.UseCompatibleTextRendering = True
        '
        'mskDateDeb
        '
        Me.mskDateDeb.BackColor = System.Drawing.SystemColors.Window
        Me.mskDateDeb.BorderStyle = CShort(1)
        Me.mskDateDeb.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDateDeb.FontBold = False
        Me.mskDateDeb.FontSize = CShort(10)
        Me.mskDateDeb.GEnabled = False
        Me.mskDateDeb.Location = New System.Drawing.Point(96, 20)
        Me.mskDateDeb.Mask = "##/##/####"
        Me.mskDateDeb.MaxLength = CShort(0)
        Me.mskDateDeb.Name = "mskDateDeb"
        Me.mskDateDeb.PasswordChar = Nothing
        Me.mskDateDeb.PromptInclude = True
        Me.mskDateDeb.Size = New System.Drawing.Size(109, 23)
        Me.mskDateDeb.TabIndex = 18
        Me.mskDateDeb.UpperLower = True
        '
        'mskDateEnd
        '
        Me.mskDateEnd.BackColor = System.Drawing.SystemColors.Window
        Me.mskDateEnd.BorderStyle = CShort(1)
        Me.mskDateEnd.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDateEnd.FontBold = False
        Me.mskDateEnd.FontSize = CShort(10)
        Me.mskDateEnd.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.mskDateEnd.GEnabled = False
        Me.mskDateEnd.Location = New System.Drawing.Point(260, 20)
        Me.mskDateEnd.Mask = "##/##/####"
        Me.mskDateEnd.MaxLength = CShort(0)
        Me.mskDateEnd.Name = "mskDateEnd"
        Me.mskDateEnd.PasswordChar = Nothing
        Me.mskDateEnd.PromptInclude = True
        Me.mskDateEnd.Size = New System.Drawing.Size(109, 23)
        Me.mskDateEnd.TabIndex = 19
        Me.mskDateEnd.UpperLower = True
        '
        'lblEnd
        '
        Me.lblEnd.AutoSize = True
        Me.lblEnd.BackColor = System.Drawing.SystemColors.Control
        Me.lblEnd.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEnd.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEnd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEnd.Location = New System.Drawing.Point(218, 24)
        Me.lblEnd.Name = "lblEnd"
        Me.lblEnd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEnd.Size = New System.Drawing.Size(34, 16)
        Me.lblEnd.TabIndex = 21
        Me.lblEnd.Text = "Fin :"
        '
        'lblDeb
        '
        Me.lblDeb.AutoSize = True
        Me.lblDeb.BackColor = System.Drawing.SystemColors.Control
        Me.lblDeb.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDeb.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDeb.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDeb.Location = New System.Drawing.Point(41, 24)
        Me.lblDeb.Name = "lblDeb"
        Me.lblDeb.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDeb.Size = New System.Drawing.Size(50, 16)
        Me.lblDeb.TabIndex = 20
        Me.lblDeb.Text = "Début :"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(702, 429)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
        Me.cmdCancel.TabIndex = 16
        Me.cmdCancel.Text = "&Annuler"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(530, 429)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(80, 27)
        Me.cmdOK.TabIndex = 14
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdPrint
        '
        Me.cmdPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPrint.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrint.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrint.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrint.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPrint.Location = New System.Drawing.Point(616, 429)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrint.Size = New System.Drawing.Size(80, 27)
        Me.cmdPrint.TabIndex = 15
        Me.cmdPrint.Text = "&Imprimer"
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'SSTab1
        '
        Me.SSTab1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage0)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage1)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage2)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage3)
        Me.SSTab1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1.ItemSize = New System.Drawing.Size(42, 18)
        Me.SSTab1.Location = New System.Drawing.Point(6, 110)
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.Size = New System.Drawing.Size(777, 309)
        Me.SSTab1.TabIndex = 33
        '
        '_SSTab1_TabPage0
        '
        Me._SSTab1_TabPage0.Controls.Add(Me.lblEdit)
        Me._SSTab1_TabPage0.Controls.Add(Me.lblRef)
        Me._SSTab1_TabPage0.Controls.Add(Me.lblComment)
        Me._SSTab1_TabPage0.Controls.Add(Me.mskComment)
        Me._SSTab1_TabPage0.Controls.Add(Me.mskRef)
        Me._SSTab1_TabPage0.Controls.Add(Me.Frato)
        Me._SSTab1_TabPage0.Controls.Add(Me.FraDetail)
        Me._SSTab1_TabPage0.Controls.Add(Me.FraDate)
        Me._SSTab1_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
        Me._SSTab1_TabPage0.Size = New System.Drawing.Size(769, 283)
        Me._SSTab1_TabPage0.TabIndex = 0
        Me._SSTab1_TabPage0.Text = "Tab 0"
        '
        'lblEdit
        '
        Me.lblEdit.AutoSize = True
        Me.lblEdit.BackColor = System.Drawing.SystemColors.Control
        Me.lblEdit.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEdit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEdit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEdit.Location = New System.Drawing.Point(591, 129)
        Me.lblEdit.Name = "lblEdit"
        Me.lblEdit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEdit.Size = New System.Drawing.Size(50, 16)
        Me.lblEdit.TabIndex = 41
        Me.lblEdit.Text = "Début :"
        '
        'lblRef
        '
        Me.lblRef.AutoSize = True
        Me.lblRef.BackColor = System.Drawing.SystemColors.Control
        Me.lblRef.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRef.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRef.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRef.Location = New System.Drawing.Point(51, 94)
        Me.lblRef.Name = "lblRef"
        Me.lblRef.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRef.Size = New System.Drawing.Size(122, 16)
        Me.lblRef.TabIndex = 0
        Me.lblRef.Text = "Référence externe :"
        '
        'lblComment
        '
        Me.lblComment.AutoSize = True
        Me.lblComment.BackColor = System.Drawing.SystemColors.Control
        Me.lblComment.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblComment.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComment.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComment.Location = New System.Drawing.Point(51, 129)
        Me.lblComment.Name = "lblComment"
        Me.lblComment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblComment.Size = New System.Drawing.Size(85, 16)
        Me.lblComment.TabIndex = 2
        Me.lblComment.Text = "lblComment :"
        '
        'mskComment
        '
        Me.mskComment.BackColor = System.Drawing.SystemColors.Window
        Me.mskComment.BorderStyle = CShort(1)
        Me.mskComment.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskComment.FontBold = False
        Me.mskComment.FontSize = CShort(10)
        Me.mskComment.GEnabled = True
        Me.mskComment.Location = New System.Drawing.Point(208, 126)
        Me.mskComment.Mask = Nothing
        Me.mskComment.MaxLength = CShort(128)
        Me.mskComment.Name = "mskComment"
        Me.mskComment.PasswordChar = Nothing
        Me.mskComment.PromptInclude = False
        Me.mskComment.Size = New System.Drawing.Size(370, 23)
        Me.mskComment.TabIndex = 3
        Me.mskComment.UpperLower = True
        '
        'mskRef
        '
        Me.mskRef.BackColor = System.Drawing.SystemColors.Window
        Me.mskRef.BorderStyle = CShort(1)
        Me.mskRef.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskRef.FontBold = False
        Me.mskRef.FontSize = CShort(10)
        Me.mskRef.GEnabled = True
        Me.mskRef.Location = New System.Drawing.Point(208, 91)
        Me.mskRef.Mask = Nothing
        Me.mskRef.MaxLength = CShort(32)
        Me.mskRef.Name = "mskRef"
        Me.mskRef.PasswordChar = Nothing
        Me.mskRef.PromptInclude = False
        Me.mskRef.Size = New System.Drawing.Size(370, 23)
        Me.mskRef.TabIndex = 1
        Me.mskRef.UpperLower = True
        '
        'Frato
        '
        Me.Frato.BackColor = System.Drawing.SystemColors.Control
        Me.Frato.Controls.Add(Me.lblInvoiceTotalLbl)
        Me.Frato.Controls.Add(Me.lblPaymentTotalLbl)
        Me.Frato.Controls.Add(Me.lblPaymentTotal)
        Me.Frato.Controls.Add(Me.lblInvoiceTotal)
        Me.Frato.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frato.Location = New System.Drawing.Point(333, 184)
        Me.Frato.Name = "Frato"
        Me.Frato.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frato.Size = New System.Drawing.Size(336, 49)
        Me.Frato.TabIndex = 35
        Me.Frato.TabStop = False
        Me.Frato.Text = "Chiffre d'affaire total"
        Me.Frato.UseCompatibleTextRendering = True
        Me.Frato.Visible = False
        '
        'lblInvoiceTotalLbl
        '
        Me.lblInvoiceTotalLbl.AutoSize = True
        Me.lblInvoiceTotalLbl.BackColor = System.Drawing.SystemColors.Control
        Me.lblInvoiceTotalLbl.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInvoiceTotalLbl.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInvoiceTotalLbl.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInvoiceTotalLbl.Location = New System.Drawing.Point(31, 23)
        Me.lblInvoiceTotalLbl.Name = "lblInvoiceTotalLbl"
        Me.lblInvoiceTotalLbl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInvoiceTotalLbl.Size = New System.Drawing.Size(45, 16)
        Me.lblInvoiceTotalLbl.TabIndex = 39
        Me.lblInvoiceTotalLbl.Text = "Label1"
        '
        'lblPaymentTotalLbl
        '
        Me.lblPaymentTotalLbl.AutoSize = True
        Me.lblPaymentTotalLbl.BackColor = System.Drawing.SystemColors.Control
        Me.lblPaymentTotalLbl.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPaymentTotalLbl.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPaymentTotalLbl.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPaymentTotalLbl.Location = New System.Drawing.Point(31, 54)
        Me.lblPaymentTotalLbl.Name = "lblPaymentTotalLbl"
        Me.lblPaymentTotalLbl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPaymentTotalLbl.Size = New System.Drawing.Size(45, 16)
        Me.lblPaymentTotalLbl.TabIndex = 38
        Me.lblPaymentTotalLbl.Text = "Label1"
        '
        'lblPaymentTotal
        '
        Me.lblPaymentTotal.AutoSize = True
        Me.lblPaymentTotal.BackColor = System.Drawing.SystemColors.Control
        Me.lblPaymentTotal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPaymentTotal.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPaymentTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPaymentTotal.Location = New System.Drawing.Point(229, 54)
        Me.lblPaymentTotal.Name = "lblPaymentTotal"
        Me.lblPaymentTotal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPaymentTotal.Size = New System.Drawing.Size(45, 16)
        Me.lblPaymentTotal.TabIndex = 37
        Me.lblPaymentTotal.Text = "Label1"
        Me.lblPaymentTotal.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblInvoiceTotal
        '
        Me.lblInvoiceTotal.AutoSize = True
        Me.lblInvoiceTotal.BackColor = System.Drawing.SystemColors.Control
        Me.lblInvoiceTotal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInvoiceTotal.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInvoiceTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInvoiceTotal.Location = New System.Drawing.Point(229, 22)
        Me.lblInvoiceTotal.Name = "lblInvoiceTotal"
        Me.lblInvoiceTotal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInvoiceTotal.Size = New System.Drawing.Size(45, 16)
        Me.lblInvoiceTotal.TabIndex = 36
        Me.lblInvoiceTotal.Text = "Label1"
        Me.lblInvoiceTotal.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'FraDetail
        '
        Me.FraDetail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FraDetail.BackColor = System.Drawing.SystemColors.Control
        Me.FraDetail.Controls.Add(Me.OptVoucher)
        Me.FraDetail.Controls.Add(Me.optDate)
        Me.FraDetail.Controls.Add(Me.optRef)
        Me.FraDetail.Controls.Add(Me.chkTotal)
        Me.FraDetail.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.FraDetail.Location = New System.Drawing.Point(18, 155)
        Me.FraDetail.Name = "FraDetail"
        Me.FraDetail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraDetail.Size = New System.Drawing.Size(731, 119)
        Me.FraDetail.TabIndex = 40
        Me.FraDetail.TabStop = False
        Me.FraDetail.Text = "Lignes de détail"
        Me.FraDetail.UseCompatibleTextRendering = True
        '
        'OptVoucher
        '
        Me.OptVoucher.AutoSize = True
        Me.OptVoucher.BackColor = System.Drawing.SystemColors.Control
        Me.OptVoucher.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptVoucher.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptVoucher.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptVoucher.Location = New System.Drawing.Point(31, 20)
        Me.OptVoucher.Name = "OptVoucher"
        Me.OptVoucher.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptVoucher.Size = New System.Drawing.Size(70, 20)
        Me.OptVoucher.TabIndex = 4
        Me.OptVoucher.TabStop = True
        Me.OptVoucher.Text = "Option1"
        Me.OptVoucher.UseVisualStyleBackColor = False
        '
        'optDate
        '
        Me.optDate.AutoSize = True
        Me.optDate.BackColor = System.Drawing.SystemColors.Control
        Me.optDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDate.Location = New System.Drawing.Point(30, 46)
        Me.optDate.Name = "optDate"
        Me.optDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDate.Size = New System.Drawing.Size(70, 20)
        Me.optDate.TabIndex = 5
        Me.optDate.TabStop = True
        Me.optDate.Text = "Option1"
        Me.optDate.UseVisualStyleBackColor = False
        '
        'optRef
        '
        Me.optRef.AutoSize = True
        Me.optRef.BackColor = System.Drawing.SystemColors.Control
        Me.optRef.Cursor = System.Windows.Forms.Cursors.Default
        Me.optRef.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRef.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRef.Location = New System.Drawing.Point(30, 71)
        Me.optRef.Name = "optRef"
        Me.optRef.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optRef.Size = New System.Drawing.Size(70, 20)
        Me.optRef.TabIndex = 6
        Me.optRef.TabStop = True
        Me.optRef.Text = "Option1"
        Me.optRef.UseVisualStyleBackColor = False
        '
        'chkTotal
        '
        Me.chkTotal.AutoSize = True
        Me.chkTotal.BackColor = System.Drawing.SystemColors.Control
        Me.chkTotal.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkTotal.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTotal.Location = New System.Drawing.Point(31, 96)
        Me.chkTotal.Name = "chkTotal"
        Me.chkTotal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkTotal.Size = New System.Drawing.Size(178, 20)
        Me.chkTotal.TabIndex = 7
        Me.chkTotal.Text = "Présentation sur la facture"
        Me.chkTotal.UseVisualStyleBackColor = False
        '
        'FraDate
        '
        Me.FraDate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FraDate.BackColor = System.Drawing.SystemColors.Control
        Me.FraDate.Controls.Add(Me.mskFacDate)
        Me.FraDate.Controls.Add(Me.lblPayDate)
        Me.FraDate.Controls.Add(Me.lblPayDateV)
        Me.FraDate.Controls.Add(Me.LblCreatedatevalue)
        Me.FraDate.Controls.Add(Me.LblCreatedate)
        Me.FraDate.Controls.Add(Me.lblFacDate)
        Me.FraDate.Controls.Add(Me.lblValiddate)
        Me.FraDate.Controls.Add(Me.lblValiddateV)
        Me.FraDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.FraDate.Location = New System.Drawing.Point(18, 6)
        Me.FraDate.Name = "FraDate"
        Me.FraDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraDate.Size = New System.Drawing.Size(731, 74)
        Me.FraDate.TabIndex = 52
        Me.FraDate.TabStop = False
        Me.FraDate.Text = "Dates"
        Me.FraDate.UseCompatibleTextRendering = True
        '
        'mskFacDate
        '
        Me.mskFacDate.BackColor = System.Drawing.SystemColors.Window
        Me.mskFacDate.BorderStyle = CShort(1)
        Me.mskFacDate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskFacDate.FontBold = False
        Me.mskFacDate.FontSize = CShort(10)
        Me.mskFacDate.GEnabled = False
        Me.mskFacDate.Location = New System.Drawing.Point(560, 12)
        Me.mskFacDate.Mask = "##/##/####"
        Me.mskFacDate.MaxLength = CShort(0)
        Me.mskFacDate.Name = "mskFacDate"
        Me.mskFacDate.PasswordChar = Nothing
        Me.mskFacDate.PromptInclude = True
        Me.mskFacDate.Size = New System.Drawing.Size(109, 23)
        Me.mskFacDate.TabIndex = 60
        Me.mskFacDate.UpperLower = True
        '
        'lblPayDate
        '
        Me.lblPayDate.AutoSize = True
        Me.lblPayDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblPayDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPayDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPayDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPayDate.Location = New System.Drawing.Point(448, 49)
        Me.lblPayDate.Name = "lblPayDate"
        Me.lblPayDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPayDate.Size = New System.Drawing.Size(50, 16)
        Me.lblPayDate.TabIndex = 59
        Me.lblPayDate.Text = "Début :"
        '
        'lblPayDateV
        '
        Me.lblPayDateV.AutoSize = True
        Me.lblPayDateV.BackColor = System.Drawing.SystemColors.Control
        Me.lblPayDateV.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPayDateV.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPayDateV.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblPayDateV.Location = New System.Drawing.Point(565, 49)
        Me.lblPayDateV.Name = "lblPayDateV"
        Me.lblPayDateV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPayDateV.Size = New System.Drawing.Size(64, 16)
        Me.lblPayDateV.TabIndex = 58
        Me.lblPayDateV.Text = "Début :"
        '
        'LblCreatedatevalue
        '
        Me.LblCreatedatevalue.AutoSize = True
        Me.LblCreatedatevalue.BackColor = System.Drawing.SystemColors.Control
        Me.LblCreatedatevalue.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCreatedatevalue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCreatedatevalue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCreatedatevalue.Location = New System.Drawing.Point(188, 19)
        Me.LblCreatedatevalue.Name = "LblCreatedatevalue"
        Me.LblCreatedatevalue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCreatedatevalue.Size = New System.Drawing.Size(64, 16)
        Me.LblCreatedatevalue.TabIndex = 57
        Me.LblCreatedatevalue.Text = "Début :"
        '
        'LblCreatedate
        '
        Me.LblCreatedate.AutoSize = True
        Me.LblCreatedate.BackColor = System.Drawing.SystemColors.Control
        Me.LblCreatedate.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCreatedate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCreatedate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCreatedate.Location = New System.Drawing.Point(32, 19)
        Me.LblCreatedate.Name = "LblCreatedate"
        Me.LblCreatedate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCreatedate.Size = New System.Drawing.Size(50, 16)
        Me.LblCreatedate.TabIndex = 56
        Me.LblCreatedate.Text = "Début :"
        '
        'lblFacDate
        '
        Me.lblFacDate.AutoSize = True
        Me.lblFacDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblFacDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFacDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFacDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFacDate.Location = New System.Drawing.Point(448, 18)
        Me.lblFacDate.Name = "lblFacDate"
        Me.lblFacDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFacDate.Size = New System.Drawing.Size(50, 16)
        Me.lblFacDate.TabIndex = 55
        Me.lblFacDate.Text = "Début :"
        '
        'lblValiddate
        '
        Me.lblValiddate.AutoSize = True
        Me.lblValiddate.BackColor = System.Drawing.SystemColors.Control
        Me.lblValiddate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblValiddate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValiddate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblValiddate.Location = New System.Drawing.Point(32, 49)
        Me.lblValiddate.Name = "lblValiddate"
        Me.lblValiddate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblValiddate.Size = New System.Drawing.Size(50, 16)
        Me.lblValiddate.TabIndex = 54
        Me.lblValiddate.Text = "Début :"
        '
        'lblValiddateV
        '
        Me.lblValiddateV.AutoSize = True
        Me.lblValiddateV.BackColor = System.Drawing.SystemColors.Control
        Me.lblValiddateV.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblValiddateV.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValiddateV.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblValiddateV.Location = New System.Drawing.Point(188, 49)
        Me.lblValiddateV.Name = "lblValiddateV"
        Me.lblValiddateV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblValiddateV.Size = New System.Drawing.Size(64, 16)
        Me.lblValiddateV.TabIndex = 53
        Me.lblValiddateV.Text = "Début :"
        '
        '_SSTab1_TabPage1
        '
        Me._SSTab1_TabPage1.Controls.Add(Me.ListID)
        Me._SSTab1_TabPage1.Controls.Add(Me.lblTaxValue)
        Me._SSTab1_TabPage1.Controls.Add(Me.lblTHValue)
        Me._SSTab1_TabPage1.Controls.Add(Me.lblTTCValue)
        Me._SSTab1_TabPage1.Controls.Add(Me.lblTTC)
        Me._SSTab1_TabPage1.Controls.Add(Me.lblTVA)
        Me._SSTab1_TabPage1.Controls.Add(Me.lblTH)
        Me._SSTab1_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
        Me._SSTab1_TabPage1.Size = New System.Drawing.Size(769, 283)
        Me._SSTab1_TabPage1.TabIndex = 1
        Me._SSTab1_TabPage1.Text = "Tab 1"
        '
        'ListID
        '
        Me.ListID.AllowColMove = False
        Me.ListID.AllowColSelect = False
        Me.ListID.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListID.CaptionHeight = 17
        Me.ListID.GroupByCaption = "Drag a column header here to group by that column"
        Me.ListID.Images.Add(CType(resources.GetObject("ListID.Images"), System.Drawing.Image))
        Me.ListID.Location = New System.Drawing.Point(11, 13)
        Me.ListID.Name = "ListID"
        Me.ListID.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.ListID.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.ListID.PreviewInfo.ZoomFactor = 75.0R
        Me.ListID.PrintInfo.PageSettings = CType(resources.GetObject("ListID.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.ListID.RowHeight = 15
        Me.ListID.Size = New System.Drawing.Size(747, 196)
        Me.ListID.TabIndex = 51
        Me.ListID.Text = "C1TrueDBGrid1"
        Me.ListID.PropBag = resources.GetString("ListID.PropBag")
        '
        'lblTaxValue
        '
        Me.lblTaxValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTaxValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblTaxValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTaxValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTaxValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTaxValue.Location = New System.Drawing.Point(649, 253)
        Me.lblTaxValue.Name = "lblTaxValue"
        Me.lblTaxValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTaxValue.Size = New System.Drawing.Size(109, 18)
        Me.lblTaxValue.TabIndex = 45
        Me.lblTaxValue.Text = "Label1"
        Me.lblTaxValue.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTHValue
        '
        Me.lblTHValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTHValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblTHValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTHValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTHValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTHValue.Location = New System.Drawing.Point(644, 224)
        Me.lblTHValue.Name = "lblTHValue"
        Me.lblTHValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTHValue.Size = New System.Drawing.Size(113, 18)
        Me.lblTHValue.TabIndex = 46
        Me.lblTHValue.Text = "Label1"
        Me.lblTHValue.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTTCValue
        '
        Me.lblTTCValue.AutoSize = True
        Me.lblTTCValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblTTCValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTTCValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTTCValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblTTCValue.Location = New System.Drawing.Point(725, 282)
        Me.lblTTCValue.Name = "lblTTCValue"
        Me.lblTTCValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTTCValue.Size = New System.Drawing.Size(56, 16)
        Me.lblTTCValue.TabIndex = 47
        Me.lblTTCValue.Text = "Label1"
        Me.lblTTCValue.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTTC
        '
        Me.lblTTC.AutoSize = True
        Me.lblTTC.BackColor = System.Drawing.SystemColors.Control
        Me.lblTTC.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTTC.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTTC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTTC.Location = New System.Drawing.Point(522, 283)
        Me.lblTTC.Name = "lblTTC"
        Me.lblTTC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTTC.Size = New System.Drawing.Size(56, 16)
        Me.lblTTC.TabIndex = 48
        Me.lblTTC.Text = "Début :"
        '
        'lblTVA
        '
        Me.lblTVA.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTVA.AutoSize = True
        Me.lblTVA.BackColor = System.Drawing.SystemColors.Control
        Me.lblTVA.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTVA.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTVA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTVA.Location = New System.Drawing.Point(501, 253)
        Me.lblTVA.Name = "lblTVA"
        Me.lblTVA.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTVA.Size = New System.Drawing.Size(56, 16)
        Me.lblTVA.TabIndex = 49
        Me.lblTVA.Text = "Début :"
        '
        'lblTH
        '
        Me.lblTH.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTH.AutoSize = True
        Me.lblTH.BackColor = System.Drawing.SystemColors.Control
        Me.lblTH.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTH.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTH.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTH.Location = New System.Drawing.Point(501, 225)
        Me.lblTH.Name = "lblTH"
        Me.lblTH.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTH.Size = New System.Drawing.Size(139, 16)
        Me.lblTH.TabIndex = 50
        Me.lblTH.Text = "Référence externe :"
        '
        '_SSTab1_TabPage2
        '
        Me._SSTab1_TabPage2.Controls.Add(Me.ListSP)
        Me._SSTab1_TabPage2.Controls.Add(Me.lblTTSP)
        Me._SSTab1_TabPage2.Controls.Add(Me.lblSalePayValue)
        Me._SSTab1_TabPage2.Controls.Add(Me.lblSalePay)
        Me._SSTab1_TabPage2.Controls.Add(Me.lblSalePayV)
        Me._SSTab1_TabPage2.Controls.Add(Me.lblTermValue)
        Me._SSTab1_TabPage2.Controls.Add(Me.lblTerm)
        Me._SSTab1_TabPage2.Controls.Add(Me.chkSaveSaleAmount)
        Me._SSTab1_TabPage2.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage2.Name = "_SSTab1_TabPage2"
        Me._SSTab1_TabPage2.Size = New System.Drawing.Size(769, 283)
        Me._SSTab1_TabPage2.TabIndex = 2
        Me._SSTab1_TabPage2.Text = "Tab 2"
        '
        'ListSP
        '
        Me.ListSP.AllowColMove = False
        Me.ListSP.AllowColSelect = False
        Me.ListSP.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListSP.CaptionHeight = 17
        Me.ListSP.GroupByCaption = "Drag a column header here to group by that column"
        Me.ListSP.Images.Add(CType(resources.GetObject("ListSP.Images"), System.Drawing.Image))
        Me.ListSP.Location = New System.Drawing.Point(10, 11)
        Me.ListSP.Name = "ListSP"
        Me.ListSP.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.ListSP.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.ListSP.PreviewInfo.ZoomFactor = 75.0R
        Me.ListSP.PrintInfo.PageSettings = CType(resources.GetObject("ListSP.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.ListSP.RowHeight = 15
        Me.ListSP.Size = New System.Drawing.Size(748, 183)
        Me.ListSP.TabIndex = 63
        Me.ListSP.Text = "C1TrueDBGrid1"
        Me.ListSP.PropBag = resources.GetString("ListSP.PropBag")
        '
        'lblTTSP
        '
        Me.lblTTSP.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTTSP.AutoSize = True
        Me.lblTTSP.BackColor = System.Drawing.SystemColors.Control
        Me.lblTTSP.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTTSP.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTTSP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTTSP.Location = New System.Drawing.Point(327, 231)
        Me.lblTTSP.Name = "lblTTSP"
        Me.lblTTSP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTTSP.Size = New System.Drawing.Size(56, 16)
        Me.lblTTSP.TabIndex = 42
        Me.lblTTSP.Text = "Début :"
        '
        'lblSalePayValue
        '
        Me.lblSalePayValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSalePayValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblSalePayValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSalePayValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSalePayValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSalePayValue.Location = New System.Drawing.Point(488, 232)
        Me.lblSalePayValue.Name = "lblSalePayValue"
        Me.lblSalePayValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSalePayValue.Size = New System.Drawing.Size(176, 18)
        Me.lblSalePayValue.TabIndex = 43
        Me.lblSalePayValue.Text = "Label1"
        Me.lblSalePayValue.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSalePay
        '
        Me.lblSalePay.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSalePay.AutoSize = True
        Me.lblSalePay.BackColor = System.Drawing.SystemColors.Control
        Me.lblSalePay.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSalePay.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSalePay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSalePay.Location = New System.Drawing.Point(327, 256)
        Me.lblSalePay.Name = "lblSalePay"
        Me.lblSalePay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSalePay.Size = New System.Drawing.Size(139, 16)
        Me.lblSalePay.TabIndex = 44
        Me.lblSalePay.Text = "Référence externe :"
        '
        'lblSalePayV
        '
        Me.lblSalePayV.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSalePayV.BackColor = System.Drawing.SystemColors.Control
        Me.lblSalePayV.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSalePayV.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSalePayV.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblSalePayV.Location = New System.Drawing.Point(487, 257)
        Me.lblSalePayV.Name = "lblSalePayV"
        Me.lblSalePayV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSalePayV.Size = New System.Drawing.Size(178, 18)
        Me.lblSalePayV.TabIndex = 51
        Me.lblSalePayV.Text = "Label1"
        Me.lblSalePayV.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTermValue
        '
        Me.lblTermValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTermValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblTermValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTermValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTermValue.ForeColor = System.Drawing.Color.Blue
        Me.lblTermValue.Location = New System.Drawing.Point(484, 207)
        Me.lblTermValue.Name = "lblTermValue"
        Me.lblTermValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTermValue.Size = New System.Drawing.Size(181, 18)
        Me.lblTermValue.TabIndex = 61
        Me.lblTermValue.Text = "Label1"
        Me.lblTermValue.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTerm
        '
        Me.lblTerm.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTerm.AutoSize = True
        Me.lblTerm.BackColor = System.Drawing.SystemColors.Control
        Me.lblTerm.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTerm.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTerm.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTerm.Location = New System.Drawing.Point(327, 207)
        Me.lblTerm.Name = "lblTerm"
        Me.lblTerm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTerm.Size = New System.Drawing.Size(56, 16)
        Me.lblTerm.TabIndex = 62
        Me.lblTerm.Text = "Début :"
        '
        'chkSaveSaleAmount
        '
        Me.chkSaveSaleAmount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkSaveSaleAmount.BackColor = System.Drawing.SystemColors.Control
        Me.chkSaveSaleAmount.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSaveSaleAmount.Enabled = False
        Me.chkSaveSaleAmount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSaveSaleAmount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSaveSaleAmount.Location = New System.Drawing.Point(671, 257)
        Me.chkSaveSaleAmount.Name = "chkSaveSaleAmount"
        Me.chkSaveSaleAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSaveSaleAmount.Size = New System.Drawing.Size(91, 16)
        Me.chkSaveSaleAmount.TabIndex = 34
        Me.chkSaveSaleAmount.Text = "Conserver"
        Me.chkSaveSaleAmount.UseVisualStyleBackColor = False
        Me.chkSaveSaleAmount.Visible = False
        '
        '_SSTab1_TabPage3
        '
        Me._SSTab1_TabPage3.Controls.Add(Me.FraPartialPay)
        Me._SSTab1_TabPage3.Controls.Add(Me.FraExtraD)
        Me._SSTab1_TabPage3.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage3.Name = "_SSTab1_TabPage3"
        Me._SSTab1_TabPage3.Size = New System.Drawing.Size(769, 283)
        Me._SSTab1_TabPage3.TabIndex = 3
        Me._SSTab1_TabPage3.Text = "Tab 3"
        '
        'FraPartialPay
        '
        Me.FraPartialPay.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FraPartialPay.BackColor = System.Drawing.SystemColors.Control
        Me.FraPartialPay.Controls.Add(Me.mskPartialPayCom)
        Me.FraPartialPay.Controls.Add(Me.lblPartialPayV)
        Me.FraPartialPay.Controls.Add(Me.lblPartialPayCom)
        Me.FraPartialPay.Controls.Add(Me.lblPartialPay)
        Me.FraPartialPay.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.FraPartialPay.Location = New System.Drawing.Point(28, 155)
        Me.FraPartialPay.Name = "FraPartialPay"
        Me.FraPartialPay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraPartialPay.Size = New System.Drawing.Size(709, 98)
        Me.FraPartialPay.TabIndex = 63
        Me.FraPartialPay.TabStop = False
        Me.FraPartialPay.Text = "Frame1"
        Me.FraPartialPay.UseCompatibleTextRendering = True
        '
        'mskPartialPayCom
        '
        Me.mskPartialPayCom.BackColor = System.Drawing.SystemColors.Window
        Me.mskPartialPayCom.BorderStyle = CShort(1)
        Me.mskPartialPayCom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskPartialPayCom.FontBold = False
        Me.mskPartialPayCom.FontSize = CShort(10)
        Me.mskPartialPayCom.GEnabled = True
        Me.mskPartialPayCom.Location = New System.Drawing.Point(188, 63)
        Me.mskPartialPayCom.Mask = Nothing
        Me.mskPartialPayCom.MaxLength = CShort(32)
        Me.mskPartialPayCom.Name = "mskPartialPayCom"
        Me.mskPartialPayCom.PasswordChar = Nothing
        Me.mskPartialPayCom.PromptInclude = False
        Me.mskPartialPayCom.Size = New System.Drawing.Size(370, 23)
        Me.mskPartialPayCom.TabIndex = 13
        Me.mskPartialPayCom.UpperLower = True
        '
        'lblPartialPayV
        '
        Me.lblPartialPayV.AutoSize = True
        Me.lblPartialPayV.BackColor = System.Drawing.SystemColors.Control
        Me.lblPartialPayV.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPartialPayV.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPartialPayV.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblPartialPayV.Location = New System.Drawing.Point(187, 25)
        Me.lblPartialPayV.Name = "lblPartialPayV"
        Me.lblPartialPayV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPartialPayV.Size = New System.Drawing.Size(56, 16)
        Me.lblPartialPayV.TabIndex = 68
        Me.lblPartialPayV.Text = "Label1"
        Me.lblPartialPayV.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblPartialPayCom
        '
        Me.lblPartialPayCom.AutoSize = True
        Me.lblPartialPayCom.BackColor = System.Drawing.SystemColors.Control
        Me.lblPartialPayCom.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPartialPayCom.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPartialPayCom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPartialPayCom.Location = New System.Drawing.Point(15, 66)
        Me.lblPartialPayCom.Name = "lblPartialPayCom"
        Me.lblPartialPayCom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPartialPayCom.Size = New System.Drawing.Size(122, 16)
        Me.lblPartialPayCom.TabIndex = 12
        Me.lblPartialPayCom.Text = "Référence externe :"
        '
        'lblPartialPay
        '
        Me.lblPartialPay.AutoSize = True
        Me.lblPartialPay.BackColor = System.Drawing.SystemColors.Control
        Me.lblPartialPay.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPartialPay.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPartialPay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPartialPay.Location = New System.Drawing.Point(15, 25)
        Me.lblPartialPay.Name = "lblPartialPay"
        Me.lblPartialPay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPartialPay.Size = New System.Drawing.Size(122, 16)
        Me.lblPartialPay.TabIndex = 64
        Me.lblPartialPay.Text = "Référence externe :"
        '
        'FraExtraD
        '
        Me.FraExtraD.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FraExtraD.BackColor = System.Drawing.SystemColors.Control
        Me.FraExtraD.Controls.Add(Me.mskExtraCom)
        Me.FraExtraD.Controls.Add(Me.lblExtraD)
        Me.FraExtraD.Controls.Add(Me.lblExtraDV)
        Me.FraExtraD.Controls.Add(Me.lblExtraCom)
        Me.FraExtraD.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.FraExtraD.Location = New System.Drawing.Point(28, 28)
        Me.FraExtraD.Name = "FraExtraD"
        Me.FraExtraD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraExtraD.Size = New System.Drawing.Size(709, 98)
        Me.FraExtraD.TabIndex = 65
        Me.FraExtraD.TabStop = False
        Me.FraExtraD.Text = "Frame1"
        Me.FraExtraD.UseCompatibleTextRendering = True
        '
        'mskExtraCom
        '
        Me.mskExtraCom.BackColor = System.Drawing.SystemColors.Window
        Me.mskExtraCom.BorderStyle = CShort(1)
        Me.mskExtraCom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskExtraCom.FontBold = False
        Me.mskExtraCom.FontSize = CShort(10)
        Me.mskExtraCom.GEnabled = True
        Me.mskExtraCom.Location = New System.Drawing.Point(188, 64)
        Me.mskExtraCom.Mask = Nothing
        Me.mskExtraCom.MaxLength = CShort(32)
        Me.mskExtraCom.Name = "mskExtraCom"
        Me.mskExtraCom.PasswordChar = Nothing
        Me.mskExtraCom.PromptInclude = False
        Me.mskExtraCom.Size = New System.Drawing.Size(370, 23)
        Me.mskExtraCom.TabIndex = 11
        Me.mskExtraCom.UpperLower = True
        '
        'lblExtraD
        '
        Me.lblExtraD.AutoSize = True
        Me.lblExtraD.BackColor = System.Drawing.SystemColors.Control
        Me.lblExtraD.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblExtraD.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExtraD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExtraD.Location = New System.Drawing.Point(12, 32)
        Me.lblExtraD.Name = "lblExtraD"
        Me.lblExtraD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblExtraD.Size = New System.Drawing.Size(122, 16)
        Me.lblExtraD.TabIndex = 67
        Me.lblExtraD.Text = "Référence externe :"
        '
        'lblExtraDV
        '
        Me.lblExtraDV.AutoSize = True
        Me.lblExtraDV.BackColor = System.Drawing.SystemColors.Control
        Me.lblExtraDV.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblExtraDV.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExtraDV.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblExtraDV.Location = New System.Drawing.Point(192, 32)
        Me.lblExtraDV.Name = "lblExtraDV"
        Me.lblExtraDV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblExtraDV.Size = New System.Drawing.Size(56, 16)
        Me.lblExtraDV.TabIndex = 66
        Me.lblExtraDV.Text = "Label1"
        Me.lblExtraDV.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblExtraCom
        '
        Me.lblExtraCom.AutoSize = True
        Me.lblExtraCom.BackColor = System.Drawing.SystemColors.Control
        Me.lblExtraCom.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblExtraCom.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExtraCom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExtraCom.Location = New System.Drawing.Point(12, 67)
        Me.lblExtraCom.Name = "lblExtraCom"
        Me.lblExtraCom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblExtraCom.Size = New System.Drawing.Size(122, 16)
        Me.lblExtraCom.TabIndex = 10
        Me.lblExtraCom.Text = "Référence externe :"
        '
        'FraAmount
        '
        Me.FraAmount.BackColor = System.Drawing.SystemColors.Control
        Me.FraAmount.Controls.Add(Me.lblAmount)
        Me.FraAmount.Controls.Add(Me.lblAmountEuro)
        Me.FraAmount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraAmount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.FraAmount.Location = New System.Drawing.Point(419, 51)
        Me.FraAmount.Name = "FraAmount"
        Me.FraAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraAmount.Size = New System.Drawing.Size(180, 54)
        Me.FraAmount.TabIndex = 22
        Me.FraAmount.TabStop = False
        Me.FraAmount.Text = "A Facturer"
        '
        'lblAmount
        '
        Me.lblAmount.BackColor = System.Drawing.SystemColors.Control
        Me.lblAmount.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAmount.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAmount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblAmount.Location = New System.Drawing.Point(125, 16)
        Me.lblAmount.Name = "lblAmount"
        Me.lblAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAmount.Size = New System.Drawing.Size(53, 18)
        Me.lblAmount.TabIndex = 24
        Me.lblAmount.Text = "Label1"
        Me.lblAmount.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblAmountEuro
        '
        Me.lblAmountEuro.BackColor = System.Drawing.SystemColors.Control
        Me.lblAmountEuro.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAmountEuro.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAmountEuro.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblAmountEuro.Location = New System.Drawing.Point(13, 34)
        Me.lblAmountEuro.Name = "lblAmountEuro"
        Me.lblAmountEuro.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAmountEuro.Size = New System.Drawing.Size(165, 18)
        Me.lblAmountEuro.TabIndex = 23
        Me.lblAmountEuro.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'mdiInvoiceValid
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(786, 464)
        Me.Controls.Add(Me.fraAmountRest)
        Me.Controls.Add(Me.fraId)
        Me.Controls.Add(Me.FraPer)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdPrint)
        Me.Controls.Add(Me.SSTab1)
        Me.Controls.Add(Me.FraAmount)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 29)
        Me.Name = "mdiInvoiceValid"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "mdiInvoiceValid"
        Me.fraAmountRest.ResumeLayout(False)
        Me.fraId.ResumeLayout(False)
        Me.fraId.PerformLayout()
        CType(Me.picControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraPer.ResumeLayout(False)
        Me.FraPer.PerformLayout()
        CType(Me.mskDateDeb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDateEnd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1.ResumeLayout(False)
        Me._SSTab1_TabPage0.ResumeLayout(False)
        Me._SSTab1_TabPage0.PerformLayout()
        CType(Me.mskComment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskRef, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frato.ResumeLayout(False)
        Me.Frato.PerformLayout()
        Me.FraDetail.ResumeLayout(False)
        Me.FraDetail.PerformLayout()
        Me.FraDate.ResumeLayout(False)
        Me.FraDate.PerformLayout()
        CType(Me.mskFacDate, System.ComponentModel.ISupportInitialize).EndInit()
        Me._SSTab1_TabPage1.ResumeLayout(False)
        Me._SSTab1_TabPage1.PerformLayout()
        CType(Me.ListID, System.ComponentModel.ISupportInitialize).EndInit()
        Me._SSTab1_TabPage2.ResumeLayout(False)
        Me._SSTab1_TabPage2.PerformLayout()
        CType(Me.ListSP, System.ComponentModel.ISupportInitialize).EndInit()
        Me._SSTab1_TabPage3.ResumeLayout(False)
        Me.FraPartialPay.ResumeLayout(False)
        Me.FraPartialPay.PerformLayout()
        CType(Me.mskPartialPayCom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraExtraD.ResumeLayout(False)
        Me.FraExtraD.PerformLayout()
        CType(Me.mskExtraCom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraAmount.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
