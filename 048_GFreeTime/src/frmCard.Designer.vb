<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCard
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdRepayment As System.Windows.Forms.Button
    Public WithEvents lblAmountRepayment As System.Windows.Forms.Label
    Public WithEvents fraRepayment As System.Windows.Forms.GroupBox
    Public WithEvents cmdAddOnNight As System.Windows.Forms.Button
    Public WithEvents cmdAddOnHalfDay As System.Windows.Forms.Button
    Public WithEvents cmdAddOnDay As System.Windows.Forms.Button
    Public WithEvents lblAddOnAmountNight As System.Windows.Forms.Label
    Public WithEvents lblAddOnAmountHalfDay As System.Windows.Forms.Label
    Public WithEvents lblAddOnAmountDay As System.Windows.Forms.Label
    Public WithEvents fraAddOn As System.Windows.Forms.GroupBox
    Public WithEvents Picture2 As System.Windows.Forms.PictureBox
    Public WithEvents cmdTransfer As System.Windows.Forms.Button
    Public WithEvents picTransfert As System.Windows.Forms.PictureBox
    Public WithEvents lblClient As System.Windows.Forms.Label
    Public WithEvents lblClientName As System.Windows.Forms.Label
    Public WithEvents picClient As System.Windows.Forms.PictureBox
    Public WithEvents lblContractValue As System.Windows.Forms.Label
    Public WithEvents lblContract As System.Windows.Forms.Label
    Public WithEvents lblInsuranceRemain As System.Windows.Forms.Label
    Public WithEvents lblCreditInsuranceValue As System.Windows.Forms.Label
    Public WithEvents lblCreditSkiValue As System.Windows.Forms.Label
    Public WithEvents lblCreditInsurance As System.Windows.Forms.Label
    Public WithEvents lblCreditSki As System.Windows.Forms.Label
    Public WithEvents lblLastUse As System.Windows.Forms.Label
    Public WithEvents lblLastUseValue As System.Windows.Forms.Label
    Public WithEvents fraUse As System.Windows.Forms.GroupBox
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents picError As System.Windows.Forms.PictureBox
    Public WithEvents cmdNewRead As System.Windows.Forms.Button
    Public WithEvents cmdOpenClient As System.Windows.Forms.Button
    Public WithEvents lblError As System.Windows.Forms.Label
    Public WithEvents lblCardNumberValue As System.Windows.Forms.Label
    Public WithEvents lblDateValidityValue As System.Windows.Forms.Label
    Public WithEvents lblDateValidity As System.Windows.Forms.Label
    Public WithEvents lblCardNumber As System.Windows.Forms.Label
    Public WithEvents cmdConso As System.Windows.Forms.Button
    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCard))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.fraRepayment = New System.Windows.Forms.GroupBox
        Me.cmdRepayment = New System.Windows.Forms.Button
        Me.lblAmountRepayment = New System.Windows.Forms.Label
        Me.fraAddOn = New System.Windows.Forms.GroupBox
        Me.cmdAddOnNight = New System.Windows.Forms.Button
        Me.cmdAddOnHalfDay = New System.Windows.Forms.Button
        Me.cmdAddOnDay = New System.Windows.Forms.Button
        Me.lblAddOnAmountNight = New System.Windows.Forms.Label
        Me.lblAddOnAmountHalfDay = New System.Windows.Forms.Label
        Me.lblAddOnAmountDay = New System.Windows.Forms.Label
        Me.Picture2 = New System.Windows.Forms.PictureBox
        Me.fraUse = New System.Windows.Forms.GroupBox
        Me.picTransfert = New System.Windows.Forms.PictureBox
        Me.lblClient = New System.Windows.Forms.Label
        Me.lblClientName = New System.Windows.Forms.Label
        Me.picClient = New System.Windows.Forms.PictureBox
        Me.lblContractValue = New System.Windows.Forms.Label
        Me.lblContract = New System.Windows.Forms.Label
        Me.lblInsuranceRemain = New System.Windows.Forms.Label
        Me.lblCreditInsuranceValue = New System.Windows.Forms.Label
        Me.lblCreditSkiValue = New System.Windows.Forms.Label
        Me.lblCreditInsurance = New System.Windows.Forms.Label
        Me.lblCreditSki = New System.Windows.Forms.Label
        Me.lblLastUse = New System.Windows.Forms.Label
        Me.lblLastUseValue = New System.Windows.Forms.Label
        Me.cmdTransfer = New System.Windows.Forms.Button
        Me.cmdConso = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.picError = New System.Windows.Forms.PictureBox
        Me.cmdNewRead = New System.Windows.Forms.Button
        Me.cmdOpenClient = New System.Windows.Forms.Button
        Me.lblError = New System.Windows.Forms.Label
        Me.lblCardNumberValue = New System.Windows.Forms.Label
        Me.lblDateValidityValue = New System.Windows.Forms.Label
        Me.lblDateValidity = New System.Windows.Forms.Label
        Me.lblCardNumber = New System.Windows.Forms.Label
        Me.fraRepayment.SuspendLayout()
        Me.fraAddOn.SuspendLayout()
        CType(Me.Picture2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraUse.SuspendLayout()
        CType(Me.picTransfert, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picClient, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picError, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraRepayment
        '
        Me.fraRepayment.BackColor = System.Drawing.SystemColors.Control
        Me.fraRepayment.Controls.Add(Me.cmdRepayment)
        Me.fraRepayment.Controls.Add(Me.lblAmountRepayment)
        Me.fraRepayment.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraRepayment.Location = New System.Drawing.Point(355, 272)
        Me.fraRepayment.Name = "fraRepayment"
        Me.fraRepayment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraRepayment.Size = New System.Drawing.Size(149, 75)
        Me.fraRepayment.TabIndex = 7
        Me.fraRepayment.TabStop = False
        Me.fraRepayment.Text = "fraRepayment"
        Me.fraRepayment.UseCompatibleTextRendering = True
        '
        'cmdRepayment
        '
        Me.cmdRepayment.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRepayment.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRepayment.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRepayment.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRepayment.Location = New System.Drawing.Point(16, 30)
        Me.cmdRepayment.Name = "cmdRepayment"
        Me.cmdRepayment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRepayment.Size = New System.Drawing.Size(118, 33)
        Me.cmdRepayment.TabIndex = 14
        Me.cmdRepayment.Text = "Repayment"
        Me.cmdRepayment.UseVisualStyleBackColor = True
        '
        'lblAmountRepayment
        '
        Me.lblAmountRepayment.BackColor = System.Drawing.SystemColors.Control
        Me.lblAmountRepayment.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAmountRepayment.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAmountRepayment.ForeColor = System.Drawing.SystemColors.AppWorkspace
        Me.lblAmountRepayment.Location = New System.Drawing.Point(21, 15)
        Me.lblAmountRepayment.Name = "lblAmountRepayment"
        Me.lblAmountRepayment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAmountRepayment.Size = New System.Drawing.Size(108, 16)
        Me.lblAmountRepayment.TabIndex = 32
        Me.lblAmountRepayment.Text = "AmountRepayment"
        Me.lblAmountRepayment.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'fraAddOn
        '
        Me.fraAddOn.BackColor = System.Drawing.SystemColors.Control
        Me.fraAddOn.Controls.Add(Me.cmdAddOnNight)
        Me.fraAddOn.Controls.Add(Me.cmdAddOnHalfDay)
        Me.fraAddOn.Controls.Add(Me.cmdAddOnDay)
        Me.fraAddOn.Controls.Add(Me.lblAddOnAmountNight)
        Me.fraAddOn.Controls.Add(Me.lblAddOnAmountHalfDay)
        Me.fraAddOn.Controls.Add(Me.lblAddOnAmountDay)
        Me.fraAddOn.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAddOn.Location = New System.Drawing.Point(12, 272)
        Me.fraAddOn.Name = "fraAddOn"
        Me.fraAddOn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraAddOn.Size = New System.Drawing.Size(349, 75)
        Me.fraAddOn.TabIndex = 6
        Me.fraAddOn.TabStop = False
        Me.fraAddOn.Text = "fraAddOn"
        Me.fraAddOn.UseCompatibleTextRendering = True
        '
        'cmdAddOnNight
        '
        Me.cmdAddOnNight.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddOnNight.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAddOnNight.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddOnNight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddOnNight.Location = New System.Drawing.Point(240, 30)
        Me.cmdAddOnNight.Name = "cmdAddOnNight"
        Me.cmdAddOnNight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAddOnNight.Size = New System.Drawing.Size(92, 33)
        Me.cmdAddOnNight.TabIndex = 12
        Me.cmdAddOnNight.Text = "AddOnNight"
        Me.cmdAddOnNight.UseVisualStyleBackColor = True
        '
        'cmdAddOnHalfDay
        '
        Me.cmdAddOnHalfDay.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddOnHalfDay.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAddOnHalfDay.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddOnHalfDay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddOnHalfDay.Location = New System.Drawing.Point(118, 31)
        Me.cmdAddOnHalfDay.Name = "cmdAddOnHalfDay"
        Me.cmdAddOnHalfDay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAddOnHalfDay.Size = New System.Drawing.Size(108, 33)
        Me.cmdAddOnHalfDay.TabIndex = 11
        Me.cmdAddOnHalfDay.Text = "&Demi-journée"
        Me.cmdAddOnHalfDay.UseVisualStyleBackColor = True
        '
        'cmdAddOnDay
        '
        Me.cmdAddOnDay.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddOnDay.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAddOnDay.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddOnDay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddOnDay.Location = New System.Drawing.Point(12, 31)
        Me.cmdAddOnDay.Name = "cmdAddOnDay"
        Me.cmdAddOnDay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAddOnDay.Size = New System.Drawing.Size(92, 33)
        Me.cmdAddOnDay.TabIndex = 10
        Me.cmdAddOnDay.Text = "Day"
        Me.cmdAddOnDay.UseVisualStyleBackColor = True
        '
        'lblAddOnAmountNight
        '
        Me.lblAddOnAmountNight.BackColor = System.Drawing.SystemColors.Control
        Me.lblAddOnAmountNight.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAddOnAmountNight.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAddOnAmountNight.ForeColor = System.Drawing.SystemColors.AppWorkspace
        Me.lblAddOnAmountNight.Location = New System.Drawing.Point(230, 15)
        Me.lblAddOnAmountNight.Name = "lblAddOnAmountNight"
        Me.lblAddOnAmountNight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAddOnAmountNight.Size = New System.Drawing.Size(108, 16)
        Me.lblAddOnAmountNight.TabIndex = 31
        Me.lblAddOnAmountNight.Text = "AmountNight"
        Me.lblAddOnAmountNight.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblAddOnAmountHalfDay
        '
        Me.lblAddOnAmountHalfDay.BackColor = System.Drawing.SystemColors.Control
        Me.lblAddOnAmountHalfDay.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAddOnAmountHalfDay.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAddOnAmountHalfDay.ForeColor = System.Drawing.SystemColors.AppWorkspace
        Me.lblAddOnAmountHalfDay.Location = New System.Drawing.Point(118, 15)
        Me.lblAddOnAmountHalfDay.Name = "lblAddOnAmountHalfDay"
        Me.lblAddOnAmountHalfDay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAddOnAmountHalfDay.Size = New System.Drawing.Size(108, 16)
        Me.lblAddOnAmountHalfDay.TabIndex = 30
        Me.lblAddOnAmountHalfDay.Text = "AmountHalfDay"
        Me.lblAddOnAmountHalfDay.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblAddOnAmountDay
        '
        Me.lblAddOnAmountDay.BackColor = System.Drawing.SystemColors.Control
        Me.lblAddOnAmountDay.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAddOnAmountDay.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAddOnAmountDay.ForeColor = System.Drawing.SystemColors.AppWorkspace
        Me.lblAddOnAmountDay.Location = New System.Drawing.Point(7, 15)
        Me.lblAddOnAmountDay.Name = "lblAddOnAmountDay"
        Me.lblAddOnAmountDay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAddOnAmountDay.Size = New System.Drawing.Size(108, 16)
        Me.lblAddOnAmountDay.TabIndex = 29
        Me.lblAddOnAmountDay.Text = "AmountDay"
        Me.lblAddOnAmountDay.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Picture2
        '
        Me.Picture2.BackColor = System.Drawing.SystemColors.Control
        Me.Picture2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Picture2.Image = CType(resources.GetObject("Picture2.Image"), System.Drawing.Image)
        Me.Picture2.Location = New System.Drawing.Point(453, 12)
        Me.Picture2.Name = "Picture2"
        Me.Picture2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture2.Size = New System.Drawing.Size(32, 32)
        Me.Picture2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Picture2.TabIndex = 5
        Me.Picture2.TabStop = False
        '
        'fraUse
        '
        Me.fraUse.BackColor = System.Drawing.SystemColors.Control
        Me.fraUse.Controls.Add(Me.picTransfert)
        Me.fraUse.Controls.Add(Me.lblClient)
        Me.fraUse.Controls.Add(Me.lblClientName)
        Me.fraUse.Controls.Add(Me.picClient)
        Me.fraUse.Controls.Add(Me.lblContractValue)
        Me.fraUse.Controls.Add(Me.lblContract)
        Me.fraUse.Controls.Add(Me.lblInsuranceRemain)
        Me.fraUse.Controls.Add(Me.lblCreditInsuranceValue)
        Me.fraUse.Controls.Add(Me.lblCreditSkiValue)
        Me.fraUse.Controls.Add(Me.lblCreditInsurance)
        Me.fraUse.Controls.Add(Me.lblCreditSki)
        Me.fraUse.Controls.Add(Me.lblLastUse)
        Me.fraUse.Controls.Add(Me.lblLastUseValue)
        Me.fraUse.Controls.Add(Me.cmdTransfer)
        Me.fraUse.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraUse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraUse.Location = New System.Drawing.Point(11, 59)
        Me.fraUse.Name = "fraUse"
        Me.fraUse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraUse.Size = New System.Drawing.Size(493, 197)
        Me.fraUse.TabIndex = 5
        Me.fraUse.TabStop = False
        '
        'picTransfert
        '
        Me.picTransfert.BackColor = System.Drawing.SystemColors.Control
        Me.picTransfert.Cursor = System.Windows.Forms.Cursors.Default
        Me.picTransfert.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTransfert.ForeColor = System.Drawing.SystemColors.MenuText
        Me.picTransfert.Image = CType(resources.GetObject("picTransfert.Image"), System.Drawing.Image)
        Me.picTransfert.Location = New System.Drawing.Point(269, 150)
        Me.picTransfert.Name = "picTransfert"
        Me.picTransfert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picTransfert.Size = New System.Drawing.Size(11, 32)
        Me.picTransfert.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picTransfert.TabIndex = 16
        Me.picTransfert.TabStop = False
        '
        'lblClient
        '
        Me.lblClient.AutoSize = True
        Me.lblClient.BackColor = System.Drawing.SystemColors.Control
        Me.lblClient.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblClient.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClient.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblClient.Location = New System.Drawing.Point(12, 18)
        Me.lblClient.Name = "lblClient"
        Me.lblClient.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblClient.Size = New System.Drawing.Size(62, 16)
        Me.lblClient.TabIndex = 28
        Me.lblClient.Text = "lblClient :"
        '
        'lblClientName
        '
        Me.lblClientName.AutoSize = True
        Me.lblClientName.BackColor = System.Drawing.SystemColors.Control
        Me.lblClientName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblClientName.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClientName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblClientName.Location = New System.Drawing.Point(144, 18)
        Me.lblClientName.Name = "lblClientName"
        Me.lblClientName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblClientName.Size = New System.Drawing.Size(112, 16)
        Me.lblClientName.TabIndex = 27
        Me.lblClientName.Text = "lblClientName"
        '
        'picClient
        '
        Me.picClient.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picClient.Cursor = System.Windows.Forms.Cursors.Default
        Me.picClient.Location = New System.Drawing.Point(379, 34)
        Me.picClient.Name = "picClient"
        Me.picClient.Size = New System.Drawing.Size(98, 116)
        Me.picClient.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picClient.TabIndex = 29
        Me.picClient.TabStop = False
        '
        'lblContractValue
        '
        Me.lblContractValue.AutoSize = True
        Me.lblContractValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblContractValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblContractValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContractValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblContractValue.Location = New System.Drawing.Point(144, 51)
        Me.lblContractValue.Name = "lblContractValue"
        Me.lblContractValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblContractValue.Size = New System.Drawing.Size(136, 16)
        Me.lblContractValue.TabIndex = 26
        Me.lblContractValue.Text = "lblContractValue"
        '
        'lblContract
        '
        Me.lblContract.AutoSize = True
        Me.lblContract.BackColor = System.Drawing.SystemColors.Control
        Me.lblContract.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblContract.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContract.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblContract.Location = New System.Drawing.Point(12, 51)
        Me.lblContract.Name = "lblContract"
        Me.lblContract.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblContract.Size = New System.Drawing.Size(78, 16)
        Me.lblContract.TabIndex = 25
        Me.lblContract.Text = "lblContract :"
        '
        'lblInsuranceRemain
        '
        Me.lblInsuranceRemain.AutoSize = True
        Me.lblInsuranceRemain.BackColor = System.Drawing.SystemColors.Control
        Me.lblInsuranceRemain.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInsuranceRemain.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsuranceRemain.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblInsuranceRemain.Location = New System.Drawing.Point(291, 160)
        Me.lblInsuranceRemain.Name = "lblInsuranceRemain"
        Me.lblInsuranceRemain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInsuranceRemain.Size = New System.Drawing.Size(80, 16)
        Me.lblInsuranceRemain.TabIndex = 24
        Me.lblInsuranceRemain.Text = "10 (jour)"
        '
        'lblCreditInsuranceValue
        '
        Me.lblCreditInsuranceValue.AutoSize = True
        Me.lblCreditInsuranceValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblCreditInsuranceValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCreditInsuranceValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCreditInsuranceValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblCreditInsuranceValue.Location = New System.Drawing.Point(144, 171)
        Me.lblCreditInsuranceValue.Name = "lblCreditInsuranceValue"
        Me.lblCreditInsuranceValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCreditInsuranceValue.Size = New System.Drawing.Size(192, 16)
        Me.lblCreditInsuranceValue.TabIndex = 23
        Me.lblCreditInsuranceValue.Text = "lblCreditInsuranceValue"
        '
        'lblCreditSkiValue
        '
        Me.lblCreditSkiValue.AutoSize = True
        Me.lblCreditSkiValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblCreditSkiValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCreditSkiValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCreditSkiValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblCreditSkiValue.Location = New System.Drawing.Point(144, 144)
        Me.lblCreditSkiValue.Name = "lblCreditSkiValue"
        Me.lblCreditSkiValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCreditSkiValue.Size = New System.Drawing.Size(144, 16)
        Me.lblCreditSkiValue.TabIndex = 22
        Me.lblCreditSkiValue.Text = "lblCreditSkiValue"
        '
        'lblCreditInsurance
        '
        Me.lblCreditInsurance.AutoSize = True
        Me.lblCreditInsurance.BackColor = System.Drawing.SystemColors.Control
        Me.lblCreditInsurance.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCreditInsurance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCreditInsurance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCreditInsurance.Location = New System.Drawing.Point(12, 170)
        Me.lblCreditInsurance.Name = "lblCreditInsurance"
        Me.lblCreditInsurance.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCreditInsurance.Size = New System.Drawing.Size(120, 16)
        Me.lblCreditInsurance.TabIndex = 21
        Me.lblCreditInsurance.Text = "lblCreditInsurance :"
        '
        'lblCreditSki
        '
        Me.lblCreditSki.AutoSize = True
        Me.lblCreditSki.BackColor = System.Drawing.SystemColors.Control
        Me.lblCreditSki.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCreditSki.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCreditSki.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCreditSki.Location = New System.Drawing.Point(12, 143)
        Me.lblCreditSki.Name = "lblCreditSki"
        Me.lblCreditSki.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCreditSki.Size = New System.Drawing.Size(81, 16)
        Me.lblCreditSki.TabIndex = 20
        Me.lblCreditSki.Text = "lblCreditSki :"
        '
        'lblLastUse
        '
        Me.lblLastUse.AutoSize = True
        Me.lblLastUse.BackColor = System.Drawing.SystemColors.Control
        Me.lblLastUse.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLastUse.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLastUse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLastUse.Location = New System.Drawing.Point(12, 115)
        Me.lblLastUse.Name = "lblLastUse"
        Me.lblLastUse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLastUse.Size = New System.Drawing.Size(74, 16)
        Me.lblLastUse.TabIndex = 19
        Me.lblLastUse.Text = "lblLastUse :"
        '
        'lblLastUseValue
        '
        Me.lblLastUseValue.AutoSize = True
        Me.lblLastUseValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblLastUseValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLastUseValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLastUseValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblLastUseValue.Location = New System.Drawing.Point(144, 116)
        Me.lblLastUseValue.Name = "lblLastUseValue"
        Me.lblLastUseValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLastUseValue.Size = New System.Drawing.Size(128, 16)
        Me.lblLastUseValue.TabIndex = 18
        Me.lblLastUseValue.Text = "lblLastUseValue"
        '
        'cmdTransfer
        '
        Me.cmdTransfer.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTransfer.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTransfer.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTransfer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTransfer.Location = New System.Drawing.Point(378, 156)
        Me.cmdTransfer.Name = "cmdTransfer"
        Me.cmdTransfer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTransfer.Size = New System.Drawing.Size(99, 29)
        Me.cmdTransfer.TabIndex = 17
        Me.cmdTransfer.Text = "cmdTransfe"
        Me.cmdTransfer.UseVisualStyleBackColor = True
        '
        'cmdConso
        '
        Me.cmdConso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdConso.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdConso.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdConso.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdConso.Location = New System.Drawing.Point(305, 357)
        Me.cmdConso.Name = "cmdConso"
        Me.cmdConso.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdConso.Size = New System.Drawing.Size(113, 27)
        Me.cmdConso.TabIndex = 8
        Me.cmdConso.Text = "cmdConso"
        Me.cmdConso.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(424, 357)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
        Me.cmdCancel.TabIndex = 0
        Me.cmdCancel.Text = "cmdCancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'picError
        '
        Me.picError.BackColor = System.Drawing.SystemColors.Control
        Me.picError.Cursor = System.Windows.Forms.Cursors.Default
        Me.picError.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picError.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picError.Image = CType(resources.GetObject("picError.Image"), System.Drawing.Image)
        Me.picError.Location = New System.Drawing.Point(118, 262)
        Me.picError.Name = "picError"
        Me.picError.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picError.Size = New System.Drawing.Size(32, 32)
        Me.picError.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picError.TabIndex = 7
        Me.picError.TabStop = False
        Me.picError.Visible = False
        '
        'cmdNewRead
        '
        Me.cmdNewRead.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNewRead.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNewRead.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNewRead.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNewRead.Location = New System.Drawing.Point(3, 146)
        Me.cmdNewRead.Name = "cmdNewRead"
        Me.cmdNewRead.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNewRead.Size = New System.Drawing.Size(104, 17)
        Me.cmdNewRead.TabIndex = 15
        Me.cmdNewRead.Text = "cmdNewRead"
        Me.cmdNewRead.UseVisualStyleBackColor = False
        Me.cmdNewRead.Visible = False
        '
        'cmdOpenClient
        '
        Me.cmdOpenClient.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOpenClient.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOpenClient.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOpenClient.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOpenClient.Location = New System.Drawing.Point(3, 167)
        Me.cmdOpenClient.Name = "cmdOpenClient"
        Me.cmdOpenClient.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOpenClient.Size = New System.Drawing.Size(104, 17)
        Me.cmdOpenClient.TabIndex = 33
        Me.cmdOpenClient.Text = "cmdOpenClient"
        Me.cmdOpenClient.UseVisualStyleBackColor = False
        Me.cmdOpenClient.Visible = False
        '
        'lblError
        '
        Me.lblError.AutoSize = True
        Me.lblError.BackColor = System.Drawing.SystemColors.Control
        Me.lblError.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblError.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblError.ForeColor = System.Drawing.Color.Red
        Me.lblError.Location = New System.Drawing.Point(163, 273)
        Me.lblError.Name = "lblError"
        Me.lblError.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblError.Size = New System.Drawing.Size(55, 16)
        Me.lblError.TabIndex = 8
        Me.lblError.Text = "lblError"
        Me.lblError.Visible = False
        '
        'lblCardNumberValue
        '
        Me.lblCardNumberValue.AutoSize = True
        Me.lblCardNumberValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblCardNumberValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCardNumberValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCardNumberValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblCardNumberValue.Location = New System.Drawing.Point(156, 11)
        Me.lblCardNumberValue.Name = "lblCardNumberValue"
        Me.lblCardNumberValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCardNumberValue.Size = New System.Drawing.Size(152, 16)
        Me.lblCardNumberValue.TabIndex = 2
        Me.lblCardNumberValue.Text = "lblCardNumberValue"
        '
        'lblDateValidityValue
        '
        Me.lblDateValidityValue.AutoSize = True
        Me.lblDateValidityValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblDateValidityValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDateValidityValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDateValidityValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblDateValidityValue.Location = New System.Drawing.Point(156, 37)
        Me.lblDateValidityValue.Name = "lblDateValidityValue"
        Me.lblDateValidityValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDateValidityValue.Size = New System.Drawing.Size(168, 16)
        Me.lblDateValidityValue.TabIndex = 4
        Me.lblDateValidityValue.Text = "lblDateValidityValue"
        '
        'lblDateValidity
        '
        Me.lblDateValidity.BackColor = System.Drawing.SystemColors.Control
        Me.lblDateValidity.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDateValidity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDateValidity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDateValidity.Location = New System.Drawing.Point(15, 36)
        Me.lblDateValidity.Name = "lblDateValidity"
        Me.lblDateValidity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDateValidity.Size = New System.Drawing.Size(145, 17)
        Me.lblDateValidity.TabIndex = 3
        Me.lblDateValidity.Text = "lblDateValidity :"
        '
        'lblCardNumber
        '
        Me.lblCardNumber.AutoSize = True
        Me.lblCardNumber.BackColor = System.Drawing.SystemColors.Control
        Me.lblCardNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCardNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCardNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCardNumber.Location = New System.Drawing.Point(15, 10)
        Me.lblCardNumber.Name = "lblCardNumber"
        Me.lblCardNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCardNumber.Size = New System.Drawing.Size(102, 16)
        Me.lblCardNumber.TabIndex = 1
        Me.lblCardNumber.Text = "lblCardNumber :"
        '
        'frmCard
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(516, 396)
        Me.Controls.Add(Me.fraRepayment)
        Me.Controls.Add(Me.fraAddOn)
        Me.Controls.Add(Me.Picture2)
        Me.Controls.Add(Me.fraUse)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.picError)
        Me.Controls.Add(Me.cmdNewRead)
        Me.Controls.Add(Me.cmdOpenClient)
        Me.Controls.Add(Me.lblError)
        Me.Controls.Add(Me.lblCardNumberValue)
        Me.Controls.Add(Me.lblDateValidityValue)
        Me.Controls.Add(Me.lblDateValidity)
        Me.Controls.Add(Me.lblCardNumber)
        Me.Controls.Add(Me.cmdConso)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCard"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmCard"
        Me.fraRepayment.ResumeLayout(False)
        Me.fraAddOn.ResumeLayout(False)
        CType(Me.Picture2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraUse.ResumeLayout(False)
        Me.fraUse.PerformLayout()
        CType(Me.picTransfert, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picClient, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picError, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
