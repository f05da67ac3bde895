using System;
using System.IO;

namespace RenvoTec
{
    /// <summary>
    /// The Central Installation log: lines appended, with the time, to CentralInstallation.log in the JalneVan\LogFiles
    /// folder at the root of the system drive (the folder UpgradeComplete opens).
    /// </summary>
    public static class LogHelper
    {
        public static void Log(string message)
        {
            try
            {
                string folder = Path.GetPathRoot(Environment.SystemDirectory) + "JalneVan\\LogFiles";
                Directory.CreateDirectory(folder);
                File.AppendAllText(folder + "\\CentralInstallation.log", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + " " + message + Environment.NewLine);
            }
            catch (Exception)
            {
                // Logging is called from error handlers; a log that cannot be written must not raise a second error.
            }
        }
    }
}
