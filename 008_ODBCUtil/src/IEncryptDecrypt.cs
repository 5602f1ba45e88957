/*
 * Contract that ClsEncryptDecrypt implements: passing true encrypts strIn, false decrypts it.
 */
namespace ODBCUtil
{
	public interface IEncryptDecrypt
	{
		string EncryptDecryptData ( string strIn, bool bEncrypt );
	}
}
