using System;
using System.IO;

namespace ODBCUtil {
	public partial class ODBCUtil {
		/// <summary>
		/// Which product's database a connection is read for. Its value reaches ReadConnectionString as
		/// the window handle, so CURRENT_PRODUCT is 0: the driver dialog, if one is needed, has no owner.
		/// </summary>
		public enum ENUM_DATABASE_SELECTION {
			CURRENT_PRODUCT = 0
		}

		/// <summary>
		/// Picks the SQL Server ODBC driver by Windows version: 0 {SQL Server} (before Vista, and off
		/// Windows), 1 ODBC Driver 11 (Vista, 7), 2 ODBC Driver 13 (8 and later).
		/// </summary>
		private int GetOperatingSystemType() {
			Version v = Environment.OSVersion.Version;
			if (Environment.OSVersion.Platform != PlatformID.Win32NT || v.Major < 6) return 0;
			return (v.Major == 6 && v.Minor < 2) ? 1 : 2;
		}

		// InstallationUtil.dll's DSN look-ups, in managed code: the DSN's section of the ODBC ini file.
		static string GetDSNServer(ref string strDSN) { return InstallationUtil.GETDSNDetails(strDSN, "Server"); }
		static string GetDSNDatabase(ref string strDSN) { return InstallationUtil.GETDSNDetails(strDSN, "Database"); }
	}

	/// <summary>
	/// Reads a DSN's details ("Server", "Database") from the ODBC ini file ($ODBCINI, else $ODBCSYSINI/odbc.ini).
	/// </summary>
	public static class InstallationUtil {
		public static string GETDSNDetails(string strDSN, string strDetail) {
			string path = Environment.GetEnvironmentVariable("ODBCINI") ?? Path.Combine(Environment.GetEnvironmentVariable("ODBCSYSINI") ?? "/etc", "odbc.ini");
			bool inSection = false;
			foreach (string raw in File.Exists(path) ? File.ReadAllLines(path) : new string[0]) {
				string line = raw.Trim();
				if (line.StartsWith("["))
					inSection = string.Equals(line.Trim('[', ']'), strDSN, StringComparison.OrdinalIgnoreCase);
				else if (inSection && line.Contains("=") && string.Equals(line.Split('=')[0].Trim(), strDetail, StringComparison.OrdinalIgnoreCase))
					return line.Substring(line.IndexOf('=') + 1).Trim();
			}
			return string.Empty;
		}
	}
}
