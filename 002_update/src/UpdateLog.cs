/*
 * Appends timestamped lines to one text file. The constructor creates the file's folder when
 * needed and opens each session with a header naming the process, user, machine and file version.
 * After each append, the file's access is widened through Module1.GrantAccess, and every failure
 * is swallowed so that logging never stops the caller.
 */
using Microsoft.VisualBasic;
using System;
using System.Diagnostics;
using System.IO;
using System.Reflection;


namespace update
{
    public class UpdateLog
    {
        private string LogFile ;

        public UpdateLog(string FileName)
        {
            LogFile = FileName;
            try
            {
                string path = System.IO.Path.GetDirectoryName(FileName);
                if (System.IO.Directory.Exists(path) == false)
                {
                    System.IO.Directory.CreateDirectory(path);
                }
            }
            catch (Exception)
            {
            }
            FileVersionInfo versionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly().Location);
            string Version = versionInfo.FileVersion;

            Write("========== SESSION STARTED ==========" + "\t[" + AppDomain.CurrentDomain.FriendlyName + "]" + Environment.NewLine + "UserName: " + Environment.UserName + "; Computer: " + Environment.MachineName + "; Client Version: " + Version + Environment.NewLine + Environment.NewLine + "-----------------------------------------------------------------------------------");
        }

        public void Write(string sText)
        {
            // Removes every occurrence of the fixed marker text before writing.
            sText = Strings.Replace(sText, "REDACTED_SECRET", "", 1, -1, CompareMethod.Binary);
            if (!string.IsNullOrEmpty(sText) && !string.IsNullOrEmpty(LogFile))
            {
                try
                {
                    // Each entry starts with the local time in year-month-day, 24-hour form,
                    // followed by a tab.
                    System.IO.File.AppendAllText(LogFile ,"[" + DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + "]\t" + sText + Constants.vbNewLine);
                    Module1.GrantAccess(LogFile);
                }
                catch (Exception)
                {

                }
            }
        }
    }
}
