<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCard
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public WithEvents ListBarCode As System.Windows.Forms.ListBox
    Public WithEvents GNumWaitTime As GXNumeric.GNumeric
    Public WithEvents lblWaitTime As System.Windows.Forms.Label
    Public WithEvents lblCardCreditAfterCreditValue As System.Windows.Forms.Label
    Public WithEvents lblCardCreditAfterCredit As System.Windows.Forms.Label
    Public WithEvents lblCreditValue As System.Windows.Forms.Label
    Public WithEvents lblCredit As System.Windows.Forms.Label
    Public WithEvents lblBarcode As System.Windows.Forms.Label
    Public WithEvents fraCredit As System.Windows.Forms.GroupBox
    Public WithEvents lblCurrencyDebitValue As System.Windows.Forms.Label
    Public WithEvents lblDebitValue As System.Windows.Forms.Label
    Public WithEvents lblDebit As System.Windows.Forms.Label
    Public WithEvents lblCardCreditAfterDebit As System.Windows.Forms.Label
    Public WithEvents lblCardCreditAfterDebitValue As System.Windows.Forms.Label
    Public WithEvents lblPaymentAmount As System.Windows.Forms.Label
    Public WithEvents lblPaymentAmountValue As System.Windows.Forms.Label
    Public WithEvents fraDebit As System.Windows.Forms.GroupBox
    Public WithEvents cmdNewCard As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents Picture1 As System.Windows.Forms.PictureBox
    Public WithEvents Picture2 As System.Windows.Forms.PictureBox
    Public WithEvents lblLastUse As System.Windows.Forms.Label
    Public WithEvents lblLastUseValue As System.Windows.Forms.Label
    Public WithEvents lblCardCredit As System.Windows.Forms.Label
    Public WithEvents lblCardCreditValue As System.Windows.Forms.Label
    Public WithEvents lblFamilyCardValue As System.Windows.Forms.Label
    Public WithEvents lblFamilyCard As System.Windows.Forms.Label
    Public WithEvents lblCardNumber As System.Windows.Forms.Label
    Public WithEvents lblOwnerCompanyCode As System.Windows.Forms.Label
    Public WithEvents lblDateValidity As System.Windows.Forms.Label
    Public WithEvents lblDateValidityValue As System.Windows.Forms.Label
    Public WithEvents lblOwnerCompanyCodeValue As System.Windows.Forms.Label
    Public WithEvents lblCardNumberValue As System.Windows.Forms.Label
    Public WithEvents lblError As System.Windows.Forms.Label
    Friend WithEvents txtBarCode As System.Windows.Forms.TextBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCard))
        Me.fraCredit = New System.Windows.Forms.GroupBox
        Me.txtBarCode = New System.Windows.Forms.TextBox
        Me.ListBarCode = New System.Windows.Forms.ListBox
        Me.GNumWaitTime = New GXNumeric.GNumeric
        Me.lblWaitTime = New System.Windows.Forms.Label
        Me.lblCardCreditAfterCreditValue = New System.Windows.Forms.Label
        Me.lblCardCreditAfterCredit = New System.Windows.Forms.Label
        Me.lblCreditValue = New System.Windows.Forms.Label
        Me.lblCredit = New System.Windows.Forms.Label
        Me.lblBarcode = New System.Windows.Forms.Label
        Me.fraDebit = New System.Windows.Forms.GroupBox
        Me.lblCurrencyDebitValue = New System.Windows.Forms.Label
        Me.lblDebitValue = New System.Windows.Forms.Label
        Me.lblDebit = New System.Windows.Forms.Label
        Me.lblCardCreditAfterDebit = New System.Windows.Forms.Label
        Me.lblCardCreditAfterDebitValue = New System.Windows.Forms.Label
        Me.lblPaymentAmount = New System.Windows.Forms.Label
        Me.lblPaymentAmountValue = New System.Windows.Forms.Label
        Me.cmdNewCard = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.Picture1 = New System.Windows.Forms.PictureBox
        Me.Picture2 = New System.Windows.Forms.PictureBox
        Me.lblLastUse = New System.Windows.Forms.Label
        Me.lblLastUseValue = New System.Windows.Forms.Label
        Me.lblCardCredit = New System.Windows.Forms.Label
        Me.lblCardCreditValue = New System.Windows.Forms.Label
        Me.lblFamilyCardValue = New System.Windows.Forms.Label
        Me.lblFamilyCard = New System.Windows.Forms.Label
        Me.lblCardNumber = New System.Windows.Forms.Label
        Me.lblOwnerCompanyCode = New System.Windows.Forms.Label
        Me.lblDateValidity = New System.Windows.Forms.Label
        Me.lblDateValidityValue = New System.Windows.Forms.Label
        Me.lblOwnerCompanyCodeValue = New System.Windows.Forms.Label
        Me.lblCardNumberValue = New System.Windows.Forms.Label
        Me.lblError = New System.Windows.Forms.Label
        Me.fraCredit.SuspendLayout()
        CType(Me.GNumWaitTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraDebit.SuspendLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picture2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraCredit
        '
        Me.fraCredit.BackColor = System.Drawing.SystemColors.Control
        Me.fraCredit.Controls.Add(Me.txtBarCode)
        Me.fraCredit.Controls.Add(Me.ListBarCode)
        Me.fraCredit.Controls.Add(Me.GNumWaitTime)
        Me.fraCredit.Controls.Add(Me.lblWaitTime)
        Me.fraCredit.Controls.Add(Me.lblCardCreditAfterCreditValue)
        Me.fraCredit.Controls.Add(Me.lblCardCreditAfterCredit)
        Me.fraCredit.Controls.Add(Me.lblCreditValue)
        Me.fraCredit.Controls.Add(Me.lblCredit)
        Me.fraCredit.Controls.Add(Me.lblBarcode)
        Me.fraCredit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCredit.ForeColor = System.Drawing.Color.Black
        Me.fraCredit.Location = New System.Drawing.Point(22, 160)
        Me.fraCredit.Name = "fraCredit"
        Me.fraCredit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraCredit.Size = New System.Drawing.Size(443, 145)
        Me.fraCredit.TabIndex = 16
        Me.fraCredit.TabStop = False
        Me.fraCredit.Text = "fraCredit"
        '
        'txtBarCode
        '
        Me.txtBarCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBarCode.Location = New System.Drawing.Point(139, 48)
        Me.txtBarCode.Name = "txtBarCode"
        Me.txtBarCode.Size = New System.Drawing.Size(288, 23)
        Me.txtBarCode.TabIndex = 35
        '
        'ListBarCode
        '
        Me.ListBarCode.BackColor = System.Drawing.SystemColors.Control
        Me.ListBarCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.ListBarCode.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBarCode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ListBarCode.ItemHeight = 14
        Me.ListBarCode.Location = New System.Drawing.Point(219, 81)
        Me.ListBarCode.Name = "ListBarCode"
        Me.ListBarCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ListBarCode.Size = New System.Drawing.Size(208, 46)
        Me.ListBarCode.TabIndex = 34
        Me.ListBarCode.TabStop = False
        '
        'GNumWaitTime
        '
        Me.GNumWaitTime.BackColor = System.Drawing.SystemColors.Window
        Me.GNumWaitTime.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GNumWaitTime.FontSize = CType(10, Short)
        Me.GNumWaitTime.GAllowEmpty = False
        Me.GNumWaitTime.GEnabled = True
        Me.GNumWaitTime.Location = New System.Drawing.Point(340, 12)
        Me.GNumWaitTime.Name = "GNumWaitTime"
        Me.GNumWaitTime.Negative = False
        Me.GNumWaitTime.Size = New System.Drawing.Size(87, 23)
        Me.GNumWaitTime.TabIndex = 1
        Me.GNumWaitTime.ViewFormat = ""
        '
        'lblWaitTime
        '
        Me.lblWaitTime.AutoSize = True
        Me.lblWaitTime.BackColor = System.Drawing.SystemColors.Control
        Me.lblWaitTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWaitTime.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWaitTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWaitTime.Location = New System.Drawing.Point(17, 17)
        Me.lblWaitTime.Name = "lblWaitTime"
        Me.lblWaitTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWaitTime.Size = New System.Drawing.Size(76, 16)
        Me.lblWaitTime.TabIndex = 0
        Me.lblWaitTime.Text = "lblWaitTime"
        '
        'lblCardCreditAfterCreditValue
        '
        Me.lblCardCreditAfterCreditValue.AutoSize = True
        Me.lblCardCreditAfterCreditValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblCardCreditAfterCreditValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCardCreditAfterCreditValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCardCreditAfterCreditValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblCardCreditAfterCreditValue.Location = New System.Drawing.Point(142, 105)
        Me.lblCardCreditAfterCreditValue.Name = "lblCardCreditAfterCreditValue"
        Me.lblCardCreditAfterCreditValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCardCreditAfterCreditValue.Size = New System.Drawing.Size(80, 16)
        Me.lblCardCreditAfterCreditValue.TabIndex = 26
        Me.lblCardCreditAfterCreditValue.Text = "20,00 FRF"
        '
        'lblCardCreditAfterCredit
        '
        Me.lblCardCreditAfterCredit.AutoSize = True
        Me.lblCardCreditAfterCredit.BackColor = System.Drawing.SystemColors.Control
        Me.lblCardCreditAfterCredit.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCardCreditAfterCredit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCardCreditAfterCredit.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblCardCreditAfterCredit.Location = New System.Drawing.Point(17, 105)
        Me.lblCardCreditAfterCredit.Name = "lblCardCreditAfterCredit"
        Me.lblCardCreditAfterCredit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCardCreditAfterCredit.Size = New System.Drawing.Size(144, 16)
        Me.lblCardCreditAfterCredit.TabIndex = 25
        Me.lblCardCreditAfterCredit.Text = "lblCardCreditAfterCredit"
        '
        'lblCreditValue
        '
        Me.lblCreditValue.AutoSize = True
        Me.lblCreditValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblCreditValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCreditValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCreditValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblCreditValue.Location = New System.Drawing.Point(141, 80)
        Me.lblCreditValue.Name = "lblCreditValue"
        Me.lblCreditValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCreditValue.Size = New System.Drawing.Size(80, 16)
        Me.lblCreditValue.TabIndex = 24
        Me.lblCreditValue.Text = "20,00 FRF"
        '
        'lblCredit
        '
        Me.lblCredit.AutoSize = True
        Me.lblCredit.BackColor = System.Drawing.SystemColors.Control
        Me.lblCredit.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCredit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCredit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCredit.Location = New System.Drawing.Point(17, 79)
        Me.lblCredit.Name = "lblCredit"
        Me.lblCredit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCredit.Size = New System.Drawing.Size(55, 16)
        Me.lblCredit.TabIndex = 23
        Me.lblCredit.Text = "lblCredit"
        '
        'lblBarcode
        '
        Me.lblBarcode.AutoSize = True
        Me.lblBarcode.BackColor = System.Drawing.SystemColors.Control
        Me.lblBarcode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBarcode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBarcode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBarcode.Location = New System.Drawing.Point(18, 53)
        Me.lblBarcode.Name = "lblBarcode"
        Me.lblBarcode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBarcode.Size = New System.Drawing.Size(67, 16)
        Me.lblBarcode.TabIndex = 2
        Me.lblBarcode.Text = "lblBarcode"
        '
        'fraDebit
        '
        Me.fraDebit.BackColor = System.Drawing.SystemColors.Control
        Me.fraDebit.Controls.Add(Me.lblCurrencyDebitValue)
        Me.fraDebit.Controls.Add(Me.lblDebitValue)
        Me.fraDebit.Controls.Add(Me.lblDebit)
        Me.fraDebit.Controls.Add(Me.lblCardCreditAfterDebit)
        Me.fraDebit.Controls.Add(Me.lblCardCreditAfterDebitValue)
        Me.fraDebit.Controls.Add(Me.lblPaymentAmount)
        Me.fraDebit.Controls.Add(Me.lblPaymentAmountValue)
        Me.fraDebit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDebit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDebit.Location = New System.Drawing.Point(23, 173)
        Me.fraDebit.Name = "fraDebit"
        Me.fraDebit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraDebit.Size = New System.Drawing.Size(443, 104)
        Me.fraDebit.TabIndex = 27
        Me.fraDebit.TabStop = False
        Me.fraDebit.Text = "Débit"
        '
        'lblCurrencyDebitValue
        '
        Me.lblCurrencyDebitValue.AutoSize = True
        Me.lblCurrencyDebitValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblCurrencyDebitValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCurrencyDebitValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrencyDebitValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblCurrencyDebitValue.Location = New System.Drawing.Point(324, 27)
        Me.lblCurrencyDebitValue.Name = "lblCurrencyDebitValue"
        Me.lblCurrencyDebitValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCurrencyDebitValue.Size = New System.Drawing.Size(80, 16)
        Me.lblCurrencyDebitValue.TabIndex = 35
        Me.lblCurrencyDebitValue.Text = "20,00 FRF"
        '
        'lblDebitValue
        '
        Me.lblDebitValue.AutoSize = True
        Me.lblDebitValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblDebitValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDebitValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDebitValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblDebitValue.Location = New System.Drawing.Point(161, 27)
        Me.lblDebitValue.Name = "lblDebitValue"
        Me.lblDebitValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDebitValue.Size = New System.Drawing.Size(80, 16)
        Me.lblDebitValue.TabIndex = 33
        Me.lblDebitValue.Text = "20,00 FRF"
        '
        'lblDebit
        '
        Me.lblDebit.AutoSize = True
        Me.lblDebit.BackColor = System.Drawing.SystemColors.Control
        Me.lblDebit.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDebit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDebit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDebit.Location = New System.Drawing.Point(18, 27)
        Me.lblDebit.Name = "lblDebit"
        Me.lblDebit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDebit.Size = New System.Drawing.Size(102, 16)
        Me.lblDebit.TabIndex = 32
        Me.lblDebit.Text = "Montant débité :"
        '
        'lblCardCreditAfterDebit
        '
        Me.lblCardCreditAfterDebit.AutoSize = True
        Me.lblCardCreditAfterDebit.BackColor = System.Drawing.SystemColors.Control
        Me.lblCardCreditAfterDebit.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCardCreditAfterDebit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCardCreditAfterDebit.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblCardCreditAfterDebit.Location = New System.Drawing.Point(18, 54)
        Me.lblCardCreditAfterDebit.Name = "lblCardCreditAfterDebit"
        Me.lblCardCreditAfterDebit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCardCreditAfterDebit.Size = New System.Drawing.Size(87, 16)
        Me.lblCardCreditAfterDebit.TabIndex = 31
        Me.lblCardCreditAfterDebit.Text = "Nouvel avoir :"
        '
        'lblCardCreditAfterDebitValue
        '
        Me.lblCardCreditAfterDebitValue.AutoSize = True
        Me.lblCardCreditAfterDebitValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblCardCreditAfterDebitValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCardCreditAfterDebitValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCardCreditAfterDebitValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblCardCreditAfterDebitValue.Location = New System.Drawing.Point(161, 54)
        Me.lblCardCreditAfterDebitValue.Name = "lblCardCreditAfterDebitValue"
        Me.lblCardCreditAfterDebitValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCardCreditAfterDebitValue.Size = New System.Drawing.Size(80, 16)
        Me.lblCardCreditAfterDebitValue.TabIndex = 30
        Me.lblCardCreditAfterDebitValue.Text = "20,00 FRF"
        '
        'lblPaymentAmount
        '
        Me.lblPaymentAmount.AutoSize = True
        Me.lblPaymentAmount.BackColor = System.Drawing.SystemColors.Control
        Me.lblPaymentAmount.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPaymentAmount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPaymentAmount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPaymentAmount.Location = New System.Drawing.Point(18, 80)
        Me.lblPaymentAmount.Name = "lblPaymentAmount"
        Me.lblPaymentAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPaymentAmount.Size = New System.Drawing.Size(98, 16)
        Me.lblPaymentAmount.TabIndex = 29
        Me.lblPaymentAmount.Text = "Reste à régler :"
        '
        'lblPaymentAmountValue
        '
        Me.lblPaymentAmountValue.AutoSize = True
        Me.lblPaymentAmountValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblPaymentAmountValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPaymentAmountValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPaymentAmountValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblPaymentAmountValue.Location = New System.Drawing.Point(162, 80)
        Me.lblPaymentAmountValue.Name = "lblPaymentAmountValue"
        Me.lblPaymentAmountValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPaymentAmountValue.Size = New System.Drawing.Size(80, 16)
        Me.lblPaymentAmountValue.TabIndex = 28
        Me.lblPaymentAmountValue.Text = "20,00 FRF"
        '
        'cmdNewCard
        '
        Me.cmdNewCard.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNewCard.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNewCard.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNewCard.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNewCard.Location = New System.Drawing.Point(45, 350)
        Me.cmdNewCard.Name = "cmdNewCard"
        Me.cmdNewCard.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNewCard.Size = New System.Drawing.Size(176, 27)
        Me.cmdNewCard.TabIndex = 5
        Me.cmdNewCard.Text = "cmdNewCard"
        Me.cmdNewCard.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(354, 350)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(111, 27)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "cmdCancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(227, 350)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(121, 27)
        Me.cmdOK.TabIndex = 4
        Me.cmdOK.Text = "cmdOK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.SystemColors.Control
        Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Image = CType(resources.GetObject("Picture1.Image"), System.Drawing.Image)
        Me.Picture1.Location = New System.Drawing.Point(26, 308)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture1.Size = New System.Drawing.Size(32, 32)
        Me.Picture1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Picture1.TabIndex = 8
        Me.Picture1.TabStop = False
        '
        'Picture2
        '
        Me.Picture2.BackColor = System.Drawing.SystemColors.Control
        Me.Picture2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Picture2.Image = CType(resources.GetObject("Picture2.Image"), System.Drawing.Image)
        Me.Picture2.Location = New System.Drawing.Point(435, 8)
        Me.Picture2.Name = "Picture2"
        Me.Picture2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture2.Size = New System.Drawing.Size(32, 32)
        Me.Picture2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Picture2.TabIndex = 7
        Me.Picture2.TabStop = False
        '
        'lblLastUse
        '
        Me.lblLastUse.AutoSize = True
        Me.lblLastUse.BackColor = System.Drawing.SystemColors.Control
        Me.lblLastUse.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLastUse.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLastUse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLastUse.Location = New System.Drawing.Point(29, 83)
        Me.lblLastUse.Name = "lblLastUse"
        Me.lblLastUse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLastUse.Size = New System.Drawing.Size(65, 16)
        Me.lblLastUse.TabIndex = 22
        Me.lblLastUse.Text = "lblLastUse"
        '
        'lblLastUseValue
        '
        Me.lblLastUseValue.AutoSize = True
        Me.lblLastUseValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblLastUseValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLastUseValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLastUseValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblLastUseValue.Location = New System.Drawing.Point(225, 83)
        Me.lblLastUseValue.Name = "lblLastUseValue"
        Me.lblLastUseValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLastUseValue.Size = New System.Drawing.Size(88, 16)
        Me.lblLastUseValue.TabIndex = 21
        Me.lblLastUseValue.Text = "01/01/2000"
        '
        'lblCardCredit
        '
        Me.lblCardCredit.AutoSize = True
        Me.lblCardCredit.BackColor = System.Drawing.SystemColors.Control
        Me.lblCardCredit.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCardCredit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCardCredit.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblCardCredit.Location = New System.Drawing.Point(30, 137)
        Me.lblCardCredit.Name = "lblCardCredit"
        Me.lblCardCredit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCardCredit.Size = New System.Drawing.Size(82, 16)
        Me.lblCardCredit.TabIndex = 20
        Me.lblCardCredit.Text = "lblCardCredit"
        '
        'lblCardCreditValue
        '
        Me.lblCardCreditValue.AutoSize = True
        Me.lblCardCreditValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblCardCreditValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCardCreditValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCardCreditValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblCardCreditValue.Location = New System.Drawing.Point(225, 137)
        Me.lblCardCreditValue.Name = "lblCardCreditValue"
        Me.lblCardCreditValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCardCreditValue.Size = New System.Drawing.Size(72, 16)
        Me.lblCardCreditValue.TabIndex = 19
        Me.lblCardCreditValue.Text = "0,00 FRF"
        '
        'lblFamilyCardValue
        '
        Me.lblFamilyCardValue.AutoSize = True
        Me.lblFamilyCardValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblFamilyCardValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFamilyCardValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFamilyCardValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblFamilyCardValue.Location = New System.Drawing.Point(224, 109)
        Me.lblFamilyCardValue.Name = "lblFamilyCardValue"
        Me.lblFamilyCardValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFamilyCardValue.Size = New System.Drawing.Size(112, 16)
        Me.lblFamilyCardValue.TabIndex = 18
        Me.lblFamilyCardValue.Text = "Carte famille"
        '
        'lblFamilyCard
        '
        Me.lblFamilyCard.AutoSize = True
        Me.lblFamilyCard.BackColor = System.Drawing.SystemColors.Control
        Me.lblFamilyCard.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFamilyCard.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFamilyCard.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFamilyCard.Location = New System.Drawing.Point(29, 109)
        Me.lblFamilyCard.Name = "lblFamilyCard"
        Me.lblFamilyCard.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFamilyCard.Size = New System.Drawing.Size(85, 16)
        Me.lblFamilyCard.TabIndex = 17
        Me.lblFamilyCard.Text = "lblFamilyCard"
        '
        'lblCardNumber
        '
        Me.lblCardNumber.AutoSize = True
        Me.lblCardNumber.BackColor = System.Drawing.SystemColors.Control
        Me.lblCardNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCardNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCardNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCardNumber.Location = New System.Drawing.Point(30, 31)
        Me.lblCardNumber.Name = "lblCardNumber"
        Me.lblCardNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCardNumber.Size = New System.Drawing.Size(93, 16)
        Me.lblCardNumber.TabIndex = 15
        Me.lblCardNumber.Text = "lblCardNumber"
        '
        'lblOwnerCompanyCode
        '
        Me.lblOwnerCompanyCode.AutoSize = True
        Me.lblOwnerCompanyCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblOwnerCompanyCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOwnerCompanyCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOwnerCompanyCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOwnerCompanyCode.Location = New System.Drawing.Point(30, 4)
        Me.lblOwnerCompanyCode.Name = "lblOwnerCompanyCode"
        Me.lblOwnerCompanyCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOwnerCompanyCode.Size = New System.Drawing.Size(141, 16)
        Me.lblOwnerCompanyCode.TabIndex = 14
        Me.lblOwnerCompanyCode.Text = "lblOwnerCompanyCode"
        '
        'lblDateValidity
        '
        Me.lblDateValidity.AutoSize = True
        Me.lblDateValidity.BackColor = System.Drawing.SystemColors.Control
        Me.lblDateValidity.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDateValidity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDateValidity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDateValidity.Location = New System.Drawing.Point(29, 57)
        Me.lblDateValidity.Name = "lblDateValidity"
        Me.lblDateValidity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDateValidity.Size = New System.Drawing.Size(88, 16)
        Me.lblDateValidity.TabIndex = 13
        Me.lblDateValidity.Text = "lblDateValidity"
        '
        'lblDateValidityValue
        '
        Me.lblDateValidityValue.AutoSize = True
        Me.lblDateValidityValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblDateValidityValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDateValidityValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDateValidityValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblDateValidityValue.Location = New System.Drawing.Point(224, 57)
        Me.lblDateValidityValue.Name = "lblDateValidityValue"
        Me.lblDateValidityValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDateValidityValue.Size = New System.Drawing.Size(88, 16)
        Me.lblDateValidityValue.TabIndex = 12
        Me.lblDateValidityValue.Text = "01/01/2000"
        '
        'lblOwnerCompanyCodeValue
        '
        Me.lblOwnerCompanyCodeValue.AutoSize = True
        Me.lblOwnerCompanyCodeValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblOwnerCompanyCodeValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOwnerCompanyCodeValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOwnerCompanyCodeValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblOwnerCompanyCodeValue.Location = New System.Drawing.Point(225, 4)
        Me.lblOwnerCompanyCodeValue.Name = "lblOwnerCompanyCodeValue"
        Me.lblOwnerCompanyCodeValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOwnerCompanyCodeValue.Size = New System.Drawing.Size(24, 16)
        Me.lblOwnerCompanyCodeValue.TabIndex = 11
        Me.lblOwnerCompanyCodeValue.Text = "59"
        '
        'lblCardNumberValue
        '
        Me.lblCardNumberValue.AutoSize = True
        Me.lblCardNumberValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblCardNumberValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCardNumberValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCardNumberValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblCardNumberValue.Location = New System.Drawing.Point(224, 31)
        Me.lblCardNumberValue.Name = "lblCardNumberValue"
        Me.lblCardNumberValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCardNumberValue.Size = New System.Drawing.Size(16, 16)
        Me.lblCardNumberValue.TabIndex = 10
        Me.lblCardNumberValue.Text = "0"
        '
        'lblError
        '
        Me.lblError.AutoSize = True
        Me.lblError.BackColor = System.Drawing.SystemColors.Control
        Me.lblError.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblError.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblError.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblError.Location = New System.Drawing.Point(75, 324)
        Me.lblError.Name = "lblError"
        Me.lblError.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblError.Size = New System.Drawing.Size(55, 16)
        Me.lblError.TabIndex = 9
        Me.lblError.Text = "lblError"
        '
        'frmCard
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(487, 385)
        Me.Controls.Add(Me.fraCredit)
        Me.Controls.Add(Me.fraDebit)
        Me.Controls.Add(Me.cmdNewCard)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.Picture2)
        Me.Controls.Add(Me.lblLastUse)
        Me.Controls.Add(Me.lblLastUseValue)
        Me.Controls.Add(Me.lblCardCredit)
        Me.Controls.Add(Me.lblCardCreditValue)
        Me.Controls.Add(Me.lblFamilyCardValue)
        Me.Controls.Add(Me.lblFamilyCard)
        Me.Controls.Add(Me.lblCardNumber)
        Me.Controls.Add(Me.lblOwnerCompanyCode)
        Me.Controls.Add(Me.lblDateValidity)
        Me.Controls.Add(Me.lblDateValidityValue)
        Me.Controls.Add(Me.lblOwnerCompanyCodeValue)
        Me.Controls.Add(Me.lblCardNumberValue)
        Me.Controls.Add(Me.lblError)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCard"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmCard"
        Me.fraCredit.ResumeLayout(False)
        Me.fraCredit.PerformLayout()
        CType(Me.GNumWaitTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraDebit.ResumeLayout(False)
        Me.fraDebit.PerformLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
