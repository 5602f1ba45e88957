/*
 * Keeps an ODBC connection string encrypted in an odbc.txt file and returns it in several shapes.
 * ReadConnection decrypts the file when it exists. Otherwise it sets up ODBC handles, lets the
 * user choose a data source, and saves the result through WriteConnection, so later calls read the
 * file instead. The Ex and ReadConnectionString variants locate the folder under an installation
 * path from the registry, then strip or rebuild segments of the string. Failures are appended to
 * an error log whose folder also comes from the registry.
 */
using System;
using System.Runtime.InteropServices;
using Microsoft.VisualBasic;

namespace ODBCUtil {
	[ClassInterface(ClassInterfaceType.None)]
	
	public partial class ODBCUtil : IODBCUtil {
		
		/// <summary>
		/// ODBC return codes, handle types and attribute values as the ODBC API defines them;
		/// success checks accept both SQL_SUCCESS and SQL_SUCCESS_WITH_INFO.
		/// </summary>
		const short SQL_ERROR = -1; 
		const short SQL_SUCCESS = 0;
		const short SQL_SUCCESS_WITH_INFO = 1; 
		const short SQL_HANDLE_ENV = 1;
		const short SQL_HANDLE_DBC = 2;
		const short SQL_NULL_HANDLE = 0;
		const short SQL_ATTR_ODBC_VERSION = 200;
		const short SQL_OV_ODBC2 = 2;
		const short SQL_IS_INTEGER = -6;
		const short SQL_DRIVER_COMPLETE = 1;

		/// <summary>
		/// Keys under HKEY_LOCAL_MACHINE, read for the LogPath and Path values respectively.
		/// </summary>
		private const string REGPATH_LOG = @"SOFTWARE\Honeywell\COMPASS\Log";
		private const string REGPATH_COMPASSINSTALLATION = @"SOFTWARE\Honeywell\Installation_Compass";

		/// <summary>
		/// The ref strings use VBByRefStr so unmanaged code can fill a caller-allocated string in
		/// place.
		/// </summary>
		[DllImport("odbc32.dll", CharSet = CharSet.Ansi, EntryPoint = "SQLDriverConnect", ExactSpelling = true, SetLastError = true)]
		static extern short SQLDriverConnect(IntPtr ConnectionHandle, IntPtr WindowHandle, [MarshalAs(UnmanagedType.VBByRefStr)] ref string InConnectionString, Int16 StringLength1, [MarshalAs(UnmanagedType.VBByRefStr)] ref string OutConnectionString, Int16 BufferLength, ref Int16 StringLength2Ptr, Int16 DriverCompletion);
		[DllImport("odbc32.dll", CharSet = CharSet.Ansi, EntryPoint = "SQLAllocHandle", ExactSpelling = true, SetLastError = true)]
		static extern short SQLAllocHandle(Int16 HandleType, IntPtr InputHandle, ref IntPtr OutputHandlePtr);
		[DllImport("odbc32.dll", CharSet = CharSet.Ansi, EntryPoint = "SQLSetEnvAttr", ExactSpelling = true, SetLastError = true)]
		static extern short SQLSetEnvAttr(IntPtr EnvironmentHandle, short Attri, IntPtr ValuePtr, short StringLength);

		[ DllImport( "kernel32", 
			             CharSet = CharSet.Auto, 
			             EntryPoint = "GetPrivateProfileStringW", 
			             SetLastError = true )]

		    static extern int GetPrivateProfileString ( [MarshalAs ( UnmanagedType.VBByRefStr )] ref string lpAppName, 
						 [ MarshalAs ( UnmanagedType.VBByRefStr ) ] ref string lpKeyName,
						 [ MarshalAs ( UnmanagedType.VBByRefStr ) ] ref string lpDefault,
						 [ MarshalAs ( UnmanagedType.VBByRefStr ) ] ref string lpReturnedString,
						 int nSize,
						 [ MarshalAs ( UnmanagedType.VBByRefStr ) ] ref string lpFileName );

		/// <summary>
		/// Returns the decrypted stored connection for folderPath, or obtains one interactively
		/// when odbc.txt is absent; an empty result means the selection failed. folderPath must be
		/// non-empty, because its last character is inspected.
		/// </summary>
		public string ReadConnection(string folderPath, int formHandle) {
			string strIn = string.Empty;
			string strFileName;
			string ConnectionString = string.Empty;
			// Adds a trailing backslash so that both C:\Db and C:\Db\ lead to C:\Db\odbc.txt.
			if (folderPath.Substring(folderPath.Length - 1, 1) != @"\") {
				folderPath = folderPath + @"\";
			}
			strFileName = folderPath + "odbc.txt";
			strIn = string.Empty;
			if (!My.MyProject.Computer.FileSystem.FileExists(strFileName)) {
				IntPtr lngDbc;
				IntPtr lngEnv = IntPtr.Zero;
				lngDbc = IntPtr.Zero;
				// The environment is allocated first, then set to ODBC 2 behaviour, and only then
				// used to allocate the connection handle, as ODBC requires; each failure is logged
				// and the remaining steps still run.
				Int16 returnVal = SQLAllocHandle(SQL_HANDLE_ENV, IntPtr.Zero, ref lngEnv);
				if (returnVal != SQL_SUCCESS & returnVal != SQL_SUCCESS_WITH_INFO) {
					WriteLog("ReadConnection:" + folderPath + ":" + formHandle + ":Unable to allocate an Environment for ODBC Error No:" + returnVal);
				}
				// For integer attributes ODBC takes the value in the pointer argument itself.
				returnVal = SQLSetEnvAttr(lngEnv, SQL_ATTR_ODBC_VERSION, (IntPtr)SQL_OV_ODBC2, SQL_IS_INTEGER);
				if (returnVal != SQL_SUCCESS & returnVal != SQL_SUCCESS_WITH_INFO) {
					WriteLog("ReadConnection:" + folderPath + ":" + formHandle + ":Unable to allocate an Environment for ODBC Error No:" + returnVal);
				}
				returnVal = SQLAllocHandle(SQL_HANDLE_DBC, lngEnv, ref lngDbc);
				if (returnVal != SQL_SUCCESS & returnVal != SQL_SUCCESS_WITH_INFO) {
					WriteLog("ReadConnection:" + folderPath + ":" + formHandle + ":Unable to allocate a Connection for ODBC Error No:" + returnVal);
				}
				// A NUL-filled string that gives the callee a writable buffer.
				string strPrompt = new string('\0', 1050);
				// strIn is empty, so the user picks the data source, in a dialog parented to formHandle.
				returnVal = InstallationUtil.SelectDataSource((IntPtr)formHandle, ref strPrompt);
				// Any code other than the two success codes returns an empty string without
				// writing odbc.txt; SQL_ERROR also adds a second, more specific log line.
				if (returnVal != SQL_SUCCESS & returnVal != SQL_SUCCESS_WITH_INFO) {
					WriteLog("ReadConnection:" + folderPath + ":" + formHandle + ":Unable to Connect to ODBC data source Error No:" + returnVal);
					if (returnVal == SQL_ERROR) {
						WriteLog("ReadConnection:" + folderPath + ":" + formHandle + ":Unable to connect to Compass database server. This may be because SQL server is stopped or you do not have access privileges to connect to Compass Server. Error No:" + returnVal);
						ConnectionString = string.Empty;
					} else {
						ConnectionString = string.Empty;
					}
					return ConnectionString;
				} else {
					// Removes the unused NUL padding so that only the returned text is kept, then
					// stores it encrypted.
					strPrompt = strPrompt.Replace("\0", string.Empty);
					strIn = strPrompt;
					ConnectionString = strPrompt;
					WriteConnection(folderPath, strPrompt);
				}
			} else {
				// Only the file's first line is read before it is decrypted.
				strIn = ReadFromTextFile(strFileName);
				strIn = EncryptDecrypt.EncryptDecryptEngine.Decrypt(strIn, true).Trim();
				ConnectionString = strIn;
			}
			return ConnectionString;
		}

		/// <summary>
		/// Replaces odbc.txt with the trimmed, encrypted connection and returns the status from
		/// WriteToTextFile; after the delete, WriteToTextFile creates the file again.
		/// </summary>
		public bool WriteConnection(string folderPath, string connection) {
			if (folderPath.Substring(folderPath.Length - 1, 1) != @"\") {
				folderPath = folderPath + @"\";
			}
			var fileName = folderPath + "odbc.txt";
			if (My.MyProject.Computer.FileSystem.FileExists(fileName)) {
				My.MyProject.Computer.FileSystem.DeleteFile(fileName);
			}
			connection = EncryptDecrypt.EncryptDecryptEngine.Encrypt(connection.Trim(), true);
			return WriteToTextFile(fileName, connection);
		}

		/// <summary>
		/// Drops each segment that contains SERVER= along with its leading semicolon; for example,
		/// DSN=Db;SERVER=S1 becomes DSN=Db. The match is case-sensitive.
		/// </summary>
		public string ReadConnectionEx (int formHandle )
		{
			var strConnectionString = ReadConnection ( GetODBCTxtFileFolderPath (), formHandle );

			var arr = strConnectionString.Split ( ';' );

			foreach ( var part in arr )
			{
				if ( part.Contains ( "SERVER=" ) ) //Remove server from connection string as we need only DSN
				{
					strConnectionString = strConnectionString.Replace ( ";" + part, "" ).Trim ();
				}
			}

            return strConnectionString;
		}

		/// <summary>
		/// Rebuilds a driver-based string from the stored one. It takes the DSN, UID, PWD and
		/// Trusted_Connection segments, and gets the server and database by passing the DSN name to
		/// GetDSNServer and GetDSNDatabase.
		/// </summary>
		public string ReadConnectionString ( int formHandle )
		{
			var parts = ReadConnection ( GetODBCTxtFileFolderPath (), formHandle ).Split ( ';' );

			string currentPart;
			string server = string.Empty;
			string database = string.Empty;
			string strUnsecure = string.Empty;
			string strSecure = string.Empty;
			string trustedConnection = string.Empty;
			string timeOut = "Connect Timeout=30;";
			string strConnectionString = string.Empty;
			string strDSN = string.Empty;

			int osType = default(int);
			// The OS type picks the driver prefix: 0, 1 and 2 map to the three driver names below.
			osType = GetOperatingSystemType();

			string sDriver = null;
			if (osType == 0) {
				sDriver = "Driver={SQL Server};";
			} else if (osType == 1) {
				sDriver = "Driver={ODBC Driver 11 for SQL Server};";
			}

			else if (osType ==2) {
				sDriver = "Driver={ODBC Driver 13 for SQL Server};";
			}

			//DSN
			foreach (var part in parts) {
				currentPart = part;

				if (currentPart.Contains ( "DSN=" )) {
					strDSN = currentPart;
					strDSN = strDSN.Replace ( "DSN=", "" ).Trim ();
				}

				// Split removed the semicolons, so the UID and PWD segments get theirs back here.
				if (currentPart.Contains ( "UID=" )) {
					strUnsecure = currentPart + ";";
				}

				if (currentPart.Contains ( "PWD=" )) {
					strSecure = currentPart + ";";
				}

				if (currentPart.Contains ( "Trusted_Connection=" )) {
					trustedConnection = currentPart;
					trustedConnection = trustedConnection.Replace ( "Trusted_Connection=", "" ).Trim ();

					// Only the value Yes, in any letter case, is rewritten to
					// Trusted_Connection=Yes;.
					if ( Strings.UCase ( trustedConnection ) == "YES" ) {
						trustedConnection = "Trusted_Connection=Yes;";
					}
				}
			}

			database = "Database=" + GetDSNDatabase ( ref strDSN ) + ";";
			server = "Server=" + GetDSNServer ( ref strDSN ) + ";";

			
			// A trusted value takes the place of UID and PWD. For example,
			// DSN=Db;Trusted_Connection=yes gives driver,
			// Server=…;Database=…;Trusted_Connection=Yes;Connect Timeout=30;.
			if ( trustedConnection != string.Empty ) {
				strConnectionString = sDriver.Trim() + server.Trim() + database.Trim() + trustedConnection.Trim() + timeOut.Trim();
			} else {
				strConnectionString = sDriver.Trim() + server.Trim() + database.Trim() + strUnsecure.Trim() + strSecure.Trim() + timeOut.Trim();
			}

			return strConnectionString;
		}

		/// <summary>
		/// Appends the SERVER segment now stored in odbc.txt, so the part that ReadConnectionEx
		/// strips is kept across a round trip. For example, with DSN=Db and a stored SERVER=S1, it
		/// writes DSN=Db;SERVER=S1. The old file is read before WriteConnection deletes it.
		/// </summary>
		public bool WriteConnectionEx ( string connection )
		{
			return WriteConnection ( GetODBCTxtFileFolderPath (), connection + ";" + GetServerFromFile ());
		}

		/// <summary>
		/// The empty using block only disposes the new stream, so the file is closed before the
		/// writer opens it.
		/// </summary>
		private void CreateTextFile( string fileName)
		{
			System.IO.FileStream fsFormat = null;
			if (!System.IO.File.Exists (fileName))
			{
				fsFormat = System.IO.File.Create (fileName);
				using ( fsFormat ) { }
			}
		}

		/// <summary>
		/// Overwrites the file; if the file is missing, it is created and the method recurses once,
		/// and that call takes the Exists branch.
		/// </summary>
		private bool WriteToTextFile( string fileName, string connection)
		{
			bool blnWriteStatus = false;

			if (System.IO.File.Exists ( fileName ))
			{
				using ( System.IO.StreamWriter sw = new System.IO.StreamWriter(fileName) ) 
				{
					sw.Write(connection);
					blnWriteStatus = true;
				}
			}
			else
			{
				CreateTextFile ( fileName );
				blnWriteStatus = WriteToTextFile ( fileName, connection );
			}
			return blnWriteStatus;

		}

		/// <summary>
		/// Existing content is read and placed before the new entry with a line break between them,
		/// so the whole log is rewritten with the oldest entries first.
		/// </summary>
		private object WriteToLogFile (string fileName, string strLogs  )
		{
			object blnWriteStatus = default(object);

			if ( System.IO.File.Exists ( fileName ))
			{
				using (System.IO.TextReader tr = new System.IO.StreamReader(fileName))
				{
					strLogs = tr.ReadToEnd() + "\r\n" + strLogs;
				}

				WriteToTextFile( fileName,strLogs);
				
				
			}
			else
			{
				CreateTextFile ( fileName );
				WriteToTextFile ( fileName, strLogs );
			}

			return blnWriteStatus;

		}
		private string ReadFromTextFile(string fileName)
		{
			string connection = string.Empty;

			if (System.IO.File.Exists ( fileName ))
			{
				using (System.IO.TextReader tr = new System.IO.StreamReader(fileName))
				{
					connection = tr.ReadLine();
				}
			}
			return connection;
		}

		/// <summary>
		/// Appends the subfolder directly to the registry Path value, so that value needs a
		/// trailing backslash; an empty value is returned unchanged.
		/// </summary>
		private string GetODBCTxtFileFolderPath ()
		{
			var installationPath = System.Convert.ToString ( My.MyProject.Computer.Registry.LocalMachine.OpenSubKey ( REGPATH_COMPASSINSTALLATION).GetValue ( "Path" ));
			
			if (installationPath.Length >0)
			{
				installationPath = installationPath + @"Compass20\Database" ;
			}
			return installationPath;
		}
		/// <summary>
		/// WriteLog adds its own backslash before the file name.
		/// </summary>
		private string GetLogFolderPath()
		{
			return System.Convert.ToString(My.MyProject.Computer.Registry.LocalMachine.OpenSubKey ( REGPATH_LOG ).GetValue ( "LogPath" ));
		}

		private void WriteLog(string strlogs)
		{
			string strErrorfile = GetLogFolderPath() + @"\ODBCUtil_Error.log";
			WriteToLogFile(strErrorfile, strlogs + " Time:" + DateAndTime.Now.ToString());
		}

		/// <summary>
		/// Reads and decrypts odbc.txt directly, with no dialog fallback, and returns the last
		/// trimmed SERVER= segment, or an empty string if there is none.
		/// </summary>
		private string GetServerFromFile()
		{
			string strServer;
			string strPath = GetODBCTxtFileFolderPath();
			if (strPath.Substring(strPath.Length-1,1) != @"\")
			{
				strPath = strPath + @"\";
			}
			string strFileName = strPath + "odbc.txt";
			
			var strConnectionString = ReadFromTextFile(strFileName);
			strConnectionString = EncryptDecrypt.EncryptDecryptEngine.Decrypt(strConnectionString, true).Trim();

			var arr = strConnectionString.Split ( ';' );

			string currentPart = string.Empty;
			foreach ( var part in arr )
			{
				if ( part.Contains ( "SERVER=" ) )
				{
					currentPart = part.Trim ();
				}
			}

			strServer = currentPart;
			return strServer;
		}

	}
}
