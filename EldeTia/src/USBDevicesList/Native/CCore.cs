/*
 * Lists USB hardware through SetupAPI and USB hub IOCTLs, and inherits the native declarations and
 * constants it calls from CWin32. GetRootIntPtr opens a device-information set for the present
 * interfaces of a class GUID. GetDeviceInfo reads one member of that set by index and returns its
 * interface detail and device instance ID. It returns an empty result for one specific error code
 * instead of throwing. GetHubInformation opens a hub by path, reads its port count and asks
 * GetPortInformation about each port. That method builds a CHub or CDevice and, for non-hub
 * devices, reads their strings through GetDeviceDescriptor. The single hub handle is passed down
 * to these helpers and closed in GetHubInformation after every port has been read.
 */
using System;
using Microsoft.Win32.SafeHandles;
using System.Runtime.InteropServices;
using System.IO;
using System.IO.Ports;
using System.Management;
using System.Windows.Forms;
using USBDevicesList.Core;
namespace USBDevicesList.Native
{
    class CCore : CWin32
    {
        //**************************************************************************
        private CWin32 mWin32;
        // Default constructor
        internal CCore()
        {
            mWin32 = new CWin32();
        }

        //**************************************************************************
        internal IntPtr GetRootIntPtr(Guid GuidToWorkWith)
        {
            // PRESENT limits the set to devices that are attached now. DEVICEINTERFACE makes the
            // GUID an interface class, which GetDeviceInfo then enumerates by member index.
            IntPtr zData = SetupDiGetClassDevs(ref GuidToWorkWith, 0, IntPtr.Zero, (uint)(DIGCF.DIGCF_PRESENT | DIGCF.DIGCF_DEVICEINTERFACE));

            if (zData.ToInt64() == ((long)INVALID_HANDLE_VALUE))
            {
                throw new ApplicationException("[CCore::GetRootIntPtr] Can not get handle to root devices list");
            }

            return zData;
        }



        //**************************************************************************
        internal DeviceInterfaceDetailData GetDeviceInfo(IntPtr hDevInfoSet, Guid DeviceGUID, out string DeviceID, int DevicePortIndex)
        {
            // SetupAPI needs each structure's Size field set before a call. The caller is expected
            // to pass indexes 0, 1, 2 and so on.
            DeviceInterfaceData oInterface = new DeviceInterfaceData();
            CRErrorCodes zOutCr;
            IntPtr strbuffer;
            DevinfoData dData = new DevinfoData();
            DeviceInterfaceDetailData zFuncResult = new DeviceInterfaceDetailData();

            bool zCheck = true;
            uint zRequiredSize = 0;

            oInterface.Init();
            dData.Size = Marshal.SizeOf(typeof(DevinfoData));
            zFuncResult.Size = Marshal.SizeOf(typeof(DeviceInterfaceDetailData));
            zCheck = SetupDiEnumDeviceInterfaces(hDevInfoSet, 0, ref DeviceGUID, (uint)DevicePortIndex, ref oInterface);

            if (!zCheck)
            {
                // When the error is 259, the method returns an empty ID and an empty detail
                // instead of throwing, so a caller can stop its index loop there.
                if (Marshal.GetLastWin32Error() == 259)
                {
                    DeviceID = String.Empty;
                    return new DeviceInterfaceDetailData();
                }
                throw new ApplicationException("[CCore::GetDeviceInfo] Error when retriving device info");
            }

            // This first call passes no buffer and is made only to learn zRequiredSize and fill
            // dData, so its false result is not checked.
            zCheck = SetupDiGetDeviceInterfaceDetail(hDevInfoSet, ref oInterface, IntPtr.Zero, 0, ref zRequiredSize, ref dData);

            // The detail Size must be the fixed header size, not the full buffer size: 8 on
            // 64-bit, and on 32-bit 4 plus the char size, which is 6 for Unicode. The conditional
            // binds as (size == 8) ? 8 : (4 + charSize).
            zFuncResult.Size = (IntPtr.Size == 8) ? 8 : 4 + Marshal.SystemDefaultCharSize;

            zCheck = SetupDiGetDeviceInterfaceDetail(hDevInfoSet, ref oInterface, ref zFuncResult, zRequiredSize, ref zRequiredSize, ref dData);
            if (!zCheck)
            {
                // Shows the Win32 error code in a message box before throwing, so the code is
                // visible even if the exception is caught.
                System.Windows.Forms.MessageBox.Show(Marshal.GetLastWin32Error().ToString());
                throw new ApplicationException("[CCore::GetDeviceInfo] Can not get SetupDiGetDeviceInterfaceDetail");
            }

            // DevInst comes from the DevinfoData filled by the detail calls. CM_Get_Device_ID
            // turns it into the text instance ID in a 1024-byte buffer.
            IntPtr intPtr = dData.DevInst;

            strbuffer = Marshal.AllocHGlobal(1024);

            zOutCr = (CRErrorCodes)CM_Get_Device_ID(intPtr, strbuffer, 1024, 0);
            if (zOutCr != CRErrorCodes.CR_SUCCESS)
            {
                throw new ApplicationException("[CCore::GetDeviceInfo] Error calling CM_Get_Device_ID: " + zOutCr);
            }

            DeviceID = Marshal.PtrToStringAuto(strbuffer);

            return zFuncResult;
        }




        //**************************************************************************
        internal CHub GetHubInformation(string RawPath)
        {
            IntPtr mHandle;
            bool zCheck = false;
            int zBytesReturned = 0;
            IntPtr mObjectBuffer = new IntPtr();
            USB_NODE_INFORMATION mNodeInfo = new USB_NODE_INFORMATION();

            CHub zFuncResult = new CHub();



            // RawPath is the hub's device path. The handle is opened for both reading and writing
            // because the hub IOCTLs below go through it.
            mHandle = CreateFile(RawPath, System.IO.FileAccess.ReadWrite, System.IO.FileShare.ReadWrite, IntPtr.Zero, System.IO.FileMode.Create, 0, IntPtr.Zero);
           

            long Version = 0;
            // The IOCTL's input buffer is the address of a pinned boxed copy of a zero long, which
            // is 8 bytes.
            GCHandle h = GCHandle.Alloc(Version, GCHandleType.Pinned);
            IntPtr VersionBuffer = h.AddrOfPinnedObject();

            // The output buffer is exactly the size of USB_NODE_INFORMATION, which is then read
            // back from that memory.
            uint nBytes = (uint)Marshal.SizeOf(mNodeInfo);
            mObjectBuffer = Marshal.AllocHGlobal((int)nBytes);

            if (mHandle.ToInt32() != INVALID_HANDLE_VALUE)
            {
                zCheck = DeviceIoControl(mHandle.ToInt32(), IOCTL_USB_GET_NODE_INFORMATION(), VersionBuffer, (uint)Marshal.SizeOf(Version), mObjectBuffer, nBytes, out zBytesReturned, 0);
                if (zCheck == true)
                {
                    if (mObjectBuffer != IntPtr.Zero)
                    {
                        mNodeInfo = (USB_NODE_INFORMATION)Marshal.PtrToStructure(mObjectBuffer, typeof(USB_NODE_INFORMATION));
                        // Hub ports are numbered from 1, so a hub reporting 4 ports is queried
                        // with indexes 1, 2, 3 and 4.
                        for (ulong i = 0; i < mNodeInfo.HubInformation.HubDescriptor.bNumberOfPorts; i++)
                        {
                            IDevice oPort = GetPortInformation(mHandle, (uint)i + 1);
                            zFuncResult.AddDevice(oPort);
                        }
                        // The handle is closed only here, after every port has been read, because
                        // GetPortInformation and GetDeviceDescriptor use it.
                        CloseHandle(mHandle);
                        return zFuncResult;
                    }
                    throw new ApplicationException("[CCore::GetHubInformation] mObjectBuffer is null");
                }
                else if (Marshal.GetLastWin32Error() == ERROR_INSUFFICIENT_BUFFER)
                {
                    throw new ApplicationException("[CCore::GetHubInformation] Not enought buffer");
                }

                throw new ApplicationException("[CCore::GetHubInformation] Unknow error: " + Marshal.GetLastWin32Error());
            }
            else
            {
                // An invalid handle gives an empty CHub with no ports instead of an exception.
                CloseHandle(mHandle);
                return zFuncResult;
            }
        }

        //**************************************************************************
        private IDevice GetPortInformation(IntPtr mHandle, uint PortIndex)
        {
            bool zCheck = false;
            int zBytesReturned = 0;
            uint nBytes;
            IntPtr mNodeBuffer = new IntPtr();
            IDevice zFuncResult;
            USB_NODE_CONNECTION_INFORMATION mConnectionInfo = new USB_NODE_CONNECTION_INFORMATION();

            // ConnectionIndex must be in the buffer before the call, because the same buffer is
            // both the input and the output. The buffer is the struct size plus 90 bytes.
            mConnectionInfo.ConnectionIndex = PortIndex;
            nBytes = (uint)Marshal.SizeOf(mConnectionInfo) + 90;

            mNodeBuffer = Marshal.AllocCoTaskMem((int)nBytes);
            Marshal.StructureToPtr(mConnectionInfo, mNodeBuffer, true);

            if (mHandle.ToInt32() != INVALID_HANDLE_VALUE)
            {
                zCheck = DeviceIoControl(mHandle.ToInt32(), IOCTL_USB_GET_NODE_CONNECTION_INFORMATION(), mNodeBuffer, nBytes, mNodeBuffer, nBytes, out zBytesReturned, 0);
                if (zCheck == true)
                {

                    if (mNodeBuffer != System.IntPtr.Zero)
                    {
                        mConnectionInfo = (USB_NODE_CONNECTION_INFORMATION)Marshal.PtrToStructure(mNodeBuffer, typeof(USB_NODE_CONNECTION_INFORMATION));

                        // A hub on the port gets only numeric values: its iProduct string index
                        // and its idVendor in decimal, so 0x1234 becomes "4660". A non-hub device
                        // has its serial number, manufacturer and product read as strings through
                        // separate descriptor requests on the same port.
                        if (mConnectionInfo.ConnectionStatus == USB_CONNECTION_STATUS.DeviceConnected)
                        {
                            if (mConnectionInfo.DeviceIsHub == true)
                            {
                                zFuncResult = new CHub();
                                ((CHub)(zFuncResult)).Product = (mConnectionInfo.DeviceDescriptor.iProduct).ToString();
                                ((CHub)(zFuncResult)).Vendor = (mConnectionInfo.DeviceDescriptor.idVendor).ToString();                            }
                            else
                            {
                                zFuncResult = new CDevice();
                                ((CDevice)(zFuncResult)).ConnectionStatus = USB_CONNECTION_STATUS.DeviceConnected;
                                ((CDevice)(zFuncResult)).IsHub = mConnectionInfo.DeviceIsHub;
                                ((CDevice)(zFuncResult)).SerialNumber = GetDeviceDescriptor(mHandle, PortIndex, mConnectionInfo.DeviceDescriptor.iSerialNumber);
                                ((CDevice)(zFuncResult)).Manufacture = GetDeviceDescriptor(mHandle, PortIndex, mConnectionInfo.DeviceDescriptor.iManufacturer);
                                ((CDevice)(zFuncResult)).Vendor = (mConnectionInfo.DeviceDescriptor.idVendor).ToString();
                                ((CDevice)(zFuncResult)).Product = GetDeviceDescriptor(mHandle, PortIndex, mConnectionInfo.DeviceDescriptor.iProduct);
                            }
                        }
                        else
                        {
                            // An empty port gives a CDevice that has only its status set to
                            // NoDeviceConnected.
                            zFuncResult = new CDevice();
                            ((CDevice)(zFuncResult)).ConnectionStatus = USB_CONNECTION_STATUS.NoDeviceConnected;
                        }
                        return zFuncResult;
                    }
                    throw new ApplicationException("[CCore::GetPortInformation] mObjectBuffer is null");
                }
                else if (Marshal.GetLastWin32Error() == ERROR_INSUFFICIENT_BUFFER)
                {
                    throw new ApplicationException("[CCore::GetPortInformation] Not enought buffer");
                }
                else if (Marshal.GetLastWin32Error() == ERROR_INVALID_PARAMETER)
                {
                    throw new ApplicationException("[CCore::GetPortInformation] Invalid parameter");
                }

                throw new ApplicationException("[CCore::GetPortInformation] Unknow error: " + Marshal.GetLastWin32Error());
            }
            else
            {
                // With an invalid hub handle the method returns null, not a device.
                return null;
            }
        }

        //**************************************************************************
        private string GetDeviceDescriptor(IntPtr HubHandle, uint PortIndex, byte DeviceIndex)
        {
            USB_DESCRIPTOR_REQUEST mRequest = new USB_DESCRIPTOR_REQUEST();
            int BytesReturned;
            bool zCheck = false;
            IntPtr mRequestBuffer;
            uint nBytes;
            USB_STRING_DESCRIPTOR mStringDesc;
            IntPtr mDescBuffer;
            string zFuncResult = String.Empty;

            mRequest.ConnectionIndex = PortIndex;
            // 0x80 marks a standard device-to-host request, and 0x06 is the USB GET_DESCRIPTOR
            // request.
            mRequest.SetupPacket.bmRequest = 0x80;
            mRequest.SetupPacket.bRequest = 0x06;


            // The high byte of wValue is the string descriptor type and the low byte is the string
            // index, so index 2 gives (type << 8) | 2.
            mRequest.SetupPacket.wValue = (ushort)(((int)USB_STRING_DESCRIPTOR_TYPE.STRING_DESCRIPTOR_TYPE << 8) | DeviceIndex);
            // For string descriptors wIndex carries the language ID; 1033 is 0x0409, US English.
            mRequest.SetupPacket.wIndex = (ushort)1033;

            mRequest.SetupPacket.wLength = 255;

            // Builds a zeroed buffer from a string of 510 NUL characters. The request struct is
            // written at its start, and the driver returns the descriptor right after it in the
            // same buffer.
            nBytes = 2 * 255;
            String dummy = new string('\0', (int)nBytes);

            mRequestBuffer = Marshal.StringToHGlobalAuto(dummy);
            Marshal.StructureToPtr(mRequest, mRequestBuffer, true);

            zCheck = DeviceIoControl(HubHandle.ToInt32(), IOCTL_USB_GET_DESCRIPTOR_FROM_NODE_CONNECTION(), mRequestBuffer, nBytes, mRequestBuffer, nBytes, out BytesReturned, 0);

            if (zCheck == true)
            {
                /* SEE: Microsoft Knowledge Base Article Q263886 */
                mDescBuffer = new IntPtr(mRequestBuffer.ToInt64() + Marshal.SizeOf(mRequest));
                // The string descriptor starts right after the request struct, so it is read from
                // the buffer start plus the request size.
                mStringDesc = (USB_STRING_DESCRIPTOR)Marshal.PtrToStructure(mDescBuffer, typeof(USB_STRING_DESCRIPTOR));

                zFuncResult = mStringDesc.bString;
            }
            else
            {
                zFuncResult = String.Empty;
            }
            // The buffer is freed on both success and failure. A failed request returns an empty
            // string.
            Marshal.FreeHGlobal(mRequestBuffer);

            return zFuncResult;
        }
    }


  
}
