using System;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace App.UI
{
    public sealed partial class AboutBox
    {
        public AboutBox()
        {
            Load += AboutBox1_Load;
            InitializeComponent();
            // These controls are created inside InitializeComponent, so their handlers can only be
            // attached after it has run.
            TextBoxDescription.DoubleClick += TextBoxDescription_DoubleClick;
            OKButton.Click += OKButton_Click;
            LabelCopyright.Click += LabelCopyright_Click;
            LabelCompanyName.Click += LabelCompanyName_Click;
            ButtonAboutRegistry.Click += ButtonAboutRegistry_Click;
        }

        private void AboutBox1_Load(object sender, EventArgs e)
        {
            string title, version;
            string valeCompare = ResourceStrings.GetString("strAbout", av.bq.km);
            string strRegisteredtoCompany;

            version = ResourceStrings.GetString("strVer", av.bq.km);
            strRegisteredtoCompany = ResourceStrings.GetString("strUser", av.bq.km);
            var strIdCompany = ResourceStrings.GetString("strID", av.bq.km);
            var strOk = ResourceStrings.GetString("ButtonOK", av.bq.km);

            // 将窗体标题设置为应用程序完整标题
            title = af.bu.aks;
            // The title is the localized prefix, a space, then the title string: prefix "About"
            // and title "X" give "About X".
            Text = string.Format(valeCompare + (" {0}"), (object)title);
            // 将标签文本设置为程序集信息
            LabelProductName.Text = af.bu.aks;
            LabelVersion.Text = string.Format(version + (" {0}"), (object)(ac.bg.bkl.Info.Version + "-" + af.bu.aku));
            LabelCopyright.Text = ac.bg.bkl.Info.Copyright;
            LabelCompanyName.Text = ac.bg.bkl.Info.CompanyName;
            TextBoxDescription.Text = af.bu.akx;
            LabelAboutRegisteredto.Text = ResourceStrings.GetString("LabelAboutRegisteredto", av.bq.km);
            // IIf evaluates both branches, so the unregistered prompt is looked up even when a
            // name exists; the name wins whenever it is non-empty.
            var mStrPath = Conversions.ToString(Interaction.IIf(
                    !string.IsNullOrEmpty(af.bu.ape.auv),
                    af.bu.ape.auv, ResourceStrings.GetString("PromptUnregister", av.bq.km)));
            LabelAboutOwner.Text = string.Format(strRegisteredtoCompany + ("：{0}/{1}"),
                (object)mStrPath,
                (object)af.bu.ape.auu);
            LabelAboutAccountNumber.Text = string.Format(strIdCompany + ("：{0}"),
                (object)af.bu.ape.auw);
            // This replaces the designer's caption for OK with the localized one.
            OKButton.Text = strOk;
        }

        private void OKButton_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void ButtonAboutRegistry_Click(object sender, EventArgs e)
        {
            // ShowDialog blocks until that dialog closes, leaving the about box open beneath it.
            ac.bg.bkn.bkt.ShowDialog();
        }

        private void LabelCopyright_Click(object sender, EventArgs e)
        {
            af.bu.aud();
        }

        private void LabelCompanyName_Click(object sender, EventArgs e)
        {
            System.Diagnostics.Process.Start("http://www.vendor.example");
        }

        private void TextBoxDescription_DoubleClick(object sender, EventArgs e)
        {
            af.bu.atw();
        }
    }
}
