Namespace PaymentRegistration
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegistrationForm
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegistrationForm))
		Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
		Me.LabelRegistryTitle = New System.Windows.Forms.Label()
		Me.LabelPrice = New System.Windows.Forms.Label()
		Me.LabelHID = New System.Windows.Forms.Label()
		Me.ComboBoxRegistryVerDiscription = New System.Windows.Forms.ComboBox()
		Me.ComboBoxRegistryPrice = New System.Windows.Forms.ComboBox()
		Me.TextBoxRegistryHID = New System.Windows.Forms.TextBox()
		Me.TextBoxRegistryEmail = New System.Windows.Forms.TextBox()
		Me.LabelEmailbox = New System.Windows.Forms.Label()
		Me.ButtonRegitrySubmit = New System.Windows.Forms.Button()
		Me.TextBoxRegistryAppName = New System.Windows.Forms.TextBox()
		Me.LabelAppName = New System.Windows.Forms.Label()
		Me.LabelCopies = New System.Windows.Forms.Label()
		Me.NumericUpDownRegistryCopies = New System.Windows.Forms.NumericUpDown()
		Me.LabelOwner = New System.Windows.Forms.Label()
		Me.TextBoxRegistryOwner = New System.Windows.Forms.TextBox()
		Me.LabelPaymentType = New System.Windows.Forms.Label()
		Me.ComboBoxRegistryPaymentType = New System.Windows.Forms.ComboBox()
		Me.LabelAccountNum = New System.Windows.Forms.Label()
		Me.TextBoxRegistryAccountNum = New System.Windows.Forms.TextBox()
		Me.LabelOrderNum = New System.Windows.Forms.Label()
		Me.TextBoxRegistryOrderNum = New System.Windows.Forms.TextBox()
		Me.LabelAmountofMoney = New System.Windows.Forms.Label()
		Me.TextBoxRegistryAmountofMoney = New System.Windows.Forms.TextBox()
		Me.LabelRegistry1 = New System.Windows.Forms.Label()
		Me.LabelRegistry1Note = New System.Windows.Forms.Label()
		Me.LabelRegistry2 = New System.Windows.Forms.Label()
		Me.LabelRegistry4 = New System.Windows.Forms.Label()
		Me.LabelRegistry2Note = New System.Windows.Forms.Label()
		Me.LabelRegistry4Note = New System.Windows.Forms.Label()
		Me.LabelRegistry3 = New System.Windows.Forms.Label()
		Me.LabelRegistry3Note = New System.Windows.Forms.Label()
		Me.LabelRegistry5 = New System.Windows.Forms.Label()
		Me.LabelRegistry5Note = New System.Windows.Forms.Label()
		Me.ButtonRegistryImport = New System.Windows.Forms.Button()
		Me.ButtonRegistryClose = New System.Windows.Forms.Button()
		Me.LabelAppVer = New System.Windows.Forms.Label()
		Me.TextBoxRegistryAppVer = New System.Windows.Forms.TextBox()
		Me.LinkLabelVerDiscription = New System.Windows.Forms.LinkLabel()
		Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
		Me.LinkLabelBankPayPal = New System.Windows.Forms.LinkLabel()
		Me.LinkLabelRegistryJFB = New System.Windows.Forms.LinkLabel()
		Me.LinkLabelRegistryLT = New System.Windows.Forms.LinkLabel()
		Me.LinkLabelRegistryTB = New System.Windows.Forms.LinkLabel()
		Me.LinkLabelBankICBC = New System.Windows.Forms.LinkLabel()
		Me.LinkLabelBankCCB = New System.Windows.Forms.LinkLabel()
		Me.LinkLabelBankABC = New System.Windows.Forms.LinkLabel()
		Me.LinkLabelBankCMB = New System.Windows.Forms.LinkLabel()
		Me.LinkLabelBankCGB = New System.Windows.Forms.LinkLabel()
		Me.TableLayoutPanel1.SuspendLayout()
		CType(Me.NumericUpDownRegistryCopies,System.ComponentModel.ISupportInitialize).BeginInit
		Me.FlowLayoutPanel1.SuspendLayout
		Me.SuspendLayout
		'
		'TableLayoutPanel1
		'
		Me.TableLayoutPanel1.ColumnCount = 3
		Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
		Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100!))
		Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 13!))
		Me.TableLayoutPanel1.Controls.Add(Me.LabelRegistryTitle, 0, 0)
		Me.TableLayoutPanel1.Controls.Add(Me.LabelPrice, 0, 6)
		Me.TableLayoutPanel1.Controls.Add(Me.LabelHID, 0, 8)
		Me.TableLayoutPanel1.Controls.Add(Me.ComboBoxRegistryVerDiscription, 1, 5)
		Me.TableLayoutPanel1.Controls.Add(Me.ComboBoxRegistryPrice, 1, 6)
		Me.TableLayoutPanel1.Controls.Add(Me.TextBoxRegistryHID, 1, 8)
		Me.TableLayoutPanel1.Controls.Add(Me.TextBoxRegistryEmail, 1, 17)
		Me.TableLayoutPanel1.Controls.Add(Me.LabelEmailbox, 0, 17)
		Me.TableLayoutPanel1.Controls.Add(Me.ButtonRegitrySubmit, 1, 19)
		Me.TableLayoutPanel1.Controls.Add(Me.TextBoxRegistryAppName, 1, 3)
		Me.TableLayoutPanel1.Controls.Add(Me.LabelAppName, 0, 3)
		Me.TableLayoutPanel1.Controls.Add(Me.LabelCopies, 0, 7)
		Me.TableLayoutPanel1.Controls.Add(Me.NumericUpDownRegistryCopies, 1, 7)
		Me.TableLayoutPanel1.Controls.Add(Me.LabelOwner, 0, 12)
		Me.TableLayoutPanel1.Controls.Add(Me.TextBoxRegistryOwner, 1, 12)
		Me.TableLayoutPanel1.Controls.Add(Me.LabelPaymentType, 0, 13)
		Me.TableLayoutPanel1.Controls.Add(Me.ComboBoxRegistryPaymentType, 1, 13)
		Me.TableLayoutPanel1.Controls.Add(Me.LabelAccountNum, 0, 14)
		Me.TableLayoutPanel1.Controls.Add(Me.TextBoxRegistryAccountNum, 1, 14)
		Me.TableLayoutPanel1.Controls.Add(Me.LabelOrderNum, 0, 15)
		Me.TableLayoutPanel1.Controls.Add(Me.TextBoxRegistryOrderNum, 1, 15)
		Me.TableLayoutPanel1.Controls.Add(Me.LabelAmountofMoney, 0, 16)
		Me.TableLayoutPanel1.Controls.Add(Me.TextBoxRegistryAmountofMoney, 1, 16)
		Me.TableLayoutPanel1.Controls.Add(Me.LabelRegistry1, 0, 2)
		Me.TableLayoutPanel1.Controls.Add(Me.LabelRegistry1Note, 1, 2)
		Me.TableLayoutPanel1.Controls.Add(Me.LabelRegistry2, 0, 9)
		Me.TableLayoutPanel1.Controls.Add(Me.LabelRegistry4, 0, 18)
		Me.TableLayoutPanel1.Controls.Add(Me.LabelRegistry2Note, 1, 9)
		Me.TableLayoutPanel1.Controls.Add(Me.LabelRegistry4Note, 1, 18)
		Me.TableLayoutPanel1.Controls.Add(Me.LabelRegistry3, 0, 11)
		Me.TableLayoutPanel1.Controls.Add(Me.LabelRegistry3Note, 1, 11)
		Me.TableLayoutPanel1.Controls.Add(Me.LabelRegistry5, 0, 20)
		Me.TableLayoutPanel1.Controls.Add(Me.LabelRegistry5Note, 1, 20)
		Me.TableLayoutPanel1.Controls.Add(Me.ButtonRegistryImport, 1, 21)
		Me.TableLayoutPanel1.Controls.Add(Me.ButtonRegistryClose, 1, 22)
		Me.TableLayoutPanel1.Controls.Add(Me.LabelAppVer, 0, 4)
		Me.TableLayoutPanel1.Controls.Add(Me.TextBoxRegistryAppVer, 1, 4)
		Me.TableLayoutPanel1.Controls.Add(Me.LinkLabelVerDiscription, 0, 5)
		Me.TableLayoutPanel1.Controls.Add(Me.FlowLayoutPanel1, 0, 10)
		Me.TableLayoutPanel1.Location = New System.Drawing.Point(19, 18)
		Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(29, 30, 29, 30)
		Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
		Me.TableLayoutPanel1.RowCount = 23
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45!))
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8!))
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28!))
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25!))
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25!))
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25!))
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25!))
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25!))
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25!))
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28!))
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28!))
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25!))
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25!))
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25!))
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25!))
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25!))
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25!))
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28!))
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25!))
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28!))
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25!))
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30!))
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25!))
		Me.TableLayoutPanel1.Size = New System.Drawing.Size(545, 608)
		Me.TableLayoutPanel1.TabIndex = 0
		'
		'LabelRegistryTitle
		'
		Me.LabelRegistryTitle.AutoSize = true
		Me.LabelRegistryTitle.BackColor = System.Drawing.Color.Teal
		Me.TableLayoutPanel1.SetColumnSpan(Me.LabelRegistryTitle, 3)
		Me.LabelRegistryTitle.Dock = System.Windows.Forms.DockStyle.Fill
		Me.LabelRegistryTitle.Font = New System.Drawing.Font("微软雅黑", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134,Byte))
		Me.LabelRegistryTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(192,Byte),Integer))
		Me.LabelRegistryTitle.Location = New System.Drawing.Point(3, 0)
		Me.LabelRegistryTitle.Name = "LabelRegistryTitle"
		Me.LabelRegistryTitle.Size = New System.Drawing.Size(539, 45)
		Me.LabelRegistryTitle.TabIndex = 0
		Me.LabelRegistryTitle.Text = "REGISTRY"
		Me.LabelRegistryTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'LabelPrice
		'
		Me.LabelPrice.AutoSize = true
		Me.LabelPrice.Dock = System.Windows.Forms.DockStyle.Fill
		Me.LabelPrice.Location = New System.Drawing.Point(3, 156)
		Me.LabelPrice.Name = "LabelPrice"
		Me.LabelPrice.Size = New System.Drawing.Size(154, 25)
		Me.LabelPrice.TabIndex = 3
		Me.LabelPrice.Text = "Price($)"
		Me.LabelPrice.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'LabelHID
		'
		Me.LabelHID.AutoSize = true
		Me.LabelHID.Dock = System.Windows.Forms.DockStyle.Fill
		Me.LabelHID.Location = New System.Drawing.Point(3, 206)
		Me.LabelHID.Name = "LabelHID"
		Me.LabelHID.Size = New System.Drawing.Size(154, 25)
		Me.LabelHID.TabIndex = 5
		Me.LabelHID.Text = "Hardware ID"
		Me.LabelHID.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'ComboBoxRegistryVerDiscription
		'
		Me.ComboBoxRegistryVerDiscription.Dock = System.Windows.Forms.DockStyle.Fill
		Me.ComboBoxRegistryVerDiscription.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ComboBoxRegistryVerDiscription.FormattingEnabled = true
		Me.ComboBoxRegistryVerDiscription.Location = New System.Drawing.Point(160, 131)
		Me.ComboBoxRegistryVerDiscription.Margin = New System.Windows.Forms.Padding(0)
		Me.ComboBoxRegistryVerDiscription.Name = "ComboBoxRegistryVerDiscription"
		Me.ComboBoxRegistryVerDiscription.Size = New System.Drawing.Size(372, 23)
		Me.ComboBoxRegistryVerDiscription.TabIndex = 2
		'
		'ComboBoxRegistryPrice
		'
		Me.ComboBoxRegistryPrice.Dock = System.Windows.Forms.DockStyle.Fill
		Me.ComboBoxRegistryPrice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ComboBoxRegistryPrice.FormattingEnabled = true
		Me.ComboBoxRegistryPrice.Location = New System.Drawing.Point(160, 156)
		Me.ComboBoxRegistryPrice.Margin = New System.Windows.Forms.Padding(0)
		Me.ComboBoxRegistryPrice.Name = "ComboBoxRegistryPrice"
		Me.ComboBoxRegistryPrice.Size = New System.Drawing.Size(372, 23)
		Me.ComboBoxRegistryPrice.TabIndex = 3
		'
		'TextBoxRegistryHID
		'
		Me.TextBoxRegistryHID.Dock = System.Windows.Forms.DockStyle.Fill
		Me.TextBoxRegistryHID.Location = New System.Drawing.Point(160, 206)
		Me.TextBoxRegistryHID.Margin = New System.Windows.Forms.Padding(0)
		Me.TextBoxRegistryHID.Name = "TextBoxRegistryHID"
		Me.TextBoxRegistryHID.ReadOnly = true
		Me.TextBoxRegistryHID.Size = New System.Drawing.Size(372, 25)
		Me.TextBoxRegistryHID.TabIndex = 5
		'
		'TextBoxRegistryEmail
		'
		Me.TextBoxRegistryEmail.Dock = System.Windows.Forms.DockStyle.Fill
		Me.TextBoxRegistryEmail.Location = New System.Drawing.Point(160, 435)
		Me.TextBoxRegistryEmail.Margin = New System.Windows.Forms.Padding(0)
		Me.TextBoxRegistryEmail.Name = "TextBoxRegistryEmail"
		Me.TextBoxRegistryEmail.Size = New System.Drawing.Size(372, 25)
		Me.TextBoxRegistryEmail.TabIndex = 12
		'
		'LabelEmailbox
		'
		Me.LabelEmailbox.AutoSize = true
		Me.LabelEmailbox.Dock = System.Windows.Forms.DockStyle.Fill
		Me.LabelEmailbox.Location = New System.Drawing.Point(3, 435)
		Me.LabelEmailbox.Name = "LabelEmailbox"
		Me.LabelEmailbox.Size = New System.Drawing.Size(154, 25)
		Me.LabelEmailbox.TabIndex = 14
		Me.LabelEmailbox.Text = "E-mail box"
		Me.LabelEmailbox.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'ButtonRegitrySubmit
		'
		Me.ButtonRegitrySubmit.Location = New System.Drawing.Point(160, 488)
		Me.ButtonRegitrySubmit.Margin = New System.Windows.Forms.Padding(0)
		Me.ButtonRegitrySubmit.Name = "ButtonRegitrySubmit"
		Me.ButtonRegitrySubmit.Size = New System.Drawing.Size(121, 25)
		Me.ButtonRegitrySubmit.TabIndex = 13
		Me.ButtonRegitrySubmit.Text = "&Save..."
		Me.ButtonRegitrySubmit.UseVisualStyleBackColor = true
		'
		'TextBoxRegistryAppName
		'
		Me.TextBoxRegistryAppName.Dock = System.Windows.Forms.DockStyle.Fill
		Me.TextBoxRegistryAppName.Location = New System.Drawing.Point(160, 81)
		Me.TextBoxRegistryAppName.Margin = New System.Windows.Forms.Padding(0)
		Me.TextBoxRegistryAppName.Name = "TextBoxRegistryAppName"
		Me.TextBoxRegistryAppName.ReadOnly = true
		Me.TextBoxRegistryAppName.Size = New System.Drawing.Size(372, 25)
		Me.TextBoxRegistryAppName.TabIndex = 1
		Me.TextBoxRegistryAppName.Text = "EpubSTAR"
		'
		'LabelAppName
		'
		Me.LabelAppName.AutoSize = true
		Me.LabelAppName.Dock = System.Windows.Forms.DockStyle.Fill
		Me.LabelAppName.Location = New System.Drawing.Point(3, 81)
		Me.LabelAppName.Name = "LabelAppName"
		Me.LabelAppName.Size = New System.Drawing.Size(154, 25)
		Me.LabelAppName.TabIndex = 16
		Me.LabelAppName.Text = "App Name"
		Me.LabelAppName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'LabelCopies
		'
		Me.LabelCopies.AutoSize = true
		Me.LabelCopies.Dock = System.Windows.Forms.DockStyle.Fill
		Me.LabelCopies.Location = New System.Drawing.Point(3, 181)
		Me.LabelCopies.Name = "LabelCopies"
		Me.LabelCopies.Size = New System.Drawing.Size(154, 25)
		Me.LabelCopies.TabIndex = 11
		Me.LabelCopies.Text = "Copies"
		Me.LabelCopies.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'NumericUpDownRegistryCopies
		'
		Me.NumericUpDownRegistryCopies.Dock = System.Windows.Forms.DockStyle.Fill
		Me.NumericUpDownRegistryCopies.Location = New System.Drawing.Point(160, 181)
		Me.NumericUpDownRegistryCopies.Margin = New System.Windows.Forms.Padding(0)
		Me.NumericUpDownRegistryCopies.Name = "NumericUpDownRegistryCopies"
		Me.NumericUpDownRegistryCopies.Size = New System.Drawing.Size(372, 25)
		Me.NumericUpDownRegistryCopies.TabIndex = 4
		Me.NumericUpDownRegistryCopies.Value = New Decimal(New Integer() {1, 0, 0, 0})
		'
		'LabelOwner
		'
		Me.LabelOwner.AutoSize = true
		Me.LabelOwner.Dock = System.Windows.Forms.DockStyle.Fill
		Me.LabelOwner.Location = New System.Drawing.Point(3, 310)
		Me.LabelOwner.Name = "LabelOwner"
		Me.LabelOwner.Size = New System.Drawing.Size(154, 25)
		Me.LabelOwner.TabIndex = 1
		Me.LabelOwner.Text = "Your Name"
		Me.LabelOwner.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'TextBoxRegistryOwner
		'
		Me.TextBoxRegistryOwner.Dock = System.Windows.Forms.DockStyle.Fill
		Me.TextBoxRegistryOwner.Location = New System.Drawing.Point(160, 310)
		Me.TextBoxRegistryOwner.Margin = New System.Windows.Forms.Padding(0)
		Me.TextBoxRegistryOwner.Name = "TextBoxRegistryOwner"
		Me.TextBoxRegistryOwner.Size = New System.Drawing.Size(372, 25)
		Me.TextBoxRegistryOwner.TabIndex = 7
		'
		'LabelPaymentType
		'
		Me.LabelPaymentType.AutoSize = true
		Me.LabelPaymentType.Dock = System.Windows.Forms.DockStyle.Fill
		Me.LabelPaymentType.Location = New System.Drawing.Point(3, 335)
		Me.LabelPaymentType.Name = "LabelPaymentType"
		Me.LabelPaymentType.Size = New System.Drawing.Size(154, 25)
		Me.LabelPaymentType.TabIndex = 17
		Me.LabelPaymentType.Text = "Payment Type"
		Me.LabelPaymentType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'ComboBoxRegistryPaymentType
		'
		Me.ComboBoxRegistryPaymentType.Dock = System.Windows.Forms.DockStyle.Fill
		Me.ComboBoxRegistryPaymentType.FormattingEnabled = true
		Me.ComboBoxRegistryPaymentType.Location = New System.Drawing.Point(160, 335)
		Me.ComboBoxRegistryPaymentType.Margin = New System.Windows.Forms.Padding(0)
		Me.ComboBoxRegistryPaymentType.Name = "ComboBoxRegistryPaymentType"
		Me.ComboBoxRegistryPaymentType.Size = New System.Drawing.Size(372, 23)
		Me.ComboBoxRegistryPaymentType.TabIndex = 8
		'
		'LabelAccountNum
		'
		Me.LabelAccountNum.AutoSize = true
		Me.LabelAccountNum.Dock = System.Windows.Forms.DockStyle.Fill
		Me.LabelAccountNum.Location = New System.Drawing.Point(3, 360)
		Me.LabelAccountNum.Name = "LabelAccountNum"
		Me.LabelAccountNum.Size = New System.Drawing.Size(154, 25)
		Me.LabelAccountNum.TabIndex = 4
		Me.LabelAccountNum.Text = "Payment Account"
		Me.LabelAccountNum.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'TextBoxRegistryAccountNum
		'
		Me.TextBoxRegistryAccountNum.Dock = System.Windows.Forms.DockStyle.Fill
		Me.TextBoxRegistryAccountNum.Location = New System.Drawing.Point(160, 360)
		Me.TextBoxRegistryAccountNum.Margin = New System.Windows.Forms.Padding(0)
		Me.TextBoxRegistryAccountNum.Name = "TextBoxRegistryAccountNum"
		Me.TextBoxRegistryAccountNum.Size = New System.Drawing.Size(372, 25)
		Me.TextBoxRegistryAccountNum.TabIndex = 9
		'
		'LabelOrderNum
		'
		Me.LabelOrderNum.AutoSize = true
		Me.LabelOrderNum.Dock = System.Windows.Forms.DockStyle.Fill
		Me.LabelOrderNum.Location = New System.Drawing.Point(3, 385)
		Me.LabelOrderNum.Name = "LabelOrderNum"
		Me.LabelOrderNum.Size = New System.Drawing.Size(154, 25)
		Me.LabelOrderNum.TabIndex = 18
		Me.LabelOrderNum.Text = "Order number"
		Me.LabelOrderNum.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'TextBoxRegistryOrderNum
		'
		Me.TextBoxRegistryOrderNum.Dock = System.Windows.Forms.DockStyle.Fill
		Me.TextBoxRegistryOrderNum.Location = New System.Drawing.Point(160, 385)
		Me.TextBoxRegistryOrderNum.Margin = New System.Windows.Forms.Padding(0)
		Me.TextBoxRegistryOrderNum.Name = "TextBoxRegistryOrderNum"
		Me.TextBoxRegistryOrderNum.Size = New System.Drawing.Size(372, 25)
		Me.TextBoxRegistryOrderNum.TabIndex = 10
		'
		'LabelAmountofMoney
		'
		Me.LabelAmountofMoney.AutoSize = true
		Me.LabelAmountofMoney.Dock = System.Windows.Forms.DockStyle.Fill
		Me.LabelAmountofMoney.Location = New System.Drawing.Point(3, 410)
		Me.LabelAmountofMoney.Name = "LabelAmountofMoney"
		Me.LabelAmountofMoney.Size = New System.Drawing.Size(154, 25)
		Me.LabelAmountofMoney.TabIndex = 13
		Me.LabelAmountofMoney.Text = "Payment amount($)"
		Me.LabelAmountofMoney.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'TextBoxRegistryAmountofMoney
		'
		Me.TextBoxRegistryAmountofMoney.Dock = System.Windows.Forms.DockStyle.Fill
		Me.TextBoxRegistryAmountofMoney.Location = New System.Drawing.Point(160, 410)
		Me.TextBoxRegistryAmountofMoney.Margin = New System.Windows.Forms.Padding(0)
		Me.TextBoxRegistryAmountofMoney.Name = "TextBoxRegistryAmountofMoney"
		Me.TextBoxRegistryAmountofMoney.Size = New System.Drawing.Size(372, 25)
		Me.TextBoxRegistryAmountofMoney.TabIndex = 11
		'
		'LabelRegistry1
		'
		Me.LabelRegistry1.AutoSize = true
		Me.LabelRegistry1.BackColor = System.Drawing.Color.OliveDrab
		Me.LabelRegistry1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.LabelRegistry1.Font = New System.Drawing.Font("微软雅黑", 9!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134,Byte))
		Me.LabelRegistry1.ForeColor = System.Drawing.Color.White
		Me.LabelRegistry1.Location = New System.Drawing.Point(3, 53)
		Me.LabelRegistry1.Name = "LabelRegistry1"
		Me.LabelRegistry1.Size = New System.Drawing.Size(154, 28)
		Me.LabelRegistry1.TabIndex = 19
		Me.LabelRegistry1.Text = "1 Select the edition"
		Me.LabelRegistry1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'LabelRegistry1Note
		'
		Me.LabelRegistry1Note.AutoSize = true
		Me.LabelRegistry1Note.BackColor = System.Drawing.Color.OliveDrab
		Me.LabelRegistry1Note.Dock = System.Windows.Forms.DockStyle.Fill
		Me.LabelRegistry1Note.ForeColor = System.Drawing.Color.White
		Me.LabelRegistry1Note.Location = New System.Drawing.Point(163, 53)
		Me.LabelRegistry1Note.Name = "LabelRegistry1Note"
		Me.LabelRegistry1Note.Size = New System.Drawing.Size(366, 28)
		Me.LabelRegistry1Note.TabIndex = 20
		Me.LabelRegistry1Note.Text = "Select the version you want to purchase"
		Me.LabelRegistry1Note.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'LabelRegistry2
		'
		Me.LabelRegistry2.AutoSize = true
		Me.LabelRegistry2.BackColor = System.Drawing.Color.OliveDrab
		Me.LabelRegistry2.Dock = System.Windows.Forms.DockStyle.Fill
		Me.LabelRegistry2.Font = New System.Drawing.Font("微软雅黑", 9!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134,Byte))
		Me.LabelRegistry2.ForeColor = System.Drawing.Color.White
		Me.LabelRegistry2.Location = New System.Drawing.Point(3, 231)
		Me.LabelRegistry2.Name = "LabelRegistry2"
		Me.LabelRegistry2.Size = New System.Drawing.Size(154, 28)
		Me.LabelRegistry2.TabIndex = 21
		Me.LabelRegistry2.Text = "2 Payment"
		Me.LabelRegistry2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'LabelRegistry4
		'
		Me.LabelRegistry4.AutoSize = true
		Me.LabelRegistry4.BackColor = System.Drawing.Color.OliveDrab
		Me.LabelRegistry4.Dock = System.Windows.Forms.DockStyle.Fill
		Me.LabelRegistry4.Font = New System.Drawing.Font("微软雅黑", 9!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134,Byte))
		Me.LabelRegistry4.ForeColor = System.Drawing.Color.White
		Me.LabelRegistry4.Location = New System.Drawing.Point(3, 460)
		Me.LabelRegistry4.Name = "LabelRegistry4"
		Me.LabelRegistry4.Size = New System.Drawing.Size(154, 28)
		Me.LabelRegistry4.TabIndex = 22
		Me.LabelRegistry4.Text = "4 Save & submit info"
		Me.LabelRegistry4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'LabelRegistry2Note
		'
		Me.LabelRegistry2Note.AutoSize = true
		Me.LabelRegistry2Note.BackColor = System.Drawing.Color.OliveDrab
		Me.LabelRegistry2Note.Dock = System.Windows.Forms.DockStyle.Fill
		Me.LabelRegistry2Note.ForeColor = System.Drawing.Color.White
		Me.LabelRegistry2Note.Location = New System.Drawing.Point(163, 231)
		Me.LabelRegistry2Note.Name = "LabelRegistry2Note"
		Me.LabelRegistry2Note.Size = New System.Drawing.Size(366, 28)
		Me.LabelRegistry2Note.TabIndex = 23
		Me.LabelRegistry2Note.Text = "Click on the following link to payment"
		Me.LabelRegistry2Note.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'LabelRegistry4Note
		'
		Me.LabelRegistry4Note.AutoSize = true
		Me.LabelRegistry4Note.BackColor = System.Drawing.Color.OliveDrab
		Me.LabelRegistry4Note.Dock = System.Windows.Forms.DockStyle.Fill
		Me.LabelRegistry4Note.ForeColor = System.Drawing.Color.White
		Me.LabelRegistry4Note.Location = New System.Drawing.Point(163, 460)
		Me.LabelRegistry4Note.Name = "LabelRegistry4Note"
		Me.LabelRegistry4Note.Size = New System.Drawing.Size(366, 28)
		Me.LabelRegistry4Note.TabIndex = 24
		Me.LabelRegistry4Note.Text = "Save and sent above info to registration@ebook-shop.example"
		Me.LabelRegistry4Note.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'LabelRegistry3
		'
		Me.LabelRegistry3.AutoSize = true
		Me.LabelRegistry3.BackColor = System.Drawing.Color.OliveDrab
		Me.LabelRegistry3.Dock = System.Windows.Forms.DockStyle.Fill
		Me.LabelRegistry3.Font = New System.Drawing.Font("微软雅黑", 9!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134,Byte))
		Me.LabelRegistry3.ForeColor = System.Drawing.Color.White
		Me.LabelRegistry3.Location = New System.Drawing.Point(3, 282)
		Me.LabelRegistry3.Name = "LabelRegistry3"
		Me.LabelRegistry3.Size = New System.Drawing.Size(154, 28)
		Me.LabelRegistry3.TabIndex = 25
		Me.LabelRegistry3.Text = "3 Fill in information"
		Me.LabelRegistry3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'LabelRegistry3Note
		'
		Me.LabelRegistry3Note.AutoSize = true
		Me.LabelRegistry3Note.BackColor = System.Drawing.Color.OliveDrab
		Me.LabelRegistry3Note.Dock = System.Windows.Forms.DockStyle.Fill
		Me.LabelRegistry3Note.ForeColor = System.Drawing.Color.White
		Me.LabelRegistry3Note.Location = New System.Drawing.Point(163, 282)
		Me.LabelRegistry3Note.Name = "LabelRegistry3Note"
		Me.LabelRegistry3Note.Size = New System.Drawing.Size(366, 28)
		Me.LabelRegistry3Note.TabIndex = 26
		Me.LabelRegistry3Note.Text = "Fill in the following payment information"
		Me.LabelRegistry3Note.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'LabelRegistry5
		'
		Me.LabelRegistry5.AutoSize = true
		Me.LabelRegistry5.BackColor = System.Drawing.Color.OliveDrab
		Me.LabelRegistry5.Dock = System.Windows.Forms.DockStyle.Fill
		Me.LabelRegistry5.Font = New System.Drawing.Font("微软雅黑", 9!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134,Byte))
		Me.LabelRegistry5.ForeColor = System.Drawing.Color.White
		Me.LabelRegistry5.Location = New System.Drawing.Point(3, 513)
		Me.LabelRegistry5.Name = "LabelRegistry5"
		Me.LabelRegistry5.Size = New System.Drawing.Size(154, 28)
		Me.LabelRegistry5.TabIndex = 28
		Me.LabelRegistry5.Text = "5 Receive & import"
		Me.LabelRegistry5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'LabelRegistry5Note
		'
		Me.LabelRegistry5Note.AutoSize = true
		Me.LabelRegistry5Note.BackColor = System.Drawing.Color.OliveDrab
		Me.LabelRegistry5Note.Dock = System.Windows.Forms.DockStyle.Fill
		Me.LabelRegistry5Note.ForeColor = System.Drawing.Color.White
		Me.LabelRegistry5Note.Location = New System.Drawing.Point(163, 513)
		Me.LabelRegistry5Note.Name = "LabelRegistry5Note"
		Me.LabelRegistry5Note.Size = New System.Drawing.Size(366, 28)
		Me.LabelRegistry5Note.TabIndex = 30
		Me.LabelRegistry5Note.Text = "Receive the register file, import, OK"
		Me.LabelRegistry5Note.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'ButtonRegistryImport
		'
		Me.ButtonRegistryImport.Location = New System.Drawing.Point(160, 541)
		Me.ButtonRegistryImport.Margin = New System.Windows.Forms.Padding(0)
		Me.ButtonRegistryImport.Name = "ButtonRegistryImport"
		Me.ButtonRegistryImport.Size = New System.Drawing.Size(121, 25)
		Me.ButtonRegistryImport.TabIndex = 14
		Me.ButtonRegistryImport.Text = "&Import..."
		Me.ButtonRegistryImport.UseVisualStyleBackColor = true
		'
		'ButtonRegistryClose
		'
		Me.ButtonRegistryClose.Dock = System.Windows.Forms.DockStyle.Right
		Me.ButtonRegistryClose.Location = New System.Drawing.Point(408, 568)
		Me.ButtonRegistryClose.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
		Me.ButtonRegistryClose.Name = "ButtonRegistryClose"
		Me.ButtonRegistryClose.Size = New System.Drawing.Size(121, 38)
		Me.ButtonRegistryClose.TabIndex = 15
		Me.ButtonRegistryClose.Text = "&Close"
		Me.ButtonRegistryClose.UseVisualStyleBackColor = true
		'
		'LabelAppVer
		'
		Me.LabelAppVer.AutoSize = true
		Me.LabelAppVer.Dock = System.Windows.Forms.DockStyle.Fill
		Me.LabelAppVer.Location = New System.Drawing.Point(3, 106)
		Me.LabelAppVer.Name = "LabelAppVer"
		Me.LabelAppVer.Size = New System.Drawing.Size(154, 25)
		Me.LabelAppVer.TabIndex = 31
		Me.LabelAppVer.Text = "App Version"
		Me.LabelAppVer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'TextBoxRegistryAppVer
		'
		Me.TextBoxRegistryAppVer.Dock = System.Windows.Forms.DockStyle.Fill
		Me.TextBoxRegistryAppVer.Location = New System.Drawing.Point(160, 106)
		Me.TextBoxRegistryAppVer.Margin = New System.Windows.Forms.Padding(0)
		Me.TextBoxRegistryAppVer.Name = "TextBoxRegistryAppVer"
		Me.TextBoxRegistryAppVer.ReadOnly = true
		Me.TextBoxRegistryAppVer.Size = New System.Drawing.Size(372, 25)
		Me.TextBoxRegistryAppVer.TabIndex = 32
		'
		'LinkLabelVerDiscription
		'
		Me.LinkLabelVerDiscription.AutoSize = true
		Me.LinkLabelVerDiscription.BackColor = System.Drawing.Color.Transparent
		Me.LinkLabelVerDiscription.Dock = System.Windows.Forms.DockStyle.Fill
		Me.LinkLabelVerDiscription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134,Byte))
		Me.LinkLabelVerDiscription.ForeColor = System.Drawing.Color.White
		Me.LinkLabelVerDiscription.LinkColor = System.Drawing.Color.Blue
		Me.LinkLabelVerDiscription.Location = New System.Drawing.Point(4, 135)
		Me.LinkLabelVerDiscription.Margin = New System.Windows.Forms.Padding(4)
		Me.LinkLabelVerDiscription.Name = "LinkLabelVerDiscription"
		Me.LinkLabelVerDiscription.Size = New System.Drawing.Size(152, 17)
		Me.LinkLabelVerDiscription.TabIndex = 61
		Me.LinkLabelVerDiscription.TabStop = true
		Me.LinkLabelVerDiscription.Text = "Donor Edition"
		Me.LinkLabelVerDiscription.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'FlowLayoutPanel1
		'
		Me.FlowLayoutPanel1.AutoSize = true
		Me.TableLayoutPanel1.SetColumnSpan(Me.FlowLayoutPanel1, 2)
		Me.FlowLayoutPanel1.Controls.Add(Me.LinkLabelBankPayPal)
		Me.FlowLayoutPanel1.Controls.Add(Me.LinkLabelRegistryJFB)
		Me.FlowLayoutPanel1.Controls.Add(Me.LinkLabelRegistryLT)
		Me.FlowLayoutPanel1.Controls.Add(Me.LinkLabelRegistryTB)
		Me.FlowLayoutPanel1.Controls.Add(Me.LinkLabelBankICBC)
		Me.FlowLayoutPanel1.Controls.Add(Me.LinkLabelBankCCB)
		Me.FlowLayoutPanel1.Controls.Add(Me.LinkLabelBankABC)
		Me.FlowLayoutPanel1.Controls.Add(Me.LinkLabelBankCMB)
		Me.FlowLayoutPanel1.Controls.Add(Me.LinkLabelBankCGB)
		Me.FlowLayoutPanel1.Location = New System.Drawing.Point(4, 263)
		Me.FlowLayoutPanel1.Margin = New System.Windows.Forms.Padding(4)
		Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
		Me.FlowLayoutPanel1.Size = New System.Drawing.Size(429, 15)
		Me.FlowLayoutPanel1.TabIndex = 62
		'
		'LinkLabelBankPayPal
		'
		Me.LinkLabelBankPayPal.AutoSize = true
		Me.LinkLabelBankPayPal.Location = New System.Drawing.Point(3, 0)
		Me.LinkLabelBankPayPal.Name = "LinkLabelBankPayPal"
		Me.LinkLabelBankPayPal.Size = New System.Drawing.Size(55, 15)
		Me.LinkLabelBankPayPal.TabIndex = 8
		Me.LinkLabelBankPayPal.TabStop = true
		Me.LinkLabelBankPayPal.Text = "PayPal"
		'
		'LinkLabelRegistryJFB
		'
		Me.LinkLabelRegistryJFB.AutoSize = true
		Me.LinkLabelRegistryJFB.Location = New System.Drawing.Point(64, 0)
		Me.LinkLabelRegistryJFB.Name = "LinkLabelRegistryJFB"
		Me.LinkLabelRegistryJFB.Size = New System.Drawing.Size(55, 15)
		Me.LinkLabelRegistryJFB.TabIndex = 0
		Me.LinkLabelRegistryJFB.TabStop = true
		Me.LinkLabelRegistryJFB.Text = "Alipay"
		'
		'LinkLabelRegistryLT
		'
		Me.LinkLabelRegistryLT.AutoSize = true
		Me.LinkLabelRegistryLT.Location = New System.Drawing.Point(125, 0)
		Me.LinkLabelRegistryLT.Name = "LinkLabelRegistryLT"
		Me.LinkLabelRegistryLT.Size = New System.Drawing.Size(47, 15)
		Me.LinkLabelRegistryLT.TabIndex = 1
		Me.LinkLabelRegistryLT.TabStop = true
		Me.LinkLabelRegistryLT.Text = "Forum"
		'
		'LinkLabelRegistryTB
		'
		Me.LinkLabelRegistryTB.AutoSize = true
		Me.LinkLabelRegistryTB.Location = New System.Drawing.Point(178, 0)
		Me.LinkLabelRegistryTB.Name = "LinkLabelRegistryTB"
		Me.LinkLabelRegistryTB.Size = New System.Drawing.Size(55, 15)
		Me.LinkLabelRegistryTB.TabIndex = 2
		Me.LinkLabelRegistryTB.TabStop = true
		Me.LinkLabelRegistryTB.Text = "Taobao"
		'
		'LinkLabelBankICBC
		'
		Me.LinkLabelBankICBC.AutoSize = true
		Me.LinkLabelBankICBC.Location = New System.Drawing.Point(239, 0)
		Me.LinkLabelBankICBC.Name = "LinkLabelBankICBC"
		Me.LinkLabelBankICBC.Size = New System.Drawing.Size(39, 15)
		Me.LinkLabelBankICBC.TabIndex = 3
		Me.LinkLabelBankICBC.TabStop = true
		Me.LinkLabelBankICBC.Text = "ICBC"
		'
		'LinkLabelBankCCB
		'
		Me.LinkLabelBankCCB.AutoSize = true
		Me.LinkLabelBankCCB.Location = New System.Drawing.Point(284, 0)
		Me.LinkLabelBankCCB.Name = "LinkLabelBankCCB"
		Me.LinkLabelBankCCB.Size = New System.Drawing.Size(31, 15)
		Me.LinkLabelBankCCB.TabIndex = 4
		Me.LinkLabelBankCCB.TabStop = true
		Me.LinkLabelBankCCB.Text = "CCB"
		'
		'LinkLabelBankABC
		'
		Me.LinkLabelBankABC.AutoSize = true
		Me.LinkLabelBankABC.Location = New System.Drawing.Point(321, 0)
		Me.LinkLabelBankABC.Name = "LinkLabelBankABC"
		Me.LinkLabelBankABC.Size = New System.Drawing.Size(31, 15)
		Me.LinkLabelBankABC.TabIndex = 5
		Me.LinkLabelBankABC.TabStop = true
		Me.LinkLabelBankABC.Text = "ABC"
		'
		'LinkLabelBankCMB
		'
		Me.LinkLabelBankCMB.AutoSize = true
		Me.LinkLabelBankCMB.Location = New System.Drawing.Point(358, 0)
		Me.LinkLabelBankCMB.Name = "LinkLabelBankCMB"
		Me.LinkLabelBankCMB.Size = New System.Drawing.Size(31, 15)
		Me.LinkLabelBankCMB.TabIndex = 6
		Me.LinkLabelBankCMB.TabStop = true
		Me.LinkLabelBankCMB.Text = "CMB"
		'
		'LinkLabelBankCGB
		'
		Me.LinkLabelBankCGB.AutoSize = true
		Me.LinkLabelBankCGB.Location = New System.Drawing.Point(395, 0)
		Me.LinkLabelBankCGB.Name = "LinkLabelBankCGB"
		Me.LinkLabelBankCGB.Size = New System.Drawing.Size(31, 15)
		Me.LinkLabelBankCGB.TabIndex = 7
		Me.LinkLabelBankCGB.TabStop = true
		Me.LinkLabelBankCGB.Text = "CGB"
		'
		'FormRegistry
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8!, 15!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.ClientSize = New System.Drawing.Size(581, 638)
		Me.Controls.Add(Me.TableLayoutPanel1)
		Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
		Me.Margin = New System.Windows.Forms.Padding(4)
		Me.Name = "FormRegistry"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Payment and registration information"
		Me.TableLayoutPanel1.ResumeLayout(false)
		Me.TableLayoutPanel1.PerformLayout
		CType(Me.NumericUpDownRegistryCopies,System.ComponentModel.ISupportInitialize).EndInit
		Me.FlowLayoutPanel1.ResumeLayout(false)
		Me.FlowLayoutPanel1.PerformLayout
		Me.ResumeLayout(false)

End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LabelRegistryTitle As System.Windows.Forms.Label
    Friend WithEvents LabelOwner As System.Windows.Forms.Label
    Friend WithEvents LabelPrice As System.Windows.Forms.Label
    Friend WithEvents LabelAccountNum As System.Windows.Forms.Label
    Friend WithEvents LabelHID As System.Windows.Forms.Label
    Friend WithEvents TextBoxRegistryOwner As System.Windows.Forms.TextBox
    Friend WithEvents ComboBoxRegistryVerDiscription As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxRegistryOrderNum As System.Windows.Forms.TextBox
    Friend WithEvents ComboBoxRegistryPrice As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonRegitrySubmit As System.Windows.Forms.Button
    Friend WithEvents LabelCopies As System.Windows.Forms.Label
    Friend WithEvents TextBoxRegistryAmountofMoney As System.Windows.Forms.TextBox
    Friend WithEvents LabelAmountofMoney As System.Windows.Forms.Label
    Friend WithEvents TextBoxRegistryHID As System.Windows.Forms.TextBox
    Friend WithEvents NumericUpDownRegistryCopies As System.Windows.Forms.NumericUpDown
    Friend WithEvents TextBoxRegistryEmail As System.Windows.Forms.TextBox
    Friend WithEvents LabelEmailbox As System.Windows.Forms.Label
    Friend WithEvents TextBoxRegistryAppName As System.Windows.Forms.TextBox
    Friend WithEvents LabelAppName As System.Windows.Forms.Label
    Friend WithEvents LabelPaymentType As System.Windows.Forms.Label
    Friend WithEvents LabelOrderNum As System.Windows.Forms.Label
    Friend WithEvents TextBoxRegistryAccountNum As System.Windows.Forms.TextBox
    Friend WithEvents ComboBoxRegistryPaymentType As System.Windows.Forms.ComboBox
    Friend WithEvents LabelRegistry1 As System.Windows.Forms.Label
    Friend WithEvents LabelRegistry1Note As System.Windows.Forms.Label
    Friend WithEvents LabelRegistry2 As System.Windows.Forms.Label
    Friend WithEvents LabelRegistry4 As System.Windows.Forms.Label
    Friend WithEvents LabelRegistry2Note As System.Windows.Forms.Label
    Friend WithEvents LabelRegistry4Note As System.Windows.Forms.Label
    Friend WithEvents LabelRegistry3 As System.Windows.Forms.Label
    Friend WithEvents LabelRegistry3Note As System.Windows.Forms.Label
    Friend WithEvents LinkLabelBankICBC As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabelRegistryTB As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabelRegistryLT As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabelRegistryJFB As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabelBankCGB As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabelBankCMB As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabelBankABC As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabelBankCCB As System.Windows.Forms.LinkLabel
    Friend WithEvents LabelRegistry5 As System.Windows.Forms.Label
    Friend WithEvents LabelRegistry5Note As System.Windows.Forms.Label
    Friend WithEvents ButtonRegistryImport As System.Windows.Forms.Button
    Friend WithEvents ButtonRegistryClose As System.Windows.Forms.Button
    Friend WithEvents LabelAppVer As System.Windows.Forms.Label
    Friend WithEvents TextBoxRegistryAppVer As System.Windows.Forms.TextBox
    Friend WithEvents LinkLabelVerDiscription As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabelBankPayPal As System.Windows.Forms.LinkLabel
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
End Class
End Namespace
