using System;
using System.Runtime.InteropServices;
using System.Drawing;

namespace ScanerDemo
{
    /// <summary>
    /// Managed declarations for the xcscan30 scanning library: structures, status and error codes,
    /// capability flags and imported functions. Every function returns one of the Twain_ codes, and
    /// all but creation take the object handle from SXC_CreateTwainObject.
    /// </summary>
    public class Twain_Def
    {
        // Structures definitions

        // Specifies the version number of the software. An application and source use this structure to 
        // identify their respective version numbers.
        public struct TW_VERSION_4
        {
            public ushort MajorNum;        // Major revision number of the software.(See the TWAIN spec for details.)
            public ushort MinorNum;        // Incremental revision number of the software.
            public ushort Language;        // e.g. TWLG_SWISSFRENCH (See the TWAIN spec for details.)
            public ushort Country;         // e.g. TWCY_SWITZERLAND (See the TWAIN spec for details.)
            /// <summary>
            /// Fixed-length inline character array, so the structure keeps the same size and field
            /// offsets on both sides of the call.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = TWAIN_CHARS_COUNT)]
            public char[] Info;           // e.g. V1.0b3 Sampleware

        }

        // Used to identify a TWAIN application or data source and its capabilities to the 
        // TWAIN Application Source Manager and to other components in the environment.
        public struct TW_IDENTITY_4
        {
            /// <summary>
            /// Identifies the application or source to the source manager.
            /// </summary>
            public uint    Id;            // Unique number. In Windows, application hWnd
            public TW_VERSION_4 Version;         // Identifies the piece of code
            public ushort  ProtocolMajor; // Application and Source must set to TWON_PROTOCOLMAJOR
            public ushort  ProtocolMinor; // Application and Source must set to TWON_PROTOCOLMINOR
            /// <summary>
            /// Several groups can be reported at once by combining their flags with OR.
            /// </summary>
            public uint    SupportedGroups; // Bit field OR combination of DG_ constants
            /// <summary>
            /// Each name field occupies exactly TWAIN_CHARS_COUNT characters inline; longer names
            /// do not fit.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = TWAIN_CHARS_COUNT)]
            public char[] Manufacturer;  // Manufacturer name, e.g. Hewlett-Packard
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = TWAIN_CHARS_COUNT)]
            public char[] ProductFamily;  // Product family name, e.g. ScanJet
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = TWAIN_CHARS_COUNT)]
            public char[] ProductName;    // Product name, e.g. ScanJet Plus
        }

        // TW_IDENTITY structure constants
        public const int TWAIN_CHARS_COUNT = 34;

		// TWAIN status codes
		public const int TWCC_SUCCESS		= 0;		// Everything is okay
		/// <summary>
		/// TWCC_ values are the status codes that SXC_GetCurStatus reports.
		/// </summary>
		public const int TWCC_BUMMER		= 1;		// Failure due to unknown causes
		public const int TWCC_LOWMEMORY		= 2;		// Not enough memory to perform operation
		public const int TWCC_NODS			= 3;		// No Data Source
		public const int TWCC_MAXCONNECTIONS = 4;		// DS is connected to max possible applications
		public const int TWCC_OPERATIONERROR = 5;		// DS or DSM reported error, application shouldn't
		public const int TWCC_BADCAP		= 6;		// Unknown capability
		/// <summary>
		/// Codes 7 and 8 are not defined here.
		/// </summary>
		public const int TWCC_BADPROTOCOL	= 9;		// Unrecognized MSG DAT combination
		public const int TWCC_BADVALUE		= 10;		// Data parameter out of range
		public const int TWCC_SEQERROR		= 11;		// DG DAT MSG out of expected sequence
		public const int TWCC_BADDEST		= 12;		// Unknown destination Application/Source in DSM_Entry
		public const int TWCC_CAPUNSUPPORTED = 13;		// Capability not supported by source
		public const int TWCC_CAPBADOPERATION = 14;		// Operation not supported by capability
		public const int TWCC_CAPSEQERROR	= 15;		// Capability has dependancy on other capability
		public const int TWCC_DENIED		= 16;		// File System operation is denied (file is protected)
		public const int TWCC_FILEEXISTS	= 17;		// Operation failed because file already exists.
		public const int TWCC_FILENOTFOUND	= 18;		// File not found
		public const int TWCC_NOTEMPTY		= 19;		// Operation failed because directory is not empty
		public const int TWCC_PAPERJAM		= 20;		// The feeder is jammed
		public const int TWCC_PAPERDOUBLEFEED = 21;		// The feeder detected multiple pages
		public const int TWCC_FILEWRITEERROR = 22;		// Error writing the file (meant for things like disk full conditions)
		public const int TWCC_CHECKDEVICEONLINE = 23;	// The device went offline prior to or during this operation

		// Twain API Error Codes
		public const int Twain_Ok				= 0;
		/// <summary>
		/// Library errors are negative so they cannot be confused with the TWCC_ status values,
		/// which start at zero.
		/// </summary>
		public const int Twain_Err				= -1;
		public const int Twain_Err_NoDll		= -2;
		public const int Twain_Err_BadDll		= -3;
		public const int Twain_Err_NO_DSM		= -4;
		public const int Twain_Err_NO_DS		= -5;
		public const int Twain_Err_Canceled		= -6;
		public const int Twain_Err_Failure		= -7;
		public const int Twain_Err_InvalidArg	= -8;
		public const int Twain_Err_SetFailed	= -9;
		public const int Twain_Err_WrongSeq		= -10;
		public const int Twain_Err_Unsupported	= -11;
		public const int Twain_Err_NO_DS_Sel	= -12;

		// Units definitions
		public const int UNITS_INCHES			=	0x0001;
		/// <summary>
		/// One flag per unit so that several can be tested in one Supported value.
		/// </summary>
		public const int UNITS_CENTIMETERS		=	0x0002;
		public const int UNITS_PICAS			=	0x0004;
		public const int UNITS_POINTS			=	0x0008;
		public const int UNITS_TWIPS			=	0x0010;
		public const int UNITS_PIXELS			=	0x0020;

		// Pixel Type definitions
		public const int	PT_BW		=	0x0001;
		/// <summary>
		/// One flag per pixel type; test each against Supported with a bitwise AND.
		/// </summary>
		public const int	PT_GRAY		=	0x0002;
		public const int	PT_RGB		=	0x0004;
		public const int	PT_PALETTE	=	0x0008;

		// Bit Depth definitions
		public const int	BITS_1		=	0x0001;
		/// <summary>
		/// Flag values, not bit counts: BITS_8 is 0x0008 but BITS_16 is 0x0010 and BITS_24 is
		/// 0x0020.
		/// </summary>
		public const int	BITS_2		=	0x0002;
		public const int	BITS_4		=	0x0004;
		public const int	BITS_8		=	0x0008;
		public const int	BITS_16		=	0x0010;
		public const int	BITS_24		=	0x0020;
		public const int	BITS_32		=	0x0040;

		/// <summary>
		/// Sequential layout keeps the four floats in the order the native frame expects.
		/// </summary>
		[StructLayout(LayoutKind.Sequential)]
		public struct twFrame
		{
			/// <summary>
			/// A frame is given by its four edges, not by origin and size; a 2 by 3 region at (1,1)
			/// is Left 1, Top 1, Right 3, Bottom 4.
			/// </summary>
			public float Left;       // Distance from optical center of the Upper Left corner to 
									// the left edge of the frame..
			public float Top;        // Distance from optical center of the Upper Left corner to 
									// the top edge
			public float Right;      // Distance from optical center of the Upper Left corner to 
									// the Right edge
			public float Bottom;     // Distance from optical center of the Upper Left corner to 
									// the Bottom edge
		};


        //
        // Callback prototypes
        //

        // TWAIN Module call data transfer callback
        public delegate void Get_Data_Func(int userData, IntPtr pData, int DataSize);

        //
        // Twain DLL(WT32) interface
        //
        // Module created only once. Every time we create twain object, we get handle to 
        // twain manager object
        //
        // !!!! This dll is fully Win32-based.
        // 
        //

        [DllImport("xcscan30")]
        public static extern int SXC_CreateTwainObject(
            [MarshalAs(UnmanagedType.LPStr)]string key,
            [MarshalAs(UnmanagedType.LPStr)]string DevCode );

        // Close connection to twain source, close dsm and desctroy twain manager object
        // Destructor. After call of this function DLL is ready to be unloaded
        [DllImport("xcscan30")]
        public static extern int SXC_DeleteTwainObject(int twObject);

        // Init DSM (load manager if not done already), 
        // init source and open connection to it
        //
        // Note:
        //
        // This function will return Twain_Err_Failure if source is active or was not disabled.
        // 
        [DllImport("xcscan30")]
        public static extern int SXC_InitTwain(int twObject);


        // Unload dll only 
        // Twain object is still alive
        [DllImport("xcscan30")]
        public static extern int SXC_CloseDSM(int twObject);

        // Close DS (not DSM) and Dispose capabilities pointers
        [DllImport("xcscan30")]
        public static extern int SXC_CloseDS(int twObject);

        // Select default source.
        // Actually this function calls identity dialog, which allows user to select default
        // source. 
        // If there is only one source, it will be used automatically by the OpenDSM twain workflow sequence
        [DllImport("xcscan30")]
        public static extern int SXC_SelectDefaultSource(int twObject);

        // Select source by GUI. Misc helper fuction which teturns false if no source is available, 
        // because source selection dialog cannot be displayed in this case
        [DllImport("xcscan30")]
        public static extern int SXC_SelectSourceGUI(int twObject);

        // Return number of avail. sources
        [DllImport("xcscan30")]
        public static extern int SXC_GetNumberOfSources(int twObject,out int SrcNum);


        // Get array of twain source info structures
        // First use GetNumberOfSources to get exact number of sources.
        //
        // Twain DLL fills array buffer
        //
        // Buffer memory must be allocated by the host
        //

        [DllImport("xcscan30")]
        public static extern int SXC_GetSourcesInfo(int twObject, int SrcNum, IntPtr pIdentities);

        // Selct source by it's identity. User must fill identity structure by himself.
        [DllImport("xcscan30")]
        public static extern int SXC_SelectSourceByIdentity(int twObject, ref TW_IDENTITY_4 pIdentitie);

        // Open DS as well as DSM
        [DllImport("xcscan30")]
        public static extern int SXC_OpenSource(int twObject);

        // Enable source for scaning. Call pFuncCallback when new image data is ready
        [DllImport("xcscan30")]
        public static extern int SXC_EnableSource(int twObject, IntPtr hWndParent, bool ShowGUI);


        // Check if DSM is opened
        [DllImport("xcscan30")]
        public static extern int SXC_IsDSMOpened(int twObject, ref bool _is);

        // Check if DS is opened
        [DllImport("xcscan30")]
        public static extern int SXC_IsDSOpened(int twObject, ref bool _is);

        // Check if DS is selected
        [DllImport("xcscan30")]
        public static extern int SXC_IsDSSelected(int twObject, ref bool _is);

        // Check if DS is enabled
        [DllImport("xcscan30")]
        public static extern int SXC_IsDSEnabled(int twObject, ref bool _is);

        // Get current status code. This code is checked at CMDEnd stage
        [DllImport("xcscan30")]
        public static extern int SXC_GetCurStatus(int twObject, ref ushort pCurrentStaus);

        // Set user callback to report operations status
        [DllImport("xcscan30")]
        public static extern int SXC_SetProc(int twObject, Get_Data_Func pProc, int userData);

        // Disable Data Source. 
        [DllImport("xcscan30")]
        public static extern int SXC_DisableSource(int twObject);

        // Get/Set units

        [DllImport("xcscan30")]
        public static extern int SXC_GetUnits(int twObject, out int Supported, out int Current, out int Default);

        /// <summary>
        /// Pass a single UNITS_ flag chosen from the Supported value returned by SXC_GetUnits.
        /// </summary>
        [DllImport("xcscan30")]
        public static extern int SXC_SetUnits(int twObject, int Units);

        // Misc capabilities extraction

        [DllImport("xcscan30")]
        public static extern int SXC_GetMaxWidth(int twObject, out float Width_max);

        /// <summary>
        /// Measured in the current units set by SXC_SetUnits.
        /// </summary>
        [DllImport("xcscan30")]
        public static extern int SXC_GetMaxHeight(int twObject, out float Height_max);

        /// <summary>
        /// Optical resolution is reported separately for each axis.
        /// </summary>
        [DllImport("xcscan30")]
        public static extern int SXC_GetXOpticalRes(int twObject, out float XOptical_max);

        /// <summary>
        /// The vertical optical resolution can differ from the horizontal one.
        /// </summary>
        [DllImport("xcscan30")]
        public static extern int SXC_GetYOpticalRes(int twObject, out float YOptical_max);
        ///////////////////////////////////////////////////////////////////
        //
        // Resolutions
        //
        [DllImport("xcscan30")]
        public static extern int SXC_GetXResolutionInfo(int twObject, 
            out float Min_val, 
            out float Max_val, 
            out float Current, 
            out float Default);

        /// <summary>
        /// Returns the allowed range together with the current and default vertical resolution.
        /// </summary>
        [DllImport("xcscan30")]
        public static extern int SXC_GetYResolutionInfo(int twObject, 
            out float Min_val, 
            out float Max_val, 
            out float Current, 
            out float Default);

        /// <summary>
        /// Keep the value within the Min_val and Max_val reported by SXC_GetXResolutionInfo.
        /// </summary>
        [DllImport("xcscan30")]
        public static extern int SXC_SetXResolution(int twObject, float XRes);

        /// <summary>
        /// Keep the value within the range reported by SXC_GetYResolutionInfo.
        /// </summary>
        [DllImport("xcscan30")]
        public static extern int SXC_SetYResolution(int twObject, float YRes);
        //////////////////////////////////////////////////////////////////


        // Image  layout
        // pass new frame parameters(!! not rectangle !!)
        [DllImport("xcscan30")]
        public static extern int SXC_SetImageLayout(int twObject, ref  twFrame pFrame);

        /// <summary>
        /// Fills the caller's frame; the ref structure must already be allocated.
        /// </summary>
        [DllImport("xcscan30")]
        public static extern int SXC_GetImageLayout(int twObject, ref twFrame pFrame);

        // Pixel types
        [DllImport("xcscan30")]
        public static extern int SXC_GetPixelTypeInfo(int twObject, out int Supported, out int Current, out int Default);

        /// <summary>
        /// Pass a single PT_ flag taken from the Supported value of SXC_GetPixelTypeInfo.
        /// </summary>
        [DllImport("xcscan30")]
        public static extern int SXC_SetPixelType(int twObject, int PixelType);

        // Bits per pixel
        [DllImport("xcscan30")]
        public static extern int SXC_GetBitsDepth(int twObject, out int Supported, out int Current, out int Default);

        /// <summary>
        /// Pass a single BITS_ flag, not a plain bit count such as 24.
        /// </summary>
        [DllImport("xcscan30")]
        public static extern int SXC_SetBitsDepth(int twObject, int Depth);

        // Selection feeder or flatbed scaning(if possible)
        // Return true if device has feeder (and Source must be opened!!!!)
        [DllImport("xcscan30")]
        public static extern int SXC_HasFeeder(int twObject, out bool hasFeader);

        // Select feeder if true and flatbed if false
        [DllImport("xcscan30")]
        public static extern int SXC_SelectFeeder(int twObject, bool SelFeeder);

        // Set images count
        [DllImport("xcscan30")]
        public static extern int SXC_SetImageCount(int twObject, int imCount);

        // Show GUI indicators?
        [DllImport("xcscan30")]
        public static extern int SXC_SetShowIndicators(int twObject, bool Show);

        // Brightness / Contrast
        [DllImport("xcscan30")]
        public static extern int SXC_GetBrightness(int twObject, out float Min_val, out float Max_val, 
            out float Current, out float Default);

        /// <summary>
        /// Reports the allowed range together with the current and default contrast.
        /// </summary>
        [DllImport("xcscan30")]
        public static extern int SXC_GetContrast(int twObject, out float Min_val, out float Max_val,
            out float Current, out float Default);

        /// <summary>
        /// Keep the value within the range reported by SXC_GetBrightness.
        /// </summary>
        [DllImport("xcscan30")]
        public static extern int SXC_SetBrightness(int twObject, float Brightness);

        /// <summary>
        /// Keep the value within the range reported by SXC_GetContrast.
        /// </summary>
        [DllImport("xcscan30")]
        public static extern int SXC_SetContrast(int twObject, float Contrast);


    }

}

/// <summary>
/// Sealed exception raised when the scanning object cannot be created.
/// </summary>
sealed class TwainCreateObjectException : Exception
{

	/// <summary>
	/// Keeps the base Exception default message.
	/// </summary>
	public TwainCreateObjectException() : base() {}

	/// <summary>
	/// The message should say why object creation failed.
	/// </summary>
	public TwainCreateObjectException(string message) : base(message) {}
}
