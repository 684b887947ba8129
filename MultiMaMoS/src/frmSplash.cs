using Microsoft.VisualBasic.CompilerServices;
using System.Drawing;
using System.Windows.Forms;

namespace MultiMaMoS
{
    /// <summary>
    /// Shown at start while older logs are exported: progrInit sets the number of files, showInfo
    /// each step; the form closes after the last one.
    /// </summary>
    public class frmSplash : Form
    {
        private readonly Label lblInfo = new Label();
        private readonly ProgressBar pbExport = new ProgressBar();

        public frmSplash()
        {
            FormBorderStyle = FormBorderStyle.FixedSingle;
            ControlBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterScreen;
            ClientSize = new Size(320, 70);
            Text = Application.ProductName;
            lblInfo.SetBounds(10, 10, 300, 20);
            pbExport.SetBounds(10, 36, 300, 20);
            Controls.Add(lblInfo);
            Controls.Add(pbExport);
        }

        public void progrInit(int ile)
        {
            pbExport.Maximum = ile;
            pbExport.Value = 0;
            Show();
            Application.DoEvents();
        }

        public void showInfo(string nr)
        {
            pbExport.Value = Conversions.ToInteger(nr);
            lblInfo.Text = nr + " / " + pbExport.Maximum;
            Refresh();
            if (pbExport.Value >= pbExport.Maximum)
                Close();
        }
    }
}
