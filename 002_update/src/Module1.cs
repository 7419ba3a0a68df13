/*
 * Runs an in-place update when started with the argument 1. It stops the SPMService Windows
 * service, kills any leftover spmservice and spmclient processes, moves the files staged under the
 * Temp folder into the executable's folder, removes Temp, and restarts the service. A local flag,
 * Proceed, carries success from step to step, so a failed step skips the later ones except the
 * final service start, which runs whenever the argument is 1. EnumerateFiles gathers the staged
 * files, and a shared static log records every step.
 */
using Microsoft.VisualBasic;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Security.AccessControl;
using System.Security.Principal;
using System.ServiceProcess;
using System.Threading;

namespace update
{
    static class Module1
    {
        /// <summary>
        /// Shared by Main and EnumerateFiles; Main assigns it before anything else, so
        /// EnumerateFiles relies on Main having run first.
        /// </summary>
        static UpdateLog Log;

        [STAThread]
        public static void Main()
        {
            // If GetAppDataPath returns null, the concatenation yields just \LogUpdate.txt,
            // because null concatenates as an empty string.
            Log = new UpdateLog(GetAppDataPath() + "\\LogUpdate.txt");
            // The first command-line argument is read as a number: Conversion.Val takes its
            // leading numeric part, so "1" and "1.2" both round to 1, and text with no number
            // gives 0. Only 1 triggers the update below; any other value is logged and the program
            // ends.
            int Action = checked((int)Math.Round(Conversion.Val(Environment.GetCommandLineArgs()[1])));

            Log.Write("Param: " + Action);

            try
            {
                // Sets process-wide defaults for later HTTP connections; a failure here is only
                // logged and the update continues.
                System.Net.ServicePointManager.Expect100Continue = false;
                System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12;
            }
            catch (Exception ex)
            {
                Log.Write("Expect100Continue: " + ex.Message);
            }

            if (Action == 1)
            {
                bool ServiceStopped = false;
                int Attempts = 0;
                // The counter is checked after each pass, so up to eleven stop attempts run. A
                // running service gets a stop request and up to 10 seconds to reach Stopped. A
                // service that is already stopped ends the loop on the first pass.
                do
                {
                    Attempts++;
                    Log.Write("Stop service attempt #" + Attempts);
                    try
                    {
                        ServiceController service = new ServiceController("SPMService");
                        if (service.Status == ServiceControllerStatus.Running)
                        {
                            Log.Write("Stopping service");
                            service.Stop();
                            TimeSpan timeout = new TimeSpan(0, 0, 10);
                            service.WaitForStatus(ServiceControllerStatus.Stopped, timeout);
                        }
                        if (service.Status == ServiceControllerStatus.Stopped)
                        {
                            ServiceStopped = true;
                            break;
                        }
                        // Waits 3 seconds before retrying when the service is in another state,
                        // such as StopPending. A timeout or other exception jumps to the catch and
                        // retries without this pause.
                        Thread.Sleep(3000);
                    }
                    catch (Exception ex)
                    {
                        Log.Write("Step1: " + ex.Message);
                    }
                }
                while (Attempts <= 10);

                bool Proceed = ServiceStopped;
                // If the service never reached Stopped, nothing is killed or copied, but the start
                // at the end is still attempted.
                if (!ServiceStopped)
                {
                    Log.Write("Failed to stop SPMService");
                }

                if (Proceed)
                {
                    int iAttempt = 0;
                    // Each pass scans all processes, tries to kill every one named spmservice, and
                    // counts the matches even when Kill throws, so a process that cannot be killed
                    // keeps the count above zero. A pass that finds none ends the loop with
                    // Proceed unchanged; otherwise it waits 3 seconds and rescans. For example,
                    // matches on passes 1 to 9 cost about 27 seconds, and a match still present on
                    // pass 10 sets Proceed to false. A scan exception is logged and ends the loop
                    // without changing Proceed.
                    while (true)
                    {
                        iAttempt++;
                        Log.Write("Kill service attempt #" + iAttempt);
                        try
                        {
                            int ServicesFound = 0;
                            try
                            {
                                Process[] pList = Process.GetProcesses();
                                for (int i = 0; i < pList.Length; i++)
                                {
                                    Process p = pList[i];
                                    try
                                    {
                                        // The name is compared in lower case, so any casing of
                                        // spmservice matches; the empty catch skips processes
                                        // whose name cannot be read.
                                        if (p.ProcessName.ToLower() == "spmservice")
                                        {
                                            try
                                            {
                                                Log.Write("Killing service");
                                                // The process is looked up again by its id before
                                                // Kill; a failure is logged and the process still
                                                // counts as found.
                                                Process.GetProcessById(p.Id).Kill();
                                            }
                                            catch (Exception ex)
                                            {
                                                Log.Write("Step2-0: " + ex.Message);
                                            }
                                            ServicesFound++;
                                        }
                                    }
                                    catch (Exception)
                                    {
                                    }
                                }
                                if (iAttempt >= 10 && ServicesFound != 0)
                                {
                                    Log.Write("Failed to kill SPMService");
                                    Proceed = false;
                                    break;
                                }
                                if (ServicesFound == 0)
                                {
                                    break;
                                }
                                Thread.Sleep(3000);
                                continue;
                            }
                            catch (Exception ex)
                            {
                                Log.Write("KillProcess1: " + ex.Message + " - " + ex.Source + " - " + ex.TargetSite.Name);
                            }
                        }
                        catch (Exception ex)
                        {
                            Log.Write("Step2:" + ex.Message);
                        }
                        break;
                    }
                }

                if (Proceed)
                {
                    // Uses the same scan, kill and retry pattern for spmclient processes, with up
                    // to 10 passes 3 seconds apart. It runs only once no spmservice process
                    // remains.
                    int iAttempt = 0;
                    while (true)
                    {
                        iAttempt++;
                        Log.Write("Kill clients attempt #" + iAttempt);
                        try
                        {
                            int ClientsFound = 0;
                            try
                            {
                                Process[] pList = Process.GetProcesses();
                                for (int i = 0; i < pList.Length; i++)
                                {
                                    Process p = pList[i];
                                    try
                                    {
                                        if (p.ProcessName.ToLower() == "spmclient")
                                        {
                                            try
                                            {
                                                Log.Write("Killing client");
                                                Process.GetProcessById(p.Id).Kill();
                                            }
                                            catch (Exception ex)
                                            {
                                                Log.Write("Step3-0: " + ex.Message);
                                            }
                                            ClientsFound++;
                                        }
                                    }
                                    catch (Exception)
                                    {
                                    }
                                }
                                if (iAttempt >= 10 && ClientsFound != 0)
                                {
                                    Log.Write("Failed to kill SPMClient");
                                    Proceed = false;
                                    break;
                                }
                                if (ClientsFound == 0)
                                {
                                    break;
                                }
                                Thread.Sleep(3000);
                                continue;
                            }
                            catch (Exception ex)
                            {
                                Log.Write("KillProcess2: " + ex.Message + " - " + ex.Source + " - " + ex.TargetSite.Name);
                            }
                        }
                        catch (Exception ex)
                        {
                            Log.Write("Step3:" + ex.Message);
                        }
                        break;
                    }
                }

                if (Proceed)
                {
                    try
                    {
                        // File.Move does not create folders, so these three subfolders are created
                        // first to give files staged under Temp\arm, Temp\arm64 and Temp\x64 a
                        // destination. A file under any other subfolder moves only if its
                        // destination folder already exists.
                        if (System.IO.Directory.Exists(My.MyProject.Application.Info.DirectoryPath + "\\arm") == false)
                        {
                            System.IO.Directory.CreateDirectory(My.MyProject.Application.Info.DirectoryPath + "\\arm");
                        }

                        if (System.IO.Directory.Exists(My.MyProject.Application.Info.DirectoryPath + "\\arm64") == false)
                        {
                            System.IO.Directory.CreateDirectory(My.MyProject.Application.Info.DirectoryPath + "\\arm64");
                        }

                        if (System.IO.Directory.Exists(My.MyProject.Application.Info.DirectoryPath + "\\x64") == false)
                        {
                            System.IO.Directory.CreateDirectory(My.MyProject.Application.Info.DirectoryPath + "\\x64");
                        }
                    }
                    catch (Exception ex)
                    {
                        Log.Write("Step4-00" + ex.Message);
                    }
                    Log.Write("Copying files");
                    try
                    {
                        List<FileInfo> fileInfoList = new List<FileInfo>();               
                        // If Temp is missing, EnumerateFiles only logs, the list stays empty and
                        // no file is moved.
                        EnumerateFiles(My.MyProject.Application.Info.DirectoryPath + "\\Temp", fileInfoList);

                        foreach (FileInfo file in fileInfoList)
                        {
                            if (file.FullName !=null)
                            { 
                                // A file whose path contains vnc_server.exe, in any casing, is not
                                // moved; it is removed along with Temp below.
                                if( file.FullName.ToLower().Contains("vnc_server.exe") == false)
                                {
                                    // Takes the path after the last \Temp\ segment. Example:
                                    // C:\App\Temp\x64\a.dll finds \Temp\ at index 6, adds 6, and
                                    // keeps x64\a.dll, so the target is C:\App\x64\a.dll.
                                    string f = file.FullName.Substring(file.FullName.LastIndexOf(Path.DirectorySeparatorChar + "Temp" + Path.DirectorySeparatorChar) + "\\Temp\\".Length);
                                    try
                                    {
                                        // File.Move throws when the target exists, so the old copy
                                        // is deleted first. If this delete fails, it is only
                                        // logged and the move that follows fails too.
                                        if (System.IO.File.Exists(My.MyProject.Application.Info.DirectoryPath + "\\" + f))
                                        {
                                            System.IO.File.Delete(My.MyProject.Application.Info.DirectoryPath + "\\" + f);
                                        }
                                    }
                                    catch (Exception ex)
                                    {
                                        Log.Write("Step4-0: " + ex.Message);
                                    }
                                    try
                                    {
                                        Log.Write("Copying: " + file.FullName + " ---> " + My.MyProject.Application.Info.DirectoryPath + "\\" + f);
                                        // A failed move marks the update incomplete, but the loop
                                        // still moves the remaining files.
                                        System.IO.File.Move(file.FullName, My.MyProject.Application.Info.DirectoryPath + "\\" + f);
                                    }
                                    catch (Exception ex)
                                    {
                                        Log.Write("Step4-1: " + ex.Message);
                                        Proceed = false;
                                    }
                                }
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        Log.Write("Step4:" + ex.Message);
                        Proceed = false;
                    }
                    // Temp stays when a file could not be moved, so the next update can finish.
                    if (Proceed)
                    {
                        Log.Write("Removing temporary files");
                        try
                        {
                            System.IO.Directory.Delete(My.MyProject.Application.Info.DirectoryPath + "\\Temp", true);
                        }
                        catch (Exception ex)
                        {
                            Log.Write("Step5:" + ex.Message);
                        }
                    }
                }

                Log.Write("Starting service");
                try
                {
                    // The start is attempted even after a failed step. WaitForStatus throws if
                    // Running is not reached within 10 seconds, and that is only logged.
                    ServiceController service = new ServiceController("SPMService");
                    service.Start();
                    TimeSpan timeout = new TimeSpan(0, 0, 10);
                    service.WaitForStatus(ServiceControllerStatus.Running, timeout);
                }
                catch (Exception ex)
                {
                    Log.Write("Step6:" + ex.Message);
                }
            }
        }

        /// <summary>
        /// Appends to fileInfoList the files of sFullPath, then depth first those of each subfolder
        /// that is not hidden, so a folder's own files come before its subfolders' files. A null or
        /// empty path adds nothing. Errors are logged rather than thrown: if a folder's files
        /// cannot be listed, its subfolders are skipped, and if listing the subfolders fails, the
        /// files already added stay in the list.
        /// </summary>
        public static void EnumerateFiles(string sFullPath, List<FileInfo> fileInfoList)
        {
            DirectoryInfo Folder = null;
            System.IO.FileInfo[] Archivos = null;

            try
            {
                if (string.IsNullOrEmpty(sFullPath))
                {
                    return;
                }


                try
                {
                    Folder = new System.IO.DirectoryInfo(sFullPath);
                }
                catch (Exception)
                {
                    Log.Write("Failed to get DirectoryInfo");
                }

                if (Folder != null)
                {
                    try
                    {
                        Archivos = Folder.GetFiles();
                    }
                    catch (Exception)
                    {
                        Log.Write("Failed to getFiles");
                    }

                    if (Archivos != null)
                    {
                        foreach (FileInfo file in Archivos)
                        {
                            fileInfoList.Add(file);
                        }

                        DirectoryInfo[] TheDirs = Folder.GetDirectories();
                        if (TheDirs == null || TheDirs.Length < 1)
                        {
                            return;
                        }
                        foreach (DirectoryInfo directory in TheDirs)
                        {
                            if ((directory.Attributes & FileAttributes.Hidden) != FileAttributes.Hidden)
                            {
                                EnumerateFiles(directory.FullName, fileInfoList);
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Log.Write("EnumerateFiles - " + ex.Message + " - " + sFullPath);
            }
        }

        /// <summary>
        /// Adds an allow rule that gives Everyone (the world SID) full control. Child folders and
        /// files inherit it, but NoPropagateInherit limits this to one level. Returns true only
        /// when the changed security was written; any exception yields false and nothing is logged.
        /// </summary>
        public static bool GrantAccess(string fullPath)
        {
            bool Result = false;
            try
            {
                DirectoryInfo c = new DirectoryInfo(fullPath);
                DirectorySecurity d = c.GetAccessControl();
                d.AddAccessRule(new FileSystemAccessRule(new SecurityIdentifier(WellKnownSidType.WorldSid, null), FileSystemRights.FullControl, InheritanceFlags.ContainerInherit | InheritanceFlags.ObjectInherit, PropagationFlags.NoPropagateInherit, AccessControlType.Allow));
                c.SetAccessControl(d);
                Result = true;
            }
            catch (Exception)
            {
            }
            return Result;
        }

        /// <summary>
        /// Returns the SPM folder under the machine-wide application data folder, such as
        /// C:\ProgramData\SPM on a typical Windows setup, or null if the lookup throws.
        /// </summary>
        public static string GetAppDataPath()
        {
            string Result = null;
            try 
            { 
                string appname = "SPM";
                Result = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) + "\\" + appname; 
            }
            catch (Exception)
            { }
            return Result;
        }
    }
}
