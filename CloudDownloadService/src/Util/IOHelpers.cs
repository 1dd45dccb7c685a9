using System;
using System.IO;
using System.Linq;

namespace CloudDownloadService.Util
{
    public static class IOHelpers
    {
        /// <summary>
        /// Return the free space in a drive, returning a percentage value, and -1 if the drive is not found.
        /// </summary>
        /// <param name="driveName">Drive name</param>
        /// <returns>Percentage of free space in the drive, or -1 if not found</returns>
        internal static double GetFreeSpacePercent(string driveName)
        {
            var allDrives = DriveInfo.GetDrives();
            foreach (var drive in allDrives)
            {
                // driveName must match DriveInfo.Name exactly, e.g. "C:\" with the trailing
                // backslash. Drives that are not ready are skipped and so report -1.
                if (drive.IsReady && drive.Name == driveName)
                {
                    // A zero total is reported as 0 rather than dividing by zero.
                    if (drive.TotalSize <= 0) return 0;

                    // The 1.0d forces floating-point division, since long division would give 0.
                    // For example, 25 GB free of 100 GB gives 25.0.
                    return (1.0d * drive.AvailableFreeSpace / drive.TotalSize) * 100.0d;
                }
            }

            return -1;
        }

        /// <summary>
        /// Given a folder path, return the total size of all the files in the directory, in bytes
        /// </summary>
        /// <param name="directoryPath">Path to folder to examine</param>
        /// <returns>Total number of bytes in the folder</returns>
        internal static long GetTotalSpaceInFolder(string directoryPath)
        {
            // -1 stays as the result when the folder is missing or any file cannot be read;
            // subfolders are included in the total.
            long totalbytes = -1;
            try
            {
                totalbytes = Directory.GetFiles(directoryPath, "*", SearchOption.AllDirectories).Sum(t => (new FileInfo(t).Length));
            }
            catch (Exception)
            {
                // Do nothing...
            }

            return totalbytes;
        }
    }
}
