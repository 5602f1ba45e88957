/*
 * Routes a string to the shared engine's Encrypt or Decrypt, chosen by the flag, and trims
 * whatever the engine returns before passing it back.
 */
using System.Runtime.InteropServices;

namespace ODBCUtil {
    [ClassInterface(ClassInterfaceType.None)]
    public class ClsEncryptDecrypt : IEncryptDecrypt
    {

		public string EncryptDecryptData ( string strIn, bool bEncrypt )
		{
			string strOut;
			if (bEncrypt ){
				strOut = EncryptDecrypt.EncryptDecryptEngine.Encrypt(strIn, true).Trim();
			} else {
				strOut = EncryptDecrypt.EncryptDecryptEngine.Decrypt(strIn, true).Trim();
			}

			return strOut;
		}

	}
}
