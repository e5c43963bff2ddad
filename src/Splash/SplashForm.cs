namespace Splash
{
    using Microsoft.VisualBasic.ApplicationServices;
    using Microsoft.VisualBasic;
    using Microsoft.VisualBasic.CompilerServices;
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Drawing;
    using System.Runtime.CompilerServices;
    using System.Threading;
    using System.Windows.Forms;

    /// <summary>
    /// Provides a ready-to-use splash screen for an application.
    /// </summary>
    [DesignerGenerated()]
    public sealed class SplashForm : Form
    {
        [AccessedThroughProperty("Version")]
        private Label versionField;
        [AccessedThroughProperty("Copyright")]
        private Label copyrightField;
        [AccessedThroughProperty("MainLayoutPanel")]
        private TableLayoutPanel mainLayoutPanelField;
        [AccessedThroughProperty("DetailsLayoutPanel")]
        private TableLayoutPanel detailsLayoutPanelField;
        /// <summary>
        /// A container that is disposed with the form only when Dispose runs with disposing set to
        /// true.
        /// </summary>
        private IContainer components;
        [AccessedThroughProperty("LogoPictureBox")]
        private PictureBox logoPictureBoxField;
        [AccessedThroughProperty("PictureBox1")]
        private PictureBox pictureBox1Field;
        [AccessedThroughProperty("LabelStartA")]
        private Label labelStartAField;
        [AccessedThroughProperty("ApplicationTitle")]
        private Label applicationTitleField;
        [AccessedThroughProperty("LabelStartB")]
        private Label labelStartBField;

        /// <summary>
        /// Holds weak references to constructed forms and is shared by every instance.
        /// TrackInstance locks on it. Because the references are weak, this list never keeps a
        /// closed form alive.
        /// </summary>
        private static List<WeakReference> instanceList = new List<WeakReference>();
        /// <summary>
        /// Read once for the type, from the entry assembly. If GetEntryAssembly returns null, this
        /// form's own assembly is used instead.
        /// </summary>
        private static readonly AssemblyInfo Info = new AssemblyInfo(System.Reflection.Assembly.GetEntryAssembly() ?? typeof(SplashForm).Assembly);
        /// <summary>
        /// This is static, so each instance's Load overwrites it. Only SplashForm_Load reads it.
        /// </summary>
        private static System.Globalization.CultureInfo currentCulture;

        /// <summary>
        /// Adds a weak reference to the instance. When the list is full (Count equals Capacity),
        /// dead entries are first compacted away, so the list grows only with live forms. Example:
        /// with capacity 4 holding [live, dead, live, dead], compaction leaves 2 entries and
        /// capacity 2. The Add then grows capacity to 4 and stores 3 entries.
        /// </summary>
        [DebuggerNonUserCode()]
        private static void TrackInstance(object instance)
        {
            int kept;
            int index, last;

            WeakReference reference;

            List<WeakReference> list = instanceList;
            bool lockTaken = false;

            try
            {
                // The lockTaken overload lets the finally block release only a lock that was
                // actually acquired.
                Monitor.Enter(list, ref lockTaken);
                bool test, shift;
                // Compaction runs only when the next Add would reallocate, so the scan is not
                // repeated on every call.
                test = instanceList.Count == instanceList.Capacity;
                if (test)
                {
                    kept = 0;
                    index = 0;
                    last = checked(instanceList.Count - 1);
                    while (index <= last)
                    {
                        reference = instanceList[index];
                        test = reference.IsAlive;
                        if (test)
                        {
                            // Two-index compaction. kept trails index, and a live entry is copied
                            // down only after dead slots have opened a gap. Survivors keep their
                            // order.
                            shift = (index != kept);
                            if (shift) instanceList[kept] = instanceList[index];
                            kept = checked(kept + 1);
                        }
                        index = checked(index + 1);
                    }
                    // Removes the tail past the survivors. Capacity then shrinks to Count, so the
                    // next compaction starts as soon as the smaller list fills again.
                    instanceList.RemoveRange(kept, checked(instanceList.Count - kept));
                    instanceList.Capacity = instanceList.Count;
                }
                instanceList.Add(new WeakReference(RuntimeHelpers.GetObjectValue(instance)));
            }
            finally
            {
                bool release;
                release = lockTaken;
                if (release) Monitor.Exit(list);
            }
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            int flag;
            try
            {
                // components is disposed only on explicit disposal and only when it exists. The
                // finally block makes base.Dispose run even if that call throws.
                if (disposing && components != null) flag = 1; else flag = 0;
                if (flag != 0) components.Dispose();
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        /// <summary>
        /// This and the sibling wrapper properties expose the designer controls. Setters lock on
        /// the instance; getters do not.
        /// </summary>
        internal Label Version
        {
            [DebuggerNonUserCode()]
            get
            {
                return versionField;
            }
            [MethodImpl(MethodImplOptions.Synchronized), DebuggerNonUserCode()]
            set
            {
                versionField = value;
            }
        }

        internal Label Copyright
        {
            [DebuggerNonUserCode()]
            get
            {
                return copyrightField;
            }
            [MethodImpl(MethodImplOptions.Synchronized), DebuggerNonUserCode()]
            set
            {
                copyrightField = value;
            }
        }

        internal TableLayoutPanel MainLayoutPanel
        {
            [DebuggerNonUserCode()]
            get
            {
                return mainLayoutPanelField;
            }
            [MethodImpl(MethodImplOptions.Synchronized), DebuggerNonUserCode()]
            set
            {
                mainLayoutPanelField = value;
            }
        }

        internal TableLayoutPanel DetailsLayoutPanel
        {
            [DebuggerNonUserCode()]
            get
            {
                return detailsLayoutPanelField;
            }
            [MethodImpl(MethodImplOptions.Synchronized), DebuggerNonUserCode()]
            set
            {
                detailsLayoutPanelField = value;
            }
        }

        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(SplashForm));
            this.MainLayoutPanel = new TableLayoutPanel();
            this.LogoPictureBox = new PictureBox();
            this.PictureBox1 = new PictureBox();
            this.DetailsLayoutPanel = new TableLayoutPanel();
            this.Copyright = new Label();
            this.ApplicationTitle = new Label();
            this.LabelStartB = new Label();
            this.Version = new Label();
            this.LabelStartA = new Label();
            this.MainLayoutPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.LogoPictureBox)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.PictureBox1)).BeginInit();
            this.DetailsLayoutPanel.SuspendLayout();
            this.SuspendLayout();
            // 
            // MainLayoutPanel
            // 
            this.MainLayoutPanel.BackgroundImageLayout = ImageLayout.Stretch;
            this.MainLayoutPanel.ColumnCount = 2;
            this.MainLayoutPanel.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 132.0F));
            this.MainLayoutPanel.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 162.0F));
            this.MainLayoutPanel.Controls.Add(this.LogoPictureBox, 0, 1);
            this.MainLayoutPanel.Controls.Add(this.PictureBox1, 0, 0);
            this.MainLayoutPanel.Controls.Add(this.DetailsLayoutPanel, 1, 1);
            this.MainLayoutPanel.Controls.Add(this.LabelStartA, 1, 0);
            this.MainLayoutPanel.Dock = DockStyle.Fill;
            this.MainLayoutPanel.Location = new Point(0, 0);
            this.MainLayoutPanel.Name = "MainLayoutPanel";
            this.MainLayoutPanel.RowCount = 2;
            this.MainLayoutPanel.RowStyles.Add(new RowStyle(SizeType.Absolute, 88.0F));
            this.MainLayoutPanel.RowStyles.Add(new RowStyle(SizeType.Absolute, 131.0F));
            this.MainLayoutPanel.RowStyles.Add(new RowStyle(SizeType.Absolute, 17.0F));
            this.MainLayoutPanel.Size = new Size(425, 260);
            this.MainLayoutPanel.TabIndex = 0;
            // 
            // LogoPictureBox
            // 
            this.LogoPictureBox.BackColor = Color.Wheat;
            this.LogoPictureBox.Dock = DockStyle.Fill;
            this.LogoPictureBox.Location = new Point(3, 91);
            this.LogoPictureBox.Name = "LogoPictureBox";
            this.LogoPictureBox.Size = new Size(126, 166);
            this.LogoPictureBox.SizeMode = PictureBoxSizeMode.StretchImage;
            this.LogoPictureBox.TabIndex = 2;
            this.LogoPictureBox.TabStop = false;
            // 
            // PictureBox1
            // 
            this.PictureBox1.Dock = DockStyle.Fill;
            this.PictureBox1.Location = new Point(3, 3);
            this.PictureBox1.Name = "PictureBox1";
            this.PictureBox1.Size = new Size(126, 82);
            this.PictureBox1.SizeMode = PictureBoxSizeMode.StretchImage;
            this.PictureBox1.TabIndex = 3;
            this.PictureBox1.TabStop = false;
            // 
            // DetailsLayoutPanel
            // 
            this.DetailsLayoutPanel.Anchor = AnchorStyles.None;
            this.DetailsLayoutPanel.BackColor = Color.Wheat;
            this.DetailsLayoutPanel.ColumnCount = 1;
            this.DetailsLayoutPanel.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 288.0F));
            this.DetailsLayoutPanel.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 122.0F));
            this.DetailsLayoutPanel.Controls.Add(this.Copyright, 0, 3);
            this.DetailsLayoutPanel.Controls.Add(this.ApplicationTitle, 0, 0);
            this.DetailsLayoutPanel.Controls.Add(this.LabelStartB, 0, 2);
            this.DetailsLayoutPanel.Controls.Add(this.Version, 0, 1);
            this.DetailsLayoutPanel.Location = new Point(135, 92);
            this.DetailsLayoutPanel.Name = "DetailsLayoutPanel";
            this.DetailsLayoutPanel.RowCount = 4;
            this.DetailsLayoutPanel.RowStyles.Add(new RowStyle(SizeType.Percent, 30.20134F));
            this.DetailsLayoutPanel.RowStyles.Add(new RowStyle(SizeType.Percent, 69.79866F));
            this.DetailsLayoutPanel.RowStyles.Add(new RowStyle(SizeType.Absolute, 17.0F));
            this.DetailsLayoutPanel.RowStyles.Add(new RowStyle(SizeType.Absolute, 17.0F));
            this.DetailsLayoutPanel.Size = new Size(287, 163);
            this.DetailsLayoutPanel.TabIndex = 1;
            // 
            // Copyright
            // 
            this.Copyright.Anchor = AnchorStyles.None;
            this.Copyright.BackColor = Color.Transparent;
            this.Copyright.Font = new Font("微软雅黑", 7.646018F, FontStyle.Regular, GraphicsUnit.Point, Conversions.ToByte(134));
            this.Copyright.ForeColor = SystemColors.MenuHighlight;
            this.Copyright.Location = new Point(3, 145);
            this.Copyright.Name = "Copyright";
            this.Copyright.Size = new Size(282, 17);
            this.Copyright.TabIndex = 2;
            this.Copyright.Text = "Copyright ©  2011, Sample Author";
            this.Copyright.TextAlign = ContentAlignment.MiddleLeft;
            // 
            // ApplicationTitle
            // 
            this.ApplicationTitle.AutoSize = true;
            this.ApplicationTitle.BackColor = Color.Transparent;
            this.ApplicationTitle.Dock = DockStyle.Top;
            this.ApplicationTitle.Font = new Font("微软雅黑", 22F, FontStyle.Bold, GraphicsUnit.Point, Conversions.ToByte(0));
            this.ApplicationTitle.ForeColor = Color.IndianRed;
            this.ApplicationTitle.Location = new Point(0, 0);
            this.ApplicationTitle.Margin = new Padding(0);
            this.ApplicationTitle.Name = "ApplicationTitle";
            this.ApplicationTitle.Size = new Size(288, 38);
            this.ApplicationTitle.TabIndex = 3;
            this.ApplicationTitle.Text = "EpubStar";
            // 
            // LabelStartB
            // 
            this.LabelStartB.Anchor = AnchorStyles.None;
            this.LabelStartB.BackColor = Color.Transparent;
            this.LabelStartB.Font = new Font("微软雅黑", 10.5F, FontStyle.Bold, GraphicsUnit.Point, Conversions.ToByte(0));
            this.LabelStartB.ForeColor = Color.White;
            this.LabelStartB.Location = new Point(3, 128);
            this.LabelStartB.Name = "LabelStartB";
            this.LabelStartB.Size = new Size(282, 17);
            this.LabelStartB.TabIndex = 4;
            this.LabelStartB.Text = "唯美阅读　快乐人生";
            this.LabelStartB.TextAlign = ContentAlignment.BottomLeft;
            // 
            // Version
            // 
            this.Version.Anchor = AnchorStyles.None;
            this.Version.BackColor = Color.Transparent;
            this.Version.Font = new Font("微软雅黑", 9F, FontStyle.Regular, GraphicsUnit.Point, Conversions.ToByte(0));
            this.Version.ForeColor = SystemColors.MenuHighlight;
            this.Version.Location = new Point(3, 42);
            this.Version.Name = "Version";
            this.Version.Size = new Size(282, 82);
            this.Version.TabIndex = 1;
            this.Version.Text = "Version {0}.{1:00}";
            // 
            // LabelStartA
            // 
            this.LabelStartA.Anchor = AnchorStyles.None;
            this.LabelStartA.BackColor = Color.Transparent;
            this.LabelStartA.Font = new Font("微软雅黑", 10.5F, FontStyle.Bold, GraphicsUnit.Point, Conversions.ToByte(0));
            this.LabelStartA.ForeColor = Color.Orange;
            this.LabelStartA.Location = new Point(135, 3);
            this.LabelStartA.Name = "LabelStartA";
            this.LabelStartA.Size = new Size(287, 81);
            this.LabelStartA.TabIndex = 4;
            this.LabelStartA.Text = "做规范、简洁、漂亮的电子书";
            this.LabelStartA.TextAlign = ContentAlignment.BottomLeft;
            // 
            // SplashScreenStart
            // 
            this.AutoScaleDimensions = new SizeF(6.0F, 12.0F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.BackColor = Color.White;
            this.ClientSize = new Size(425, 260);
            this.ControlBox = false;
            this.Controls.Add(this.MainLayoutPanel);
            this.FormBorderStyle = FormBorderStyle.FixedSingle;
            this.Icon = (Icon)(resources.GetObject("$this.Icon"));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "SplashScreenStart";
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterScreen;
            this.MainLayoutPanel.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.LogoPictureBox)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.PictureBox1)).EndInit();
            this.DetailsLayoutPanel.ResumeLayout(false);
            this.DetailsLayoutPanel.PerformLayout();
            this.ResumeLayout(false);
        }

        internal PictureBox LogoPictureBox
        {
            [DebuggerNonUserCode()]
            get
            {
                return logoPictureBoxField;
            }
            [MethodImpl(MethodImplOptions.Synchronized), DebuggerNonUserCode()]
            set
            {
                logoPictureBoxField = value;
            }
        }

        internal PictureBox PictureBox1
        {
            [DebuggerNonUserCode()]
            get
            {
                return pictureBox1Field;
            }
            [MethodImpl(MethodImplOptions.Synchronized), DebuggerNonUserCode()]
            set
            {
                pictureBox1Field = value;
            }
        }

        internal Label LabelStartA
        {
            [DebuggerNonUserCode()]
            get
            {
                return labelStartAField;
            }
            [MethodImpl(MethodImplOptions.Synchronized), DebuggerNonUserCode()]
            set
            {
                labelStartAField = value;
            }
        }

        internal Label ApplicationTitle
        {
            [DebuggerNonUserCode()]
            get
            {
                return applicationTitleField;
            }
            [MethodImpl(MethodImplOptions.Synchronized), DebuggerNonUserCode()]
            set
            {
                // Removing with a new delegate works because delegate removal matches on target
                // and method. The old label loses exactly this handler before the new label gains
                // it. A null label on either side is skipped.
                System.EventHandler handler = new System.EventHandler(ApplicationTitle_Click);
                if (applicationTitleField != null)
                {
                    applicationTitleField.Click -= handler;
                }
                applicationTitleField = value;
                if (applicationTitleField != null)
                {
                    applicationTitleField.Click += handler;
                }
            }
        }

        internal Label LabelStartB
        {
            [DebuggerNonUserCode()]
            get
            {
                return labelStartBField;
            }
            [MethodImpl(MethodImplOptions.Synchronized), DebuggerNonUserCode()]
            set
            {
                labelStartBField = value;
            }
        }
        [System.Diagnostics.DebuggerNonUserCode()]
        public SplashForm()
        {
            // Load fires only when the form is shown, after InitializeComponent has created the
            // controls these handlers use.
            Click += new System.EventHandler(SplashForm_Click);
            Load += new System.EventHandler(SplashForm_Load);
            TrackInstance(this);
            InitializeComponent();
        }

        [MethodImpl(MethodImplOptions.NoOptimization | MethodImplOptions.NoInlining)]
        private void SplashForm_Load(object sender, System.EventArgs e)
        {
            string sloganA, sloganB, cultureName;
            bool matched;

            // Falls back to the assembly name without its extension when Title is null or empty.
            matched = !string.IsNullOrEmpty(Info.Title);
            if (matched) ApplicationTitle.Text = Info.Title;
            else
            {
                ApplicationTitle.Text = System.IO.Path.GetFileNameWithoutExtension(Info.AssemblyName);
            }

            // The Version text still holds the designer format string, so Major fills {0} and
            // Minor fills {1:00}. Both are passed as strings, and strings ignore the 00 pattern.
            // For version 3.5 the text becomes "Version 3.5".
            Version.Text = string.Format(Strings.Trim(Version.Text), Strings.Trim(Conversions.ToString(Info.Version.Major)), Strings.Trim(Conversions.ToString(Info.Version.Minor)));
            Copyright.Text = Info.Copyright;

            // The culture name is compared exactly, so neutral names such as zh or zh-Hans fall
            // through to the English slogans.
            currentCulture = System.Threading.Thread.CurrentThread.CurrentCulture;
            sloganA = "";
            sloganB = "";
            cultureName = currentCulture.Name;

            // Simplified Chinese slogans are used for zh-CN and zh-SG, Traditional Chinese for
            // zh-TW, zh-HK and zh-MO, and English for any other culture.
            matched = (cultureName == "zh-CN") || (cultureName == "zh-SG");
            if (matched)
            {
                sloganA = "做规范、简洁、漂亮的电子书";
                sloganB = "唯美阅读　快乐人生";
            }
            else
            {
                matched = (cultureName == "zh-TW") || (cultureName == "zh-HK") || (cultureName == "zh-MO");
                if (matched)
                {
                    sloganA = "做規範、簡潔、漂亮的電子書";
                    sloganB = "唯美閱讀　快樂人生";
                }
                else
                {
                    sloganA = "NORMATIVE, SIMPLE, BEAUTIFUL";
                    sloganB = "READING FREE, LIVING HAPPY";
                }
            }
            LabelStartA.Text = sloganA;
            LabelStartB.Text = sloganB;
        }

        /// <summary>
        /// Only the bare form and the title label are wired to close the window. Clicks on other
        /// child controls do nothing.
        /// </summary>
        private void SplashForm_Click(object sender, System.EventArgs e)
        {
            Close();
        }
        private void ApplicationTitle_Click(object sender, System.EventArgs e)
        {
            Close();
        }
    }
}
