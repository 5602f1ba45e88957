using System.Linq;
using System.IO;

namespace CompassDiagnosticsTool.ClassFiles
{
    /// <summary>
    /// Class contains common variables which takes care of storing file names\paths
    /// </summary>
    internal static class ClsCommon
    {
        #region Fields
        //Comman variables
        public static bool m_Is32Bit;
        /// <summary>
        /// These fields are public as well as wrapped by properties, so they can be changed from
        /// either place. They stay null until a caller sets them.
        /// </summary>
        public static string m_strInstallPath;
        public static string m_strAttachmentsPath;
        #endregion

        #region Properties

        /// <summary>
        /// Property Is 32Bit.
        /// </summary>
        public static bool Is32Bit
        {
            get { return m_Is32Bit; }
            set { m_Is32Bit = value; }
        }

        /// <summary>
        /// Property InstallPath.
        /// </summary>
        public static string InstallPath
        {
            get { return m_strInstallPath; }
            set { m_strInstallPath = value; }
        }

        #region File location Variables
        /// <summary>
        /// Every tool path below is built from this root, so all output lands under the current
        /// user's temp folder in Compass\CompassDiagTool. Path.GetTempPath already ends with a
        /// separator, which is why no backslash is added before "Compass".
        /// </summary>
        static string m_strParentDir = Path.GetTempPath() + "Compass\\CompassDiagTool\\";

        /// <summary>
        /// Returns the absolute path of the working directory of the tool
        /// </summary>
        public static string ToolMainDirPath
        {
            get
            {
                return m_strParentDir;
            }
        }

        /// <summary>
        /// This is a static field initializer that reads ToolMainDirPath, so it depends on
        /// m_strParentDir being declared above it. Static fields initialize in textual order, and
        /// moving this line above m_strParentDir would make the path start at "Files\" alone.
        /// </summary>
        static string m_strFileStorePath = ToolMainDirPath + "Files\\";

        /// <summary>
        /// Returns the absolute path where the files are being stored
        /// </summary>
        public static string FileStorePath
        {
            get
            {
                return m_strFileStorePath;
            }
        }

        static string m_strSysInfoFileName = "SInfo.NFO";

        /// <summary>
        /// Returns the absolute path of the system information file
        /// </summary>
        public static string SysInfoName
        {
            get
            {
                return FileStorePath + m_strSysInfoFileName;
            }
        }

        static string m_strFileVersionStoreName = "FileVersionInfo.csv";

        /// <summary>
        /// Returns the absolute path of the file version name
        /// The file version information will be appended to this file
        /// </summary>
        public static string FileVersionInfoName
        {
            get
            {
                return FileStorePath + m_strFileVersionStoreName;
            }
        }

        static string m_strDownloadTblNamesStoreName = "DownloadTables.txt";

        /// <summary>
        /// Returns the absolute path of the file downoad table name file
        /// The database downloaded information will be appended to this file
        /// </summary>
        public static string DownloadTablesStoreName
        {
            get
            {
                return FileStorePath + m_strDownloadTblNamesStoreName;
            }
        }

        static string m_strAppInfoStoreName = "AppInfo.csv";

        /// <summary>
        /// Returns the absolute path of the file appinfo
        /// The appinfo information will be appended to this file
        /// </summary>
        public static string AppInfoStoreName
        {
            get
            {
                return FileStorePath + m_strAppInfoStoreName;
            }
        }

        static string m_strUserInfoStoreName = "UserInfo.csv";

        /// <summary>
        /// Returns the absolute path of the file userinfo
        /// The user information will be written into this file
        /// </summary>
        public static string UserInfoStoreName
        {
            get
            {
                return FileStorePath + m_strUserInfoStoreName;
            }
        }

        /// <summary>
        /// This also depends on declaration order: m_strParentDir must stay above this line. The
        /// registry export file names below are in turn built from this field directly.
        /// </summary>
        static string m_strRegFileStorePath = ToolMainDirPath + "Regfiles\\";

        /// <summary>
        /// Returns the absolute path where the registry files are stored
        /// </summary>
        public static string RegFileStorePath
        {
            get
            {
                return m_strRegFileStorePath;
            }
        }

        /// <summary>
        /// This is concatenated from m_strRegFileStorePath when the class initializes, so it must
        /// stay below that field. The same rule holds for every Reg*.txt name that follows.
        /// </summary>
        static string m_strRegFileHoneywell = m_strRegFileStorePath +
            "Honeywell.txt";

        /// <summary>
        /// Returns the absolute path of the Honewell reg key 
        /// from registry is stored
        /// </summary>
        public static string HoneywellRegName
        {
            get
            {
                return m_strRegFileHoneywell;
            }
        }

        static string m_strRegFileNorvibex = m_strRegFileStorePath +
            "Norvibex.txt";

        /// <summary>
        /// Returns the absolute path of the Norvibex reg key 
        /// from registry is stored
        /// </summary>
        public static string NorvibexRegName
        {
            get
            {
                return m_strRegFileNorvibex;
            }
        }

        static string m_strRegFileFirewall = m_strRegFileStorePath +
           "Firewall.txt";

        /// <summary>
        /// Returns the absolute path of the CurrentControlSet\Services\SharedAccess reg key 
        /// from registry is stored
        /// </summary>
        public static string FirewallRegName
        {
            get
            {
                return m_strRegFileFirewall;
            }
        }

        static string m_strRegFileSystemODBC = m_strRegFileStorePath +
           "SystemODBC.txt";

        /// <summary>
        /// Returns the absolute path of the system ODBC reg key 
        /// from registry is stored
        /// </summary>
        public static string SysODBCRegName
        {
            get
            {
                return m_strRegFileSystemODBC;
            }
        }

        static string m_strRegFileUserODBC = m_strRegFileStorePath +
          "UserODBC.txt";

        /// <summary>
        /// Returns the absolute path of the user ODBC reg key 
        /// from registry is stored
        /// </summary>
        public static string UserODBCRegName
        {
            get
            {
                return m_strRegFileUserODBC;
            }
        }

        static string m_strRegFileUserSQL = m_strRegFileStorePath +
         "MSQL.txt";

        /// <summary>
        /// Returns the absolute path of the Microsoft SQL Server reg key 
        /// from registry is stored
        /// </summary>
        public static string SQLRegName
        {
            get
            {
                return m_strRegFileUserSQL;
            }
        }

        static string m_strSQLFileStorePath = ToolMainDirPath + "SQLlogs\\";

        /// <summary>
        /// Returns the absolute path where the SQL logs are stored
        /// </summary>
        public static string SQLLogStorePath
        {
            get
            {
                return m_strSQLFileStorePath;
            }
        }

        static string m_strAppLogStorePath = ToolMainDirPath + "AutoBackuplogs\\";

        /// <summary>
        /// Returns the absolute path where the auto backup logs will be stored
        /// </summary>
        public static string AppLogStorePath
        {
            get
            {
                return m_strAppLogStorePath;
            }
        }

        static string m_strInstallLogStorePath = ToolMainDirPath + "Installation\\";

        /// <summary>
        /// Returns the absolute path where the compsplitterwin installation log file will be stored
        /// </summary>
        public static string InstalLogsStorePath
        {
            get
            {
                return m_strInstallLogStorePath;
            }
        }

        /// <summary>
        /// The archive output folder sits next to the Compass folder under temp, not inside
        /// ToolMainDirPath. Clearing the working directory therefore leaves any archive already
        /// written in place.
        /// </summary>
        static string m_strZIPOutDir = Path.GetTempPath() + "COMPASS_LOG" + Path.DirectorySeparatorChar;

        /// <summary>
        /// Returns the absolute path where the files will be Zipped
        /// </summary>
        public static string ZipOutStorePath
        {
            get
            {
                return m_strZIPOutDir;
            }
        }

        /// <summary>
        /// m_strZIPOutDir already ends with "\", so this yields a doubled separator, for example
        /// "...\COMPASS_LOG\\CompassLogs.clg". Windows path handling treats the pair as one
        /// separator. This field must stay below m_strZIPOutDir.
        /// </summary>
        static string m_strZipFileName = ClsCommon.m_strZIPOutDir + @"\CompassLogs.clg";

        /// <summary>
        /// Returns the absolute path with the name of the Zip file created
        /// </summary>
        public static string ZipOutName
        {
            get
            {
                return m_strZipFileName;
            }
        }

        static string m_strZIPPassword = "ZIP_PASSWORD_PLACEHOLDER";

        /// <summary>
        /// Returns the Password used for zipping
        /// </summary>
        public static string ZipPassword
        {
            get
            {
                return m_strZIPPassword;
            }
        }

        static string m_strUninstallKey = "SOFTWARE\\Microsoft\\Windows\\CurrentVersion\\Uninstall";

        /// <summary>
        /// Returns the Registry path for uninstall
        /// </summary>
        public static string KeyUninstall
        {
            get
            {
                return m_strUninstallKey;
            }
        }

        static string m_strKeyHoneywell32 = "SOFTWARE\\Honeywell";

        static string m_strKeyHoneywell64 = "SOFTWARE\\Wow6432Node\\Honeywell";

        /// <summary>
        /// Returns the Registry path for software- Honeywell
        /// </summary>
        public static string KeyHon
        {
            // The Is32Bit flag selects the registry view. When it is false, the path goes through
            // Wow6432Node, where 32-bit applications' keys are kept on 64-bit Windows. When it is
            // true, the plain SOFTWARE path is used. The same pattern applies to every Key*
            // property that has a 32/64 pair.
            get
            {
                string str = Is32Bit ? m_strKeyHoneywell32 : m_strKeyHoneywell64;

                return str;
            }
        }

        static string m_strKeyNorvibex32 = "SOFTWARE\\NORVIBEX";

        static string m_strKeyNorvibex64 = "SOFTWARE\\Wow6432Node\\NORVIBEX";

        /// <summary>
        /// Returns the Registry path for software- Norvibex
        /// </summary>
        public static string KeyNorvibex
        {
            get
            {
                string str = Is32Bit ? m_strKeyNorvibex32 : m_strKeyNorvibex64;

                return str;
            }
        }

        static string m_strKeyCompass32 = "SOFTWARE\\NORVIBEX\\Compass";

        static string m_strKeyCompass64 = "SOFTWARE\\Wow6432Node\\NORVIBEX\\Compass";

        /// <summary>
        /// Returns the Registry path for software- Compass
        /// </summary>
        public static string KeyCompass
        {
            get
            {
                string str = Is32Bit ? m_strKeyCompass32 : m_strKeyCompass64;

                return str;
            }
        }

        static string m_strKeyFirewall = "SYSTEM\\CurrentControlSet\\Services\\SharedAccess";

        /// <summary>
        /// Returns the Registry path for software- Firewall
        /// </summary>
        public static string KeyFirewall
        {
            get
            {
                return m_strKeyFirewall;
            }
        }

        static string m_strKeySystemODBC32 = "SOFTWARE\\ODBC";

        static string m_strKeySystemODBC64 = "SOFTWARE\\Wow6432Node\\ODBC";

        /// <summary>
        /// Returns the Registry path for software- system ODBC
        /// </summary>
        public static string KeySysODBC
        {
            get
            {
                string str = Is32Bit ? m_strKeySystemODBC32 : m_strKeySystemODBC64;

                return str;
            }
        }

        /// <summary>
        /// These two values are identical to the system ODBC key strings. Whether the key is system
        /// or user is decided by which registry hive the caller opens, not by this path.
        /// </summary>
        static string m_strKeyUserODBC32 = "SOFTWARE\\ODBC";

        static string m_strKeyUserODBC64 = "SOFTWARE\\Wow6432Node\\ODBC";

        /// <summary>
        /// Returns the Registry path for software- user ODBC
        /// </summary>
        public static string KeyUserODBC
        {
            get
            {
                string str = Is32Bit ? m_strKeyUserODBC32 : m_strKeyUserODBC64;

                return str;
            }
        }

        /// <summary>
        /// This variant ends with a trailing backslash, so a subkey name can be appended directly.
        /// KeySQL below is the same path without the trailing backslash.
        /// </summary>
        static string m_strKeySQL32 = "SOFTWARE\\Microsoft\\Microsoft SQL Server\\";

        static string m_strKeySQL64 = "SOFTWARE\\Wow6432Node\\Microsoft\\Microsoft SQL Server\\";

        /// <summary>
        /// Returns the Registry path for software- Microsoft SQL Server
        /// </summary>
        public static string KeySQLMain
        {
            get
            {
                string str = Is32Bit ? m_strKeySQL32 : m_strKeySQL64;

                return str;
            }
        }

        static string m_strKeyUserSQL32 = "SOFTWARE\\Microsoft\\Microsoft SQL Server";

        static string m_strKeyUserSQL64 = "SOFTWARE\\Wow6432Node\\Microsoft\\Microsoft SQL Server";

        /// <summary>
        /// Returns the Registry path for software- Microsoft SQL Server
        /// </summary>
        public static string KeySQL
        {
            get
            {
                string str = Is32Bit ? m_strKeyUserSQL32 : m_strKeyUserSQL64;

                return str;
            }
        }

        static string m_strKeyConnectionString32 = "SOFTWARE\\Honeywell\\COMPASS\\ConnectionString";

        static string m_strKeyConnectionString64 = "SOFTWARE\\Wow6432Node\\Honeywell\\COMPASS\\ConnectionString";

        /// <summary>
        /// Returns the Registry path for software- Honeywell\COMPASS\ConnectionString
        /// </summary>
        public static string KeyConnString
        {
            get
            {
                string str = Is32Bit ? m_strKeyConnectionString32 : m_strKeyConnectionString64;

                return str;
            }
        }


        /// <summary>
        /// Unlike the other Key* values, this one includes the hive name "HKEY_LOCAL_MACHINE" at
        /// the front. It is a full key name, not a path relative to an opened hive.
        /// </summary>
        static string m_strKeyInstallCompass32 = "HKEY_LOCAL_MACHINE\\SOFTWARE\\Honeywell\\Installation_compass";

        static string m_strKeyInstallCompass64 = "HKEY_LOCAL_MACHINE\\SOFTWARE\\Wow6432Node\\Honeywell\\Installation_compass";

        /// <summary>
        /// Returns the Registry path for software- HKEY_LOCAL_MACHINE\SOFTWARE\Honeywell\Installation_compass
        /// </summary>
        public static string KeyInstallCompass
        {
            get
            {
                string str = Is32Bit ? m_strKeyInstallCompass32 : m_strKeyInstallCompass64;

                return str;
            }
        }


        static string m_strINIFilePath = System.Environment.GetEnvironmentVariable("windir");

        /// <summary>
        /// Returns the File Path where to look for downloads files
        /// </summary>
        public static string DownloadINIPath
        {
            get
            {
                return m_strINIFilePath;
            }
        }

        static string m_strDownloadINI = "download*.ini";

        /// <summary>
        /// Returns the File name of the downolad table
        /// </summary>
        public static string DownloadININame
        {
            get
            {
                return m_strDownloadINI;
            }
        }

        static string m_strInstallLogPath = System.Environment.GetEnvironmentVariable("windir") + "\\Compass";

        /// <summary>
        /// Returns the folder where the installation logs are found
        /// </summary>
        public static string InstallLogPath
        {
            get
            {
                return m_strInstallLogPath;
            }
        }

        static string m_strOdbcfilename = "odbc.txt";

        /// <summary>
        /// Returns the odbc file name
        /// </summary>
        public static string Odbcfilename
        {
            get
            {
                return m_strOdbcfilename;
            }
        }

        static string m_strProblemInfoName = "ProblemInfo.txt";

        /// <summary>
        /// Returns the absolute path of the problem info file for user
        /// </summary>
        public static string ProblemInfoName
        {
            get
            {
                // The problem info file sits directly in the tool's working directory, not in
                // Files\, so anything that collects only FileStorePath will not include it.
                return ToolMainDirPath + m_strProblemInfoName;
            }
        }
        #endregion

        static string m_strLogFileName = "ToolLogs.txt";

        /// <summary>
        /// Returns the absolute path for Compass diagnostics tool logs
        /// </summary>
        public static string LogFileName
        {
            get
            {
                // The activity log sits in the working directory root, next to ProblemInfo.txt.
                // The folder must already exist before ClsLog.Write can create the log file.
                return ToolMainDirPath + m_strLogFileName;
            }
        }

        /// <summary>
        /// Property Attachments Path.
        /// </summary>
        public static string AttachmentsPath
        {
            get { return m_strAttachmentsPath; }
            set { m_strAttachmentsPath = value; }
        }

        /// <summary>
        /// This folder holds the tool's own copies of attachments. AttachmentsPath above is a
        /// separate value that callers set, and it is not derived from this field.
        /// </summary>
        static string m_strAttachmentsStorePath = ToolMainDirPath + "Attachments\\";

        /// <summary>
        /// Returns the absolute path for tool generated files
        /// </summary>
        public static string AttachmentsStorePath
        {
            get
            {
                return m_strAttachmentsStorePath;
            }
        }
        #endregion
    }
}
