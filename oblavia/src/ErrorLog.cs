/*
 * Appends one line, prefixed with the short local time, to ErrorLog.txt in the user's local
 * application data folder.
 */
using System;
using System.IO;

namespace oblavia
{
    public static class ErrorLog
    {
        public static void WriteToLog(string message)
        {
            StreamWriter writer = new StreamWriter(Path.Combine(System.Windows.Forms.Application.LocalUserAppDataPath, "ErrorLog.txt"), true);
            writer.WriteLine(DateTime.Now.ToShortTimeString() + " : " + message);
            writer.Close();
        }
    }
}
