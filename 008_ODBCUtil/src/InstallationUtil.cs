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
	/// InstallationUtil.dll's DSN routines, in managed code, on the DSN's section of the ODBC ini file
	/// ($ODBCINI, else $ODBCSYSINI/odbc.ini).
	/// </summary>
	public static class InstallationUtil {
		static string IniPath() { return Environment.GetEnvironmentVariable("ODBCINI") ?? Path.Combine(Environment.GetEnvironmentVariable("ODBCSYSINI") ?? "/etc", "odbc.ini"); }

		/// <summary>The DSN's value of strDetail ("Server", "Database"...; any case), or "".</summary>
		public static string GETDSNDetails(string strDSN, string strDetail) {
			string path = IniPath();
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

		/// <summary>Sets the DSN's strKey to strVal (replaced in place, else added to its section); 0 when there is no such DSN.</summary>
		public static int SetDSNDetails(string strDSN, string strKey, string strVal) {
			var lines = new System.Collections.Generic.List<string>(File.ReadAllLines(IniPath()));
			int at = lines.FindIndex(l => string.Equals(l.Trim().Trim('[', ']'), strDSN, StringComparison.OrdinalIgnoreCase) && l.Trim().StartsWith("["));
			if (at < 0) return 0;
			int i = at + 1;
			for (; i < lines.Count && !lines[i].Trim().StartsWith("["); i++)
				if (string.Equals(lines[i].Split('=')[0].Trim(), strKey, StringComparison.OrdinalIgnoreCase)) { lines.RemoveAt(i); break; }
			lines.Insert(i, strKey + "=" + strVal);
			File.WriteAllLines(IniPath(), lines.ToArray());
			return 1;
		}

		public static int SetDSNDatabase(string strDSN, string strDatabase) { return SetDSNDetails(strDSN, "Database", strDatabase); }

		/// <summary>
		/// The driver manager's Select Data Source dialog, which SQLDriverConnect shows for an empty connection string
		/// with SQL_DRIVER_COMPLETE: OK gives the chosen DSN's connection string and SQL_SUCCESS (0), Cancel SQL_NO_DATA (100).
		/// </summary>
		public static short SelectDataSource(IntPtr hwnd, ref string connectOut) {
			var list = new System.Windows.Forms.ListBox { Dock = System.Windows.Forms.DockStyle.Fill };
			foreach (string line in File.Exists(IniPath()) ? File.ReadAllLines(IniPath()) : new string[0])
				if (line.Trim().StartsWith("[")) list.Items.Add(line.Trim().Trim('[', ']'));
			var ok = new System.Windows.Forms.Button { Text = "OK", DialogResult = System.Windows.Forms.DialogResult.OK, Dock = System.Windows.Forms.DockStyle.Bottom };
			var cancel = new System.Windows.Forms.Button { Text = "Cancel", DialogResult = System.Windows.Forms.DialogResult.Cancel, Dock = System.Windows.Forms.DockStyle.Bottom };
			using (var form = new System.Windows.Forms.Form { Name = "SelectDataSource", Text = "Select Data Source", AcceptButton = ok, CancelButton = cancel, StartPosition = System.Windows.Forms.FormStartPosition.CenterParent }) {
				form.Controls.AddRange(new System.Windows.Forms.Control[] { list, ok, cancel });
				if (form.ShowDialog(System.Windows.Forms.Control.FromHandle(hwnd)) != System.Windows.Forms.DialogResult.OK || list.SelectedItem == null) return 100;
			}
			string dsn = (string)list.SelectedItem;
			connectOut = "DSN=" + dsn + ";UID=" + GETDSNDetails(dsn, "User") + ";PWD=" + GETDSNDetails(dsn, "Password") + ";DATABASE=" + GETDSNDetails(dsn, "Database");
			return 0;
		}
	}
}
