/*
 * Connection contract: the plain forms take a folder, while the Ex and String forms find it
 * through the registry.
 */
namespace ODBCUtil
{
	public interface IODBCUtil
	{
		string ReadConnection ( string folderPath, int formHandle );
		bool WriteConnection ( string folderPath, string connection );
		string ReadConnectionEx ( int formHandle );
		bool WriteConnectionEx ( string connection );
		string ReadConnectionString ( int formHandle );
	}
}
