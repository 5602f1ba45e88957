using System;
using System.Windows.Forms;

namespace CompassDiagnosticsTool
{
    /// <summary>
    /// The tool's main form: a progress bar that ClsZip fills through _ValueBar once the archive is saved.
    /// </summary>
    public class FrmProgress : Form
    {
        static FrmProgress m_MainFrm;
        public delegate void ValueBar(int value);
        public ValueBar _ValueBar;
        ProgressBar progressBar = new ProgressBar();

        public FrmProgress()
        {
            m_MainFrm = this;
            Text = "CompassDiagnosticsTool";
            ClientSize = new System.Drawing.Size(320, 60);
            progressBar.SetBounds(12, 18, 296, 23);
            progressBar.Maximum = 1;
            Controls.Add(progressBar);
            _ValueBar = value => progressBar.Value = value;
            Shown += (s, e) => new ClsZip().ZIPLogs();
        }

        public static FrmProgress GetMainFrm()
        {
            return m_MainFrm;
        }
    }
}
