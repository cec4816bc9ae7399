/*
 * Declares the managed side of a native scanner library: two callback delegate types, the structs
 * the library fills or reads, its integer status codes, and one P/Invoke entry per native
 * function. Every entry point except SXC_CreateWiaObject takes the integer handle that
 * SXC_CreateWiaObject returns as its first argument. Each returns a status that WiaHelper compares
 * against the WIA_ codes, where 0 is success and the named negative values are failures. Scanned
 * data and progress come back through the two delegate types, not through the transfer functions'
 * return values.
 */
using System;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace ScanerDemo
{
    public class Wia_Def
    {
        /// <summary>
        /// Signature of the data callback passed to both transfer functions; WiaHelper treats a
        /// DataSize of 0 or a null pData as the end of the transfer.
        /// </summary>
        public delegate void Get_Data_Func(int userData, IntPtr pData, int DataSize);
        /// <summary>
        /// Signature of the progress callback; WiaScaner multiplies PerCents by 100 before display,
        /// so the value is handled as a fraction, e.g. 0.25 is shown as 25.
        /// </summary>
        public delegate int Progress_Func(int userData, float PerCents);
        /// <summary>
        /// Element count of each inline character array in WIA_Device_Information2; SizeConst needs
        /// a compile-time constant, which is why this is a const.
        /// </summary>
        public const int WIA_CHARS_COUNT = 256;
        /// <summary>
        /// Each text field is marshalled as a pointer to a null-terminated UTF-16 string. Field
        /// order and types must match the native struct exactly, because the struct is laid out
        /// sequentially by position.
        /// </summary>
        public struct WIA_Device_Information
        {
            [MarshalAs(UnmanagedType.LPWStr)]
            public string VendorDecsription;
            [MarshalAs(UnmanagedType.LPWStr)]
            public string DeviceDecsription;
            public int DeviceType;
            [MarshalAs(UnmanagedType.LPWStr)]
            public string DeviceName;
            [MarshalAs(UnmanagedType.LPWStr)]
            public string DeviceID;
            [MarshalAs(UnmanagedType.LPWStr)]
            public string DriverVersion;
            [MarshalAs(UnmanagedType.LPWStr)]
            public string WIAVersion;
        };

        /// <summary>
        /// Same fields and order as WIA_Device_Information, but each text field is a fixed block of
        /// WIA_CHARS_COUNT elements embedded in the struct itself. The native side therefore writes
        /// into buffers the struct already holds instead of handing back string pointers.
        /// </summary>
        public struct WIA_Device_Information2
        {
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = Wia_Def.WIA_CHARS_COUNT)]
            public char[] VendorDecsription;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = Wia_Def.WIA_CHARS_COUNT)]
            public char[] DeviceDecsription;
            public int DeviceType;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = Wia_Def.WIA_CHARS_COUNT)]
            public char[] DeviceName;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = Wia_Def.WIA_CHARS_COUNT)]
            public char[] DeviceID;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = Wia_Def.WIA_CHARS_COUNT)]
            public char[] DriverVersion;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = Wia_Def.WIA_CHARS_COUNT)]
            public char[] WIAVersion;
        };

        /// <summary>
        /// Marshalled as three consecutive ints, which SXC_WIAGetHandlingInfo fills in place.
        /// </summary>
        public struct WIA_Handling_Information
        {
            public int Capabilites;
            public int Status;
            public int Capacity;
        }


        /// <summary>
        /// Passed by ref to SXC_WIASetScanGeometry as six consecutive ints; the order here must
        /// match the native struct.
        /// </summary>
        public struct WIA_Scan_Geometry
        {
            public int XRes;
            public int YRes;
            public int XPos;
            public int YPos;
            public int Width;
            public int Height;
        };

        /// <summary>
        /// Status codes returned by the native functions. WiaHelper.TraceError maps each of the
        /// four negative codes to a log message and treats any other nonzero value as a failure
        /// with no message.
        /// </summary>
        public const int WIA_OK = 0;
        public const int WIA_ERR = -1;
        public const int WIA_ERR_NO_DEV_MAN = -2;
        public const int WIA_ERR_NO_DEV_ITEM = -3;
        public const int WIA_ERR_INVALID_ARG = -4;

        /// <summary>
        /// Returns the new object's handle, with 0 meaning creation failed.
        /// </summary>
        [DllImport("xcscan30", EntryPoint = "SXC_CreateWiaObject")]
        public static extern int SXC_CreateWiaObject(string key, string DevCode);

        [DllImport("xcscan30", EntryPoint = "SXC_DeleteWiaObject")]
        public static extern int SXC_DeleteWiaObject(int wiaObject);

        [DllImport("xcscan30", EntryPoint = "SXC_CreateWIAManager")]
        public static extern int SXC_CreateWIAManager(int wiaObject);

        /// <summary>
        /// The window handle makes the native device-selection dialog owned by that window.
        /// </summary>
        [DllImport("xcscan30", EntryPoint = "SXC_WIASelectDeviceGUI")]
        public static extern int SXC_WIASelectDeviceGUI(int wiaObject, IntPtr hParentWnd);

        [DllImport("xcscan30", EntryPoint = "SXC_WIASelectDeviceByID")]
        public static extern int SXC_WIASelectDeviceByID(int wiaObject, String DevID);

        /// <summary>
        /// Differs from SXC_WIASelectDeviceByID only in explicitly marshalling the ID as an ANSI
        /// LPStr; WiaHelper calls this variant.
        /// </summary>
        [DllImport("xcscan30", EntryPoint = "SXC_WIASelectDeviceByID2")]
        public static extern int SXC_WIASelectDeviceByID2(int wiaObject, [MarshalAs(UnmanagedType.LPStr)]string DevID);

        [DllImport("xcscan30", EntryPoint = "SXC_WIAGetDeviceNumber")]
        public static extern int SXC_WIAGetDeviceNumber(int wiaObject, out int DevCount);

        [DllImport("xcscan30", EntryPoint = "SXC_WIAGetDeviceInfo")]
        public static extern int SXC_WIAGetDeviceInfo(int wiaObject, ref WIA_Device_Information pInfo);

        [DllImport("xcscan30", EntryPoint = "SXC_WIAGetDeviceInfo2")]
        public static extern int SXC_WIAGetDeviceInfo2(int wiaObject, ref WIA_Device_Information2 pInfo);

        /// <summary>
        /// Count is the number of entries the caller expects. WiaHelper passes an array of that
        /// length, marshalled whole both ways.
        /// </summary>
        [DllImport("xcscan30", EntryPoint = "SXC_WIAGetAllDevices")]
        public static extern int SXC_WIAGetAllDevices(int wiaObject, [In, Out] WIA_Device_Information[] pInfo, int Count);

        /// <summary>
        /// Same contract as SXC_WIAGetAllDevices, but it uses the inline-buffer struct layout.
        /// </summary>
        [DllImport("xcscan30", EntryPoint = "SXC_WIAGetAllDevices2")]
        public static extern int SXC_WIAGetAllDevices2(int wiaObject, [In, Out] WIA_Device_Information2[] pInfo, int Count);

        [DllImport("xcscan30", EntryPoint = "SXC_WIASetColorMode")]
        public static extern int SXC_WIASetColorMode(int wiaObject, int mode);

        /// <summary>
        /// The delegate instances passed here must stay referenced for as long as native code may
        /// call them; WiaHelper keeps them in fields for that reason.
        /// </summary>
        [DllImport("xcscan30", EntryPoint = "SXC_WIADoTransfer")]
        public static extern int SXC_WIADoTransfer(int wiaObject, Get_Data_Func pProc, int userData, int MaxCount, Progress_Func pProgress, int progressUserData);

        /// <summary>
        /// Takes the same parameters as SXC_WIADoTransfer; WiaHelper uses it when a user interface
        /// is requested.
        /// </summary>
        [DllImport("xcscan30", EntryPoint = "SXC_WIADoTransferGUI")]
        public static extern int SXC_WIADoTransferGUI(int wiaObject, Get_Data_Func pProc, int userData, int MaxCount, Progress_Func pProgress, int progressUserData);

        [DllImport("xcscan30", EntryPoint = "SXC_WIAGetMinMax_XRes")]
        public static extern int SXC_WIAGetMinMax_XRes(int wiaObject, out int XRes_min, out int XRes_max);

        [DllImport("xcscan30", EntryPoint = "SXC_WIAGetMinMax_YRes")]
        public static extern int SXC_WIAGetMinMax_YRes(int wiaObject, out int YRes_min, out int YRes_max);

        [DllImport("xcscan30", EntryPoint = "SXC_WIAGetCurXYRes")]
        public static extern int SXC_WIAGetCurXYRes(int wiaObject, out int XRes, out int YRes);

        [DllImport("xcscan30", EntryPoint = "SXC_WIASetCurXYRes")]
        public static extern int SXC_WIASetCurXYRes(int wiaObject, int XRes, int YRes);

        [DllImport("xcscan30", EntryPoint = "SXC_WIAGetOpticalXRes")]
        public static extern int SXC_WIAGetOpticalXRes(int wiaObject, out int XRes_max);

        [DllImport("xcscan30", EntryPoint = "SXC_WIAGetOpticalYRes")]
        public static extern int SXC_WIAGetOpticalYRes(int wiaObject, out int YRes_max);

        [DllImport("xcscan30", EntryPoint = "SXC_WIAGetMaxWH")]
        public static extern int SXC_WIAGetMaxWH(int wiaObject, out int Width_max, out int Height_max);

        /// <summary>
        /// ref lets the native side fill the caller's struct in place.
        /// </summary>
        [DllImport("xcscan30", EntryPoint = "SXC_WIAGetHandlingInfo")]
        public static extern int SXC_WIAGetHandlingInfo(int wiaObject, ref WIA_Handling_Information pHandling);

        [DllImport("xcscan30", EntryPoint = "SXC_WIASelectHandler")]
        public static extern int SXC_WIASelectHandler(int wiaObject, int mode);

        [DllImport("xcscan30", EntryPoint = "SXC_WIASetScanGeometry")]
        public static extern int SXC_WIASetScanGeometry(int wiaObject, ref WIA_Scan_Geometry pGeometry);
    
    }
}
