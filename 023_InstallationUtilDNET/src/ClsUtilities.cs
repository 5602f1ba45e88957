/*
 * Runs a text file of SQL statements, one statement per line, against an ODBC data source and
 * appends errors to a log file. ExecuteSQLFile_InF2K_DNET first opens the log, then requires a
 * non-empty FixedPath value from the [database] section of an INI file, which the private
 * GetPrivateProfileString helper reads. It then executes each usable line as its own command,
 * logging any line that fails and moving on. It returns 0 once the file has been processed and -1
 * when setup fails or an exception escapes the loop.
 */
using System;
using System.Linq;
using System.Text;
using System.Runtime.InteropServices;
using System.Data.Odbc;
using System.IO;

namespace InstallationUtilDNET
{
    public class ClsUtilities
    {

        // kernel32's profile reader, in managed code: a file name without a folder is looked for in the Windows directory.
        private static int GetPrivateProfileString(string lpAppName, string lpKeyName, string lpDefault, StringBuilder lpReturnedString, int nSize, string lpFileName)
        {
            // If lpFileName is already absolute, Path.Combine returns it unchanged. If windir is
            // unset, the path is relative to the working directory.
            string path = Path.Combine(Environment.GetEnvironmentVariable("windir") ?? "", lpFileName);
            bool inSection = false;
            string value = lpDefault;
            // A missing INI file gives no lines, so lpDefault is returned.
            foreach (string raw in File.Exists(path) ? File.ReadAllLines(path) : new string[0])
            {
                string line = raw.Trim();
                // Any bracketed line starts a new section, and the match is reset by it;
                // "[database]" trims to "database".
                if (line.StartsWith("["))
                    inSection = string.Equals(line.Trim('[', ']'), lpAppName, StringComparison.OrdinalIgnoreCase);
                else if (inSection && line.Contains("=") && string.Equals(line.Split('=')[0].Trim(), lpKeyName, StringComparison.OrdinalIgnoreCase))
                {
                    // Takes the text after the first '=', so "FixedPath = C:\App" yields "C:\App".
                    // The break means the first matching key wins.
                    value = line.Substring(line.IndexOf('=') + 1).Trim();
                    break;
                }
            }
            // Keeps at most nSize - 1 characters, so a 600-character value with nSize 512 becomes
            // 511 characters.
            lpReturnedString.Append(value.Length < nSize ? value : value.Substring(0, nSize - 1));
            return lpReturnedString.Length;
        }
        public int ExecuteSQLFile_InF2K_DNET(string strSQLFileName, string strLogfile)
        {
            StreamWriter file = null;
            try
            {
                file = new StreamWriter(strLogfile, true);
            }
            catch (Exception)
            {
                // Falls back to a log in the current directory; if this also throws, the exception
                // leaves the method.
                file = new StreamWriter("InstallationUtilDNET.txt", true);
            }
            string strMessage;
            try
            {
                StringBuilder sInstalledPath = new StringBuilder(512);
                GetPrivateProfileString("database", "FixedPath", "", sInstalledPath, 512, "Download32.ini");
                // A missing file, section or key gives the empty default, which aborts with -1
                // before any connection is opened.
                if (sInstalledPath.Length <= 0)
                {
                    file.WriteLine("ClsUtilities::ExecuteSQLFileDNET - Unable to read the Installation path");
                    file.Close();
                    file = null;
                    return -1;
                }
                
                
                // The fixed database is reached through its ODBC data source.
                string connectionString = "DSN=Fixed2k";
                OdbcConnection conn = new OdbcConnection(connectionString);
                conn.Open();
                OdbcCommand cmd = new OdbcCommand();
                cmd.Connection = conn;
                if (!File.Exists(strSQLFileName))
                {
                    // The connection is already open at this point, so it has to be closed before
                    // returning.
                    conn.Close();
                    if (file != null)
                    {
                        strMessage = string.Format("ClsUtilities::ExecuteSQLFileDNET - Input file does not exist: {0}", strSQLFileName);
 
                        file.WriteLine(strMessage);
                        file.Close();
                        file = null;
                    }
                    return -1;
                }
                string[] lines = System.IO.File.ReadAllLines(strSQLFileName);
 
                string sql;
                int result;
                foreach (var line in lines)
                {
                    sql = line.Trim();

                    if ((sql.Length > 0) && (!sql.Contains("//")) && (!sql.Contains("/*")))
                    {
                        cmd.CommandText = sql;
                        try
                        {
                            result = cmd.ExecuteNonQuery();
                            // ExecuteNonQuery returns the affected row count, so an UPDATE or
                            // DELETE that matches no rows is also logged as a failure.
                            if (result == 0)
                            {
                                strMessage = string.Format("ClsUtilities::ExecuteSQLFileDNET - Fail to Execute: {0}", sql);
                                file.WriteLine(strMessage);
                            }
                        }
                        catch (Exception err)
                        {
                            // The error is only logged, so one bad statement does not stop the
                            // lines after it.
                            if (err.Message != null)
                            {
                                strMessage = string.Format("ClsUtilities::ExecuteSQLFileDNET - Fail to Execute: {0}; Error: {1}", sql, err.Message);
                                file.WriteLine(strMessage);
                            }
                        }
                    }
                }
                conn.Close();

            }
            catch (Exception err)
            {
                if (err.Message != null)
                {
                    // This catches failures such as opening the connection or reading the SQL
                    // file.
                    strMessage = string.Format("ClsUtilities::ExecuteSQLFileDNET - Fail to Execute: {0}", err.Message);
                    file.WriteLine(strMessage);
                }
                if (file != null)
                {
                    file.Close();
                    file = null;
                }
                return -1;
            }
            if (file != null)
            {
                file.Close();
                file = null;
            }
            // Returns 0 even if individual lines failed; those failures appear only in the log.
            return 0;
        }
    }

}
