namespace App.UI
{
    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public sealed partial class AboutBox : System.Windows.Forms.Form
    {

        //Form 重写 dispose 以清理组件列表。
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components is object)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        //Windows 窗体设计器所必需的
        private System.ComponentModel.IContainer components;

        //注意: 以下过程是 Windows 窗体设计器所必需的
        //可以使用 Windows 窗体设计器修改它。
        //不要使用代码编辑器修改它。
        internal System.Windows.Forms.TableLayoutPanel TableLayoutPanel;
        internal System.Windows.Forms.PictureBox LogoPictureBox;
        internal System.Windows.Forms.Label LabelProductName;
        internal System.Windows.Forms.Label LabelVersion;
        internal System.Windows.Forms.TextBox TextBoxDescription;
        internal System.Windows.Forms.Button OKButton;
        internal System.Windows.Forms.Label LabelCopyright;

        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(AboutBox));
            TableLayoutPanel = new System.Windows.Forms.TableLayoutPanel();
            LogoPictureBox = new System.Windows.Forms.PictureBox();
            LabelProductName = new System.Windows.Forms.Label();
            LabelVersion = new System.Windows.Forms.Label();
            LabelCopyright = new System.Windows.Forms.Label();
            LabelCompanyName = new System.Windows.Forms.Label();
            TextBoxDescription = new System.Windows.Forms.TextBox();
            TableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            LabelAboutRegisteredto = new System.Windows.Forms.Label();
            LabelAboutOwner = new System.Windows.Forms.Label();
            LabelAboutAccountNumber = new System.Windows.Forms.Label();
            PanelButton = new System.Windows.Forms.Panel();
            ButtonAboutRegistry = new System.Windows.Forms.Button();
            OKButton = new System.Windows.Forms.Button();
            TableLayoutPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)LogoPictureBox).BeginInit();
            TableLayoutPanel1.SuspendLayout();
            PanelButton.SuspendLayout();
            SuspendLayout();
            // 
            // TableLayoutPanel
            // 
            TableLayoutPanel.ColumnCount = 2;
            TableLayoutPanel.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30f));
            TableLayoutPanel.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 70f));
            TableLayoutPanel.Controls.Add(LogoPictureBox, 0, 0);
            TableLayoutPanel.Controls.Add(LabelProductName, 1, 0);
            TableLayoutPanel.Controls.Add(LabelVersion, 1, 1);
            TableLayoutPanel.Controls.Add(LabelCopyright, 1, 2);
            TableLayoutPanel.Controls.Add(LabelCompanyName, 1, 3);
            TableLayoutPanel.Controls.Add(TextBoxDescription, 1, 4);
            TableLayoutPanel.Controls.Add(TableLayoutPanel1, 1, 5);
            TableLayoutPanel.Controls.Add(PanelButton, 1, 6);
            TableLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill;
            TableLayoutPanel.Location = new System.Drawing.Point(11, 14);
            TableLayoutPanel.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            TableLayoutPanel.Name = "TableLayoutPanel";
            TableLayoutPanel.RowCount = 7;
            TableLayoutPanel.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30f));
            TableLayoutPanel.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20f));
            TableLayoutPanel.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20f));
            TableLayoutPanel.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20f));
            TableLayoutPanel.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100f));
            TableLayoutPanel.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60f));
            TableLayoutPanel.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28f));
            TableLayoutPanel.Size = new System.Drawing.Size(522, 319);
            TableLayoutPanel.TabIndex = 0;
            // 
            // LogoPictureBox
            // 
            LogoPictureBox.Dock = System.Windows.Forms.DockStyle.Fill;
            LogoPictureBox.Image = (System.Drawing.Image)resources.GetObject("LogoPictureBox.Image");
            LogoPictureBox.Location = new System.Drawing.Point(3, 4);
            LogoPictureBox.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            LogoPictureBox.Name = "LogoPictureBox";
            TableLayoutPanel.SetRowSpan(LogoPictureBox, 7);
            LogoPictureBox.Size = new System.Drawing.Size(150, 311);
            LogoPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            LogoPictureBox.TabIndex = 0;
            LogoPictureBox.TabStop = false;
            // 
            // LabelProductName
            // 
            LabelProductName.Dock = System.Windows.Forms.DockStyle.Fill;
            LabelProductName.Font = new System.Drawing.Font("微软雅黑", 12.10619f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 134);
            LabelProductName.ForeColor = System.Drawing.Color.IndianRed;
            LabelProductName.Location = new System.Drawing.Point(164, 0);
            LabelProductName.Margin = new System.Windows.Forms.Padding(8, 0, 3, 0);
            LabelProductName.MaximumSize = new System.Drawing.Size(0, 26);
            LabelProductName.Name = "LabelProductName";
            LabelProductName.Size = new System.Drawing.Size(355, 26);
            LabelProductName.TabIndex = 0;
            LabelProductName.Text = "产品名称";
            LabelProductName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // LabelVersion
            // 
            LabelVersion.Dock = System.Windows.Forms.DockStyle.Fill;
            LabelVersion.Location = new System.Drawing.Point(164, 30);
            LabelVersion.Margin = new System.Windows.Forms.Padding(8, 0, 3, 0);
            LabelVersion.MaximumSize = new System.Drawing.Size(0, 26);
            LabelVersion.Name = "LabelVersion";
            LabelVersion.Size = new System.Drawing.Size(355, 20);
            LabelVersion.TabIndex = 0;
            LabelVersion.Text = "版本";
            LabelVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // LabelCopyright
            // 
            LabelCopyright.Cursor = System.Windows.Forms.Cursors.Hand;
            LabelCopyright.Dock = System.Windows.Forms.DockStyle.Fill;
            LabelCopyright.Location = new System.Drawing.Point(164, 50);
            LabelCopyright.Margin = new System.Windows.Forms.Padding(8, 0, 3, 0);
            LabelCopyright.MaximumSize = new System.Drawing.Size(0, 26);
            LabelCopyright.Name = "LabelCopyright";
            LabelCopyright.Size = new System.Drawing.Size(355, 20);
            LabelCopyright.TabIndex = 0;
            LabelCopyright.Text = "版权";
            LabelCopyright.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // LabelCompanyName
            // 
            LabelCompanyName.Cursor = System.Windows.Forms.Cursors.Hand;
            LabelCompanyName.Dock = System.Windows.Forms.DockStyle.Fill;
            LabelCompanyName.Location = new System.Drawing.Point(164, 70);
            LabelCompanyName.Margin = new System.Windows.Forms.Padding(8, 0, 3, 0);
            LabelCompanyName.MaximumSize = new System.Drawing.Size(0, 26);
            LabelCompanyName.Name = "LabelCompanyName";
            LabelCompanyName.Size = new System.Drawing.Size(355, 20);
            LabelCompanyName.TabIndex = 0;
            LabelCompanyName.Text = "公司名称";
            LabelCompanyName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // TextBoxDescription
            // 
            TextBoxDescription.Dock = System.Windows.Forms.DockStyle.Fill;
            TextBoxDescription.Location = new System.Drawing.Point(164, 94);
            TextBoxDescription.Margin = new System.Windows.Forms.Padding(8, 4, 3, 4);
            TextBoxDescription.Multiline = true;
            TextBoxDescription.Name = "TextBoxDescription";
            TextBoxDescription.ReadOnly = true;
            TextBoxDescription.ScrollBars = System.Windows.Forms.ScrollBars.Both;
            TextBoxDescription.Size = new System.Drawing.Size(355, 133);
            TextBoxDescription.TabIndex = 0;
            TextBoxDescription.TabStop = false;
            TextBoxDescription.Text = "说明 :\r\n\r\n(在运行时，将用应用程序的程序集信息替换这些标签的文本。\r\n在";
            // 
            // TableLayoutPanel1
            // 
            TableLayoutPanel1.ColumnCount = 1;
            TableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100f));
            TableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20f));
            TableLayoutPanel1.Controls.Add(LabelAboutRegisteredto, 0, 0);
            TableLayoutPanel1.Controls.Add(LabelAboutOwner, 0, 1);
            TableLayoutPanel1.Controls.Add(LabelAboutAccountNumber, 0, 2);
            TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
            TableLayoutPanel1.Location = new System.Drawing.Point(159, 234);
            TableLayoutPanel1.Name = "TableLayoutPanel1";
            TableLayoutPanel1.RowCount = 3;
            TableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18f));
            TableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50f));
            TableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50f));
            TableLayoutPanel1.Size = new System.Drawing.Size(360, 54);
            TableLayoutPanel1.TabIndex = 1;
            // 
            // LabelAboutRegisteredto
            // 
            LabelAboutRegisteredto.AutoSize = true;
            LabelAboutRegisteredto.Dock = System.Windows.Forms.DockStyle.Fill;
            LabelAboutRegisteredto.Location = new System.Drawing.Point(8, 0);
            LabelAboutRegisteredto.Margin = new System.Windows.Forms.Padding(8, 0, 3, 0);
            LabelAboutRegisteredto.Name = "LabelAboutRegisteredto";
            LabelAboutRegisteredto.Size = new System.Drawing.Size(349, 18);
            LabelAboutRegisteredto.TabIndex = 0;
            LabelAboutRegisteredto.Text = "本软件授权给：";
            // 
            // LabelAboutOwner
            // 
            LabelAboutOwner.AutoEllipsis = true;
            LabelAboutOwner.AutoSize = true;
            LabelAboutOwner.Dock = System.Windows.Forms.DockStyle.Fill;
            LabelAboutOwner.Location = new System.Drawing.Point(8, 18);
            LabelAboutOwner.Margin = new System.Windows.Forms.Padding(8, 0, 3, 0);
            LabelAboutOwner.Name = "LabelAboutOwner";
            LabelAboutOwner.Size = new System.Drawing.Size(349, 18);
            LabelAboutOwner.TabIndex = 1;
            LabelAboutOwner.Text = "被授权人";
            // 
            // LabelAboutAccountNumber
            // 
            LabelAboutAccountNumber.AutoEllipsis = true;
            LabelAboutAccountNumber.AutoSize = true;
            LabelAboutAccountNumber.Dock = System.Windows.Forms.DockStyle.Fill;
            LabelAboutAccountNumber.Location = new System.Drawing.Point(8, 36);
            LabelAboutAccountNumber.Margin = new System.Windows.Forms.Padding(8, 0, 3, 0);
            LabelAboutAccountNumber.Name = "LabelAboutAccountNumber";
            LabelAboutAccountNumber.Size = new System.Drawing.Size(349, 18);
            LabelAboutAccountNumber.TabIndex = 2;
            LabelAboutAccountNumber.Text = "账号";
            // 
            // PanelButton
            // 
            PanelButton.Controls.Add(ButtonAboutRegistry);
            PanelButton.Controls.Add(OKButton);
            PanelButton.Dock = System.Windows.Forms.DockStyle.Fill;
            PanelButton.Location = new System.Drawing.Point(156, 291);
            PanelButton.Margin = new System.Windows.Forms.Padding(0);
            PanelButton.Name = "PanelButton";
            PanelButton.Size = new System.Drawing.Size(366, 28);
            PanelButton.TabIndex = 2;
            // 
            // ButtonAboutRegistry
            // 
            ButtonAboutRegistry.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            ButtonAboutRegistry.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            ButtonAboutRegistry.Location = new System.Drawing.Point(134, 0);
            ButtonAboutRegistry.Margin = new System.Windows.Forms.Padding(0);
            ButtonAboutRegistry.Name = "ButtonAboutRegistry";
            ButtonAboutRegistry.Size = new System.Drawing.Size(99, 28);
            ButtonAboutRegistry.TabIndex = 1;
            ButtonAboutRegistry.Text = "注册(&R)";
            // 
            // OKButton
            // 
            OKButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            OKButton.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            OKButton.Location = new System.Drawing.Point(267, 0);
            OKButton.Margin = new System.Windows.Forms.Padding(0);
            OKButton.Name = "OKButton";
            OKButton.Size = new System.Drawing.Size(99, 28);
            OKButton.TabIndex = 0;
            OKButton.Text = "确定(&O)";
            // 
            // AboutBox1
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(9f, 20f);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            BackColor = System.Drawing.Color.Wheat;
            CancelButton = OKButton;
            ClientSize = new System.Drawing.Size(544, 347);
            Controls.Add(TableLayoutPanel);
            Font = new System.Drawing.Font("微软雅黑", 8.920354f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 134);
            ForeColor = System.Drawing.SystemColors.MenuHighlight;
            FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
            Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "AboutBox1";
            Padding = new System.Windows.Forms.Padding(11, 14, 11, 14);
            ShowInTaskbar = false;
            StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            Text = "AboutBox1";
            TableLayoutPanel.ResumeLayout(false);
            TableLayoutPanel.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)LogoPictureBox).EndInit();
            TableLayoutPanel1.ResumeLayout(false);
            TableLayoutPanel1.PerformLayout();
            PanelButton.ResumeLayout(false);
            ResumeLayout(false);
        }

        internal System.Windows.Forms.Label LabelCompanyName;
        internal System.Windows.Forms.TableLayoutPanel TableLayoutPanel1;
        internal System.Windows.Forms.Label LabelAboutAccountNumber;
        internal System.Windows.Forms.Label LabelAboutRegisteredto;
        internal System.Windows.Forms.Label LabelAboutOwner;
        internal System.Windows.Forms.Panel PanelButton;

        internal System.Windows.Forms.Button ButtonAboutRegistry;
    }
}
