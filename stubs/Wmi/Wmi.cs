// Stands in for System.Management (WMI), which Mono has only as a shell whose queries throw
// NotImplementedException. A plain device stand-in with the types and members EldeTia calls: it
// answers the four queries EldeTia makes from the machine's mounted volumes under one folder, the
// appSetting "UsbDrivesFolder" (default /media, where Linux mounts USB sticks). Each such volume is
// one USB disk with one partition and one logical disk, all named by its mount point; its label is
// the mount point's folder name. No WMI method runs here: Format goes through cmd.exe (stubs/Cmd).
using System.Collections;
using System.Collections.Generic;
using System.Configuration;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;

namespace System.Management
{
    public class ManagementObjectSearcher
    {
        private readonly string query;

        public ManagementObjectSearcher(string queryString)
        {
            query = queryString;
        }

        /// <summary>Only the local machine is served, so the scope changes nothing.</summary>
        public ManagementScope Scope { get; set; } = new ManagementScope();

        public ManagementObjectCollection Get()
        {
            const RegexOptions I = RegexOptions.IgnoreCase;
            Match m;
            if (Regex.IsMatch(query, @"^select \* from Win32_DiskDrive where InterfaceType\s*=\s*'USB'$", I))
                return Answer(UsbVolumes(), v => new ManagementObject { ["PNPDeviceID"] = @"USBSTOR\DISK\" + Path.GetFileName(v) + "&0", ["DeviceID"] = v });
            if ((m = Regex.Match(query, @"^ASSOCIATORS OF \{Win32_DiskDrive\.DeviceID='(.*)'\} WHERE AssocClass\s*=\s*Win32_DiskDriveToDiskPartition$", I)).Success)
                return Answer(UsbVolumes().Where(v => v == m.Groups[1].Value), v => new ManagementObject { ["DeviceID"] = v });
            if ((m = Regex.Match(query, @"^ASSOCIATORS OF \{Win32_DiskPartition\.DeviceID='(.*)'\} WHERE AssocClass\s*=\s*Win32_LogicalDiskToPartition$", I)).Success)
                return Answer(UsbVolumes().Where(v => v == m.Groups[1].Value), v => new ManagementObject { ["Name"] = v });
            if ((m = Regex.Match(query, @"^select \* from Win32_Volume WHERE DriveLetter\s*=\s*'((?:[^'\\]|\\.)*)'$", I)).Success)
            {
                var letter = Regex.Replace(m.Groups[1].Value, @"\\(.)", "$1");
                return Answer(UsbVolumes().Where(v => v == letter), v => new ManagementObject { ["Name"] = v, ["Label"] = Path.GetFileName(v) });
            }
            throw new ManagementException("Invalid query");
        }

        /// <summary>The mount points of the mounted volumes below the USB drives folder.</summary>
        private static IEnumerable<string> UsbVolumes()
        {
            var folder = (ConfigurationManager.AppSettings["UsbDrivesFolder"] ?? "/media").TrimEnd(Path.DirectorySeparatorChar) + Path.DirectorySeparatorChar;
            return DriveInfo.GetDrives().Select(d => d.Name.TrimEnd(Path.DirectorySeparatorChar)).Where(n => n.StartsWith(folder));
        }

        private static ManagementObjectCollection Answer(IEnumerable<string> volumes, Func<string, ManagementObject> make)
        {
            return new ManagementObjectCollection(volumes.Select(make).ToList());
        }
    }

    public class ManagementObjectCollection : IEnumerable
    {
        private readonly List<ManagementObject> objects;

        internal ManagementObjectCollection(List<ManagementObject> objects)
        {
            this.objects = objects;
        }

        public IEnumerator GetEnumerator()
        {
            return objects.GetEnumerator();
        }
    }

    public class ManagementBaseObject
    {
        private readonly Dictionary<string, object> properties = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);

        public object this[string propertyName]
        {
            get { return properties[propertyName]; }
            set { properties[propertyName] = value; }
        }
    }

    public class ManagementObject : ManagementBaseObject
    {
        /// <summary>WMI methods (Win32_Volume.Format) cannot run here.</summary>
        public object InvokeMethod(string methodName, object[] args)
        {
            throw new ManagementException("Not supported: " + methodName);
        }
    }

    public class ManagementScope
    {
        public ConnectionOptions Options { get; set; } = new ConnectionOptions();
    }

    public class ConnectionOptions
    {
        public AuthenticationLevel Authentication { get; set; }
        public ImpersonationLevel Impersonation { get; set; }
        public bool EnablePrivileges { get; set; }
    }

    public enum AuthenticationLevel
    {
        Call = 3
    }

    public enum ImpersonationLevel
    {
        Impersonate = 3
    }

    public class ManagementException : SystemException
    {
        public ManagementException(string message) : base(message)
        {
        }
    }
}
