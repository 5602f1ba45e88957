using System;
using System.IO;
using System.Windows.Forms;
using System.Diagnostics;
using System.Reflection;

namespace CompassDiagnosticsTool
{
    class ClsZip
    {
        object m_ObjZip;
        Type m_TypeZip;
        public void ZIPLogs()
        {
            string strZipPath;
            try
            {
                ClsLog.Write("ZIPLogs::Zipping Started");
                Directory.CreateDirectory(ClassFiles.ClsCommon.ZipOutStorePath);
                strZipPath = Assembly.GetEntryAssembly().GetName().Name + ".EmbeddedResources.Ionic.Zip.dll";
                System.Reflection.Assembly thisExe;
                thisExe = System.Reflection.Assembly.GetEntryAssembly();
                System.IO.UnmanagedMemoryStream BinaryFile;
                BinaryFile = (UnmanagedMemoryStream)thisExe.GetManifestResourceStream(strZipPath);
                byte[] temparr = new byte[BinaryFile.Length];
                BinaryFile.Read(temparr,0,temparr.Length);
                Assembly thisDLL;
                thisDLL = Assembly.Load(temparr);
                // The zip library is loaded from an embedded resource and used only through
                // reflection, so the tool carries no separate DLL; member names must match the
                // library exactly.
                m_ObjZip = thisDLL.CreateInstance("Ionic.Zip.ZipFile", false, BindingFlags.InvokeMethod | BindingFlags.Public | BindingFlags.Instance, null, null, null, null);
                m_TypeZip = m_ObjZip.GetType();
                // The password is set before any file is added so that every entry is encrypted
                // with it.
                m_TypeZip.InvokeMember("Password", BindingFlags.SetProperty|BindingFlags.Public|BindingFlags.Instance, null, m_ObjZip, new object[] { ClassFiles.ClsCommon.ZipPassword });
                ZipDirectory(ClassFiles.ClsCommon.ToolMainDirPath);
                m_TypeZip.InvokeMember("Save", BindingFlags.InvokeMethod | BindingFlags.Public | BindingFlags.Instance, null, m_ObjZip, new object[] { ClassFiles.ClsCommon.ZipOutName });
                // The working folder is deleted only after Save returns, so the logs are never
                // lost before the archive exists.
                if (Directory.Exists(ClassFiles.ClsCommon.ToolMainDirPath))
                {
                    Directory.Delete(ClassFiles.ClsCommon.ToolMainDirPath, true);
                }
                // Fills the progress bar through BeginInvoke because this may run off the UI
                // thread.
                FrmProgress.GetMainFrm().BeginInvoke(FrmProgress.GetMainFrm()._ValueBar, 1);
                MessageBox.Show("Click on OK to generate the Compass_Log.clg file in the %TEMP%\\COMPASS_LOG directory." + Environment.NewLine + "Please e-mail the file along with screen shot of the error to TechSupport." + Environment.NewLine + "If the output folder is not launched automatically please type %TEMP%\\COMPASS_LOG in RUN.","CompassDiagnosticsTool");
                // The folder is opened by the file browser, found on the path like any program.
                Process.Start(new ProcessStartInfo("explorer.exe", ClassFiles.ClsCommon.ZipOutStorePath) { UseShellExecute = false });
                // The application exits only after a successful save; on an exception it stays
                // open.
                System.Windows.Forms.Application.Exit();
            }
            catch (Exception ex)
            {
                string strLogMsg;
                strLogMsg = string.Format("ZIPLogs::Exception occured when Zipping - {0}", ex.Message);
                ClsLog.Write(strLogMsg);
            }
        }
        /// <summary>
        /// Adds all the files of a folder to the Zip File
        /// </summary>
        /// <param name="strDirectory">The folder whose files are added</param>
        private void ZipFiles(string strDirectory)
        {
            string strPath = null;
            // A failure stops the remaining files of this folder but is only logged, so the
            // archive is still saved without them.
            try
            {

                string[] FilePaths = Directory.GetFiles(strDirectory);

                foreach (string strFilePath in FilePaths)
                {
                    // A copy of the path is kept for the error log
                    strPath = strFilePath;
                    // Here, we strip out the Tool Directory Path to the Sub Path, as this is what we need to put in the ZipEntry for the Zip File.
                    string strNewFilePath = strFilePath;
                    // Removes every occurrence of the tool directory path, so the remainder is
                    // relative to it and usually starts with a backslash.
                    // Mono lists the part below the tool directory with its own separator, which is read as a backslash.
                    strNewFilePath = strNewFilePath.Replace(ClassFiles.ClsCommon.ToolMainDirPath, "").Replace(Path.DirectorySeparatorChar, '\\');
                    string theDirName;
                    // A file with no backslash left sits at the archive root.
                    if (strNewFilePath.IndexOf('\\') < 0)
                    {
                        theDirName = @".\";
                    }
                    else
                    {
                        // Keeps only the relative folder part, so "\Sub\a.log" becomes ".\\Sub"
                        // and the entry keeps the tree below the tool directory.
                        String s = strNewFilePath.Substring(0, strNewFilePath.LastIndexOf('\\'));
                        theDirName = @".\" + s;

                    }
                    m_TypeZip.InvokeMember("AddFile", BindingFlags.InvokeMethod, null, m_ObjZip, new object[] { strFilePath, theDirName });
                }

            }
            catch (Exception ex)
            {
                string strLogMsg = null;
                strLogMsg = string.Format("ZipFiles::Exception occured when Zipping the file {0} - {1}", strPath, ex.Message);
                ClsLog.Write(strLogMsg);
            }
        }

        /// <summary>
        /// Adds the folder's own files first, then recurses depth-first into each subfolder.
        /// </summary>
        private void ZipDirectory(string strDirectory)
        {
            try
            {
                ZipFiles(strDirectory);
                string[] DirPath = Directory.GetDirectories(strDirectory);
                foreach (string strDir in DirPath)
                {
                    ZipDirectory(strDir);
                }
            }
            catch (Exception)
            {

            }

        }
    }
}
