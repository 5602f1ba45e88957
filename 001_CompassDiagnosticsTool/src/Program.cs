using System;
using System.IO;
using System.Windows.Forms;

namespace CompassDiagnosticsTool
{
    static class Program
    {
        /// <summary>
        /// Creates the tool's working folder, then shows the progress form, which zips the collected files.
        /// </summary>
        [STAThread]
        static void Main()
        {
            Directory.CreateDirectory(ClassFiles.ClsCommon.ToolMainDirPath);
            ClsLog.Write("CompassDiagnosticsTool started");
            Application.EnableVisualStyles();
            Application.Run(new FrmProgress());
        }
    }
}
