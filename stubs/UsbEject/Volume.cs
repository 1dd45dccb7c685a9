// Stands in for UsbEject.Library (safe removal of USB volumes through Windows's SetupAPI and
// configuration manager), which no package serves and whose device calls Linux lacks.
// A plain device stand-in: it lists the machine's ready drives and ejects nothing.
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace UsbEject.Library
{
    public class VolumeDeviceClass
    {
        public List<Volume> Devices { get; } = DriveInfo.GetDrives().Where(d => d.IsReady)
            .Select(d => new Volume { LogicalDrive = d.Name.TrimEnd(Path.DirectorySeparatorChar) }).ToList();
    }

    public class Volume
    {
        /// <summary>The drive without its trailing separator, such as "E:".</summary>
        public string LogicalDrive { get; set; }

        /// <summary>Returns null, the library's answer for a device that was ejected.</summary>
        public string Eject(bool allowUI)
        {
            return null;
        }
    }
}
