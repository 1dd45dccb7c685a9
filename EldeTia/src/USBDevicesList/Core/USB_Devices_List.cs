/*
 * Data holders for a USB device tree. CDevice carries one device's descriptive strings, port
 * index, connection status and hub flag, and CHub collects IDevice children with bounds-checked
 * indexed access. Nothing here reads hardware: values arrive only through the setters and
 * AddDevice.
 */
using System;
using System.Collections;

namespace USBDevicesList.Core
{	
	internal class CDevice : IDevice
	{
        /// <summary>
        /// Holds the enum's zero value until ConnectionStatus is set.
        /// </summary>
        private Native.CWin32.USB_CONNECTION_STATUS mConnected = 0;
        private bool mIsHub;
        private string mManufacture = string.Empty;
        private string mVendor = string.Empty;
        private string mSerialNumber = string.Empty;
        private string mPath = string.Empty;
        private string mLogicalDisk = string.Empty;
        /// <summary>
        /// Starts at -1 until a port index is assigned. The string fields start empty rather than
        /// null.
        /// </summary>
        private int mPortIndex = -1;
				private string mProduct = string.Empty;
		
		internal CDevice()
		{
		}

		internal string Manufacture
		{
			get {return mManufacture;}
			set {mManufacture = value;}
		}

	

        internal string Vendor
		{
			get {return mVendor;}
			set {mVendor = value;}
		}
		
		internal string SerialNumber
		{
			get {return mSerialNumber;}
			set {mSerialNumber = value;}
		}

		internal string RawPath
		{
			get {return mPath;}
			set {mPath = value;}
		}

		internal Native.CWin32.USB_CONNECTION_STATUS ConnectionStatus
		{
			get {return mConnected;}
			set {mConnected = value;}
		}

		internal string LogicalDisk
		{
			get {return mLogicalDisk;}
			set {mLogicalDisk = value;}
		}

		internal int PortIndex
		{
			get {return mPortIndex;}
			set {mPortIndex = value;}
		}

		internal string Product
		{
			get {return mProduct;}
			set {mProduct = value;}
		}
		
		internal bool IsHub
		{
			get {return mIsHub;}
			set {mIsHub = value;}
		}
		
	}


    internal class CHub : IDevice
    {
        /// <summary>
        /// Holds entries in insertion order, and AddDevice accepts any IDevice, including null.
        /// </summary>
        private ArrayList mDevices;
        private string mIdVendor = string.Empty;
        private string mIdProduct = string.Empty;

        internal CHub()
        {
            mDevices = new ArrayList();
        }

        internal void AddDevice(IDevice DeviceToAdd)
        {
            mDevices.Add(DeviceToAdd);
        }

        internal int DevicesCount
        {
            get { return mDevices.Count; }
        }

        internal string Vendor
        {
            get { return mIdVendor; }
            set { mIdVendor = value; }
        }

        internal string Product
        {
            get { return mIdProduct; }
            set { mIdProduct = value; }
        }

        /// <summary>
        /// Returns null for an empty hub or for an index outside 0..Count-1 instead of throwing.
        /// Each entry is cast to CDevice, so an entry of any other IDevice type, such as a CHub,
        /// raises InvalidCastException.
        /// </summary>
        internal IDevice this[int index]
        {
            get
            {
                if (mDevices.Count == 0)
                    return null;
                else
                {
                    if ((index >= 0) && (index < mDevices.Count))
                    {
                        return (CDevice)mDevices[index];
                    }
                    else
                        return null;
                }
            }
        }

    }

}
