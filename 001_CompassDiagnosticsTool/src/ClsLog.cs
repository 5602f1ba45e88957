using System;
using System.IO;
using CompassDiagnosticsTool.ClassFiles;

namespace CompassDiagnosticsTool
{
    /// <summary>
    /// Class takes care of oprations related to tool logs
    /// </summary>
    public class ClsLog
    {
        /// <summary>
        /// API to write tool logs
        /// </summary>
        /// <param name="strLog">tool log which current tool execution status + date time of the system</param>
        public static void Write(string strLog)
        {
            try
            {
                // Locking on the type object serializes writers inside this process only. Another
                // process writing to the same file is not held off by this lock.
                lock (typeof(ClsLog))
                {
                    // An empty message writes nothing. A null message throws here, and the catch
                    // below silently discards that exception.
                    if (strLog.Length == 0)
                        return;

                    // The writer opens in append mode, so each call adds one line to the file. Any
                    // I/O failure is swallowed, so logging never interrupts the caller.
                    StreamWriter objWriter =
                    new StreamWriter(ClsCommon.LogFileName, true);

                    String str = String.Format("{0} {1}\t{2}",
                     System.DateTime.Now.ToShortDateString(), System.DateTime.Now.ToShortTimeString(), strLog);

                    objWriter.WriteLine(str);

                    objWriter.Close();
                }
            }
            catch (Exception)
            {
                //Nothing to do
            }
        }
    }
}
