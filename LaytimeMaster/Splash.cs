/*
 * Builds a small borderless form, centered on screen and kept off the taskbar, whose whole client
 * area is one bold, two-line label.
 */
using System.Drawing;
using System.Windows.Forms;

namespace LaytimeMaster
{
    /// <summary>
    /// The plain splash form shown while the shell and the module load.
    /// </summary>
    public class Splash : Form
    {
        public Splash()
        {
            Label titleLabel = new Label();
            // Docking the label to fill the form and centering its text keeps both lines in the
            // middle of the 360 by 180 client area.
            titleLabel.Dock = DockStyle.Fill;
            titleLabel.Font = new Font("Microsoft Sans Serif", 18.0F, FontStyle.Bold);
            titleLabel.Text = "Laytime Master\r\nLoading...";
            titleLabel.TextAlign = ContentAlignment.MiddleCenter;
            this.Controls.Add(titleLabel);
            this.ClientSize = new Size(360, 180);
            this.FormBorderStyle = FormBorderStyle.None;
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "Laytime Master";
        }
    }
}
