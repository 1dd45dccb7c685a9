/*
 * Maps USB disk drives to the logical drive names on them using WMI, all at construction time.
 * GetPaths walks each disk drive to its partitions and then to their logical disks through
 * ASSOCIATORS OF queries. It stores each logical disk name in mPaths under a key cut from the
 * disk's PNPDeviceID and also lists it in mDrives. GetDriveLetter then looks names up by that key.
 */
using System.Collections;
using System.Management;

namespace USBDevicesList
{ 

	internal class CPaths
	{
		/// <summary>
		/// Keys are trimmed PNPDeviceID segments and values are logical disk names, one entry per
		/// key.
		/// </summary>
		public Hashtable mPaths;
		public ArrayList mDrives;

		internal CPaths()
		{
			mPaths = new Hashtable();
			mDrives = new ArrayList();
			
			GetPaths();
		}

		private void GetPaths()
		{
			string PHYDrive = string.Empty;
			try
			{
				ManagementObjectSearcher searcher = new ManagementObjectSearcher("select * from Win32_DiskDrive where InterfaceType='USB'");
				
				foreach(ManagementObject drive in searcher.Get())
				{    
					PHYDrive = drive["PNPDeviceID"].ToString();
					// Keeps the text after the last backslash minus its final two characters. For
					// a segment XYZ789&0 of length 8, the length is 8 - 2 = 6, giving XYZ789.
					PHYDrive = PHYDrive.Substring(PHYDrive.LastIndexOf("\\") + 1,
						PHYDrive.Length - PHYDrive.LastIndexOf("\\") - 3);
				        
					ManagementObjectSearcher partSearcher = new ManagementObjectSearcher(
						 "ASSOCIATORS OF {Win32_DiskDrive.DeviceID='" + drive["DeviceID"] + "'} WHERE AssocClass = Win32_DiskDriveToDiskPartition");
       

					foreach(ManagementObject part in partSearcher.Get())
					{
					ManagementObjectSearcher logSearcher = new ManagementObjectSearcher(
						"ASSOCIATORS OF {Win32_DiskPartition.DeviceID='" + part["DeviceID"] + "'} WHERE AssocClass = Win32_LogicalDiskToPartition");

					foreach(ManagementObject logical in logSearcher.Get())
					{
						// Only the first logical disk found for a key is kept, so a disk with
						// several partitions maps to one name, and mDrives receives only that one.
						if (!mPaths.ContainsKey(PHYDrive))
						{
							mPaths[PHYDrive] = logical["Name"].ToString();
							mDrives.Add(logical["Name"].ToString());
						}
					}
					}
					
				}
			}
			catch(ManagementException e)
			{
				// Only WMI query failures are wrapped here, and other exceptions propagate
				// unchanged.
				throw new System.ApplicationException("An error occurred while querying for WMI data: " + e.Message);
			}
		
		}

		/// <summary>
		/// Returns an empty string for an unknown key. The argument must match the trimmed segment
		/// exactly, since Hashtable string keys compare case-sensitively by default.
		/// </summary>
		internal string GetDriveLetter(string SerialNumber)
		{
			if (mPaths.ContainsKey(SerialNumber))
			{
				return mPaths[SerialNumber].ToString();
			}
			else
			{
				return string.Empty;
			}
		}

	}
	
}
