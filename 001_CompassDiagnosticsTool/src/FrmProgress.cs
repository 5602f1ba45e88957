using System;
using System.Collections.Generic;
using System.Data.Odbc;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Security.Principal;
using System.Text;
using System.Windows.Forms;
using Microsoft.Win32;
using CompassDiagnosticsTool.ClassFiles;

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
            Shown += (s, e) => { CollectLogs(); new ClsZip().ZIPLogs(); };
        }

        public static FrmProgress GetMainFrm()
        {
            return m_MainFrm;
        }

        /// <summary>
        /// Fills the working folders that ClsZip zips with this machine's diagnostics. Each step that fails is
        /// logged and the others still run.
        /// </summary>
        void CollectLogs()
        {
            // Without a Wow6432Node the machine has one registry view, which the plain SOFTWARE paths name.
            ClsCommon.Is32Bit = Registry.LocalMachine.OpenSubKey("SOFTWARE\\Wow6432Node") == null;
            ClsCommon.InstallPath = Convert.ToString(Registry.GetValue(ClsCommon.KeyInstallCompass, "Path", ""));
            foreach (string strDir in new[] { ClsCommon.FileStorePath, ClsCommon.RegFileStorePath, ClsCommon.SQLLogStorePath, ClsCommon.AppLogStorePath, ClsCommon.InstalLogsStorePath })
            {
                Directory.CreateDirectory(strDir);
            }
            // The system information program that the registry names writes its report as msinfo32 does.
            Collect("SysInfo", () => Process.Start(new ProcessStartInfo(Convert.ToString(Registry.GetValue("HKEY_LOCAL_MACHINE\\SOFTWARE\\Microsoft\\Shared Tools\\MSINFO", "PATH", "msinfo32.exe")),
                "/nfo \"" + ClsCommon.SysInfoName + "\"") { UseShellExecute = false }).WaitForExit());
            Collect("FileVersionInfo", () => File.AppendAllLines(ClsCommon.FileVersionInfoName, new[] { "File,FileVersion,ProductVersion,Modified" }.Concat(FileVersions(ClsCommon.InstallPath))));
            Collect("DownloadTables", () => File.AppendAllLines(ClsCommon.DownloadTablesStoreName, DownloadTables()));
            Collect("AppInfo", () => File.AppendAllLines(ClsCommon.AppInfoStoreName, new[] { "DisplayName,DisplayVersion,Publisher,InstallDate" }.Concat(InstalledApps())));
            Collect("UserInfo", () => File.WriteAllLines(ClsCommon.UserInfoStoreName, new[] { "UserName,Domain,Machine,Administrator,OSVersion", Csv(Environment.UserName, Environment.UserDomainName,
                Environment.MachineName, new WindowsPrincipal(WindowsIdentity.GetCurrent()).IsInRole(WindowsBuiltInRole.Administrator), Environment.OSVersion) }));
            Collect("Honeywell", () => ExportKey(Registry.LocalMachine, ClsCommon.KeyHon, ClsCommon.HoneywellRegName));
            Collect("Norvibex", () => ExportKey(Registry.LocalMachine, ClsCommon.KeyNorvibex, ClsCommon.NorvibexRegName));
            Collect("Firewall", () => ExportKey(Registry.LocalMachine, ClsCommon.KeyFirewall, ClsCommon.FirewallRegName));
            Collect("SystemODBC", () => ExportKey(Registry.LocalMachine, ClsCommon.KeySysODBC, ClsCommon.SysODBCRegName));
            Collect("UserODBC", () => ExportKey(Registry.CurrentUser, ClsCommon.KeyUserODBC, ClsCommon.UserODBCRegName));
            Collect("MSQL", () => ExportKey(Registry.LocalMachine, ClsCommon.KeySQL, ClsCommon.SQLRegName));
            // Each SQL Server instance keeps its error logs in the Log folder under its data root.
            Collect("SQLlogs", () =>
            {
                using (RegistryKey objKey = Registry.LocalMachine.OpenSubKey(ClsCommon.KeySQLMain + "Instance Names\\SQL"))
                {
                    foreach (string strName in objKey == null ? new string[0] : objKey.GetValueNames())
                    {
                        CopyFiles(Registry.GetValue("HKEY_LOCAL_MACHINE\\" + ClsCommon.KeySQLMain + objKey.GetValue(strName) + "\\Setup", "SQLDataRoot", "") + "\\Log", "ERRORLOG*", ClsCommon.SQLLogStorePath);
                    }
                }
            });
            // The program's log folder (traces, error log) and the install's own.
            Collect("AutoBackuplogs", () => CopyFiles(Convert.ToString(Registry.GetValue("HKEY_LOCAL_MACHINE\\" + ClsCommon.KeyHon + "\\COMPASS\\Log", "LogPath", "")), "*", ClsCommon.AppLogStorePath));
            Collect("Compass20Logs", () => CopyFiles(ClsCommon.InstallPath + "Compass20\\Log", "*", ClsCommon.AppLogStorePath));
            Collect("Installation", () => CopyFiles(ClsCommon.InstallLogPath, "*", ClsCommon.InstalLogsStorePath));
            Collect("Files", () => CopyFiles(ClsCommon.DownloadINIPath, ClsCommon.DownloadININame, ClsCommon.FileStorePath));
            Collect("odbc", () => CopyFiles(ClsCommon.InstallPath + "Compass20\\Database", ClsCommon.Odbcfilename, ClsCommon.FileStorePath));
        }

        static void Collect(string strStep, Action action)
        {
            try
            {
                action();
            }
            catch (Exception ex)
            {
                ClsLog.Write(string.Format("CollectLogs::Exception occured when collecting {0} - {1}", strStep, ex.Message));
            }
        }

        static string Csv(params object[] values)
        {
            return string.Join(",", values.Select(v => "\"" + Convert.ToString(v).Replace("\"", "\"\"") + "\""));
        }

        /// <summary>
        /// The version of each program and library under the folder and its subfolders (links to other folders
        /// are not followed).
        /// </summary>
        static IEnumerable<string> FileVersions(string strDir)
        {
            foreach (string strFile in Directory.GetFiles(strDir).Where(f => new[] { ".exe", ".dll", ".ocx" }.Contains(Path.GetExtension(f).ToLower())))
            {
                FileVersionInfo objInfo = FileVersionInfo.GetVersionInfo(strFile);
                yield return Csv(strFile, objInfo.FileVersion, objInfo.ProductVersion, File.GetLastWriteTime(strFile));
            }
            foreach (string strSubDir in Directory.GetDirectories(strDir).Where(d => (File.GetAttributes(d) & FileAttributes.ReparsePoint) == 0))
            {
                foreach (string strLine in FileVersions(strSubDir))
                {
                    yield return strLine;
                }
            }
        }

        /// <summary>
        /// The names of the download database's tables, through the connection string the registry holds. The
        /// database is the catalog on SQL Server and the schema where INFORMATION_SCHEMA spans all databases.
        /// </summary>
        static List<string> DownloadTables()
        {
            List<string> lstTables = new List<string>();
            using (OdbcConnection objConn = new OdbcConnection(Convert.ToString(Registry.GetValue("HKEY_LOCAL_MACHINE\\" + ClsCommon.KeyConnString, "DownloadOS", ""))))
            using (OdbcCommand objCmd = new OdbcCommand("SELECT TABLE_NAME FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_TYPE = 'BASE TABLE' AND ? IN (TABLE_CATALOG, TABLE_SCHEMA) ORDER BY TABLE_NAME", objConn))
            {
                objConn.Open();
                objCmd.Parameters.AddWithValue("Database", objConn.Database);
                using (OdbcDataReader objReader = objCmd.ExecuteReader())
                {
                    while (objReader.Read())
                    {
                        lstTables.Add(objReader.GetString(0));
                    }
                }
            }
            return lstTables;
        }

        /// <summary>
        /// The programs installed on the machine, as its uninstall entries name them.
        /// </summary>
        static IEnumerable<string> InstalledApps()
        {
            using (RegistryKey objKey = Registry.LocalMachine.OpenSubKey(ClsCommon.KeyUninstall))
            {
                foreach (string strName in objKey == null ? new string[0] : objKey.GetSubKeyNames())
                {
                    using (RegistryKey objApp = objKey.OpenSubKey(strName))
                    {
                        if (objApp.GetValue("DisplayName") != null)
                        {
                            yield return Csv(objApp.GetValue("DisplayName"), objApp.GetValue("DisplayVersion"), objApp.GetValue("Publisher"), objApp.GetValue("InstallDate"));
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Writes the key with its values and subkeys as regedit exports them (.reg text); a key the machine
        /// does not hold gives no file.
        /// </summary>
        static void ExportKey(RegistryKey objHive, string strKey, string strFileName)
        {
            using (RegistryKey objKey = objHive.OpenSubKey(strKey))
            {
                if (objKey == null)
                {
                    ClsLog.Write("ExportKey::Key not found - " + objHive.Name + "\\" + strKey);
                    return;
                }
                using (StreamWriter objWriter = new StreamWriter(strFileName, false, Encoding.Unicode))
                {
                    objWriter.WriteLine("Windows Registry Editor Version 5.00");
                    WriteKey(objKey, objWriter);
                }
            }
        }

        static void WriteKey(RegistryKey objKey, StreamWriter objWriter)
        {
            objWriter.WriteLine();
            objWriter.WriteLine("[" + objKey.Name + "]");
            foreach (string strName in objKey.GetValueNames())
            {
                object objValue = objKey.GetValue(strName, null, RegistryValueOptions.DoNotExpandEnvironmentNames);
                RegistryValueKind kind = objKey.GetValueKind(strName);
                string strData;
                if (kind == RegistryValueKind.String)
                    strData = Quote(objValue.ToString());
                else if (kind == RegistryValueKind.DWord)
                    strData = "dword:" + ((int)objValue).ToString("x8");
                else
                {
                    // Other kinds are written as the bytes the registry holds: strings as UTF-16 with their ends.
                    byte[] bytes = objValue as byte[] ?? (kind == RegistryValueKind.QWord ? BitConverter.GetBytes((long)objValue) :
                        Encoding.Unicode.GetBytes(kind == RegistryValueKind.MultiString ? string.Join("\0", (string[])objValue) + "\0\0" : objValue + "\0"));
                    strData = (kind == RegistryValueKind.Binary ? "hex:" : "hex(" + ((int)kind).ToString("x") + "):") + BitConverter.ToString(bytes).Replace('-', ',').ToLower();
                }
                objWriter.WriteLine("{0}={1}", strName.Length == 0 ? "@" : Quote(strName), strData);
            }
            foreach (string strSubKey in objKey.GetSubKeyNames())
            {
                using (RegistryKey objSubKey = objKey.OpenSubKey(strSubKey))
                {
                    WriteKey(objSubKey, objWriter);
                }
            }
        }

        static string Quote(string strText)
        {
            return "\"" + strText.Replace("\\", "\\\\").Replace("\"", "\\\"") + "\"";
        }

        /// <summary>
        /// Copies the folder's files that match the pattern into the store folder; a folder that does not
        /// exist gives none.
        /// </summary>
        static void CopyFiles(string strDir, string strPattern, string strStorePath)
        {
            foreach (string strFile in Directory.Exists(strDir) ? Directory.GetFiles(strDir, strPattern) : new string[0])
            {
                File.Copy(strFile, strStorePath + Path.GetFileName(strFile), true);
            }
        }
    }
}
