/*
 * Registers COM components listed in a text file under an installation folder whose root is read
 * from the local-machine registry. Entries are grouped by their last three characters, then
 * handled in a fixed order: every "dll" entry through regsvr32.exe, every "tlb" entry through
 * regtlib.exe, and every "exe" entry by running it with a registration switch. Each tool runs
 * hidden and is awaited before the next one starts. Failures are appended with a timestamp to a
 * log file in the same folder, and successes are not logged.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using Microsoft.Win32;

namespace RegisterCompassDLLs
{
    /// <summary>
    /// This app registers all the DLLs listed in the installation's backup list
    /// </summary>
    class Program
    {
        /// <summary>
        /// main
        /// </summary>
        /// <param name="args">command line arguments</param>
        static void Main(string[] args)
        {
            // The command-line arguments are not used, so the run always works from the
            // registry-derived folder.
            Register();
        }

        /// <summary>
        /// This function registers the DLLs from the BackUp\\DLLs.txt.
        /// </summary>
        static void Register()
        {
            // key to the registry
            RegistryKey key;
            // initialize the path
            string path;
            // get the root path
            key = Registry.LocalMachine.OpenSubKey("SOFTWARE\\Honeywell\\Installation_Compass");
            // The registry value is taken as a folder ending in a backslash, and "Compass20\\" is
            // appended to it, so a value of "C:\\X\\" gives "C:\\X\\Compass20\\". If the subkey or
            // value is absent, the exception is thrown here, before the log is opened and outside
            // the try below, so nothing is logged.
            path = key.GetValue("Path").ToString() + "Compass20\\";
            // create log file object
            StreamWriter log = new StreamWriter(path + "Log\\RegisterLog.txt", true);
            // One try surrounds reading the list and all three loops, so an exception stops every
            // remaining registration and is logged only once.
            try
            {
                // get the DLL names from the BackUp/DLLs.txt file
                string[] dlls = File.ReadAllLines(path + "BackUp\\DLLs.txt");
                // local variables
                List<string> dll = new List<string>();
                // Collecting entries into separate lists first makes all DLLs register before any
                // type library or executable, whatever order the list file uses.
                List<string> tlb = new List<string>();
                List<string> exe = new List<string>();

                // parse the file
                foreach (string name in dlls)
                {
                    // Surrounding whitespace is trimmed, so indented lines or lines with trailing
                    // spaces still match their extension.
                    string entry = name.Trim();
                    // Blank or very short lines are skipped here, which also keeps the Substring
                    // below from being called with a negative start index.
                    if (entry.Length < 3)
                    {
                        continue;
                    }
                    // The comparison is case-sensitive and ignores the dot, so "a.dll" matches but
                    // "a.DLL" does not. Entries ending in anything other than these three strings
                    // are silently ignored.
                    if (entry.Substring(entry.Length - 3) == "dll")
                    {
                        dll.Add(entry);
                    }
                    else if (entry.Substring(entry.Length - 3) == "tlb")
                    {
                        tlb.Add(entry);
                    }
                    else if (entry.Substring(entry.Length - 3) == "exe")
                    {
                        exe.Add(entry);
                    }
                }

                foreach (string name in dll)
                {
                    // "/s" keeps regsvr32 from showing its message boxes, and the quotes keep
                    // paths with spaces together as a single argument.
                    string arguments = "/s " + "\"" + path + "\\" + name + "\"";
                    System.Diagnostics.Process pProcess = new System.Diagnostics.Process();
                    pProcess.StartInfo.FileName = "regsvr32.exe";
                    pProcess.StartInfo.Arguments = arguments;
                    // Shell execution must be off for output redirection to be allowed;
                    // CreateNoWindow then hides the console.
                    pProcess.StartInfo.UseShellExecute = false;
                    pProcess.StartInfo.CreateNoWindow = true;
                    pProcess.StartInfo.RedirectStandardOutput = true;
                    pProcess.Start();
                    // Waiting for each process makes registrations run strictly one after another,
                    // so the exit code is final when it is read.
                    pProcess.WaitForExit();

                    // The exit code is read before Close, because Close releases the process
                    // resources that ExitCode depends on.
                    int exitCode = pProcess.ExitCode;

                    pProcess.Close();
                    string outPut = name;

                    switch (exitCode)
                    {
                        // Only a zero exit code counts as success, and that message is built but
                        // never written. Every other code writes "name reason timestamp" to the
                        // log.
                        case 0:
                            outPut += " Sucessfully Registered";
                            break;
                        case 1:
                            outPut += " Invalid Argument";
                            log.WriteLine(outPut + " " + DateTime.Now.ToString());
                            break;
                        case 2:
                            outPut += " OleInitialize Failed";
                            log.WriteLine(outPut + " " + DateTime.Now.ToString());
                            break;
                        case 3:
                            outPut += " LoadLibrary Failed";
                            log.WriteLine(outPut + " " + DateTime.Now.ToString());
                            break;
                        case 4:
                            outPut += " GetProcAddress failed";
                            log.WriteLine(outPut + " " + DateTime.Now.ToString());
                            break;
                        case 5:
                            outPut += " DllRegisterServer failed.";
                            log.WriteLine(outPut + " " + DateTime.Now.ToString());
                            break;
                        // Any exit code outside 0 to 5 falls back to a generic failure message.
                        default:
                            outPut += " Registration failed";
                            log.WriteLine(outPut + " " + DateTime.Now.ToString());
                            break;
                    }
                }
                // Type library paths are built from the folder and the name with no extra
                // separator, so "C:\\X\\Compass20\\" plus "a.tlb" gives "C:\\X\\Compass20\\a.tlb"
                // inside quotes. No silent switch is passed to regtlib.exe.
                foreach (string name in tlb)
                {
                    string arguments = "\"" + path + name + "\"";
                    System.Diagnostics.Process pProcess = new System.Diagnostics.Process();
                    pProcess.StartInfo.FileName = "regtlib.exe";
                    pProcess.StartInfo.Arguments = arguments;
                    pProcess.StartInfo.UseShellExecute = false;
                    pProcess.StartInfo.CreateNoWindow = true;
                    pProcess.StartInfo.RedirectStandardOutput = true;
                    pProcess.Start();
                    pProcess.WaitForExit();

                    int exitCode = pProcess.ExitCode;
                    pProcess.Close();
                    string outPut = name;

                    // The exit codes are interpreted with the same table as for regsvr32.exe.
                    switch (exitCode)
                    {
                        case 0:
                            outPut += " Sucessfully Registered";
                            break;
                        case 1:
                            outPut += " Invalid Argument";
                            log.WriteLine(outPut + " " + DateTime.Now.ToString());
                            break;
                        case 2:
                            outPut += " OleInitialize Failed";
                            log.WriteLine(outPut + " " + DateTime.Now.ToString());
                            break;
                        case 3:
                            outPut += " LoadLibrary Failed";
                            log.WriteLine(outPut + " " + DateTime.Now.ToString());
                            break;
                        case 4:
                            outPut += " GetProcAddress failed";
                            log.WriteLine(outPut + " " + DateTime.Now.ToString());
                            break;
                        case 5:
                            outPut += " DllRegisterServer failed.";
                            log.WriteLine(outPut + " " + DateTime.Now.ToString());
                            break;
                        default:
                            outPut += " Registration failed";
                            log.WriteLine(outPut + " " + DateTime.Now.ToString());
                            break;
                    }
                }
                // Executables register themselves: each listed file is started directly from the
                // folder with a registration switch instead of being passed to a separate tool.
                foreach (string name in exe)
                {
                    // assemble the .exe path
                    string targetApp = path + name;
                    System.Diagnostics.Process pProcess = new System.Diagnostics.Process();
                    pProcess.StartInfo.FileName = targetApp;
                    // This is passed as the whole argument string, exactly as written.
                    pProcess.StartInfo.Arguments = "//Regserver";
                    pProcess.StartInfo.UseShellExecute = false;
                    pProcess.StartInfo.CreateNoWindow = true;
                    pProcess.StartInfo.RedirectStandardOutput = true;
                    pProcess.Start();
                    pProcess.WaitForExit();

                    int exitCode = pProcess.ExitCode;
                    pProcess.Close();
                    string outPut = name;

                    // The same exit-code-to-message table as above is applied to whatever code the
                    // executable returns.
                    switch (exitCode)
                    {
                        case 0:
                            outPut += " Sucessfully Registered";
                            break;
                        case 1:
                            outPut += " Invalid Argument";
                            log.WriteLine(outPut + " " + DateTime.Now.ToString());
                            break;
                        case 2:
                            outPut += " OleInitialize Failed";
                            log.WriteLine(outPut + " " + DateTime.Now.ToString());
                            break;
                        case 3:
                            outPut += " LoadLibrary Failed";
                            log.WriteLine(outPut + " " + DateTime.Now.ToString());
                            break;
                        case 4:
                            outPut += " GetProcAddress failed";
                            log.WriteLine(outPut + " " + DateTime.Now.ToString());
                            break;
                        case 5:
                            outPut += " DllRegisterServer failed.";
                            log.WriteLine(outPut + " " + DateTime.Now.ToString());
                            break;
                        default:
                            outPut += " Registration failed";
                            log.WriteLine(outPut + " " + DateTime.Now.ToString());
                            break;
                    }
                }
            }
            catch (Exception e)
            {
                // Only the exception message is written, with no timestamp or stack trace.
                log.WriteLine("RegisterCompassDLLs.exe Exception : " + e.Message);
            }
            finally
            {
                // Closing flushes the buffered log lines to disk. Because it sits in finally,
                // logged failures are kept even when an exception ended the run early.
                log.Close();
                key = null;
                path = null;
            }
        }

    }
}
