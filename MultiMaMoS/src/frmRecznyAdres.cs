/*
 * A modal dialog for typing a device address by hand: a text box takes the IP and a spin box the
 * port, limited to 1–65535 and starting at 50001. Both values are copied out in FormClosing, which
 * runs however the dialog is closed. So the dialog must be shown with a Form1 as its owner.
 */
using System;
using System.Windows.Forms;

namespace MultiMaMoS
{
    /// <summary>
    /// Asks for a device's IP address and port. OK hands both to the owner Form1 (directIP,
    /// directPort); any other close leaves directIP empty, so Form1 queries nothing.
    /// </summary>
    public class frmRecznyAdres : Form
    {
        private TextBox txtIP;
        private NumericUpDown numPort;

        public frmRecznyAdres()
        {
            var lblIP = new Label { Text = "IP", Left = 12, Top = 15, Width = 40 };
            txtIP = new TextBox { Left = 60, Top = 12, Width = 140 };
            var lblPort = new Label { Text = "Port", Left = 12, Top = 45, Width = 40 };
            numPort = new NumericUpDown { Left = 60, Top = 42, Width = 80, Minimum = 1, Maximum = 65535, Value = 50001 };
            var btnOK = new Button { Text = "OK", Left = 44, Top = 78, DialogResult = DialogResult.OK };
            var btnCancel = new Button { Text = "Cancel", Left = 125, Top = 78, DialogResult = DialogResult.Cancel };
            Controls.AddRange(new Control[] { lblIP, txtIP, lblPort, numPort, btnOK, btnCancel });
            AcceptButton = btnOK;
            CancelButton = btnCancel;
            Text = "Manual address";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new System.Drawing.Size(215, 112);
            FormClosing += frmRecznyAdres_FormClosing;
        }

        /// <summary>
        /// Decides by DialogResult, not by which button was clicked. The title-bar close button
        /// also ends here with Cancel and so clears directIP. directPort is written only on OK, so
        /// after a cancel it keeps its previous value.
        /// </summary>
        private void frmRecznyAdres_FormClosing(object sender, FormClosingEventArgs e)
        {
            var f = (Form1)Owner;
            if (DialogResult == DialogResult.OK)
            {
                // The address is only trimmed here; whatever text was typed reaches Form1 as it
                // stands.
                f.directIP = txtIP.Text.Trim();
                f.directPort = (int)numPort.Value;
            }
            else
            {
                f.directIP = "";
            }
        }
    }
}
