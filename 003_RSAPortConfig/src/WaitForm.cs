using System.Drawing;
using System.Windows.Forms;

namespace RSAPortConfig
{
    /// <summary>
    /// The small modal window shown while the bus restarts.
    /// </summary>
    class WaitForm : Form
    {
        public WaitForm()
        {
            var label = new Label
            {
                Text = "Please wait while the BRAROZO Bus is reconfigured...",
                Dock = DockStyle.Fill,
                TextAlign = ContentAlignment.MiddleCenter,
            };
            Controls.Add(label);
            ClientSize = new Size(260, 70);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            ControlBox = false;
            ShowInTaskbar = false;
            Text = "RSA Port Configurator";
        }

        /// <summary>
        /// MainForm ends the dialog by disposing it. Closing it first ends ShowDialog under Mono
        /// as well, where disposing alone leaves the dialog's loop running.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && Visible)
                Close();
            base.Dispose(disposing);
        }
    }
}
