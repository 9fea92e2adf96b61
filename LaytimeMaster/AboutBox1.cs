/*
 * Sets the about dialog's version label from the running application's version when the form
 * loads.
 */
using LaytimeMaster.My;
using System;
using System.Windows.Forms;
namespace LaytimeMaster
{
    partial class AboutBox1
    {
        private void AboutBox1_Load(object sender, System.EventArgs e)
        {
            LabelVersion.Text = string.Format("Version {0}", MyProject.Application.Info.Version.ToString());
        }

        private void OKButton_Click(object sender, System.EventArgs e)
        {
            Close();
        }
    }
}
