/*
 * Runs an image-editing demo window on top of the AxImagesLib COM components, keeping one AxPage
 * per tab in m_Pages and one AxView bound to it inside each tab, so a tab's index is also its
 * page's index. Menu and toolbar handlers work on the selected tab's page through SelectedPage and
 * SelectedViewer, then call SaveState, which pushes a cloned snapshot onto the undo history kept
 * in that tab's Tag. Undo and Redo move a position within that history, and ShowState swaps in a
 * fresh clone of the snapshot at that position. Pages come from a blank page, a file, the system
 * clipboard, or a TWAIN or WIA transfer, whose DIB is turned into an in-memory BMP file before
 * loading. Progress events drive the status bar text, and library error codes are turned into
 * readable text through the ixclib30 formatting functions.
 */
using System;
using System.Drawing;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using System.Runtime.InteropServices;

namespace AxImages
{
	public partial class frmMain : System.Windows.Forms.Form
	{
		///////////////////////////////////////////////////////////////////////////
		// DATA
		///////////////////////////////////////////////////////////////////////////

		// state enumerating
		private const int MaxStateSize	    = 10;
		/// <summary>
		/// Undo history for one tab, stored in TabPage.Tag. It is created by InitStateArr or
		/// AddToStateArr and filled by SaveState.
		/// </summary>
		class State 
		{
			/// <summary>
			/// Snapshots ordered from oldest to newest. Each one is a clone owned by this list, and
			/// it is released with Marshal.ReleaseComObject when it is dropped.
			/// </summary>
			public ArrayList li;
			/// <summary>
			/// Index in li of the snapshot that matches the page on screen. Any entries after it
			/// are the redo steps.
			/// </summary>
			public int pos;
			
			/// <summary>
			/// Starts empty with pos at -1, so the first SaveState, which adds and then increments,
			/// leaves pos at 0 next to a single snapshot.
			/// </summary>
			public State() 
			{
				li = new ArrayList();
				pos = -1;
			}
		};

		// paint function using windows gdi 
		[DllImport("kernel32", EntryPoint = "RtlMoveMemory")] public static extern void CopyMemory(ref int dst, ref int src, int len);
		/// <summary>
		/// These GDI and user32 imports serve the page DC drawing test. Handles are declared as int
		/// and passed from one call to the next unchanged.
		/// </summary>
		[DllImport("gdi32")] public static extern int GetStockObject(int fnObject);
		/// <summary>
		/// Copies the stock font's description into a LOGFONT, using LOGFONT_SIZE as the buffer
		/// size.
		/// </summary>
		[DllImport("gdi32")] public static extern int GetObject(int hgdiobj, int cbBuffer, out LOGFONT lpvObject);
		/// <summary>
		/// Computes nNumber*nNumerator/nDenominator with rounding. It converts a point size into
		/// device pixels.
		/// </summary>
		[DllImport("kernel32")] public static extern int MulDiv(int nNumber, int nNumerator, int nDenominator);
		[DllImport("gdi32")] public static extern int GetDeviceCaps(int hdc, int nIndex );
		[DllImport("gdi32")] public static extern int CreateFontIndirect(ref LOGFONT lplf);
		[DllImport("gdi32")] public static extern int SelectObject(int hdc, int hgdiobj);
		[DllImport("user32")] public static extern int SetRect(out RECT lprc, int xLeft, int yTop, int xRight, int yBottom);
		[DllImport("gdi32")] public static extern int SetTextColor(int hdc, int crColor);
		[DllImport("gdi32")] public static extern int SetBkMode(int hdc, int iBkMode);
		/// <summary>
		/// The string is marshalled as ANSI, which matches the one-byte face-name layout of the
		/// LOGFONT used here.
		/// </summary>
		[DllImport("user32")] public static extern int DrawText(int hDC,[MarshalAs(UnmanagedType.LPStr)] string lpString,int nCount,ref RECT lpRect,uint uFormat);
		[DllImport("gdi32")] public static extern bool DeleteObject(int hObject);
        /// <summary>
        /// Used with CF_DIB to decide whether the clipboard-based menu items are enabled.
        /// </summary>
        [DllImport("user32")] public static extern bool IsClipboardFormatAvailable(uint fmt);

		/// <summary>
		/// Index of the stock GUI font for GetStockObject.
		/// </summary>
		public const int DEFAULT_GUI_FONT = 17;
		/// <summary>
		/// Byte size of the ANSI LOGFONT: five 4-byte ints (20), eight single bytes (8) and a
		/// 32-byte face name give 20 + 8 + 32 = 60.
		/// </summary>
		public const int LOGFONT_SIZE = 60;
		/// <summary>
		/// Face-name length. It must equal the SizeConst on lfFaceName so the struct keeps its
		/// 60-byte size.
		/// </summary>
		public const int LF_FACESIZE = 32;
		/// <summary>
		/// GetDeviceCaps index for vertical pixels per logical inch, used to scale the font height.
		/// </summary>
		public const int LOGPIXELSY = 90;
		/// <summary>
		/// Background mode that draws text without filling the area behind it.
		/// </summary>
		public const int TRANSPARENT = 1;
		/// <summary>
		/// DrawText flags, combined with OR: center horizontally, and keep to one line.
		/// </summary>
		public const uint DT_CENTER = 0x00000001;
		public const uint DT_SINGLELINE = 0x00000020;
		
		/// <summary>
		/// Sequential layout of four ints, in the Win32 RECT order left, top, right, bottom, as
		/// SetRect and DrawText expect.
		/// </summary>
		[StructLayout(LayoutKind.Sequential)]
			public struct RECT
		{
			public int left;
			public int top;
			public int right;
			public int bottom;
		}
		/// <summary>
		/// Field order follows the Win32 LOGFONT. GetObject fills it, and CreateFontIndirect
		/// receives it back with only lfHeight changed.
		/// </summary>
		public struct LOGFONT
		{
			public int lfHeight;
			public int lfWidth;
			public int lfEscapement;
			public int lfOrientation;
			public int lfWeight;
			public byte lfItalic;
			public byte lfUnderline;
			public byte lfStrikeOut;
			public byte lfCharSet;
			public byte lfOutPrecision;
			public byte lfClipPrecision;
			public byte lfQuality;
			public byte lfPitchAndFamily;
			/// <summary>
			/// Marshalled inline as a fixed block of LF_FACESIZE elements.
			/// </summary>
			[MarshalAs(UnmanagedType.ByValArray, SizeConst=LF_FACESIZE)] public char[] lfFaceName;
		}

		// Callback stage
		private const int AXI_CallbackStage_Start = 0x01;
		/// <summary>
		/// Stage codes matched by the switch in Image_InProgress: Start carries the total,
		/// Processing the current level, and Finish ends the run.
		/// </summary>
		private const int AXI_CallbackStage_Processing = 0x02;
		private const int AXI_CallbackStage_Finish = 0x03;

		// Clipboard formats
		public const uint CF_DIB = 8;

        /// <summary>
        /// With Pack = 1 the struct is 14 bytes (2+4+2+2+4). Without it, padding after bfType would
        /// give 16, which would break bfOffBits and the layout of the combined buffer in
        /// ScanerCallbackFunc.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
			public struct BITMAPFILEHEADER
		{
			public short bfType;
			public int bfSize;
			public short bfReserved1;
			public short bfReserved2;
			public int bfOffBits;
		}

        /// <summary>
        /// Read straight from the start of the scanner's DIB data with PtrToStructure. It is 40
        /// bytes with no padding.
        /// </summary>
        public struct BITMAPINFOHEADER
		{
			public int biSize;
			public int biWidth;
			public int biHeight;
			public short biPlanes;
			public short biBitCount;
			public int biCompression;
			public int biSizeImage;
			public int biXPelsPerMeter;
			public int biYPelsPerMeter;
			public int biClrUsed;
			public int biClrImportant;
		}

		private System.Windows.Forms.MainMenu mnuMain;
		private System.Windows.Forms.MenuItem mnuFile;
		private System.Windows.Forms.MenuItem mnuFile_New;
		private System.Windows.Forms.MenuItem mnuFile_Open;
		private System.Windows.Forms.MenuItem mnuFile_Sep1;
		private System.Windows.Forms.MenuItem mnuFile_Twain;
		private System.Windows.Forms.MenuItem mnuFile_WIA;
		private System.Windows.Forms.MenuItem mnuFile_Sep2;
		private System.Windows.Forms.MenuItem mnuFile_SavePage;
		private System.Windows.Forms.MenuItem mnuFile_SaveImage;
		private System.Windows.Forms.MenuItem mnuFile_Sep3;
		private System.Windows.Forms.MenuItem mnuFile_Exit;
		private System.Windows.Forms.ToolBarButton tlbbtnFileNew;
		private System.Windows.Forms.ToolBarButton tlbbtnFileOpen;
		private System.Windows.Forms.ToolBarButton tlbbtnFileSave;
		private System.Windows.Forms.ToolBarButton tlbbtnSep1;
		private System.Windows.Forms.ToolBarButton tlbbtnAbout;
		private System.Windows.Forms.ImageList imgList;
		private System.Windows.Forms.ToolBar tlbMain;
		private System.Windows.Forms.ImageList imgListHelper;
		private System.Windows.Forms.TabControl tabControl;
		private System.Windows.Forms.StatusBar statusBar;

		/// <summary>
		/// Designer container that holds the image lists. Dispose releases it.
		/// </summary>
		private System.ComponentModel.IContainer components;

		// image manager
		private AxImagesLib.AxImageManagerClass m_ImageManager;
		// The callback given to SXC_SetProc, kept here so that it lives as long as the TWAIN object.
		private ScanerDemo.Twain_Def.Get_Data_Func m_ScanerCallback;

		// pages array
		private PagesArray m_Pages = null;

		// progress indicator
		private int m_ImgProgressVal = 0;

		// different params for operations
		private MosaicFilterData m_MosaicData;
		/// <summary>
		/// Option structures handed to the deskew, free-rotate, scale and shear dialogs.
		/// frmMain_Load sets the mode flags of the scale, shear and free-rotate ones.
		/// </summary>
		private FreeRotateData m_DeskewData;
		private FreeRotateData m_FreeRotateData;
		private ScaleData m_ScaleData;
		private ShearData m_ShearData;
		private System.Windows.Forms.MenuItem menuItem6;
		private System.Windows.Forms.MenuItem mnuEdit_Cut;
		private System.Windows.Forms.MenuItem mnuEdit_Copy;
		private System.Windows.Forms.MenuItem mnuEdit_Paste;
		private System.Windows.Forms.MenuItem mnuEdit_Remove;
		private System.Windows.Forms.MenuItem mnuEdit_CopyToClip;
		private System.Windows.Forms.MenuItem mnuEdit_FromClip;
		private System.Windows.Forms.MenuItem mnuEdit;
		private System.Windows.Forms.MenuItem mnuImage;
		private System.Windows.Forms.MenuItem mnuImage_Info;
		private System.Windows.Forms.MenuItem mnuImage_Adjust;
		private System.Windows.Forms.MenuItem mnuImage_Adj_Brightness;
		private System.Windows.Forms.MenuItem mnuImage_Adj_Contrast;
		private System.Windows.Forms.MenuItem mnuImage_Adj_Autocontrast;
		private System.Windows.Forms.MenuItem mnuImage_Adj_GammaCorect;
		private System.Windows.Forms.MenuItem mnuImage_Adj_HLS;
		private System.Windows.Forms.MenuItem mnuImage_Adj_ColorBalance;
		private System.Windows.Forms.MenuItem menuItem1;
		private System.Windows.Forms.MenuItem mnuImage_Adj_Invert;
		private System.Windows.Forms.MenuItem mnuImage_Adj_Grayscale;
		private System.Windows.Forms.MenuItem mnuImage_Convert;
		private System.Windows.Forms.MenuItem mnuImage_Convert_1Indexed;
		private System.Windows.Forms.MenuItem mnuImage_Convert_8Indexed;
		private System.Windows.Forms.MenuItem mnuImage_Convert_8gray;
		private System.Windows.Forms.MenuItem mnuImage_Convert_8alphaGray;
		private System.Windows.Forms.MenuItem mnuImage_Convert_8rgb;
		private System.Windows.Forms.MenuItem mnuImage_Convert_8alphaRgb;
		private System.Windows.Forms.MenuItem menuItem2;
		private System.Windows.Forms.MenuItem mnuImage_Crop;
		private System.Windows.Forms.MenuItem mnuImage_Scale;
		private System.Windows.Forms.MenuItem mnuImage_Shear;
		private System.Windows.Forms.MenuItem mnuImage_Deskew;
		private System.Windows.Forms.MenuItem mnuImage_Flip;
		private System.Windows.Forms.MenuItem mnuImage_Rotate;
		private System.Windows.Forms.MenuItem mnuImage_Flip_Horz;
		private System.Windows.Forms.MenuItem mnuImage_Flip_Vert;
		private System.Windows.Forms.MenuItem mnuImage_Rotate_90;
		private System.Windows.Forms.MenuItem mnuImage_Rotate_180;
		private System.Windows.Forms.MenuItem mnuImage_Rotate_270;
		private System.Windows.Forms.MenuItem mnuImage_Rotate_Free;
		private System.Windows.Forms.MenuItem menuItem3;
		private System.Windows.Forms.MenuItem mnuImage_SplitCh;
		private System.Windows.Forms.MenuItem mnuImage_SwapCh;
		private System.Windows.Forms.MenuItem mnuImage_SplitCh_RGB;
		private System.Windows.Forms.MenuItem mnuImage_SplitCh_HLS;
		private System.Windows.Forms.MenuItem mnuImage_SplitCh_YUV;
		private System.Windows.Forms.MenuItem mnuImage_SplitCh_YIQ;
		private System.Windows.Forms.MenuItem mnuImage_SplitCh_XYZ;
		private System.Windows.Forms.MenuItem mnuImage_SwapCh_BGR;
		private System.Windows.Forms.MenuItem mnuImage_SwapCh_BRG;
		private System.Windows.Forms.MenuItem mnuImage_SwapCh_GBR;
		private System.Windows.Forms.MenuItem mnuImage_SwapCh_GRB;
		private System.Windows.Forms.MenuItem mnuFilter;
		private System.Windows.Forms.MenuItem mnuFilter_Smooth;
		private System.Windows.Forms.MenuItem mnuFilter_GaussianBlur;
		private System.Windows.Forms.MenuItem mnuFilter_Sharpen;
		private System.Windows.Forms.MenuItem mnuFilter_MeanRemoval;
		private System.Windows.Forms.MenuItem mnuFilter_EmbossLaplascian;
		private System.Windows.Forms.MenuItem mnuFilter_EmbossHorzVertical;
		private System.Windows.Forms.MenuItem mnuFilter_EmbossAllDirect;
		private System.Windows.Forms.MenuItem mnuFilter_EmbossLossy;
		private System.Windows.Forms.MenuItem mnuFilter_EdgeDetect;
		private System.Windows.Forms.MenuItem menuItem15;
		private System.Windows.Forms.MenuItem mnuFilter_Mosaic;
		private System.Windows.Forms.MenuItem mnuFilter_Noise;
		private System.Windows.Forms.MenuItem mnuFilter_Dust;
		private System.Windows.Forms.MenuItem mnuFilter_Median;
		private System.Windows.Forms.MenuItem mnuFilter_Despecle;
		private System.Windows.Forms.MenuItem menuItem21;
		private System.Windows.Forms.MenuItem mnuFilter_Matrix;
		private System.Windows.Forms.MenuItem mnuFilter_Table;
		private System.Windows.Forms.MenuItem mnuTests;
		private System.Windows.Forms.MenuItem mnuTest_PixOper;
		private System.Windows.Forms.MenuItem mnuTest_PageDCDraw;
		private System.Windows.Forms.MenuItem mnuTest_PaletteOper;
		private System.Windows.Forms.MenuItem mnuTest_PaletteOper2;
		private System.Windows.Forms.MenuItem mnuTest_OptimizePalette;
		private System.Windows.Forms.MenuItem menuItem4;
		private System.Windows.Forms.MenuItem mnuTest_PlaceFromClip;
		private System.Windows.Forms.MenuItem mnuTest_TileFromClip;
		private System.Windows.Forms.MenuItem mnuTest_BlenFromClip;
		private System.Windows.Forms.MenuItem mnuTest_BFC_Normal;
		private System.Windows.Forms.MenuItem mnuTest_BFC_Multiply;
		private System.Windows.Forms.MenuItem mnuTest_BFC_Screen;
		private System.Windows.Forms.MenuItem mnuTest_BFC_Darken;
		private System.Windows.Forms.MenuItem mnuTest_BFC_ColorDodge;
		private System.Windows.Forms.MenuItem mnuTest_BFC_ColorBurn;
		private System.Windows.Forms.MenuItem mnuTest_BFC_Exclusion;
		private System.Windows.Forms.MenuItem mnuTest_BFC_Overlay;
		private System.Windows.Forms.MenuItem mnuTest_BFC_HardLite;
		private System.Windows.Forms.MenuItem mnuTest_BFC_SoftLite;
		private System.Windows.Forms.MenuItem mnuTest_BFC_XOR;
		private System.Windows.Forms.MenuItem menuItem22;
		private System.Windows.Forms.MenuItem mnuTest_FillColor;
		private System.Windows.Forms.MenuItem mnuTest_FillChannel;
		private System.Windows.Forms.MenuItem mnuTest_InvertChannel;
		private System.Windows.Forms.MenuItem mnuTest_CopyChannel;
		private System.Windows.Forms.MenuItem menuItem10;
		private System.Windows.Forms.MenuItem mnuTest_HBITMAP_Op;
		private System.Windows.Forms.MenuItem mnuHelp;
		private System.Windows.Forms.MenuItem mnuHelp_About;
		private System.Windows.Forms.MenuItem mnuEdit_undo;
		private System.Windows.Forms.MenuItem mnuEdit_Redo;
		private System.Windows.Forms.MenuItem menuItem5;
		private System.Windows.Forms.ToolBarButton tlbbtnUndo;
		private System.Windows.Forms.ToolBarButton tlbbtnRedo;
		private System.Windows.Forms.ToolBarButton tlbbtnSep6;
        private System.Windows.Forms.ToolBarButton tlbbtnCut;
		private System.Windows.Forms.ToolBarButton tlbbtnCopy;
		private System.Windows.Forms.ToolBarButton tlbbtnPaste;
		private System.Windows.Forms.ToolBarButton tlbbtnDelete;
		private System.Windows.Forms.ToolBarButton tlbbtnSep5;
		private System.Windows.Forms.ToolBar tlbHelper;
		private System.Windows.Forms.ToolBarButton tlbbtnActualSize;
		private System.Windows.Forms.ToolBarButton tlbbtnZoomIn;
		private System.Windows.Forms.ToolBarButton tlbbtnZoomOut;
		private System.Windows.Forms.ToolBarButton tlbbtnSep2;
		private System.Windows.Forms.ToolBarButton tlbbtnFullWindow;
		private System.Windows.Forms.ToolBarButton tlbbtnFitWindow;
		private System.Windows.Forms.ToolBarButton tlbbtnZoomedWindow;
		private System.Windows.Forms.ToolBarButton tlbbtnSep3;
		private System.Windows.Forms.ToolBarButton tlbbtnLeftTopPos;
		private System.Windows.Forms.ToolBarButton tlbbtnPlaceInCenter;
		private System.Windows.Forms.ToolBarButton tlbbtnSep4;
		private System.Windows.Forms.ToolBarButton tlbbtnHorzScroll;
		private System.Windows.Forms.ToolBarButton tlbbtnVertScroll;
		private System.Windows.Forms.ToolBarButton tlbbtnAllScroll;

        /// <summary>
        /// Contents of the internal page buffer. DoPaste checks only for CP_None, so cut and copied
        /// pages paste the same way.
        /// </summary>
        enum CP_Method { CP_None, CP_Copy, CP_Cut };
        /// <summary>
        /// The form's own page buffer, separate from the system clipboard. page holds a clone that
        /// is made at cut or copy time.
        /// </summary>
        struct CP_Buffer 
		{
			public AxImagesLib.AxPage page;
			public CP_Method method;
		};

		/// <summary>
		/// Set to CP_None with a null page in frmMain_Load.
		/// </summary>
		private CP_Buffer m_CPBuffer;
        /// <summary>
        /// ActiveX file dialogs placed on the form by the designer. Their PathName is read after
        /// DoModal returns.
        /// </summary>
        private AxAxImagesLib.AxAxOpenDialog AxOpenDialog;
        private AxAxImagesLib.AxAxSaveDialog AxSaveDialog;

		/// <summary>
		/// m_Pages exists before InitializeComponent. The first page and its tab are made in
		/// frmMain_Load, once the image manager exists.
		/// </summary>
		public frmMain()
		{
			m_Pages = new PagesArray();
			InitializeComponent();
		}

		/// <summary>
		/// Disposes the designer container and then the base form.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if( components != null )
					components.Dispose();
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(frmMain));
			this.mnuMain = new System.Windows.Forms.MainMenu();
			this.mnuFile = new System.Windows.Forms.MenuItem();
			this.mnuFile_New = new System.Windows.Forms.MenuItem();
			this.mnuFile_Open = new System.Windows.Forms.MenuItem();
			this.mnuFile_Sep1 = new System.Windows.Forms.MenuItem();
			this.mnuFile_Twain = new System.Windows.Forms.MenuItem();
			this.mnuFile_WIA = new System.Windows.Forms.MenuItem();
			this.mnuFile_Sep2 = new System.Windows.Forms.MenuItem();
			this.mnuFile_SavePage = new System.Windows.Forms.MenuItem();
			this.mnuFile_SaveImage = new System.Windows.Forms.MenuItem();
			this.mnuFile_Sep3 = new System.Windows.Forms.MenuItem();
			this.mnuFile_Exit = new System.Windows.Forms.MenuItem();
			this.mnuEdit = new System.Windows.Forms.MenuItem();
			this.mnuEdit_undo = new System.Windows.Forms.MenuItem();
			this.mnuEdit_Redo = new System.Windows.Forms.MenuItem();
			this.menuItem5 = new System.Windows.Forms.MenuItem();
			this.mnuEdit_Cut = new System.Windows.Forms.MenuItem();
			this.mnuEdit_Copy = new System.Windows.Forms.MenuItem();
			this.mnuEdit_Paste = new System.Windows.Forms.MenuItem();
			this.mnuEdit_Remove = new System.Windows.Forms.MenuItem();
			this.menuItem6 = new System.Windows.Forms.MenuItem();
			this.mnuEdit_CopyToClip = new System.Windows.Forms.MenuItem();
			this.mnuEdit_FromClip = new System.Windows.Forms.MenuItem();
			this.mnuImage = new System.Windows.Forms.MenuItem();
			this.mnuImage_Info = new System.Windows.Forms.MenuItem();
			this.mnuImage_Adjust = new System.Windows.Forms.MenuItem();
			this.mnuImage_Adj_Brightness = new System.Windows.Forms.MenuItem();
			this.mnuImage_Adj_Contrast = new System.Windows.Forms.MenuItem();
			this.mnuImage_Adj_Autocontrast = new System.Windows.Forms.MenuItem();
			this.mnuImage_Adj_GammaCorect = new System.Windows.Forms.MenuItem();
			this.mnuImage_Adj_HLS = new System.Windows.Forms.MenuItem();
			this.mnuImage_Adj_ColorBalance = new System.Windows.Forms.MenuItem();
			this.menuItem1 = new System.Windows.Forms.MenuItem();
			this.mnuImage_Adj_Invert = new System.Windows.Forms.MenuItem();
			this.mnuImage_Adj_Grayscale = new System.Windows.Forms.MenuItem();
			this.mnuImage_Convert = new System.Windows.Forms.MenuItem();
			this.mnuImage_Convert_1Indexed = new System.Windows.Forms.MenuItem();
			this.mnuImage_Convert_8Indexed = new System.Windows.Forms.MenuItem();
			this.mnuImage_Convert_8gray = new System.Windows.Forms.MenuItem();
			this.mnuImage_Convert_8alphaGray = new System.Windows.Forms.MenuItem();
			this.mnuImage_Convert_8rgb = new System.Windows.Forms.MenuItem();
			this.mnuImage_Convert_8alphaRgb = new System.Windows.Forms.MenuItem();
			this.menuItem2 = new System.Windows.Forms.MenuItem();
			this.mnuImage_Crop = new System.Windows.Forms.MenuItem();
			this.mnuImage_Scale = new System.Windows.Forms.MenuItem();
			this.mnuImage_Shear = new System.Windows.Forms.MenuItem();
			this.mnuImage_Deskew = new System.Windows.Forms.MenuItem();
			this.mnuImage_Flip = new System.Windows.Forms.MenuItem();
			this.mnuImage_Flip_Horz = new System.Windows.Forms.MenuItem();
			this.mnuImage_Flip_Vert = new System.Windows.Forms.MenuItem();
			this.mnuImage_Rotate = new System.Windows.Forms.MenuItem();
			this.mnuImage_Rotate_90 = new System.Windows.Forms.MenuItem();
			this.mnuImage_Rotate_180 = new System.Windows.Forms.MenuItem();
			this.mnuImage_Rotate_270 = new System.Windows.Forms.MenuItem();
			this.mnuImage_Rotate_Free = new System.Windows.Forms.MenuItem();
			this.menuItem3 = new System.Windows.Forms.MenuItem();
			this.mnuImage_SplitCh = new System.Windows.Forms.MenuItem();
			this.mnuImage_SplitCh_RGB = new System.Windows.Forms.MenuItem();
			this.mnuImage_SplitCh_HLS = new System.Windows.Forms.MenuItem();
			this.mnuImage_SplitCh_YUV = new System.Windows.Forms.MenuItem();
			this.mnuImage_SplitCh_YIQ = new System.Windows.Forms.MenuItem();
			this.mnuImage_SplitCh_XYZ = new System.Windows.Forms.MenuItem();
			this.mnuImage_SwapCh = new System.Windows.Forms.MenuItem();
			this.mnuImage_SwapCh_BGR = new System.Windows.Forms.MenuItem();
			this.mnuImage_SwapCh_BRG = new System.Windows.Forms.MenuItem();
			this.mnuImage_SwapCh_GBR = new System.Windows.Forms.MenuItem();
			this.mnuImage_SwapCh_GRB = new System.Windows.Forms.MenuItem();
			this.mnuFilter = new System.Windows.Forms.MenuItem();
			this.mnuFilter_Smooth = new System.Windows.Forms.MenuItem();
			this.mnuFilter_GaussianBlur = new System.Windows.Forms.MenuItem();
			this.mnuFilter_Sharpen = new System.Windows.Forms.MenuItem();
			this.mnuFilter_MeanRemoval = new System.Windows.Forms.MenuItem();
			this.mnuFilter_EmbossLaplascian = new System.Windows.Forms.MenuItem();
			this.mnuFilter_EmbossHorzVertical = new System.Windows.Forms.MenuItem();
			this.mnuFilter_EmbossAllDirect = new System.Windows.Forms.MenuItem();
			this.mnuFilter_EmbossLossy = new System.Windows.Forms.MenuItem();
			this.mnuFilter_EdgeDetect = new System.Windows.Forms.MenuItem();
			this.menuItem15 = new System.Windows.Forms.MenuItem();
			this.mnuFilter_Mosaic = new System.Windows.Forms.MenuItem();
			this.mnuFilter_Noise = new System.Windows.Forms.MenuItem();
			this.mnuFilter_Dust = new System.Windows.Forms.MenuItem();
			this.mnuFilter_Median = new System.Windows.Forms.MenuItem();
			this.mnuFilter_Despecle = new System.Windows.Forms.MenuItem();
			this.menuItem21 = new System.Windows.Forms.MenuItem();
			this.mnuFilter_Matrix = new System.Windows.Forms.MenuItem();
			this.mnuFilter_Table = new System.Windows.Forms.MenuItem();
			this.mnuTests = new System.Windows.Forms.MenuItem();
			this.mnuTest_PixOper = new System.Windows.Forms.MenuItem();
			this.mnuTest_PageDCDraw = new System.Windows.Forms.MenuItem();
			this.mnuTest_PaletteOper = new System.Windows.Forms.MenuItem();
			this.mnuTest_PaletteOper2 = new System.Windows.Forms.MenuItem();
			this.mnuTest_OptimizePalette = new System.Windows.Forms.MenuItem();
			this.menuItem4 = new System.Windows.Forms.MenuItem();
			this.mnuTest_PlaceFromClip = new System.Windows.Forms.MenuItem();
			this.mnuTest_TileFromClip = new System.Windows.Forms.MenuItem();
			this.mnuTest_BlenFromClip = new System.Windows.Forms.MenuItem();
			this.mnuTest_BFC_Normal = new System.Windows.Forms.MenuItem();
			this.mnuTest_BFC_Multiply = new System.Windows.Forms.MenuItem();
			this.mnuTest_BFC_Screen = new System.Windows.Forms.MenuItem();
			this.mnuTest_BFC_Darken = new System.Windows.Forms.MenuItem();
			this.mnuTest_BFC_ColorDodge = new System.Windows.Forms.MenuItem();
			this.mnuTest_BFC_ColorBurn = new System.Windows.Forms.MenuItem();
			this.mnuTest_BFC_Exclusion = new System.Windows.Forms.MenuItem();
			this.mnuTest_BFC_Overlay = new System.Windows.Forms.MenuItem();
			this.mnuTest_BFC_HardLite = new System.Windows.Forms.MenuItem();
			this.mnuTest_BFC_SoftLite = new System.Windows.Forms.MenuItem();
			this.mnuTest_BFC_XOR = new System.Windows.Forms.MenuItem();
			this.menuItem22 = new System.Windows.Forms.MenuItem();
			this.mnuTest_FillColor = new System.Windows.Forms.MenuItem();
			this.mnuTest_FillChannel = new System.Windows.Forms.MenuItem();
			this.mnuTest_InvertChannel = new System.Windows.Forms.MenuItem();
			this.mnuTest_CopyChannel = new System.Windows.Forms.MenuItem();
			this.menuItem10 = new System.Windows.Forms.MenuItem();
			this.mnuTest_HBITMAP_Op = new System.Windows.Forms.MenuItem();
			this.mnuHelp = new System.Windows.Forms.MenuItem();
			this.mnuHelp_About = new System.Windows.Forms.MenuItem();
			this.tlbMain = new System.Windows.Forms.ToolBar();
			this.tlbbtnFileNew = new System.Windows.Forms.ToolBarButton();
			this.tlbbtnFileOpen = new System.Windows.Forms.ToolBarButton();
			this.tlbbtnFileSave = new System.Windows.Forms.ToolBarButton();
			this.tlbbtnSep1 = new System.Windows.Forms.ToolBarButton();
			this.tlbbtnUndo = new System.Windows.Forms.ToolBarButton();
			this.tlbbtnRedo = new System.Windows.Forms.ToolBarButton();
			this.tlbbtnSep5 = new System.Windows.Forms.ToolBarButton();
			this.tlbbtnCut = new System.Windows.Forms.ToolBarButton();
			this.tlbbtnCopy = new System.Windows.Forms.ToolBarButton();
			this.tlbbtnPaste = new System.Windows.Forms.ToolBarButton();
			this.tlbbtnDelete = new System.Windows.Forms.ToolBarButton();
			this.tlbbtnSep6 = new System.Windows.Forms.ToolBarButton();
			this.tlbbtnAbout = new System.Windows.Forms.ToolBarButton();
			this.imgList = new System.Windows.Forms.ImageList(this.components);
			this.tabControl = new System.Windows.Forms.TabControl();
			this.imgListHelper = new System.Windows.Forms.ImageList(this.components);
			this.statusBar = new System.Windows.Forms.StatusBar();
			this.tlbHelper = new System.Windows.Forms.ToolBar();
			this.tlbbtnActualSize = new System.Windows.Forms.ToolBarButton();
			this.tlbbtnZoomIn = new System.Windows.Forms.ToolBarButton();
			this.tlbbtnZoomOut = new System.Windows.Forms.ToolBarButton();
			this.tlbbtnSep2 = new System.Windows.Forms.ToolBarButton();
			this.tlbbtnFullWindow = new System.Windows.Forms.ToolBarButton();
			this.tlbbtnFitWindow = new System.Windows.Forms.ToolBarButton();
			this.tlbbtnZoomedWindow = new System.Windows.Forms.ToolBarButton();
			this.tlbbtnSep3 = new System.Windows.Forms.ToolBarButton();
			this.tlbbtnLeftTopPos = new System.Windows.Forms.ToolBarButton();
			this.tlbbtnPlaceInCenter = new System.Windows.Forms.ToolBarButton();
			this.tlbbtnSep4 = new System.Windows.Forms.ToolBarButton();
			this.tlbbtnHorzScroll = new System.Windows.Forms.ToolBarButton();
			this.tlbbtnVertScroll = new System.Windows.Forms.ToolBarButton();
			this.tlbbtnAllScroll = new System.Windows.Forms.ToolBarButton();
			this.AxOpenDialog = new AxAxImagesLib.AxAxOpenDialog();
			this.AxSaveDialog = new AxAxImagesLib.AxAxSaveDialog();
			((System.ComponentModel.ISupportInitialize)(this.AxOpenDialog)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.AxSaveDialog)).BeginInit();
			this.SuspendLayout();
			// 
			// mnuMain
			// 
			this.mnuMain.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					this.mnuFile,
																					this.mnuEdit,
																					this.mnuImage,
																					this.mnuFilter,
																					this.mnuTests,
																					this.mnuHelp});
			// 
			// mnuFile
			// 
			this.mnuFile.Index = 0;
			this.mnuFile.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					this.mnuFile_New,
																					this.mnuFile_Open,
																					this.mnuFile_Sep1,
																					this.mnuFile_Twain,
																					this.mnuFile_WIA,
																					this.mnuFile_Sep2,
																					this.mnuFile_SavePage,
																					this.mnuFile_SaveImage,
																					this.mnuFile_Sep3,
																					this.mnuFile_Exit});
			this.mnuFile.Text = "&File";
			this.mnuFile.Select += new System.EventHandler(this.mnuFile_Select);
			// 
			// mnuFile_New
			// 
			this.mnuFile_New.Index = 0;
			this.mnuFile_New.Text = "New";
			this.mnuFile_New.Click += new System.EventHandler(this.mnuFile_New_Click);
			// 
			// mnuFile_Open
			// 
			this.mnuFile_Open.Index = 1;
			this.mnuFile_Open.Text = "Open";
			this.mnuFile_Open.Click += new System.EventHandler(this.mnuFile_Open_Click);
			// 
			// mnuFile_Sep1
			// 
			this.mnuFile_Sep1.Index = 2;
			this.mnuFile_Sep1.Text = "-";
			// 
			// mnuFile_Twain
			// 
			this.mnuFile_Twain.Index = 3;
			this.mnuFile_Twain.Text = "Aquire via Twain";
			this.mnuFile_Twain.Click += new System.EventHandler(this.mnuFile_Twain_Click);
			// 
			// mnuFile_WIA
			// 
			this.mnuFile_WIA.Index = 4;
			this.mnuFile_WIA.Text = "Aquire via WIA";
			this.mnuFile_WIA.Click += new System.EventHandler(this.mnuFile_WIA_Click);
			// 
			// mnuFile_Sep2
			// 
			this.mnuFile_Sep2.Index = 5;
			this.mnuFile_Sep2.Text = "-";
			// 
			// mnuFile_SavePage
			// 
			this.mnuFile_SavePage.Index = 6;
			this.mnuFile_SavePage.Text = "Save page as...";
			this.mnuFile_SavePage.Click += new System.EventHandler(this.mnuFile_SavePage_Click);
			// 
			// mnuFile_SaveImage
			// 
			this.mnuFile_SaveImage.Index = 7;
			this.mnuFile_SaveImage.Text = "Save image as...";
			this.mnuFile_SaveImage.Click += new System.EventHandler(this.mnuFile_SaveImage_Click);
			// 
			// mnuFile_Sep3
			// 
			this.mnuFile_Sep3.Index = 8;
			this.mnuFile_Sep3.Text = "-";
			// 
			// mnuFile_Exit
			// 
			this.mnuFile_Exit.Index = 9;
			this.mnuFile_Exit.Text = "Exit";
			this.mnuFile_Exit.Click += new System.EventHandler(this.mnuFile_Exit_Click);
			// 
			// mnuEdit
			// 
			this.mnuEdit.Index = 1;
			this.mnuEdit.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					this.mnuEdit_undo,
																					this.mnuEdit_Redo,
																					this.menuItem5,
																					this.mnuEdit_Cut,
																					this.mnuEdit_Copy,
																					this.mnuEdit_Paste,
																					this.mnuEdit_Remove,
																					this.menuItem6,
																					this.mnuEdit_CopyToClip,
																					this.mnuEdit_FromClip});
			this.mnuEdit.Text = "&Edit";
			this.mnuEdit.Select += new System.EventHandler(this.mnuEdit_Select);
			// 
			// mnuEdit_undo
			// 
			this.mnuEdit_undo.Index = 0;
			this.mnuEdit_undo.Text = "Undo";
			this.mnuEdit_undo.Click += new System.EventHandler(this.mnuEdit_undo_Click);
			// 
			// mnuEdit_Redo
			// 
			this.mnuEdit_Redo.Index = 1;
			this.mnuEdit_Redo.Text = "Redo";
			this.mnuEdit_Redo.Click += new System.EventHandler(this.mnuEdit_Redo_Click);
			// 
			// menuItem5
			// 
			this.menuItem5.Index = 2;
			this.menuItem5.Text = "-";
			// 
			// mnuEdit_Cut
			// 
			this.mnuEdit_Cut.Index = 3;
			this.mnuEdit_Cut.Text = "Cut page";
			this.mnuEdit_Cut.Click += new System.EventHandler(this.mnuEdit_Cut_Click);
			// 
			// mnuEdit_Copy
			// 
			this.mnuEdit_Copy.Index = 4;
			this.mnuEdit_Copy.Text = "Copy page";
			this.mnuEdit_Copy.Click += new System.EventHandler(this.mnuEdit_Copy_Click);
			// 
			// mnuEdit_Paste
			// 
			this.mnuEdit_Paste.Index = 5;
			this.mnuEdit_Paste.Text = "Paste page";
			this.mnuEdit_Paste.Click += new System.EventHandler(this.mnuEdit_Paste_Click);
			// 
			// mnuEdit_Remove
			// 
			this.mnuEdit_Remove.Index = 6;
			this.mnuEdit_Remove.Text = "Remove page";
			this.mnuEdit_Remove.Click += new System.EventHandler(this.mnuEdit_Remove_Click);
			// 
			// menuItem6
			// 
			this.menuItem6.Index = 7;
			this.menuItem6.Text = "-";
			// 
			// mnuEdit_CopyToClip
			// 
			this.mnuEdit_CopyToClip.Index = 8;
			this.mnuEdit_CopyToClip.Text = "Copy Page to clipboard";
			this.mnuEdit_CopyToClip.Click += new System.EventHandler(this.mnuEdit_CopyToClip_Click);
			// 
			// mnuEdit_FromClip
			// 
			this.mnuEdit_FromClip.Index = 9;
			this.mnuEdit_FromClip.Text = "Create Page from clipboard";
			this.mnuEdit_FromClip.Click += new System.EventHandler(this.mnuEdit_FromClip_Click);
			// 
			// mnuImage
			// 
			this.mnuImage.Index = 2;
			this.mnuImage.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					  this.mnuImage_Info,
																					  this.mnuImage_Adjust,
																					  this.mnuImage_Convert,
																					  this.menuItem2,
																					  this.mnuImage_Crop,
																					  this.mnuImage_Scale,
																					  this.mnuImage_Shear,
																					  this.mnuImage_Deskew,
																					  this.mnuImage_Flip,
																					  this.mnuImage_Rotate,
																					  this.menuItem3,
																					  this.mnuImage_SplitCh,
																					  this.mnuImage_SwapCh});
			this.mnuImage.Text = "&Image";
			this.mnuImage.Select += new System.EventHandler(this.mnuImage_Select);
			// 
			// mnuImage_Info
			// 
			this.mnuImage_Info.Index = 0;
			this.mnuImage_Info.Text = "Info...";
			this.mnuImage_Info.Click += new System.EventHandler(this.mnuImage_Info_Click);
			// 
			// mnuImage_Adjust
			// 
			this.mnuImage_Adjust.Index = 1;
			this.mnuImage_Adjust.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																							 this.mnuImage_Adj_Brightness,
																							 this.mnuImage_Adj_Contrast,
																							 this.mnuImage_Adj_Autocontrast,
																							 this.mnuImage_Adj_GammaCorect,
																							 this.mnuImage_Adj_HLS,
																							 this.mnuImage_Adj_ColorBalance,
																							 this.menuItem1,
																							 this.mnuImage_Adj_Invert,
																							 this.mnuImage_Adj_Grayscale});
			this.mnuImage_Adjust.Text = "Adjustments";
			// 
			// mnuImage_Adj_Brightness
			// 
			this.mnuImage_Adj_Brightness.Index = 0;
			this.mnuImage_Adj_Brightness.Text = "Brightness";
			this.mnuImage_Adj_Brightness.Click += new System.EventHandler(this.mnuImage_Adj_Brightness_Click);
			// 
			// mnuImage_Adj_Contrast
			// 
			this.mnuImage_Adj_Contrast.Index = 1;
			this.mnuImage_Adj_Contrast.Text = "Contrast";
			this.mnuImage_Adj_Contrast.Click += new System.EventHandler(this.mnuImage_Adj_Contrast_Click);
			// 
			// mnuImage_Adj_Autocontrast
			// 
			this.mnuImage_Adj_Autocontrast.Index = 2;
			this.mnuImage_Adj_Autocontrast.Text = "Autocontrast";
			this.mnuImage_Adj_Autocontrast.Click += new System.EventHandler(this.mnuImage_Adj_Autocontrast_Click);
			// 
			// mnuImage_Adj_GammaCorect
			// 
			this.mnuImage_Adj_GammaCorect.Index = 3;
			this.mnuImage_Adj_GammaCorect.Text = "Gamma Correction";
			this.mnuImage_Adj_GammaCorect.Click += new System.EventHandler(this.mnuImage_Adj_GammaCorect_Click);
			// 
			// mnuImage_Adj_HLS
			// 
			this.mnuImage_Adj_HLS.Index = 4;
			this.mnuImage_Adj_HLS.Text = "Adjust HLS";
			this.mnuImage_Adj_HLS.Click += new System.EventHandler(this.mnuImage_Adj_HLS_Click);
			// 
			// mnuImage_Adj_ColorBalance
			// 
			this.mnuImage_Adj_ColorBalance.Index = 5;
			this.mnuImage_Adj_ColorBalance.Text = "Color Balance";
			this.mnuImage_Adj_ColorBalance.Click += new System.EventHandler(this.mnuImage_Adj_ColorBalance_Click);
			// 
			// menuItem1
			// 
			this.menuItem1.Index = 6;
			this.menuItem1.Text = "-";
			// 
			// mnuImage_Adj_Invert
			// 
			this.mnuImage_Adj_Invert.Index = 7;
			this.mnuImage_Adj_Invert.Text = "Invert";
			this.mnuImage_Adj_Invert.Click += new System.EventHandler(this.mnuImage_Adj_Invert_Click);
			// 
			// mnuImage_Adj_Grayscale
			// 
			this.mnuImage_Adj_Grayscale.Index = 8;
			this.mnuImage_Adj_Grayscale.Text = "Grayscale";
			this.mnuImage_Adj_Grayscale.Click += new System.EventHandler(this.mnuImage_Adj_Grayscale_Click);
			// 
			// mnuImage_Convert
			// 
			this.mnuImage_Convert.Index = 2;
			this.mnuImage_Convert.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																							 this.mnuImage_Convert_1Indexed,
																							 this.mnuImage_Convert_8Indexed,
																							 this.mnuImage_Convert_8gray,
																							 this.mnuImage_Convert_8alphaGray,
																							 this.mnuImage_Convert_8rgb,
																							 this.mnuImage_Convert_8alphaRgb});
			this.mnuImage_Convert.Text = "Convert To";
			this.mnuImage_Convert.Select += new System.EventHandler(this.mnuImage_Convert_Select);
			// 
			// mnuImage_Convert_1Indexed
			// 
			this.mnuImage_Convert_1Indexed.Index = 0;
			this.mnuImage_Convert_1Indexed.Text = "1 bpp indexed";
			this.mnuImage_Convert_1Indexed.Click += new System.EventHandler(this.mnuImage_Convert_1Indexed_Click);
			// 
			// mnuImage_Convert_8Indexed
			// 
			this.mnuImage_Convert_8Indexed.Index = 1;
			this.mnuImage_Convert_8Indexed.Text = "8 indexed";
			this.mnuImage_Convert_8Indexed.Click += new System.EventHandler(this.mnuImage_Convert_8Indexed_Click);
			// 
			// mnuImage_Convert_8gray
			// 
			this.mnuImage_Convert_8gray.Index = 2;
			this.mnuImage_Convert_8gray.Text = "8 gray";
			this.mnuImage_Convert_8gray.Click += new System.EventHandler(this.mnuImage_Convert_8gray_Click);
			// 
			// mnuImage_Convert_8alphaGray
			// 
			this.mnuImage_Convert_8alphaGray.Index = 3;
			this.mnuImage_Convert_8alphaGray.Text = "8 alpha gray";
			this.mnuImage_Convert_8alphaGray.Click += new System.EventHandler(this.mnuImage_Convert_8alphaGray_Click);
			// 
			// mnuImage_Convert_8rgb
			// 
			this.mnuImage_Convert_8rgb.Index = 4;
			this.mnuImage_Convert_8rgb.Text = "8 rgb";
			this.mnuImage_Convert_8rgb.Click += new System.EventHandler(this.mnuImage_Convert_8rgb_Click);
			// 
			// mnuImage_Convert_8alphaRgb
			// 
			this.mnuImage_Convert_8alphaRgb.Index = 5;
			this.mnuImage_Convert_8alphaRgb.Text = "8 alpha rgb";
			this.mnuImage_Convert_8alphaRgb.Click += new System.EventHandler(this.mnuImage_Convert_8alphaRgb_Click);
			// 
			// menuItem2
			// 
			this.menuItem2.Index = 3;
			this.menuItem2.Text = "-";
			// 
			// mnuImage_Crop
			// 
			this.mnuImage_Crop.Index = 4;
			this.mnuImage_Crop.Text = "Crop";
			this.mnuImage_Crop.Click += new System.EventHandler(this.mnuImage_Crop_Click);
			// 
			// mnuImage_Scale
			// 
			this.mnuImage_Scale.Index = 5;
			this.mnuImage_Scale.Text = "Scale";
			this.mnuImage_Scale.Click += new System.EventHandler(this.mnuImage_Scale_Click);
			// 
			// mnuImage_Shear
			// 
			this.mnuImage_Shear.Index = 6;
			this.mnuImage_Shear.Text = "Shear";
			this.mnuImage_Shear.Click += new System.EventHandler(this.mnuImage_Shear_Click);
			// 
			// mnuImage_Deskew
			// 
			this.mnuImage_Deskew.Index = 7;
			this.mnuImage_Deskew.Text = "Deskew";
			this.mnuImage_Deskew.Click += new System.EventHandler(this.mnuImage_Deskew_Click);
			// 
			// mnuImage_Flip
			// 
			this.mnuImage_Flip.Index = 8;
			this.mnuImage_Flip.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																						  this.mnuImage_Flip_Horz,
																						  this.mnuImage_Flip_Vert});
			this.mnuImage_Flip.Text = "Flip";
			// 
			// mnuImage_Flip_Horz
			// 
			this.mnuImage_Flip_Horz.Index = 0;
			this.mnuImage_Flip_Horz.Text = "Horizontal";
			this.mnuImage_Flip_Horz.Click += new System.EventHandler(this.mnuImage_Flip_Horz_Click);
			// 
			// mnuImage_Flip_Vert
			// 
			this.mnuImage_Flip_Vert.Index = 1;
			this.mnuImage_Flip_Vert.Text = "Vertical";
			this.mnuImage_Flip_Vert.Click += new System.EventHandler(this.mnuImage_Flip_Vert_Click);
			// 
			// mnuImage_Rotate
			// 
			this.mnuImage_Rotate.Index = 9;
			this.mnuImage_Rotate.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																							 this.mnuImage_Rotate_90,
																							 this.mnuImage_Rotate_180,
																							 this.mnuImage_Rotate_270,
																							 this.mnuImage_Rotate_Free});
			this.mnuImage_Rotate.Text = "Rotate";
			// 
			// mnuImage_Rotate_90
			// 
			this.mnuImage_Rotate_90.Index = 0;
			this.mnuImage_Rotate_90.Text = "90 CW";
			this.mnuImage_Rotate_90.Click += new System.EventHandler(this.mnuImage_Rotate_90_Click);
			// 
			// mnuImage_Rotate_180
			// 
			this.mnuImage_Rotate_180.Index = 1;
			this.mnuImage_Rotate_180.Text = "180";
			this.mnuImage_Rotate_180.Click += new System.EventHandler(this.mnuImage_Rotate_180_Click);
			// 
			// mnuImage_Rotate_270
			// 
			this.mnuImage_Rotate_270.Index = 2;
			this.mnuImage_Rotate_270.Text = "270 CW";
			this.mnuImage_Rotate_270.Click += new System.EventHandler(this.mnuImage_Rotate_270_Click);
			// 
			// mnuImage_Rotate_Free
			// 
			this.mnuImage_Rotate_Free.Index = 3;
			this.mnuImage_Rotate_Free.Text = "Free rotate";
			this.mnuImage_Rotate_Free.Click += new System.EventHandler(this.mnuImage_Rotate_Free_Click);
			// 
			// menuItem3
			// 
			this.menuItem3.Index = 10;
			this.menuItem3.Text = "-";
			// 
			// mnuImage_SplitCh
			// 
			this.mnuImage_SplitCh.Index = 11;
			this.mnuImage_SplitCh.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																							  this.mnuImage_SplitCh_RGB,
																							  this.mnuImage_SplitCh_HLS,
																							  this.mnuImage_SplitCh_YUV,
																							  this.mnuImage_SplitCh_YIQ,
																							  this.mnuImage_SplitCh_XYZ});
			this.mnuImage_SplitCh.Text = "Split channels";
			// 
			// mnuImage_SplitCh_RGB
			// 
			this.mnuImage_SplitCh_RGB.Index = 0;
			this.mnuImage_SplitCh_RGB.Text = "RGB";
			this.mnuImage_SplitCh_RGB.Click += new System.EventHandler(this.mnuImage_SplitCh_RGB_Click);
			// 
			// mnuImage_SplitCh_HLS
			// 
			this.mnuImage_SplitCh_HLS.Index = 1;
			this.mnuImage_SplitCh_HLS.Text = "HLS";
			this.mnuImage_SplitCh_HLS.Click += new System.EventHandler(this.mnuImage_SplitCh_HLS_Click);
			// 
			// mnuImage_SplitCh_YUV
			// 
			this.mnuImage_SplitCh_YUV.Index = 2;
			this.mnuImage_SplitCh_YUV.Text = "YUV";
			this.mnuImage_SplitCh_YUV.Click += new System.EventHandler(this.mnuImage_SplitCh_YUV_Click);
			// 
			// mnuImage_SplitCh_YIQ
			// 
			this.mnuImage_SplitCh_YIQ.Index = 3;
			this.mnuImage_SplitCh_YIQ.Text = "YIQ";
			this.mnuImage_SplitCh_YIQ.Click += new System.EventHandler(this.mnuImage_SplitCh_YIQ_Click);
			// 
			// mnuImage_SplitCh_XYZ
			// 
			this.mnuImage_SplitCh_XYZ.Index = 4;
			this.mnuImage_SplitCh_XYZ.Text = "XYZ";
			this.mnuImage_SplitCh_XYZ.Click += new System.EventHandler(this.mnuImage_SplitCh_XYZ_Click);
			// 
			// mnuImage_SwapCh
			// 
			this.mnuImage_SwapCh.Index = 12;
			this.mnuImage_SwapCh.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																							 this.mnuImage_SwapCh_BGR,
																							 this.mnuImage_SwapCh_BRG,
																							 this.mnuImage_SwapCh_GBR,
																							 this.mnuImage_SwapCh_GRB});
			this.mnuImage_SwapCh.Text = "Swap channels";
			// 
			// mnuImage_SwapCh_BGR
			// 
			this.mnuImage_SwapCh_BGR.Index = 0;
			this.mnuImage_SwapCh_BGR.Text = "BGR";
			this.mnuImage_SwapCh_BGR.Click += new System.EventHandler(this.mnuImage_SwapCh_BGR_Click);
			// 
			// mnuImage_SwapCh_BRG
			// 
			this.mnuImage_SwapCh_BRG.Index = 1;
			this.mnuImage_SwapCh_BRG.Text = "BRG";
			this.mnuImage_SwapCh_BRG.Click += new System.EventHandler(this.mnuImage_SwapCh_BRG_Click);
			// 
			// mnuImage_SwapCh_GBR
			// 
			this.mnuImage_SwapCh_GBR.Index = 2;
			this.mnuImage_SwapCh_GBR.Text = "GBR";
			this.mnuImage_SwapCh_GBR.Click += new System.EventHandler(this.mnuImage_SwapCh_GBR_Click);
			// 
			// mnuImage_SwapCh_GRB
			// 
			this.mnuImage_SwapCh_GRB.Index = 3;
			this.mnuImage_SwapCh_GRB.Text = "GRB";
			this.mnuImage_SwapCh_GRB.Click += new System.EventHandler(this.mnuImage_SwapCh_GRB_Click);
			// 
			// mnuFilter
			// 
			this.mnuFilter.Index = 3;
			this.mnuFilter.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					   this.mnuFilter_Smooth,
																					   this.mnuFilter_GaussianBlur,
																					   this.mnuFilter_Sharpen,
																					   this.mnuFilter_MeanRemoval,
																					   this.mnuFilter_EmbossLaplascian,
																					   this.mnuFilter_EmbossHorzVertical,
																					   this.mnuFilter_EmbossAllDirect,
																					   this.mnuFilter_EmbossLossy,
																					   this.mnuFilter_EdgeDetect,
																					   this.menuItem15,
																					   this.mnuFilter_Mosaic,
																					   this.mnuFilter_Noise,
																					   this.mnuFilter_Dust,
																					   this.mnuFilter_Median,
																					   this.mnuFilter_Despecle,
																					   this.menuItem21,
																					   this.mnuFilter_Matrix,
																					   this.mnuFilter_Table});
			this.mnuFilter.Text = "&Filter";
			this.mnuFilter.Select += new System.EventHandler(this.mnuFilter_Select);
			// 
			// mnuFilter_Smooth
			// 
			this.mnuFilter_Smooth.Index = 0;
			this.mnuFilter_Smooth.Text = "Smooth";
			this.mnuFilter_Smooth.Click += new System.EventHandler(this.mnuFilter_Smooth_Click);
			// 
			// mnuFilter_GaussianBlur
			// 
			this.mnuFilter_GaussianBlur.Index = 1;
			this.mnuFilter_GaussianBlur.Text = "Gaussian Blur";
			this.mnuFilter_GaussianBlur.Click += new System.EventHandler(this.mnuFilter_GaussianBlur_Click);
			// 
			// mnuFilter_Sharpen
			// 
			this.mnuFilter_Sharpen.Index = 2;
			this.mnuFilter_Sharpen.Text = "Sharpen";
			this.mnuFilter_Sharpen.Click += new System.EventHandler(this.mnuFilter_Sharpen_Click);
			// 
			// mnuFilter_MeanRemoval
			// 
			this.mnuFilter_MeanRemoval.Index = 3;
			this.mnuFilter_MeanRemoval.Text = "Mean Removal";
			this.mnuFilter_MeanRemoval.Click += new System.EventHandler(this.mnuFilter_MeanRemoval_Click);
			// 
			// mnuFilter_EmbossLaplascian
			// 
			this.mnuFilter_EmbossLaplascian.Index = 4;
			this.mnuFilter_EmbossLaplascian.Text = "Emboss Laplascian";
			this.mnuFilter_EmbossLaplascian.Click += new System.EventHandler(this.mnuFilter_EmbossLaplascian_Click);
			// 
			// mnuFilter_EmbossHorzVertical
			// 
			this.mnuFilter_EmbossHorzVertical.Index = 5;
			this.mnuFilter_EmbossHorzVertical.Text = "Emboss Horz-Vertical";
			this.mnuFilter_EmbossHorzVertical.Click += new System.EventHandler(this.mnuFilter_EmbossHorzVertical_Click);
			// 
			// mnuFilter_EmbossAllDirect
			// 
			this.mnuFilter_EmbossAllDirect.Index = 6;
			this.mnuFilter_EmbossAllDirect.Text = "Emboss All Directions";
			this.mnuFilter_EmbossAllDirect.Click += new System.EventHandler(this.mnuFilter_EmbossAllDirect_Click);
			// 
			// mnuFilter_EmbossLossy
			// 
			this.mnuFilter_EmbossLossy.Index = 7;
			this.mnuFilter_EmbossLossy.Text = "Emboss Lossy";
			this.mnuFilter_EmbossLossy.Click += new System.EventHandler(this.mnuFilter_EmbossLossy_Click);
			// 
			// mnuFilter_EdgeDetect
			// 
			this.mnuFilter_EdgeDetect.Index = 8;
			this.mnuFilter_EdgeDetect.Text = "Edge Detect";
			this.mnuFilter_EdgeDetect.Click += new System.EventHandler(this.mnuFilter_EdgeDetect_Click);
			// 
			// menuItem15
			// 
			this.menuItem15.Index = 9;
			this.menuItem15.Text = "-";
			// 
			// mnuFilter_Mosaic
			// 
			this.mnuFilter_Mosaic.Index = 10;
			this.mnuFilter_Mosaic.Text = "Mosaic";
			this.mnuFilter_Mosaic.Click += new System.EventHandler(this.mnuFilter_Mosaic_Click);
			// 
			// mnuFilter_Noise
			// 
			this.mnuFilter_Noise.Index = 11;
			this.mnuFilter_Noise.Text = "Noise";
			this.mnuFilter_Noise.Click += new System.EventHandler(this.mnuFilter_Noise_Click);
			// 
			// mnuFilter_Dust
			// 
			this.mnuFilter_Dust.Index = 12;
			this.mnuFilter_Dust.Text = "Dust && Scratch";
			this.mnuFilter_Dust.Click += new System.EventHandler(this.mnuFilter_Dust_Click);
			// 
			// mnuFilter_Median
			// 
			this.mnuFilter_Median.Index = 13;
			this.mnuFilter_Median.Text = "Median";
			this.mnuFilter_Median.Click += new System.EventHandler(this.mnuFilter_Median_Click);
			// 
			// mnuFilter_Despecle
			// 
			this.mnuFilter_Despecle.Index = 14;
			this.mnuFilter_Despecle.Text = "Despecle";
			this.mnuFilter_Despecle.Click += new System.EventHandler(this.mnuFilter_Despecle_Click);
			// 
			// menuItem21
			// 
			this.menuItem21.Index = 15;
			this.menuItem21.Text = "-";
			// 
			// mnuFilter_Matrix
			// 
			this.mnuFilter_Matrix.Index = 16;
			this.mnuFilter_Matrix.Text = "Matrix";
			this.mnuFilter_Matrix.Click += new System.EventHandler(this.mnuFilter_Matrix_Click);
			// 
			// mnuFilter_Table
			// 
			this.mnuFilter_Table.Index = 17;
			this.mnuFilter_Table.Text = "Table";
			this.mnuFilter_Table.Click += new System.EventHandler(this.mnuFilter_Table_Click);
			// 
			// mnuTests
			// 
			this.mnuTests.Index = 4;
			this.mnuTests.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					 this.mnuTest_PixOper,
																					 this.mnuTest_PageDCDraw,
																					 this.mnuTest_PaletteOper,
																					 this.mnuTest_PaletteOper2,
																					 this.mnuTest_OptimizePalette,
																					 this.menuItem4,
																					 this.mnuTest_PlaceFromClip,
																					 this.mnuTest_TileFromClip,
																					 this.mnuTest_BlenFromClip,
																					 this.menuItem22,
																					 this.mnuTest_FillColor,
																					 this.mnuTest_FillChannel,
																					 this.mnuTest_InvertChannel,
																					 this.mnuTest_CopyChannel,
																					 this.menuItem10,
																					 this.mnuTest_HBITMAP_Op});
			this.mnuTests.Text = "&Tests";
			this.mnuTests.Select += new System.EventHandler(this.mnuTests_Select);
			// 
			// mnuTest_PixOper
			// 
			this.mnuTest_PixOper.Index = 0;
			this.mnuTest_PixOper.Text = "Pixel operations";
			this.mnuTest_PixOper.Click += new System.EventHandler(this.mnuTest_PixOper_Click);
			// 
			// mnuTest_PageDCDraw
			// 
			this.mnuTest_PageDCDraw.Index = 1;
			this.mnuTest_PageDCDraw.Text = "Page DC drawing";
			this.mnuTest_PageDCDraw.Click += new System.EventHandler(this.mnuTest_PageDCDraw_Click);
			// 
			// mnuTest_PaletteOper
			// 
			this.mnuTest_PaletteOper.Index = 2;
			this.mnuTest_PaletteOper.Text = "Palette operation";
			this.mnuTest_PaletteOper.Click += new System.EventHandler(this.mnuTest_PaletteOper_Click);
			// 
			// mnuTest_PaletteOper2
			// 
			this.mnuTest_PaletteOper2.Index = 3;
			this.mnuTest_PaletteOper2.Text = "Palette operation2";
			this.mnuTest_PaletteOper2.Click += new System.EventHandler(this.mnuTest_PaletteOper2_Click);
			// 
			// mnuTest_OptimizePalette
			// 
			this.mnuTest_OptimizePalette.Index = 4;
			this.mnuTest_OptimizePalette.Text = "Optimize palette";
			this.mnuTest_OptimizePalette.Click += new System.EventHandler(this.mnuTest_OptimizePalette_Click);
			// 
			// menuItem4
			// 
			this.menuItem4.Index = 5;
			this.menuItem4.Text = "-";
			// 
			// mnuTest_PlaceFromClip
			// 
			this.mnuTest_PlaceFromClip.Index = 6;
			this.mnuTest_PlaceFromClip.Text = "Place from clipboard";
			this.mnuTest_PlaceFromClip.Click += new System.EventHandler(this.mnuTest_PlaceFromClip_Click);
			// 
			// mnuTest_TileFromClip
			// 
			this.mnuTest_TileFromClip.Index = 7;
			this.mnuTest_TileFromClip.Text = "Tile from clipboard";
			this.mnuTest_TileFromClip.Click += new System.EventHandler(this.mnuTest_TileFromClip_Click);
			// 
			// mnuTest_BlenFromClip
			// 
			this.mnuTest_BlenFromClip.Index = 8;
			this.mnuTest_BlenFromClip.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																								  this.mnuTest_BFC_Normal,
																								  this.mnuTest_BFC_Multiply,
																								  this.mnuTest_BFC_Screen,
																								  this.mnuTest_BFC_Darken,
																								  this.mnuTest_BFC_ColorDodge,
																								  this.mnuTest_BFC_ColorBurn,
																								  this.mnuTest_BFC_Exclusion,
																								  this.mnuTest_BFC_Overlay,
																								  this.mnuTest_BFC_HardLite,
																								  this.mnuTest_BFC_SoftLite,
																								  this.mnuTest_BFC_XOR});
			this.mnuTest_BlenFromClip.Text = "Blend from clipboard";
			// 
			// mnuTest_BFC_Normal
			// 
			this.mnuTest_BFC_Normal.Index = 0;
			this.mnuTest_BFC_Normal.Text = "Normal";
			this.mnuTest_BFC_Normal.Click += new System.EventHandler(this.mnuTest_BFC_Normal_Click);
			// 
			// mnuTest_BFC_Multiply
			// 
			this.mnuTest_BFC_Multiply.Index = 1;
			this.mnuTest_BFC_Multiply.Text = "Multiply";
			this.mnuTest_BFC_Multiply.Click += new System.EventHandler(this.mnuTest_BFC_Multiply_Click);
			// 
			// mnuTest_BFC_Screen
			// 
			this.mnuTest_BFC_Screen.Index = 2;
			this.mnuTest_BFC_Screen.Text = "Screen";
			this.mnuTest_BFC_Screen.Click += new System.EventHandler(this.mnuTest_BFC_Screen_Click);
			// 
			// mnuTest_BFC_Darken
			// 
			this.mnuTest_BFC_Darken.Index = 3;
			this.mnuTest_BFC_Darken.Text = "Darken";
			this.mnuTest_BFC_Darken.Click += new System.EventHandler(this.mnuTest_BFC_Darken_Click);
			// 
			// mnuTest_BFC_ColorDodge
			// 
			this.mnuTest_BFC_ColorDodge.Index = 4;
			this.mnuTest_BFC_ColorDodge.Text = "Color Dodge";
			this.mnuTest_BFC_ColorDodge.Click += new System.EventHandler(this.mnuTest_BFC_ColorDodge_Click);
			// 
			// mnuTest_BFC_ColorBurn
			// 
			this.mnuTest_BFC_ColorBurn.Index = 5;
			this.mnuTest_BFC_ColorBurn.Text = "Color Burn";
			this.mnuTest_BFC_ColorBurn.Click += new System.EventHandler(this.mnuTest_BFC_ColorBurn_Click);
			// 
			// mnuTest_BFC_Exclusion
			// 
			this.mnuTest_BFC_Exclusion.Index = 6;
			this.mnuTest_BFC_Exclusion.Text = "Exclusion";
			this.mnuTest_BFC_Exclusion.Click += new System.EventHandler(this.mnuTest_BFC_Exclusion_Click);
			// 
			// mnuTest_BFC_Overlay
			// 
			this.mnuTest_BFC_Overlay.Index = 7;
			this.mnuTest_BFC_Overlay.Text = "Overlay";
			this.mnuTest_BFC_Overlay.Click += new System.EventHandler(this.mnuTest_BFC_Overlay_Click);
			// 
			// mnuTest_BFC_HardLite
			// 
			this.mnuTest_BFC_HardLite.Index = 8;
			this.mnuTest_BFC_HardLite.Text = "Hard Light";
			this.mnuTest_BFC_HardLite.Click += new System.EventHandler(this.mnuTest_BFC_HardLite_Click);
			// 
			// mnuTest_BFC_SoftLite
			// 
			this.mnuTest_BFC_SoftLite.Index = 9;
			this.mnuTest_BFC_SoftLite.Text = "Soft Light";
			this.mnuTest_BFC_SoftLite.Click += new System.EventHandler(this.mnuTest_BFC_SoftLite_Click);
			// 
			// mnuTest_BFC_XOR
			// 
			this.mnuTest_BFC_XOR.Index = 10;
			this.mnuTest_BFC_XOR.Text = "XOR";
			this.mnuTest_BFC_XOR.Click += new System.EventHandler(this.mnuTest_BFC_XOR_Click);
			// 
			// menuItem22
			// 
			this.menuItem22.Index = 9;
			this.menuItem22.Text = "-";
			// 
			// mnuTest_FillColor
			// 
			this.mnuTest_FillColor.Index = 10;
			this.mnuTest_FillColor.Text = "Fill color";
			this.mnuTest_FillColor.Click += new System.EventHandler(this.mnuTest_FillColor_Click);
			// 
			// mnuTest_FillChannel
			// 
			this.mnuTest_FillChannel.Index = 11;
			this.mnuTest_FillChannel.Text = "Fill channel";
			this.mnuTest_FillChannel.Click += new System.EventHandler(this.mnuTest_FillChannel_Click);
			// 
			// mnuTest_InvertChannel
			// 
			this.mnuTest_InvertChannel.Index = 12;
			this.mnuTest_InvertChannel.Text = "Invert channel";
			this.mnuTest_InvertChannel.Click += new System.EventHandler(this.mnuTest_InvertChannel_Click);
			// 
			// mnuTest_CopyChannel
			// 
			this.mnuTest_CopyChannel.Index = 13;
			this.mnuTest_CopyChannel.Text = "Copy channel";
			this.mnuTest_CopyChannel.Click += new System.EventHandler(this.mnuTest_CopyChannel_Click);
			// 
			// menuItem10
			// 
			this.menuItem10.Index = 14;
			this.menuItem10.Text = "-";
			// 
			// mnuTest_HBITMAP_Op
			// 
			this.mnuTest_HBITMAP_Op.Index = 15;
			this.mnuTest_HBITMAP_Op.Text = "HBITMAP operations";
			this.mnuTest_HBITMAP_Op.Click += new System.EventHandler(this.mnuTest_HBITMAP_Op_Click);
			// 
			// mnuHelp
			// 
			this.mnuHelp.Index = 5;
			this.mnuHelp.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					this.mnuHelp_About});
			this.mnuHelp.Text = "&Help";
			// 
			// mnuHelp_About
			// 
			this.mnuHelp_About.Index = 0;
			this.mnuHelp_About.Text = "About";
			this.mnuHelp_About.Click += new System.EventHandler(this.mnuHelp_About_Click);
			// 
			// tlbMain
			// 
			this.tlbMain.Appearance = System.Windows.Forms.ToolBarAppearance.Flat;
			this.tlbMain.Buttons.AddRange(new System.Windows.Forms.ToolBarButton[] {
																					   this.tlbbtnFileNew,
																					   this.tlbbtnFileOpen,
																					   this.tlbbtnFileSave,
																					   this.tlbbtnSep1,
																					   this.tlbbtnUndo,
																					   this.tlbbtnRedo,
																					   this.tlbbtnSep5,
																					   this.tlbbtnCut,
																					   this.tlbbtnCopy,
																					   this.tlbbtnPaste,
																					   this.tlbbtnDelete,
																					   this.tlbbtnSep6,
																					   this.tlbbtnAbout});
			this.tlbMain.ButtonSize = new System.Drawing.Size(31, 30);
			this.tlbMain.DropDownArrows = true;
			this.tlbMain.ImageList = this.imgList;
			this.tlbMain.Location = new System.Drawing.Point(0, 0);
			this.tlbMain.Name = "tlbMain";
			this.tlbMain.ShowToolTips = true;
			this.tlbMain.Size = new System.Drawing.Size(516, 28);
			this.tlbMain.TabIndex = 0;
			this.tlbMain.ButtonClick += new System.Windows.Forms.ToolBarButtonClickEventHandler(this.tlbMain_ButtonClick);
			// 
			// tlbbtnFileNew
			// 
			this.tlbbtnFileNew.ImageIndex = 0;
			this.tlbbtnFileNew.ToolTipText = "Create a blank image";
			// 
			// tlbbtnFileOpen
			// 
			this.tlbbtnFileOpen.ImageIndex = 1;
			this.tlbbtnFileOpen.ToolTipText = "Open existing image";
			// 
			// tlbbtnFileSave
			// 
			this.tlbbtnFileSave.ImageIndex = 2;
			this.tlbbtnFileSave.ToolTipText = "Save current image";
			// 
			// tlbbtnSep1
			// 
			this.tlbbtnSep1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator;
			// 
			// tlbbtnUndo
			// 
			this.tlbbtnUndo.ImageIndex = 3;
			this.tlbbtnUndo.ToolTipText = "Undo";
			// 
			// tlbbtnRedo
			// 
			this.tlbbtnRedo.ImageIndex = 4;
			this.tlbbtnRedo.ToolTipText = "Redo";
			// 
			// tlbbtnSep5
			// 
			this.tlbbtnSep5.Style = System.Windows.Forms.ToolBarButtonStyle.Separator;
			// 
			// tlbbtnCut
			// 
			this.tlbbtnCut.ImageIndex = 5;
			this.tlbbtnCut.ToolTipText = "Cut page";
			// 
			// tlbbtnCopy
			// 
			this.tlbbtnCopy.ImageIndex = 6;
			this.tlbbtnCopy.ToolTipText = "Copy page";
			// 
			// tlbbtnPaste
			// 
			this.tlbbtnPaste.ImageIndex = 7;
			this.tlbbtnPaste.ToolTipText = "Paste page";
			// 
			// tlbbtnDelete
			// 
			this.tlbbtnDelete.ImageIndex = 8;
			this.tlbbtnDelete.ToolTipText = "Remove page";
			// 
			// tlbbtnSep6
			// 
			this.tlbbtnSep6.Style = System.Windows.Forms.ToolBarButtonStyle.Separator;
			// 
			// tlbbtnAbout
			// 
			this.tlbbtnAbout.ImageIndex = 9;
			this.tlbbtnAbout.ToolTipText = "About";
			// 
			// imgList
			// 
			this.imgList.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit;
			this.imgList.ImageSize = new System.Drawing.Size(16, 16);
			this.imgList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imgList.ImageStream")));
			this.imgList.TransparentColor = System.Drawing.Color.Silver;
			// 
			// tabControl
			// 
			this.tabControl.Anchor = (((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
				| System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right);
			this.tabControl.Location = new System.Drawing.Point(0, 56);
			this.tabControl.Name = "tabControl";
			this.tabControl.SelectedIndex = 0;
			this.tabControl.Size = new System.Drawing.Size(516, 336);
			this.tabControl.TabIndex = 2;
			this.tabControl.SelectedIndexChanged += new System.EventHandler(this.tabControl_SelectedIndexChanged);
			// 
			// imgListHelper
			// 
			this.imgListHelper.ImageSize = new System.Drawing.Size(16, 16);
			this.imgListHelper.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imgListHelper.ImageStream")));
			this.imgListHelper.TransparentColor = System.Drawing.Color.Silver;
			// 
			// statusBar
			// 
			this.statusBar.Location = new System.Drawing.Point(0, 391);
			this.statusBar.Name = "statusBar";
			this.statusBar.Size = new System.Drawing.Size(516, 24);
			this.statusBar.TabIndex = 4;
			this.statusBar.Text = "Ready...";
			// 
			// tlbHelper
			// 
			this.tlbHelper.Appearance = System.Windows.Forms.ToolBarAppearance.Flat;
			this.tlbHelper.Buttons.AddRange(new System.Windows.Forms.ToolBarButton[] {
																						 this.tlbbtnActualSize,
																						 this.tlbbtnZoomIn,
																						 this.tlbbtnZoomOut,
																						 this.tlbbtnSep2,
																						 this.tlbbtnFullWindow,
																						 this.tlbbtnFitWindow,
																						 this.tlbbtnZoomedWindow,
																						 this.tlbbtnSep3,
																						 this.tlbbtnLeftTopPos,
																						 this.tlbbtnPlaceInCenter,
																						 this.tlbbtnSep4,
																						 this.tlbbtnHorzScroll,
																						 this.tlbbtnVertScroll,
																						 this.tlbbtnAllScroll});
			this.tlbHelper.ButtonSize = new System.Drawing.Size(23, 22);
			this.tlbHelper.DropDownArrows = true;
			this.tlbHelper.ImageList = this.imgListHelper;
			this.tlbHelper.Location = new System.Drawing.Point(0, 28);
			this.tlbHelper.Name = "tlbHelper";
			this.tlbHelper.ShowToolTips = true;
			this.tlbHelper.Size = new System.Drawing.Size(516, 28);
			this.tlbHelper.TabIndex = 6;
			this.tlbHelper.ButtonClick += new System.Windows.Forms.ToolBarButtonClickEventHandler(this.tlbHelper_ButtonClick);
			// 
			// tlbbtnActualSize
			// 
			this.tlbbtnActualSize.ImageIndex = 0;
			this.tlbbtnActualSize.ToolTipText = "Actual Size";
			// 
			// tlbbtnZoomIn
			// 
			this.tlbbtnZoomIn.ImageIndex = 1;
			this.tlbbtnZoomIn.ToolTipText = "Zoom In";
			// 
			// tlbbtnZoomOut
			// 
			this.tlbbtnZoomOut.ImageIndex = 2;
			this.tlbbtnZoomOut.ToolTipText = "Zoom Out";
			// 
			// tlbbtnSep2
			// 
			this.tlbbtnSep2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator;
			// 
			// tlbbtnFullWindow
			// 
			this.tlbbtnFullWindow.ImageIndex = 4;
			this.tlbbtnFullWindow.ToolTipText = "Full Window";
			// 
			// tlbbtnFitWindow
			// 
			this.tlbbtnFitWindow.ImageIndex = 3;
			this.tlbbtnFitWindow.ToolTipText = "Fit Window";
			// 
			// tlbbtnZoomedWindow
			// 
			this.tlbbtnZoomedWindow.ImageIndex = 5;
			this.tlbbtnZoomedWindow.ToolTipText = "Zoomed Window";
			// 
			// tlbbtnSep3
			// 
			this.tlbbtnSep3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator;
			// 
			// tlbbtnLeftTopPos
			// 
			this.tlbbtnLeftTopPos.ImageIndex = 6;
			this.tlbbtnLeftTopPos.ToolTipText = "Left-Top Position";
			// 
			// tlbbtnPlaceInCenter
			// 
			this.tlbbtnPlaceInCenter.ImageIndex = 7;
			this.tlbbtnPlaceInCenter.ToolTipText = "Place image in center";
			// 
			// tlbbtnSep4
			// 
			this.tlbbtnSep4.Style = System.Windows.Forms.ToolBarButtonStyle.Separator;
			// 
			// tlbbtnHorzScroll
			// 
			this.tlbbtnHorzScroll.ImageIndex = 8;
			// 
			// tlbbtnVertScroll
			// 
			this.tlbbtnVertScroll.ImageIndex = 9;
			// 
			// tlbbtnAllScroll
			// 
			this.tlbbtnAllScroll.ImageIndex = 10;
			// 
			// AxOpenDialog
			// 
			this.AxOpenDialog.Enabled = true;
			this.AxOpenDialog.Location = new System.Drawing.Point(24, 56);
			this.AxOpenDialog.Name = "AxOpenDialog";
			this.AxOpenDialog.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("AxOpenDialog.OcxState")));
			this.AxOpenDialog.Size = new System.Drawing.Size(32, 32);
			this.AxOpenDialog.TabIndex = 7;
			// 
			// AxSaveDialog
			// 
			this.AxSaveDialog.Enabled = true;
			this.AxSaveDialog.Location = new System.Drawing.Point(72, 56);
			this.AxSaveDialog.Name = "AxSaveDialog";
			this.AxSaveDialog.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("AxSaveDialog.OcxState")));
			this.AxSaveDialog.Size = new System.Drawing.Size(32, 32);
			this.AxSaveDialog.TabIndex = 8;
			// 
			// frmMain
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(516, 415);
			this.Controls.Add(this.AxSaveDialog);
			this.Controls.Add(this.AxOpenDialog);
			this.Controls.Add(this.tlbHelper);
			this.Controls.Add(this.statusBar);
			this.Controls.Add(this.tabControl);
			this.Controls.Add(this.tlbMain);
			this.Menu = this.mnuMain;
			this.Name = "frmMain";
			this.Text = "C# AxImages Demo";
			this.Load += new System.EventHandler(this.frmMain_Load);
			((System.ComponentModel.ISupportInitialize)(this.AxOpenDialog)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.AxSaveDialog)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion
  	
		/// <summary>
		/// ActiveX controls and the clipboard need a single-threaded apartment on the UI thread.
		/// </summary>
		[STAThread]
		static void Main() 
		{
			Application.Run(new frmMain());
		}

		/// <summary>
		/// Gives tab index a new history holding one snapshot of its current page, turns Undo and
		/// Redo off, and hooks progress events on that page. It is called for fresh images and for
		/// tabs selected for the first time.
		/// </summary>
		private void InitStateArr(int index) 
		{
			tabControl.TabPages[index].Tag = new State();
			// SaveState leaves pos at 0 but enables Undo, so the ShowUndo(false) that follows is
			// needed to keep a one-snapshot history from offering Undo.
			SaveState(index);
			ShowUndo(false);
			ShowRedo(false);
			// AddProgressToPage removes the handler before adding it, so calling this again for
			// the same page does not stack handlers.
			AddProgressToPage(m_Pages[index]);
		}

		/// <summary>
		/// Same as InitStateArr but without the progress hook. AddPage uses it for a page it has
		/// just appended.
		/// </summary>
		private void AddToStateArr(int pos) 
		{
			tabControl.TabPages[pos].Tag = new State();
			SaveState(pos);
			ShowUndo(false);
			ShowRedo(false);
		}

		/// <summary>
		/// Pushes a clone of page ind onto its tab's history. Any redo entries are dropped first,
		/// and the oldest entry is dropped when the list is full.
		/// </summary>
		private void SaveState(int ind) 
		{
			State state = (State)tabControl.TabPages[ind].Tag;

			// The redo tail is discarded and released. For example, with 5 entries and pos 2,
			// indices 4 and then 3 are removed, leaving 3 entries with pos on the last one.
			if (state.pos != state.li.Count-1) 
			{
				while (state.li.Count-1 != state.pos) 
				{
					if (Marshal.IsComObject(state.li[state.li.Count-1])) Marshal.ReleaseComObject(state.li[state.li.Count-1]);
					state.li.RemoveAt(state.li.Count-1);
				};
				ShowRedo(false);
			}

			// At capacity the oldest snapshot goes and pos shifts down. With 10 entries and pos 9,
			// pos becomes 8, and the add below brings it back to 9 with 10 entries, so at most 9
			// undo steps remain.
			if (state.li.Count == MaxStateSize) 
			{
				if (Marshal.IsComObject(state.li[0])) Marshal.ReleaseComObject(state.li[0]);
				state.li.RemoveAt(0);
				state.pos--;
			}

			// A full-size clone is stored, so later edits to m_Pages[ind] cannot change the
			// snapshot.
			AxImagesLib.AxPage p, s = m_Pages[ind];
			s.Clone(out p, 0, 0, s.Width, s.Height);
			state.li.Add(p);
			state.pos++;

			ShowUndo(true);
		}

		/// <summary>
		/// Handlers call this after changing SelectedPage, so the snapshot is taken from the page
		/// they just edited.
		/// </summary>
		private void SaveState() 
		{
			SaveState(tabControl.SelectedIndex);
		}

		/// <summary>
		/// Replaces the selected tab's page with a clone of the snapshot at pos. The snapshot
		/// itself stays untouched, so the same step can be revisited.
		/// </summary>
		private void ShowState() 
		{
			int ind = tabControl.SelectedIndex;
			State state = (State)tabControl.TabPages[ind].Tag;

			// release last page
			if (Marshal.IsComObject(m_Pages[ind])) Marshal.ReleaseComObject(m_Pages[ind]);

			// get from the internal array
			AxImagesLib.AxPage src = (AxImagesLib.AxPage)state.li[state.pos];
			AxImagesLib.AxPage dst;
			// Cloning again means later edits go to the new page, not to the history entry.
			src.Clone(out dst, 0, 0, src.Width, src.Height);
			m_Pages[ind] = dst;
			// The new page object has no handlers yet, so progress is hooked again.
			AddProgressToPage(m_Pages[ind]);

			// set viewer
			AxAxImagesLib.AxAxView viewer = SelectedViewer;	
			// The viewer was showing the page released above, so it is rebound to the new one.
			viewer.BindToPage(dst);
		}

		/// <summary>
		/// The menu item and the toolbar button are kept in step.
		/// </summary>
		private void ShowUndo(bool bShow) 
		{
			mnuEdit_undo.Enabled = bShow;
			tlbbtnUndo.Enabled = bShow;
		}

		private void ShowRedo(bool bShow) 
		{
			mnuEdit_Redo.Enabled = bShow;
			tlbbtnRedo.Enabled = bShow;
		}

		/// <summary>
		/// pos is moved before ShowState reads it. The guard is the Undo control itself, which is
		/// disabled whenever pos is 0.
		/// </summary>
		private void DoUndo() 
		{
			int ind = tabControl.SelectedIndex;
			State state = (State)tabControl.TabPages[ind].Tag;
			state.pos--;

			ShowState();
			// Example: pos 1 becomes 0, which disables Undo. Redo is enabled because the snapshot
			// at index 1 is now ahead.
			if (state.pos == 0)
				ShowUndo(false);
			else
				ShowUndo(true);
			ShowRedo(true);
		}

		/// <summary>
		/// The mirror of DoUndo. Redo is disabled whenever pos is the last index.
		/// </summary>
		private void DoRedo() 
		{
			int ind = tabControl.SelectedIndex;
			State state = (State)tabControl.TabPages[ind].Tag;
			state.pos++;

			ShowState();
			// Example: with 3 entries, pos 1 becomes 2, which equals Count-1, so Redo is disabled
			// while Undo stays enabled.
			if (state.pos == state.li.Count-1)
				ShowRedo(false);
			else
				ShowRedo(true);
			ShowUndo(true);
		}

		/// <summary>
		/// The manager must be created and initialised before CreateNewImage, which asks it for the
		/// first page. After that the option defaults, the empty page buffer and the status text
		/// are set.
		/// </summary>
		private void frmMain_Load(object sender, System.EventArgs e)
		{
			m_ImageManager = new AxImagesLib.AxImageManagerClass();
			m_ImageManager.Init();
			m_ImageManager.UnlockDemo("YOUR-UNLOCK-KEY","YOUR-UNLOCK-CODE");
			// The option dialogs offer the modes that the component supports.
			m_ScaleData.bLinear = m_ScaleData.bBilinear = m_ScaleData.bBicubic = true;
			m_ShearData.sHorz.bFast = m_ShearData.sHorz.bAntialias = true;
			m_ShearData.sVert.bFast = m_ShearData.sVert.bAntialias = true;
			m_FreeRotateData.bAntialias = true;
			// Starting page: 300×200 in 8RGB format, filled with 0xCCCCCC.
			CreateNewImage(300, 200, AxImagesLib.AXC_PageFormat.AXI_PageFormat_8RGB, 0xCCCCCC);
			// No page has been cut or copied yet, so Paste reports that there is nothing to paste.
			m_CPBuffer.method = CP_Method.CP_None;
			m_CPBuffer.page = null;
 			// Resets the status bar text to "Ready".
 			LeaveWaitState();
		}

		// create new page
		private void CreateNewImage(int w, int h, AxImagesLib.AXC_PageFormat pf, uint c) 
		{
			// Asks the manager for a new page, then replaces every page and tab with it, builds
			// its viewer and history, and hooks progress. The rethrow hands any failure to the
			// caller: OnFileNew turns it into a message, and frmMain_Load does not catch it.
			try 
			{
				// create
				AxImagesLib.AxPage p;
				m_ImageManager.CreateNewPage(out p, w, h, pf, c);
				// Tabs are removed only when pages exist, but the page list is cleared either way.
				if (IsImgHavePage())
					RemoveAllTabs();
				m_Pages.Clear();
				m_Pages.Add(p);

				// create viewer
				CreateViewers();
				// Turns on Save page and Save image, now that a page exists.
				EnableMenus(true);

				// create position in temp array
				InitStateArr(0);
				// Page 0 was already hooked by InitStateArr. The remove-then-add in
				// AddProgressToPage keeps it to one handler.
				AddProgressToPages();
			}
			catch 
			{ 
				throw;
			}
		}

		/// <summary>
		/// The dialog supplies width, height, format and fill color. Any failure, from the dialog
		/// or from creation, ends in a single message box.
		/// </summary>
		private void OnFileNew() 
		{
			try 
			{
				frmCreateImage dlg = new frmCreateImage();
				if (DialogResult.OK == dlg.ShowDialog(this)) 
				{
					CreateNewImage(dlg.PageWidth, dlg.PageHeight, dlg.PageFormat, dlg.PageColor);
				}
			} 
			catch 
			{
				Common.ErrorBox(this, "Can't create new image!");
			}
		}

		/// <summary>
		/// Exceptions from the dialog or from OpenImage are dropped here. OpenImage reports its own
		/// failures.
		/// </summary>
		private void OnFileOpen() 
		{
			try 
			{
				AxOpenDialog.DoModal(Handle.ToInt32());
				OpenImage(AxOpenDialog.PathName);
			}
			catch
			{
			}
		}

		/// <summary>
		/// bShowDlg becomes true only after DoModal returns, so an exception from the dialog itself
		/// shows nothing, while a failure while building or saving the image shows the error text.
		/// </summary>
		private void OnSavePage () 
		{
			bool bShowDlg = false;
			try 
			{ 	
				AxSaveDialog.SetPage (SelectedPage);
				AxSaveDialog.DoModal(Handle.ToInt32());
				bShowDlg = true;

				// create new image
				AxImagesLib.AxImage img;
				m_ImageManager.CreateImage(out img);
				// The copy of the selected page is inserted at -1, the end, of a new one-page
				// image, which is then written over any existing file.
				img.InsertPageCopy(SelectedPage, -1);

				// save
				img.Save(AxSaveDialog.PathName, AxImagesLib.AXC_CreationDisposition.AXI_CreationDisposition_Overwrite);
			} 
			catch (Exception ex)
			{ 
				if (bShowDlg)
					ShowErrorInfo(ex);
			}
		}

		/// <summary>
		/// Writes every page, in tab order, into one new image at the path chosen in the dialog.
		/// </summary>
		private void OnFileSaveImage() 
		{
			bool bShowDlg = false;
			try 
			{ 
				AxSaveDialog.SetPage(SelectedPage);
				AxSaveDialog.DoModal(Handle.ToInt32());
				bShowDlg = true;

				// create new image
				AxImagesLib.AxImage img;
				m_ImageManager.CreateImage(out img);
				for (int i=0; i<m_Pages.Length; i++) 
				{
					img.InsertPageCopy(m_Pages[i], -1);
					// Page 0 keeps its own format parameters, and each later page copies them from
					// page 0.
					if (i > 0) 
					{
						img.get_Page(i).CopyFormatParamsFrom(m_Pages[0]);
					}
				}

				// save image
				img.Save(AxSaveDialog.PathName, AxImagesLib.AXC_CreationDisposition.AXI_CreationDisposition_Overwrite);
			} 
			catch (Exception ex) 
			{ 
				if (bShowDlg)
					ShowErrorInfo(ex);
			}
		}

		/// <summary>
		/// The About box is shown modally and disposed once it closes.
		/// </summary>
		private void OnAbout() 
		{
			frmAbout dlg = new frmAbout();
			dlg.ShowDialog(this);
			dlg.Dispose();
		}
		private void mnuFile_New_Click(object sender, System.EventArgs e)
		{
			OnFileNew();
		}

		private void mnuFile_Open_Click(object sender, System.EventArgs e)
		{
			OnFileOpen();
		}

		/// <summary>
		/// The index counts separators too: 3, 6 and 11 are separators and have no case. Reordering
		/// tlbMain.Buttons means renumbering these cases.
		/// </summary>
		private void tlbMain_ButtonClick(object sender, System.Windows.Forms.ToolBarButtonClickEventArgs e)
		{
			switch (tlbMain.Buttons.IndexOf(e.Button)) 
			{
				case 0: 
				{
					OnFileNew();
					break;
				}
				case 1: 
				{
					OnFileOpen();
					break;
				}
				case 2: 
				{
					OnFileSaveImage();
					break;
				}
				case 4: 
				{
					DoUndo();
					break;
				}
				case 5: 
				{
					DoRedo();
					break;
				}
				case 7: 
				{
					DoCut();
					break;
				}
				case 8: 
				{
					DoCopy();
					break;
				}
				case 9: 
				{
					DoPaste();
					break;
				}
				case 10: 
				{
					DoRemove();
					break;
				}
				case 12: 
				{
					OnAbout();
					break;
				}
			}
		}

		/// <summary>
		/// Separators sit at 3, 7 and 10. CtlScale is a percentage, and 100 means actual size.
		/// </summary>
		private void tlbHelper_ButtonClick(object sender, System.Windows.Forms.ToolBarButtonClickEventArgs e)
		{
			switch (tlbHelper.Buttons.IndexOf(e.Button))
			{
				case 0:  // ActualSize
				{
					SelectedViewer.CtlScale = 100;
					break;
				}
				case 1:  // Zoom In
				{
					// Doubling stops only once the scale is above 1600, so 100 goes to 200, 400,
					// 800, 1600 and then 3200, where it stops.
					if (SelectedViewer.CtlScale > 1600) return;
					SelectedViewer.CtlScale *= 2;
					break;
				}
				case 2:  // Zoom Out
				{
					// Halving stops at exactly 25, so 100 goes to 50 and then 25.
					if (SelectedViewer.CtlScale == 25) return;
					SelectedViewer.CtlScale /= 2;
					break;
				}
				case 4:
				{
					// The zoom buttons are disabled in the stretch modes and come back when scaled
					// mode is chosen.
					SelectedViewer.StretchStyle = AxImagesLib.tagSTRETCHSTYLE.AXI_FULLWINDOW;
					if (tlbbtnActualSize.Enabled) tlbbtnActualSize.Enabled = false;
					if (tlbbtnZoomIn.Enabled) tlbbtnZoomIn.Enabled = false;
					if (tlbbtnZoomOut.Enabled) tlbbtnZoomOut.Enabled = false;
					break;
				}
				case 5:
				{
					SelectedViewer.StretchStyle = AxImagesLib.tagSTRETCHSTYLE.AXI_FITWINDOW;
					if (tlbbtnActualSize.Enabled) tlbbtnActualSize.Enabled = false;
					if (tlbbtnZoomIn.Enabled) tlbbtnZoomIn.Enabled = false;
					if (tlbbtnZoomOut.Enabled) tlbbtnZoomOut.Enabled = false;
					break;
				}
				case 6:
				{
					// Scaled mode restarts at 100 percent and re-enables the zoom buttons.
					SelectedViewer.StretchStyle = AxImagesLib.tagSTRETCHSTYLE.AXI_SCALED;
					SelectedViewer.CtlScale = 100;
					if (!tlbbtnActualSize.Enabled) tlbbtnActualSize.Enabled = true;
					if (!tlbbtnZoomIn.Enabled) tlbbtnZoomIn.Enabled = true;
					if (!tlbbtnZoomOut.Enabled) tlbbtnZoomOut.Enabled = true;
					break;
				}
				case 8:
				{
					SelectedViewer.Position = AxImagesLib.tagSMALLPOSITION.AXI_LEFTTOP;
					break;
				}
				case 9:
				{
					SelectedViewer.Position = AxImagesLib.tagSMALLPOSITION.AXI_CENTER;
					break;
				}
				case 11:
				{
					SelectedViewer.ShowHScroll = !SelectedViewer.ShowHScroll;
					break;
				}
				case 12:
				{
					SelectedViewer.ShowVScroll = !SelectedViewer.ShowVScroll;
					break;
				}
				case 13:
				{
					// If either scrollbar is shown, both are hidden; otherwise both are shown.
					if (SelectedViewer.ShowHScroll || SelectedViewer.ShowVScroll) 
					{
						SelectedViewer.ShowHScroll = false;
						SelectedViewer.ShowVScroll = false;
					}
					else 
					{
						SelectedViewer.ShowHScroll = true;
						SelectedViewer.ShowVScroll = true;
					}
					break;
				}
			}
		}

		private void mnuFile_SaveImage_Click(object sender, System.EventArgs e)
		{
			OnFileSaveImage();
		}

		/// <summary>
		/// Only empties the collection. When viewers must be unbound and snapshots released,
		/// RemoveAllViewers is called first.
		/// </summary>
		private void RemoveAllTabs() 
		{
			tabControl.TabPages.Clear();
		}

		/// <summary>
		/// Covers only the two save items. mnuFile_Select re-checks them each time the File menu
		/// opens.
		/// </summary>
		private void EnableMenus(bool bEnabled) 
		{
			mnuFile_SavePage.Enabled = bEnabled;
			mnuFile_SaveImage.Enabled = bEnabled;
		}

		/// <summary>
		/// Builds an AxView inside BeginInit and EndInit, places it in a new tab, adds the tab, and
		/// binds the page. The tab title is the page name, or "Page n" numbered from 1; index 0
		/// gives "Page 1" and viewer name axView1.
		/// </summary>
		private void CreateViewer(int index)
		{
			AxAxImagesLib.AxAxView viewer = new AxAxImagesLib.AxAxView();
			((System.ComponentModel.ISupportInitialize)(viewer)).BeginInit();

			AxImagesLib.AxPage p = m_Pages[index];
			string title = p.PageName;
			if (title == "") title = "Page " + (index+1).ToString();
			TabPage tabPage = new TabPage(title);

			// create dynamic viewer
			viewer.ContainingControl = this;
			viewer.Enabled = true;
			viewer.Location = new Point(0, 0);
			viewer.Name = "axView" + (index+1).ToString();
			viewer.Size = new System.Drawing.Size(tabPage.Width, tabPage.Height);
			viewer.TabIndex = 0;
			// Fill docking makes the tab's size, copied above, follow the tab as it resizes.
			viewer.Dock = System.Windows.Forms.DockStyle.Fill;
			tabPage.Controls.Add(viewer);
			((System.ComponentModel.ISupportInitialize)(viewer)).EndInit();

			// add to tabpage control
			tabControl.TabPages.Add(tabPage);

			// bind to the current image
			viewer.BindToPage(p);
		}

		// create viewers
		private void CreateViewers() 
		{
			// One viewer per page, in page order, so tab i shows m_Pages[i]. SelectedPage and
			// SelectedViewer both depend on this.
			try 
			{
				// Layout is suspended while all tabs are added, and resumed once at the end.
				tabControl.SuspendLayout();
				int num = m_Pages.Length;
				for (int j=0; j<num; j++) 
				{
					CreateViewer(j);
				}
				tabControl.ResumeLayout();
			} 
			catch  
			{
				throw;
			}
		}

		/// <summary>
		/// Rebuilds the tab control in code with the designer's settings, except that the size
		/// comes from the form. For example, a 600×500 form gives 592×366.
		/// </summary>
		private void CreateTabControl() 
		{
			// tab control
			tabControl = new System.Windows.Forms.TabControl();
			tabControl.Anchor = ((System.Windows.Forms.AnchorStyles) 
				(System.Windows.Forms.AnchorStyles.Top | 
				System.Windows.Forms.AnchorStyles.Bottom | 
				System.Windows.Forms.AnchorStyles.Left | 
				System.Windows.Forms.AnchorStyles.Right));
			tabControl.Dock = System.Windows.Forms.DockStyle.None;
			tabControl.Location = new System.Drawing.Point(0, 56);
			tabControl.Name = "tabControl";
			tabControl.SelectedIndex = 0;
			tabControl.Size = new System.Drawing.Size(this.Width-8, this.Height-134);
			tabControl.TabIndex = 2;
			// This is a new control, so the selection handler must be wired again.
			tabControl.SelectedIndexChanged += new System.EventHandler(this.tabControl_SelectedIndexChanged);
			// main form
			this.Controls.Add(tabControl);
		}

		/// <summary>
		/// Walks from the last tab to the first, releasing each snapshot in its history, then
		/// unbinding and disposing its viewer. The tab pages themselves are left for the caller.
		/// Controls[0] is the viewer, because CreateViewer adds only that control.
		/// </summary>
		private void RemoveAllViewers()
		{
			// remove all viewers
			int num = tabControl.TabPages.Count;
			while (num > 0) 
			{
				AxAxImagesLib.AxAxView viewer = (AxAxImagesLib.AxAxView)tabControl.TabPages[num-1].Controls[0];

				// realease images
				State state = null;
				// Tags are null for tabs that were never selected and so never got a history.
				if (tabControl.TabPages[num-1].Tag != null) 
				{ 
					state = (State)tabControl.TabPages[num-1].Tag;
					int j = state.li.Count;
					while (j > 0) 
					{
						AxImagesLib.AxPage p = (AxImagesLib.AxPage)state.li[j-1];
						if (Marshal.IsComObject(p)) Marshal.ReleaseComObject(p);
						j--;
					}
				}
				viewer.UnbindPage();
				viewer.Dispose();
				num--;
			}
		}

		// open existing file
		private void OpenImage(string strFileName) 
		{
			// If pages exist, the viewers, pages and tab control are torn down and a new tab
			// control is built. The file is then loaded into a new image, its pages are copied
			// into m_Pages, and viewers and histories are created.
			try 
			{
				// remove all viewers
				if (IsImgHavePage()) 
				{
					RemoveAllViewers();
					m_Pages.DelAll();

					// destoy old tab and create the new one
					Controls.Remove(tabControl);
					// The old control is removed from the form before it is disposed, and
					// CreateTabControl adds the new one.
					tabControl.Dispose();
					CreateTabControl();

				}

				// open image
				AxImagesLib.AxImage img;
                // A separate manager instance is used here and released at the end of the try.
                AxImagesLib.AxImageManager imgMgr = new AxImagesLib.AxImageManager();
                imgMgr.CreateImage(out img);
				// The handler stays attached only while the file loads and its pages are copied.
				AddProgressToImage(img);
				img.LoadFromFile(strFileName, false);

				// create internal array
				m_Pages.LoadFromImage(img);
				RemoveProgressFromImage(img);

				// don't forget to release image
				if (Marshal.IsComObject(img)) Marshal.ReleaseComObject(img);

				// create viewers
				CreateViewers();
				EnableMenus(true);

				// create position in temp array, one for every page of the file
				for (int i = 0; i < m_Pages.Length; i++)
					InitStateArr(i);

				if (Marshal.IsComObject(imgMgr)) Marshal.ReleaseComObject(imgMgr);
			}
			catch (Exception) 
			{
				// Any failure in the steps above gives this one message.
				Common.ErrorBox(this, "Can't open image!");
			}
		}

		private void mnuFile_Exit_Click(object sender, System.EventArgs e)
		{
			// Ends the message loop, which closes the application.
			Application.Exit();
		}

		/// <summary>
		/// Runs create, initialise, register callback, select source, open and enable in that
		/// order. A nonzero result at any step shows a message and stops. Images from the enabled
		/// source reach the form through ScanerCallbackFunc.
		/// </summary>
		private void mnuFile_Twain_Click(object sender, System.EventArgs e)
		{
			try 
			{
				// create twain object
				int twainObj = ScanerDemo.Twain_Def.SXC_CreateTwainObject ("Unlock key", "Unlock DevCode");
				if (twainObj == 0) 
				{
					Common.ErrorBox(this, "Can't create Twain Object!");
					return;
				}

				// Initialize Twain library
				int result = ScanerDemo.Twain_Def.SXC_InitTwain(twainObj);
				if (result != 0) 
				{
					Common.ErrorBox(this, "Can't Initialize Twain library!");
					return;
				}

				// The Tag records that TWAIN is in use, so ScanerCallbackFunc frees userData with
				// the TWAIN delete function.
				this.Tag = 1;

				// Set callback function
				ScanerDemo.Twain_Def.SXC_SetProc(twainObj, m_ScanerCallback = new ScanerDemo.Twain_Def.Get_Data_Func (ScanerCallbackFunc), twainObj);

				// Call the dialog to select twain source
				result = ScanerDemo.Twain_Def.SXC_SelectSourceGUI (twainObj);
				if (result != 0) 
				{
					Common.ErrorBox(this, "Can't Select Data Source!");
					return;
				}

				// Open source
				result = ScanerDemo.Twain_Def.SXC_OpenSource (twainObj);
				if (result != 0) 
				{
					Common.ErrorBox(this, "Can't Open Data Source!");
					return;
				}

				// Enable Source
				result = ScanerDemo.Twain_Def.SXC_EnableSource (twainObj, System.IntPtr.Zero, true);
				if (result != 0) 
				{
					Common.ErrorBox(this, "Can't Enable Source!");
					return;
				}
			} 
			catch (Exception ex) 
			{
				Common.ErrorBox(this, ex.Message);
			}
		}

		/// <summary>
		/// Creates the WIA object and manager, lets the user pick a device in a dialog owned by
		/// this form, and then starts a transfer that delivers the image to ScanerCallbackFunc with
		/// wiaObj as user data.
		/// </summary>
		private void mnuFile_WIA_Click(object sender, System.EventArgs e)
		{
			try 
			{
				// create wia object
				int wiaObj = ScanerDemo.Wia_Def.SXC_CreateWiaObject ("Unlock key", "Unlock DevCode");
				if (wiaObj == 0) 
				{
					Common.ErrorBox(this, "Can't create Twain Object!");
					return;
				}

				// Create a WIA manager
				int result = ScanerDemo.Wia_Def.SXC_CreateWIAManager(wiaObj);
				if (result != 0) 
				{
					Common.ErrorBox(this, "Can't create WIA Manager!");
					return;
				}

				// Select the WIA device using standard dialog
				result = ScanerDemo.Wia_Def.SXC_WIASelectDeviceGUI(wiaObj, this.Handle);
				if (result != 0) 
				{
					Common.ErrorBox(this, "Can't Select WIA device!");
					return;
				}

				// The value 2 tells ScanerCallbackFunc to free userData with the WIA delete
				// function.
				this.Tag = 2;

				// Do Transfer with callback function
				result = ScanerDemo.Wia_Def.SXC_WIADoTransferGUI (wiaObj, 
					new ScanerDemo.Wia_Def.Get_Data_Func(ScanerCallbackFunc), wiaObj, 1, null, 0);
				if (result != 0) 
				{
					Common.ErrorBox(this, "Can't do Transfer!");
					return;
				}
			} 
			catch (Exception ex) 
			{
				Common.ErrorBox(this, ex.Message);
			}
		}

		/// <summary>
		/// Receives a packed DIB (info header, then palette, then pixels) and puts a BMP file
		/// header in front of it. It loads the result from memory, replaces all pages with the
		/// loaded ones, and frees the scanner object named by userData.
		/// </summary>
		private void ScanerCallbackFunc (int userData, IntPtr pData, int DataSize)
		{
			try 
			{
				if (DataSize == 0) 
					return;

				// create bitmap file header
				BITMAPFILEHEADER fileHeader = new BITMAPFILEHEADER();
				// The info header is read straight from the start of the transferred block.
				BITMAPINFOHEADER bi = (BITMAPINFOHEADER)Marshal.PtrToStructure(pData, typeof(BITMAPINFOHEADER));
				// 40 for the info header and 14 for the packed file header. Both feed bfOffBits
				// and the buffer layout.
				int infoHeaderSize = Marshal.SizeOf(bi);
				int fileHeaderSize = Marshal.SizeOf(fileHeader);
 
				// "BM" in little-endian order, the BMP file signature.
				fileHeader.bfType = 0x4D42;
				fileHeader.bfReserved1 = 0;
				fileHeader.bfReserved2 = 0;
				// Pixel data follows the file header, the info header and one 4-byte RGBQUAD per
				// palette entry (0 used colours at up to 8 bpp means all 2^bits). For example, with
				// 14 + 40 + 256×4, the offset is 1078.
				fileHeader.bfOffBits = fileHeaderSize + infoHeaderSize + (bi.biClrUsed == 0 && bi.biBitCount <= 8 ? 1 << bi.biBitCount : bi.biClrUsed)*4;
				// Total file length is the pixel offset plus the image size. For example, 1078 +
				// 60000 gives 61078.
				fileHeader.bfSize = fileHeader.bfOffBits + bi.biSizeImage;

				// The header goes to unmanaged memory and is then copied into buff at 0..13, with
				// the DIB after it. For example, DataSize 61064 gives a 61078-byte buffer.
				IntPtr pFileHeader = Marshal.AllocHGlobal(fileHeaderSize);
				IntPtr pDIB = Marshal.AllocHGlobal(DataSize);
				Marshal.StructureToPtr(fileHeader, pFileHeader, true);

				// join 2 data
				byte [] buff = new byte [fileHeaderSize + DataSize];
				// Copied byte by byte from the scanner block into this form's own allocation.
				for (int i=0; i<DataSize; i++) 
				{
					Marshal.WriteByte(pDIB, i, Marshal.ReadByte(pData, i));
				}
				Marshal.Copy(pFileHeader, buff, 0, fileHeaderSize);
				Marshal.Copy(pDIB, buff, fileHeaderSize, DataSize);
				// Both unmanaged blocks are freed before loading, since buff already holds
				// everything.
				Marshal.FreeHGlobal(pFileHeader);
				Marshal.FreeHGlobal(pDIB);

				// remove old page
				if (IsImgHavePage())
				{
					// Unlike OpenImage, the existing tab control is kept and only emptied.
					RemoveAllViewers();
					RemoveAllTabs();
				}
				m_Pages.Clear();

				// The image is created directly as AxImageClass and initialised by Internal_Init
				// rather than through a manager.
				AxImagesLib.AxImage img = new AxImagesLib.AxImageClass();
				img.Internal_Init();
				img.LoadFromMemory(buff);

				// create internal array
				m_Pages.LoadFromImage(img);

				// create viewers
				CreateViewers();
				EnableMenus(true);

				// create position in temp array
				InitStateArr(0);
			} 
			catch (Exception ex)
			{
				Common.ErrorBox(this, ex.Message);
			}
			// The scanner object is freed once a non-empty transfer is loaded, or has failed to load.
			if ((int)this.Tag == 1)
				ScanerDemo.Twain_Def.SXC_DeleteTwainObject(userData);
			else
				ScanerDemo.Wia_Def.SXC_DeleteWiaObject(userData);
			// Cleared after the delete call, so a later callback does not reuse the previous
			// choice.
			this.Tag = 0;
		}

		/// <summary>
		/// Start stores Level as the total, Processing shows Level as a percentage of that total,
		/// and Finish restores "Ready". For example, a total of 500 and a level of 250 show 50 %.
		/// </summary>
		private void Image_InProgress(int State, int Level)
		{
			switch (State) 
			{
			case AXI_CallbackStage_Start: 
				{
					EnterWaitState();
					m_ImgProgressVal = Level;
					break;
				}
			case AXI_CallbackStage_Processing: 
				{
					// Only levels divisible by 10 update the text, which limits status bar
					// repaints.
					if (Level % 10 == 0) 
						EnterWaitState2(Level * 100 / m_ImgProgressVal);
					break;
				}
			case AXI_CallbackStage_Finish: 
				{
					LeaveWaitState();
					break;
				}
			}
		}

		// Hooks Image_InProgress to the page's progress event; a page is hooked once.
		private void AddProgressToPage(AxImagesLib.AxPage page)
		{
			// Removing with a new delegate works because delegates compare equal when their target
			// and method match.
			page.Fire_InProgress -= new AxImagesLib._IAxPageEvents_Fire_InProgressEventHandler(Image_InProgress);
			page.Fire_InProgress += new AxImagesLib._IAxPageEvents_Fire_InProgressEventHandler(Image_InProgress);
		}

		private void AddProgressToPages()
		{
			for (int i=0; i<m_Pages.Length; i++)
				AddProgressToPage(m_Pages[i]);
		}

		/// <summary>
		/// Paired with RemoveProgressFromImage in OpenImage, around loading and copying the pages.
		/// </summary>
		private void AddProgressToImage(AxImagesLib.AxImage img)
		{
			img.InProgress += new AxImagesLib._IAxImageEvents_InProgressEventHandler(Image_InProgress);
		}

		private void RemoveProgressFromImage(AxImagesLib.AxImage img)
		{
			img.InProgress -= new AxImagesLib._IAxImageEvents_InProgressEventHandler(Image_InProgress);
		}

		#region Image Viewer Options
		private void mnuFile_SavePage_Click(object sender, System.EventArgs e)
		{
			OnSavePage();
		}

		/// <summary>
		/// Enables saving according to the page count. TWAIN and WIA are probed by creating and
		/// then deleting an object, and any exception from the probe, such as a missing library,
		/// disables that item.
		/// </summary>
		private void mnuFile_Select(object sender, System.EventArgs e)
		{
			if (m_Pages.Length > 0) 
			{
				if (!mnuFile_SavePage.Enabled) mnuFile_SavePage.Enabled = true;
				if (!mnuFile_SaveImage.Enabled) mnuFile_SaveImage.Enabled = true;
			}
			else 
			{
				mnuFile_SavePage.Enabled = false;
				mnuFile_SaveImage.Enabled = false;
			}

			// check for Twain
			try 
			{
				ScanerDemo.Twain_Def.SXC_DeleteTwainObject(
					ScanerDemo.Twain_Def.SXC_CreateTwainObject ("Unlock key", "Unlock DevCode"));
				if (!mnuFile_Twain.Enabled) mnuFile_Twain.Enabled = true;
			} 
			catch  
			{
				mnuFile_Twain.Enabled = false;
			}

			// check for Wia
			try 
			{
				ScanerDemo.Wia_Def.SXC_DeleteWiaObject(
					ScanerDemo.Wia_Def.SXC_CreateWiaObject ("Unlock key", "Unlock DevCode"));
				if (!mnuFile_WIA.Enabled) mnuFile_WIA.Enabled = true;
			} 
			catch  
			{
				mnuFile_WIA.Enabled = false;
			}

		}

		/// <summary>
		/// Paste follows the internal page buffer, Create from clipboard follows whether a DIB is
		/// on the system clipboard, and the remaining items follow the page count.
		/// </summary>
		private void mnuEdit_Select(object sender, System.EventArgs e)
		{
			mnuEdit_Paste.Enabled = (m_CPBuffer.method != CP_Method.CP_None);
            mnuEdit_FromClip.Enabled = (IsClipboardFormatAvailable(CF_DIB) == true);
			mnuEdit_Remove.Enabled = (m_Pages.Length > 0);
			mnuEdit_Copy.Enabled = (m_Pages.Length > 0);
			mnuEdit_Cut.Enabled = mnuEdit_Copy.Enabled;
			mnuEdit_CopyToClip.Enabled = mnuEdit_Copy.Enabled;
		}

		private void mnuEdit_undo_Click(object sender, System.EventArgs e)
		{
			DoUndo();
		}

		private void mnuEdit_Redo_Click(object sender, System.EventArgs e)
		{
			DoRedo();
		}

		private void DoCut() 
		{
			// A cut is a removal that first puts a clone into the page buffer.
			RemovePage(true);
		}

		/// <summary>
		/// The buffer is marked and emptied before cloning, and the catch resets it to CP_None, so
		/// a failed clone leaves no half-filled buffer. The clone keeps the copied page fixed even
		/// if the page is edited later.
		/// </summary>
		private void DoCopy() 
		{
			try 
			{
				m_CPBuffer.method = CP_Method.CP_Copy;
				m_CPBuffer.page = null;
				AxImagesLib.AxPage p = null, s = SelectedPage;
				s.Clone(out p, 0, 0, s.Width, s.Height);
				m_CPBuffer.page = p;
			}
			catch (Exception ex) 
			{
				m_CPBuffer.method = CP_Method.CP_None;
				m_CPBuffer.page = null;
				// With no pages, the selection has no page to clone, and a specific message
				// replaces the exception text.
				if (!IsImgHavePage())
					Common.ErrorBox(this, "Can't copy page because the image is empty!");
				else
					Common.ErrorBox(this, ex.Message);
			}
		}

		/// <summary>
		/// The buffer is not cleared, so the same cut or copied page can be pasted again, each time
		/// as a new tab.
		/// </summary>
		private void DoPaste() 
		{
			if (m_CPBuffer.method == CP_Method.CP_None)
				Common.ErrorBox(this, "There is no page to paste!");
			else
				InsertPage(m_CPBuffer.page);
		}

		private void DoRemove() 
		{
			// Removes the selected page without putting anything in the page buffer.
			RemovePage(false);
		}

		/// <summary>
		/// Relabels tabs by position after a removal. Pages with their own name keep it.
		/// </summary>
		private void RenameTabs() 
		{
			int num = m_Pages.Length;
			// Example: tabs "Page 1", "Page 2" and "Page 3" with unnamed pages. Removing the first
			// relabels the rest "Page 1" and "Page 2".
			for (int i=0; i<num; i++) 
			{
				AxImagesLib.AxPage p = m_Pages[i];
				if (p.PageName == "")
					tabControl.TabPages[i].Text = "Page " + (i + 1).ToString();
				else
					continue;
			}
		}

		/// <summary>
		/// The viewer is unbound first, before its page leaves m_Pages. On a cut, a clone goes into
		/// the buffer. The page is deleted, then the tab is removed, the tabs are relabelled, its
		/// snapshots are released and the tab is disposed.
		/// </summary>
		private void RemovePage(bool bCut) 
		{
			try 
			{
				// release page on viewer
				SelectedViewer.UnbindPage();

				// tab control
				int ind = tabControl.SelectedIndex;

				// internal pages array
				AxImagesLib.AxPage p = m_Pages[ind];
				if (bCut) 
				{
					AxImagesLib.AxPage page = null;
					p.Clone(out page, 0, 0, p.Width, p.Height);
					m_CPBuffer.page = page;
					m_CPBuffer.method = CP_Method.CP_Cut;
				}
				// The page is deleted before the tab, so tab and page indices match again by the
				// time RenameTabs runs.
				m_Pages.Del(ind);
				// Mono: with the focus inside the removed tab, the tab control would read a tab that is gone.
				// No tab is selected while it goes; the tab now at its place (or the last) is selected
				// after, so that it is shown and SelectedIndexChanged sets its Undo and Redo.
				tabControl.Select();
				tabControl.SelectedIndex = -1;
				TabPage tp = tabControl.TabPages[ind];
				tabControl.TabPages.RemoveAt(ind);
				// Examples: with 3 tabs, removing index 2 selects min(2, 1) = 1, and removing
				// index 0 selects 0, the former second tab. Removing the last tab selects -1,
				// which the selection handler ignores.
				tabControl.SelectedIndex = Math.Min(ind, tabControl.TabPages.Count - 1);
				RenameTabs();
				// The removed tab's undo snapshots are released, and the tab is disposed with its view.
				if (tp.Tag != null)
					foreach (object o in ((State)tp.Tag).li)
						if (Marshal.IsComObject(o)) Marshal.ReleaseComObject(o);
				// Disposing the tab disposes its child controls too, including the viewer.
				tp.Dispose();
			} 
			catch (Exception ex) 
			{
				if (!IsImgHavePage())
					Common.ErrorBox(this, "Can't remove page because the image is empty!");
				else
					Common.ErrorBox(this, ex.Message);
			}
		}

		private void mnuEdit_Cut_Click(object sender, System.EventArgs e)
		{
			DoCut();
		}

		private void mnuEdit_Copy_Click(object sender, System.EventArgs e)
		{
			DoCopy();
		}

		/// <summary>
		/// A clone is appended to m_Pages. When bInsertTab is set, a tab and viewer are built for
		/// it at the end, optionally selected, and given a fresh history. Selecting first fires
		/// SelectedIndexChanged, which builds a history because Tag is still null, and
		/// AddToStateArr then replaces it.
		/// </summary>
		private void AddPage(AxImagesLib.AxPage page, Boolean bInsertTab, Boolean bSelInserted) 
		{
			AxImagesLib.AxPage p = null;
			page.Clone(out p, 0, 0, page.Width, page.Height);
			m_Pages.Add(p);
			if (bInsertTab) 
			{
				CreateViewer(m_Pages.Length-1);
				if (bSelInserted)
					tabControl.SelectedIndex = m_Pages.Length-1;
				AddToStateArr(tabControl.TabPages.Count-1);
			}
		}

		/// <summary>
		/// The page is cloned here and cloned again in AddPage, so the buffer or clipboard page
		/// passed in is never the object stored in m_Pages.
		/// </summary>
		private void InsertPage(AxImagesLib.AxPage page) 
		{
			AxImagesLib.AxPage p = null;
			page.Clone(out p, 0, 0, page.Width, page.Height);
			AddPage(p, true, true);
		}

		private void mnuEdit_Paste_Click(object sender, System.EventArgs e)
		{
			DoPaste();
		}

		private void mnuEdit_Remove_Click(object sender, System.EventArgs e)
		{
			DoRemove();
		}

		/// <summary>
		/// Copies the viewer selection to the clipboard as a DIB. When the selection has no width
		/// or height, the page's full width and height are used.
		/// </summary>
		private void mnuEdit_CopyToClip_Click(object sender, System.EventArgs e)
		{
			try 
			{
				int x, y, w, h;
				SelectedViewer.GetSelRect(out x, out y, out w, out h);
				AxImagesLib.AxPage p = SelectedPage;
				if (w == 0 || h == 0) 
				{
					w = p.Width;
					h = p.Height;
				}
				p.CopyToClipboard (AxImagesLib.AXC_CopyClipboard.AXI_CopyClipboard_DIB, x, y, w, h);
			} 
			catch (Exception ex) 
			{
				if (!IsImgHavePage())
					Common.ErrorBox(this, "Can't copy page to clipboard because the image is empty!");
				else
					Common.ErrorBox(this, ex.Message);
			}
		}

		/// <summary>
		/// Yes clears the existing tabs and pages, No keeps them and adds the clipboard page as an
		/// extra tab, and Cancel leaves everything as it is.
		/// </summary>
		private void mnuEdit_FromClip_Click(object sender, System.EventArgs e)
		{
			try 
			{
				// remove pages?
				if (IsImgHavePage()) 
				{
					DialogResult result = MessageBox.Show(this, "Do you wish to close existing image?",
						"C#AxImagesDemo", MessageBoxButtons.YesNoCancel);
					switch (result) 
					{
						case DialogResult.Yes:
						{
							RemoveAllTabs();
							m_Pages.Clear();
							break;
						}
						case DialogResult.Cancel:
						{
							return;
						}
					}
				}
				
				AxImagesLib.AxPage p;
				// 0 is passed as the last argument. The resulting page goes through InsertPage,
				// which clones it before storing.
				m_ImageManager.PageFromClipboard(out p, 0);
				InsertPage(p);
			} 
			catch (Exception ex) 
			{
				Common.ErrorBox(this, ex.Message);
			}
		}

		private void mnuImage_Info_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}
			try 
			{
				// Shows details of the selected page. It changes nothing, so no snapshot is taken.
				frmImageInfo dlg = new frmImageInfo(SelectedPage);
				dlg.ShowDialog(this);
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuImage_Adj_Brightness_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			try 
			{
				// The dialog produces a new page. Replace puts it at the selected index, the
				// viewer is rebound to it, and only then is the snapshot taken, from the new page.
				frmBrightness dlg = new frmBrightness(SelectedPage, frmBrightness.Operation.OP_BRIGHTNESS);
				if (DialogResult.OK == dlg.ShowDialog(this)) 
				{
					m_Pages.Replace(dlg.NewPage, tabControl.SelectedIndex);
					SelectedViewer.BindToPage (m_Pages[tabControl.SelectedIndex]);
					SaveState();
				}
			} 
			catch (Common.PageErrException pex) 
			{		
				// This handler alone catches PageErrException and passes its page_error code to
				// the error formatter.
				ShowErrorInfo(this, pex.page_error);
			}
			catch (Exception ex)
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuImage_Adj_Contrast_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			try 
			{
				// Same dialog and replace-and-rebind pattern as brightness, with OP_CONTRAST
				// selecting the operation.
				frmBrightness dlg = new frmBrightness(SelectedPage, frmBrightness.Operation.OP_CONTRAST);
				if (DialogResult.OK == dlg.ShowDialog(this)) 
				{
					m_Pages.Replace(dlg.NewPage, tabControl.SelectedIndex);
					SelectedViewer.BindToPage (m_Pages[tabControl.SelectedIndex]);
					SaveState();
				}
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuImage_Adj_Autocontrast_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}
			
			// apply
			AxImagesLib.AxPage s = SelectedPage;
			try 
			{
				// Works in place over the whole page, so the viewer keeps its binding and only the
				// snapshot is added.
				s.AutoContrast(0, 0, s.Width, s.Height);
				SaveState();
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuImage_Adj_GammaCorect_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			try 
			{
				// OP_GAMMA through the shared dialog. On OK the dialog's page replaces the current
				// one.
				frmBrightness dlg = new frmBrightness(SelectedPage, frmBrightness.Operation.OP_GAMMA);
				if (DialogResult.OK == dlg.ShowDialog(this)) 
				{
					m_Pages.Replace(dlg.NewPage, tabControl.SelectedIndex);
					SelectedViewer.BindToPage (m_Pages[tabControl.SelectedIndex]);
					SaveState();
				}
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuImage_Adj_HLS_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			try 
			{
				// OP_HLS through the shared dialog, with the same replace, rebind and snapshot
				// steps.
				frmBrightness dlg = new frmBrightness(SelectedPage, frmBrightness.Operation.OP_HLS);
				if (DialogResult.OK == dlg.ShowDialog(this)) 
				{
					m_Pages.Replace(dlg.NewPage, tabControl.SelectedIndex);
					SelectedViewer.BindToPage (m_Pages[tabControl.SelectedIndex]);
					SaveState();
				}
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuImage_Adj_ColorBalance_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			try 
			{
				// OP_COLORBALANCE through the shared dialog. Cancel leaves the page and history
				// untouched.
				frmBrightness dlg = new frmBrightness(SelectedPage, frmBrightness.Operation.OP_COLORBALANCE);
				if (DialogResult.OK == dlg.ShowDialog(this)) 
				{
					m_Pages.Replace(dlg.NewPage, tabControl.SelectedIndex);
					SelectedViewer.BindToPage (m_Pages[tabControl.SelectedIndex]);
					SaveState();
				}
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}		
		}

		private void mnuImage_Adj_Invert_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// apply
			AxImagesLib.AxPage s = SelectedPage;
			try 
			{	
				s.Invert(0, 0, 0, 0);
				SaveState();		
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuImage_Adj_Grayscale_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// apply
			AxImagesLib.AxPage s = SelectedPage;
			try 
			{
				// Converts the whole page to gray in place.
				s.ToGrayscale(0, 0, s.Width, s.Height);
				SaveState();
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		/// <summary>
		/// Every check is cleared first, then the current format is checked. A format with no
		/// matching item leaves nothing checked.
		/// </summary>
		private void mnuImage_Convert_Select(object sender, System.EventArgs e)
		{
			AxImagesLib.AxPage s = SelectedPage;
			foreach (MenuItem mitem in mnuImage_Convert.MenuItems) 
			{
				mitem.Checked = false;
			}
			switch (s.Format) 
			{
				case AxImagesLib.AXC_PageFormat.AXI_PageFormat_1Indexed:
				{
					mnuImage_Convert_1Indexed.Checked = true;
					break;
				}
				case AxImagesLib.AXC_PageFormat.AXI_PageFormat_8Indexed:
				{
					mnuImage_Convert_8Indexed.Checked = true;
					break;
				}
				case AxImagesLib.AXC_PageFormat.AXI_PageFormat_8Gray:
				{
					mnuImage_Convert_8gray.Checked = true;
					break;
				}
				case AxImagesLib.AXC_PageFormat.AXI_PageFormat_8AlphaGray:
				{
					mnuImage_Convert_8alphaGray.Checked = true;
					break;
				}
				case AxImagesLib.AXC_PageFormat.AXI_PageFormat_8RGB:
				{
					mnuImage_Convert_8rgb.Checked = true;
					break;
				}
				case AxImagesLib.AXC_PageFormat.AXI_PageFormat_8ARGB:
				{
					mnuImage_Convert_8alphaRgb.Checked = true;
					break;
				}
			}
		}

		/// <summary>
		/// Shared by the six Convert To items. The page is converted in place and a snapshot taken.
		/// </summary>
		private void ConvertTo(AxImagesLib.AXC_PageFormat pf) 
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// apply
			try 
			{
				SelectedPage.ConvertToFormat(pf);
				SaveState();
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuImage_Convert_1Indexed_Click(object sender, System.EventArgs e)
		{
			ConvertTo(AxImagesLib.AXC_PageFormat.AXI_PageFormat_1Indexed);
		}

		private void mnuImage_Convert_8Indexed_Click(object sender, System.EventArgs e)
		{
			ConvertTo(AxImagesLib.AXC_PageFormat.AXI_PageFormat_8Indexed);
		}

		private void mnuImage_Convert_8gray_Click(object sender, System.EventArgs e)
		{
			ConvertTo(AxImagesLib.AXC_PageFormat.AXI_PageFormat_8Gray);
		}

		private void mnuImage_Convert_8alphaGray_Click(object sender, System.EventArgs e)
		{
			ConvertTo(AxImagesLib.AXC_PageFormat.AXI_PageFormat_8AlphaGray);
		}

		private void mnuImage_Convert_8rgb_Click(object sender, System.EventArgs e)
		{
			ConvertTo(AxImagesLib.AXC_PageFormat.AXI_PageFormat_8RGB);
		}

		private void mnuImage_Convert_8alphaRgb_Click(object sender, System.EventArgs e)
		{
			ConvertTo(AxImagesLib.AXC_PageFormat.AXI_PageFormat_8ARGB);
		}

		private void mnuImage_Crop_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}
			try 
			{
				// get viewer params
				int x, y, w, h;
				SelectedViewer.GetSelRect(out x, out y, out w, out h);
				// A zero width or height means nothing is selected.
				if (w == 0 || h == 0) 
				{
					Common.InfoBox(this, "Please select region in viewer using mouse");
					return;
				}

				// crop: GetSelRect gives the right and bottom edges, Crop takes the size
				SelectedPage.Crop(x, y, w - x, h - y);
				// The old selection refers to the page before cropping, so it is cleared.
				SelectedViewer.SetSelRect(0, 0, 0, 0);
				SaveState();
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuImage_Scale_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// create gui
			AxImagesLib.AxPage s = SelectedPage;
			try 
			{
				// The dialog receives the current size and the scale options, and the page is
				// resized in place to the new width and height.
				frmScale dlg = new frmScale(new System.Drawing.Size(s.Width, s.Height), m_ScaleData);
				if (DialogResult.OK == dlg.ShowDialog(this)) 
				{
					s.Scale(dlg.NewWidth, dlg.NewHeight, dlg.Method);
					SaveState();
				}
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuImage_Shear_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// create gui
			AxImagesLib.AxPage s = SelectedPage;		
			try 
			{
				frmShear dlg = new frmShear(s, m_ShearData);
				if (DialogResult.OK == dlg.ShowDialog(this)) 
				{
					// The dialog's horizontal flag is negated before it is passed as the second
					// argument.
					s.Shear(dlg.Angle, !dlg.IsHorizontal, dlg.GetColor, dlg.ShearType, dlg.GetColorFlags);
					SaveState();
				}
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuImage_Deskew_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}


			AxImagesLib.AxPage s = SelectedPage;
			try 
			{
				// Uses m_DeskewData for the options. Whether AXI_Color_AddColor succeeds or the
				// Nearest retry does, one snapshot follows.
				frmDeskew dlg = new frmDeskew(m_DeskewData, "Deskew Options");
				if (DialogResult.OK == dlg.ShowDialog(this)) 
				{
					// AXI_Color_AddColor is tried first. If the page format rejects it, the
					// call is retried with AXI_Color_Nearest. The same two-step pattern is
					// used by the rotate, place, tile, blend and fill operations below.
					try
					{
						s.Deskew(dlg.BgColor, dlg.RotateType, AxImagesLib.AXC_ColorFlags.AXI_Color_AddColor);
					}
					catch
					{
						s.Deskew(dlg.BgColor, dlg.RotateType, AxImagesLib.AXC_ColorFlags.AXI_Color_Nearest);
					}

					SaveState();
				}
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuImage_Flip_Horz_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// flip
			try 
			{
				// false flips horizontally and true, below, flips vertically.
				SelectedPage.Flip(false);
				SaveState();
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}		
		}

		private void mnuImage_Flip_Vert_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// flip
			try 
			{
				SelectedPage.Flip(true);
				SaveState();
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuImage_Rotate_90_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox (this, "Empty Image");
				return;
			}

			// rotate
			try 
			{
				SelectedPage.Rotate (AxImagesLib.AXC_FastRotate.AXI_Rotate_90CW);
				SaveState ();
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuImage_Rotate_180_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// rotate
			try 
			{
				SelectedPage.Rotate (AxImagesLib.AXC_FastRotate.AXI_Rotate_180);
				SaveState ();
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuImage_Rotate_270_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// rotate
			try 
			{
				// A 270° clockwise turn is a 90° counter-clockwise turn.
				SelectedPage.Rotate (AxImagesLib.AXC_FastRotate.AXI_Rotate_90CCW);
				SaveState ();
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuImage_Rotate_Free_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// create gui
			try 
			{
				// The deskew dialog is reused in free-rotate mode with its own option data, and it
				// also supplies the angle.
				frmDeskew dlg = new frmDeskew(m_FreeRotateData, "Free Rotate Options");
				dlg.FreeRotate = true;
				if (DialogResult.OK == dlg.ShowDialog(this)) 
				{
					try
					{
						SelectedPage.FreeRotate(dlg.Angle, dlg.BgColor, dlg.RotateType, (int)AxImagesLib.AXC_ColorFlags.AXI_Color_AddColor);
					}
					catch
					{
						SelectedPage.FreeRotate(dlg.Angle, dlg.BgColor, dlg.RotateType, (int)AxImagesLib.AXC_ColorFlags.AXI_Color_Nearest);
					}
					SaveState();
				}
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuImage_SplitCh_RGB_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// show dialog
			try 
			{
				// Opens the split dialog for the selected page. This handler takes no snapshot
				// afterwards.
				frmSplit dlg = new frmSplit(frmSplit.SplitType.S_RGB, SelectedPage);
				dlg.ShowDialog(this);
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuImage_SplitCh_HLS_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// show dialog
			try 
			{
				frmSplit dlg = new frmSplit(frmSplit.SplitType.S_HLS, SelectedPage);
				dlg.ShowDialog(this);
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}

		}

		private void mnuImage_SplitCh_YUV_Click(object sender, System.EventArgs e)
		{

			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// show dialog
			try 
			{
				frmSplit dlg = new frmSplit(frmSplit.SplitType.S_YUV, SelectedPage);
				dlg.ShowDialog(this);
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuImage_SplitCh_YIQ_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// show dialog
			try 
			{
				frmSplit dlg = new frmSplit(frmSplit.SplitType.S_YIQ, SelectedPage);
				dlg.ShowDialog(this);
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		
		}

		private void mnuImage_SplitCh_XYZ_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// show dialog
			try 
			{
				frmSplit dlg = new frmSplit(frmSplit.SplitType.S_XYZ, SelectedPage);
				dlg.ShowDialog(this);
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuImage_SwapCh_BGR_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// operation
			try 
			{
				// Reorders the channels in place, RGB to BGR. The other three swap items differ
				// only in the target order.
				SelectedPage.SwapChannels(AxImagesLib.AXC_SwapChannels.AXI_SwapChannels_RGB2BGR);
				SaveState();
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuImage_SwapCh_BRG_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// operation
			try 
			{
				SelectedPage.SwapChannels(AxImagesLib.AXC_SwapChannels.AXI_SwapChannels_RGB2BRG);
				SaveState();
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}
	
		private void mnuImage_SwapCh_GBR_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// operation
			try 
			{
				SelectedPage.SwapChannels(AxImagesLib.AXC_SwapChannels.AXI_SwapChannels_RGB2GBR);
				SaveState();
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuImage_SwapCh_GRB_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// operation
			try 
			{
				SelectedPage.SwapChannels(AxImagesLib.AXC_SwapChannels.AXI_SwapChannels_RGB2GRB);
				SaveState();
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		/// <summary>
		/// Wired in the designer with no body.
		/// </summary>
		private void mnuImage_Select(object sender, System.EventArgs e)
		{
		}

		private void mnuFilter_Select(object sender, System.EventArgs e)
		{
		}

		private void mnuFilter_Smooth_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// filter
			AxImagesLib.AxPage s = SelectedPage;
			try 
			{
				// The failure is reported from the page's LastError code rather than from the
				// exception text.
				s.StdMatrixfilter(AxImagesLib.AXC_StandartMatrixfilters.AXI_DI_FILTER_Smooth);
				SaveState();
			} 
			catch (Exception) 
			{
				ShowErrorInfo(this, s.LastError);
			}
		}

		private void mnuFilter_GaussianBlur_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// filter
			try 
			{
				// Applies the named standard matrix filter to the whole page.
				SelectedPage.StdMatrixfilter(AxImagesLib.AXC_StandartMatrixfilters.AXI_DI_FILTER_Gaussian_Blur);
				SaveState();
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuFilter_Sharpen_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// filter
			try 
			{
				SelectedPage.StdMatrixfilter(AxImagesLib.AXC_StandartMatrixfilters.AXI_DI_FILTER_Sharpen);
				SaveState();
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuFilter_MeanRemoval_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// filter
			try 
			{
				SelectedPage.StdMatrixfilter(AxImagesLib.AXC_StandartMatrixfilters.AXI_DI_FILTER_Mean_Removal);
				SaveState();
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuFilter_EmbossLaplascian_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// filter
			try 
			{
				SelectedPage.StdMatrixfilter(AxImagesLib.AXC_StandartMatrixfilters.AXI_DI_FILTER_Emboss_Laplascian);
				SaveState();
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuFilter_EmbossHorzVertical_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// filter
			try 
			{
				SelectedPage.StdMatrixfilter(AxImagesLib.AXC_StandartMatrixfilters.AXI_DI_FILTER_Emboss_Horz_Vertical);
				SaveState();
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuFilter_EmbossAllDirect_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// filter
			try 
			{
				SelectedPage.StdMatrixfilter(AxImagesLib.AXC_StandartMatrixfilters.AXI_DI_FILTER_Emboss_All_Directions);
				SaveState();
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuFilter_EmbossLossy_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// filter
			try 
			{
				SelectedPage.StdMatrixfilter(AxImagesLib.AXC_StandartMatrixfilters.AXI_DI_FILTER_Emboss_Lossy);
				SaveState();
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuFilter_EdgeDetect_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// filter
			try 
			{
				SelectedPage.StdMatrixfilter(AxImagesLib.AXC_StandartMatrixfilters.AXI_DI_FILTER_Edge_Detect);
				SaveState();
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuFilter_Mosaic_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// filter
			try 
			{
				frmMosaic dlg = new frmMosaic();
				if (DialogResult.OK == dlg.ShowDialog(this)) 
				{
					System.Drawing.Size dims = dlg.XYAmounts;
					bool blend = dlg.IsExtendedFilter;
					// The dialog's width and height give the mosaic amounts in x and y, and the
					// extended option selects averaged rather than simple cells.
					SelectedPage.FilterMosaic(dims.Width, dims.Height, 
						blend ? AxImagesLib.AXC_MosaicType.AXI_MosaicType_Average : AxImagesLib.AXC_MosaicType.AXI_MosaicType_Simple);
					SaveState();
				}
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuFilter_Noise_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// filter
			try 
			{
				frmNoise dlg = new frmNoise();
				if (DialogResult.OK == dlg.ShowDialog(this)) 
				{
					AxImagesLib.AxPage s = SelectedPage;
					// Noise of the strength chosen in the dialog is applied over the whole page,
					// using the simple noise type.
					s.FilterNoise(0, 0, s.Width, s.Height, dlg.Noise, AxImagesLib.AXC_NoiseType.AXI_NoiseType_Simple);
					SaveState();
				}
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuFilter_Dust_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// filter
			try 
			{
				frmDustScratch dlg = new frmDustScratch();
				if (DialogResult.OK == dlg.ShowDialog(this)) 
				{
					AxImagesLib.AxPage s = SelectedPage;
					// AXI_Color_UseAlpha selects alpha-channel processing. 0 leaves alpha untouched.
					s.FilterDustScratch(dlg.Radius, dlg.Threshold, dlg.IsProcessAlphaChannel ? (int)AxImagesLib.AXC_ColorFlags.AXI_Color_UseAlpha : 0);
					SaveState();
				}
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuFilter_Median_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// filter
			try 
			{
				frmMedian dlg = new frmMedian();
				if (DialogResult.OK == dlg.ShowDialog(this)) 
				{
					AxImagesLib.AxPage s = SelectedPage;
					// Radius comes from the dialog, and the alpha flag follows the same rule as
					// dust and scratch.
					s.FilterMedian(dlg.Radius, dlg.IsProcessAlphaChannel ? (int)AxImagesLib.AXC_ColorFlags.AXI_Color_UseAlpha : 0);
					SaveState();
				}
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuFilter_Despecle_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// filter
			try 
			{
				// Alpha-channel processing is always requested here.
				SelectedPage.FilterDespeckle((int)AxImagesLib.AXC_ColorFlags.AXI_Color_UseAlpha);
				SaveState();
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuFilter_Matrix_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// p is declared outside the try so that the catch can read its LastError.
			AxImagesLib.AxPage p = null;
			try 
			{
				// filter
				p = SelectedPage;
				frmMatrix dlg = new frmMatrix(p);
				if (DialogResult.OK == dlg.ShowDialog(this)) 
				{
					// The kernel size, divisor, offset and coefficients come from the dialog, with
					// 0 for the flags.
					p.FilterMatrix(dlg.Dimention, dlg.Divisor, dlg.BaseOffset, dlg.CoeffMatrix, 0);		
					SaveState();
				}
			} 
			catch (Exception) 
			{
				ShowErrorInfo(this, p.LastError);
			}
		}

		private void mnuFilter_Table_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			try 
			{
				AxImagesLib.AxPage p = SelectedPage;

				// get viewer params
				int x, y, w, h;
				// The transform applies to the selection, or to the whole page when there is none.
				SelectedViewer.GetSelRect(out x, out y, out w, out h);
				if (w == 0 || h == 0) 
				{
					x = y = 0;
					w = p.Width;
					h = p.Height;
				}

				// create tables
				byte [] tr = new byte[256];
				byte [] tg = new byte[256];
				byte [] tb = new byte[256];
				// Each table entry is i²/4 + 100, truncated to a byte. For example, i = 10 gives
				// 25 + 100 = 125, and i = 40 gives 400 + 100 = 500, which wraps to 244.
				for (int i=0; i<256; i++) 
				{
					tr[i] = (byte)((i*i >> 2) + 100);
					tg[i] = (byte)((i*i >> 2) + 100);
					tb[i] = (byte)((i*i >> 2) + 100);
				}

				// filter
				p.FilterTable (x, y, w, h, tr, tg, tb);
				SaveState();
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		/// <summary>
		/// Mirrors each row by copying the right half over the left half, redrawing and updating
		/// the percentage after every row. For example, width 6 copies x=5→0, 4→1 and 3→2, and row
		/// 50 of 200 shows 25 %.
		/// </summary>
		private void mnuTest_PixOper_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			int i = 0, j = 0;
			uint c = 0;
			AxImagesLib.AxPage s = null;
			AxAxImagesLib.AxAxView v = null;
			try 
			{					
				s = SelectedPage;
				v = SelectedViewer;
				EnterWaitState();
				for (j=0; j<s.Height; j++) 
				{	
					for (i=0; i<s.Width/2; i++) 
					{
						s.GetPixel (s.Width - i - 1, j, out c);
						s.SetPixel (i, j, c, AxImagesLib.AXC_ColorFlags.AXI_Color_Nearest);
					}
					v.Redraw();
					EnterWaitState2 (j * 100 / s.Height);
				}
				SaveState();
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			} 
			finally 
			{
				LeaveWaitState();
			}
		}

		/// <summary>
		/// Draws centred text onto the page through a GDI device context: it gets the DC, builds a
		/// 20-point copy of the stock GUI font, draws, restores and deletes the font, then releases
		/// the DC. The order matters, because the page keeps the drawing once its DC is released.
		/// </summary>
		private void mnuTest_PageDCDraw_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			string str = "DC DRAWING TEST";

			// drawing
			AxImagesLib.AxPage s = null;
			try 
			{
				s = SelectedPage;
				int w = s.Width, h = s.Height;
				int dc = 0, hFont = 0;

				EnterWaitState();
				s.CreatePageDC(0, out dc, 0, 0, 0, 0);
				hFont = GetStockObject(DEFAULT_GUI_FONT);
				LOGFONT logfont;
				GetObject(hFont, LOGFONT_SIZE, out logfont);
				// A negative height asks GDI for character height. At 96 dpi, MulDiv(20, 96, 72)
				// gives 27, so lfHeight is -27.
				logfont.lfHeight = -MulDiv(20, GetDeviceCaps(dc, LOGPIXELSY), 72); 
				hFont = CreateFontIndirect(ref logfont);
				int old_font = SelectObject(dc, hFont);
				RECT r;
				SetRect(out r, 0, 0, w, h);
				SetTextColor(dc, 0x646464);
				SetBkMode(dc, TRANSPARENT);
				DrawText(dc, str, str.Length, ref r, DT_CENTER | DT_SINGLELINE);
				// The old font is selected back in before the new one is deleted, since GDI
				// objects still selected into a DC should not be deleted.
				SelectObject(dc, old_font);
				DeleteObject(hFont);
				s.ReleasePageDC(dc);
				SelectedViewer.Redraw();
				SaveState();
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			} 
			finally 
			{
				LeaveWaitState();
			}
		}

		/// <summary>
		/// Reverses the palette entry by entry. Formats outside the 1Indexed to 8AlphaGray range of
		/// the enum are converted to 8Indexed first, so a palette exists. For example, size 256
		/// swaps 0↔255, 1↔254 … 127↔128.
		/// </summary>
		private void mnuTest_PaletteOper_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// test
			AxImagesLib.AxPage s = null;
			try 
			{
				s = SelectedPage;
				EnterWaitState();
				if (s.Format < AxImagesLib.AXC_PageFormat.AXI_PageFormat_1Indexed || s.Format > AxImagesLib.AXC_PageFormat.AXI_PageFormat_8AlphaGray)
					s.ConvertToFormat(AxImagesLib.AXC_PageFormat.AXI_PageFormat_8Indexed);
				uint c;
				int max_i = s.PaletteSize;
				for (int i=0; i<max_i/2; i++) 
				{
					c = s.get_PaletteItem(i);
					s.set_PaletteItem(i, s.get_PaletteItem(max_i - 1 - i));
					SelectedPage.set_PaletteItem(max_i - 1 - i, c);
				}
				SelectedViewer.Redraw();
				SaveState();
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			} 
			finally 
			{
				LeaveWaitState();
			}
		}

		/// <summary>
		/// Reverses the palette through the array property, starting at index 1 and pairing i with
		/// Length-i. For 256 entries it swaps 1↔255 … 127↔129, leaving entries 0 and 128 in place.
		/// The array is written back as a whole.
		/// </summary>
		private void mnuTest_PaletteOper2_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// test
			AxImagesLib.AxPage s = null;
			try 
			{
				s = SelectedPage;
				EnterWaitState();
				if (s.Format < AxImagesLib.AXC_PageFormat.AXI_PageFormat_1Indexed || s.Format > AxImagesLib.AXC_PageFormat.AXI_PageFormat_8AlphaGray)
					s.ConvertToFormat(AxImagesLib.AXC_PageFormat.AXI_PageFormat_8Indexed);
				int[] palette = (int[])s.Palette;
				uint c;
				for (int i=1; i<palette.Length/2; i++) 
				{
					c = (uint)(palette[palette.Length - i]);
					palette[palette.Length - i] = palette[i];
					palette[i] = (int)c;
				}
				s.Palette = palette;
				SelectedViewer.Redraw();
				SaveState();
			} 
			catch (Exception ex) 
			{
				ShowErrorInfo(ex);
			} 
			finally 
			{
				LeaveWaitState();
			}
		}

		/// <summary>
		/// The palette is optimised in place, and a snapshot is taken if that succeeds.
		/// </summary>
		private void mnuTest_OptimizePalette_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}


			// test
			try 
			{
				EnterWaitState();
				SelectedPage.OptimizePalette();
				SaveState();
			} 
			catch (System.Exception ex) 
			{
				ShowErrorInfo(ex);
			} 
			finally 
			{
				LeaveWaitState();
			}
		}

		/// <summary>
		/// The clipboard DIB becomes a page and is placed into the selection, or into the whole
		/// page when there is none. AXI_Color_AddColor is tried first, with AXI_Color_Nearest as
		/// the retry.
		/// </summary>
		private void mnuTest_PlaceFromClip_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// create page from clip
			if (IsClipboardFormatAvailable(CF_DIB) == false) 
			{
				Common.ErrorBox(this, "The clipboard is empty!");
				return;
			}

			// place
			AxImagesLib.AxPage s = null;
			try 
			{
				s = SelectedPage;
				AxImagesLib.AxPage p = null;
				m_ImageManager.PageFromClipboard(out p, 0);
				int x, y, w, h;
				SelectedViewer.GetSelRect(out x, out y, out w, out h);
				if (w == 0 || h == 0) 
				{
					x = y = 0;
					w = s.Width;
					h = s.Height;
				}
				try
				{
					s.Place(p, x, y, w, h, 0, 0, AxImagesLib.AXC_ColorFlags.AXI_Color_AddColor);
				}
				catch
				{
					s.Place(p, x, y, w, h, 0, 0, AxImagesLib.AXC_ColorFlags.AXI_Color_Nearest);
				}
				SelectedViewer.Redraw();
				SaveState();
			} 
			catch (System.Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		/// <summary>
		/// Enables the clipboard-based test items only when a DIB is on the clipboard. When one is
		/// present, a page is first built from it, and that page is not kept.
		/// </summary>
		private void mnuTests_Select(object sender, System.EventArgs e)
		{
			// enable/disable all options
			AxImagesLib.AxPage p = SelectedPage;

			// check if clipboard has a DIB format
			if (IsClipboardFormatAvailable(CF_DIB) == false) 
			{
				mnuTest_PlaceFromClip.Enabled = false;
				mnuTest_TileFromClip.Enabled = false;
				foreach (MenuItem mi in mnuTest_BlenFromClip.MenuItems) 
				{
					mi.Enabled = false;
				}
				mnuTest_CopyChannel.Enabled = false;
			}
			else 
			{
				AxImagesLib.AxPage r = null;
				m_ImageManager.PageFromClipboard(out r, 0);
				mnuTest_PlaceFromClip.Enabled = mnuTest_TileFromClip.Enabled = mnuTest_CopyChannel.Enabled = true;
				foreach (MenuItem mi in mnuTest_BlenFromClip.MenuItems) 
				{
					mi.Enabled = true;
				}
			}
		}

		/// <summary>
		/// The source size is taken as w - x by h - y. For example, x=10, y=20, w=110, h=80 gives
		/// 100×60, and with no selection it is the page size.
		/// </summary>
		private void mnuTest_TileFromClip_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			AxImagesLib.AxPage s = null;
			try 
			{
				s = SelectedPage;
				AxImagesLib.AxPage t = null;
				m_ImageManager.PageFromClipboard(out t, 0);
				int x, y, w, h;
				SelectedViewer.GetSelRect(out x, out y, out w, out h);
				if (w == 0 || h == 0) 
				{
					x = y = 0;
					w = s.Width;
					h = s.Height;
				}
				int src_w = w - x, src_h = h - y;
				try
				{
					s.Tile(t, x, y, w, h, 0, 0, src_w, src_h, 0, 0, AxImagesLib.AXC_ColorFlags.AXI_Color_AddColor);
				}
				catch
				{
					s.Tile(t, x, y, w, h, 0, 0, src_w, src_h, 0, 0, AxImagesLib.AXC_ColorFlags.AXI_Color_Nearest);
				}
				SelectedViewer.Redraw();
				SaveState();
			} 
			catch (System.Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		/// <summary>
		/// Shared by the eleven Blend from clipboard items, which differ only in bm. The clipboard
		/// page is blended into the selection or the whole page.
		/// </summary>
		private void BlendFromClip(AxImagesLib.AXC_BlendMode bm)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			AxImagesLib.AxPage s = null;
			try 
			{
				s = SelectedPage;
				AxImagesLib.AxPage t = null;
				m_ImageManager.PageFromClipboard(out t, 0);
				int x, y, w, h;
				SelectedViewer.GetSelRect(out x, out y, out w, out h);
				if (w == 0 || h == 0) 
				{
					x = y = 0;
					w = s.Width;
					h = s.Height;
				}
				try
				{
					s.Blend(t, x, y, w, h, 0, 0, bm, (int)AxImagesLib.AXC_ColorFlags.AXI_Color_AddColor);
				}
				catch
				{
					s.Blend(t, x, y, w, h, 0, 0, bm, (int)AxImagesLib.AXC_ColorFlags.AXI_Color_Nearest);
				}
				SelectedViewer.Redraw();
				SaveState();
			} 
			catch (System.Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuTest_BFC_Normal_Click(object sender, System.EventArgs e)
		{
			BlendFromClip(AxImagesLib.AXC_BlendMode.AXI_Blend_Normal);
		}

		private void mnuTest_BFC_Multiply_Click(object sender, System.EventArgs e)
		{
			BlendFromClip(AxImagesLib.AXC_BlendMode.AXI_Blend_Multiply);
		}

		private void mnuTest_BFC_Screen_Click(object sender, System.EventArgs e)
		{
			BlendFromClip(AxImagesLib.AXC_BlendMode.AXI_Blend_Screen);
		}

		private void mnuTest_BFC_Darken_Click(object sender, System.EventArgs e)
		{
			BlendFromClip(AxImagesLib.AXC_BlendMode.AXI_Blend_Darken);
		}

		private void mnuTest_BFC_ColorDodge_Click(object sender, System.EventArgs e)
		{
			BlendFromClip(AxImagesLib.AXC_BlendMode.AXI_Blend_ColorDodge);
		}

		private void mnuTest_BFC_ColorBurn_Click(object sender, System.EventArgs e)
		{
			BlendFromClip(AxImagesLib.AXC_BlendMode.AXI_Blend_ColorBurn);
		}

		private void mnuTest_BFC_Exclusion_Click(object sender, System.EventArgs e)
		{
			BlendFromClip(AxImagesLib.AXC_BlendMode.AXI_Blend_Exclusion);
		}

		private void mnuTest_BFC_Overlay_Click(object sender, System.EventArgs e)
		{
			BlendFromClip(AxImagesLib.AXC_BlendMode.AXI_Blend_Overlay);
		}

		private void mnuTest_BFC_HardLite_Click(object sender, System.EventArgs e)
		{
			BlendFromClip(AxImagesLib.AXC_BlendMode.AXI_Blend_HardLight);
		}

		private void mnuTest_BFC_SoftLite_Click(object sender, System.EventArgs e)
		{
			BlendFromClip(AxImagesLib.AXC_BlendMode.AXI_Blend_SoftLight);
		}

		private void mnuTest_BFC_XOR_Click(object sender, System.EventArgs e)
		{
			BlendFromClip(AxImagesLib.AXC_BlendMode.AXI_Blend_XOR);
		}

		private void mnuTest_FillColor_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// filling
			AxImagesLib.AxPage s = null;
			try 
			{
				s = SelectedPage;
				int x, y, w, h;
				SelectedViewer.GetSelRect(out x, out y, out w, out h);
				if (w == 0 || h == 0) 
				{
					x = y = 0;
					w = s.Width;
					h = s.Height;
				}
				try
				{
					// Fills the area with color value 0. AddColor is tried first, with Nearest as
					// the retry.
					s.Fill(0, x, y, w, h, AxImagesLib.AXC_ColorFlags.AXI_Color_AddColor);
				}
				catch
				{
					s.Fill(0, x, y, w, h, AxImagesLib.AXC_ColorFlags.AXI_Color_Nearest);
				}
				SelectedViewer.Redraw();
				SaveState();
			} 
			catch (System.Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuTest_FillChannel_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// filling
			AxImagesLib.AxPage s = null;
			try 
			{
				s = SelectedPage;
				int x, y, w, h;
				SelectedViewer.GetSelRect(out x, out y, out w, out h);
				if (w == 0 || h == 0) 
				{
					x = y = 0;
					w = s.Width;
					h = s.Height;
				}
				// Sets the green channel to 10 across the area.
				s.FillChannel (AxImagesLib.AXC_Channel.AXI_Channel_G, 10, x, y, w, h);
				SelectedViewer.Redraw();
				SaveState();
			} 
			catch (System.Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuTest_InvertChannel_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// inverting
			AxImagesLib.AxPage s = null;
			try 
			{
				s = SelectedPage;
				int x, y, w, h;
				SelectedViewer.GetSelRect(out x, out y, out w, out h);
				if (w == 0 || h == 0) 
				{
					x = y = 0;
					w = s.Width;
					h = s.Height;
				}
				// Inverts only the green channel within the area.
				s.InvertChannel(AxImagesLib.AXC_Channel.AXI_Channel_G, x, y, w, h);
				SelectedViewer.Redraw();
				SaveState();
			} 
			catch (System.Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuTest_CopyChannel_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// copying channel
			AxImagesLib.AxPage s = null;
			try 
			{
				s = SelectedPage;
				AxImagesLib.AxPage src = null;
				m_ImageManager.PageFromClipboard(out src, 0);

				int x, y, w, h;
				SelectedViewer.GetSelRect (out x, out y, out w, out h);
				if (w == 0 || h == 0) 
				{
					x = y = 0;
					w = s.Width;
					h = s.Height;
				}
				// Copies the clipboard page's red channel into this page's green channel over the
				// area, reading from source position 0,0.
				s.CopyChannel (AxImagesLib.AXC_Channel.AXI_Channel_G, src, AxImagesLib.AXC_Channel.AXI_Channel_R, x, y, w, h, 0, 0);
				SelectedViewer.Redraw();
				SaveState();
			} 
			catch (System.Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		/// <summary>
		/// Takes an HBITMAP of the area, builds a new page from it and binds that page to the
		/// viewer. m_Pages and the history keep the previous page, and no snapshot is taken.
		/// </summary>
		private void mnuTest_HBITMAP_Op_Click(object sender, System.EventArgs e)
		{
			if (!IsImgHavePage()) 
			{
				Common.ErrorBox(this, "Empty Image");
				return;
			}

			// test
			AxImagesLib.AxPage s = null;
			try 
			{
				s = SelectedPage;
				int x, y, w, h, hBitmap;
				SelectedViewer.GetSelRect(out x, out y, out w, out h);
				if (w == 0 || h == 0) 
				{
					x = y = 0;
					w = s.Width;
					h = s.Height;
				}
				hBitmap = s.get_HBitmap (x, y, w, h, 0, 0);
				SelectedViewer.UnbindPage();
				m_ImageManager.CreatePageFromHBitmap (out s, hBitmap, 0);
				SelectedViewer.BindToPage(s);
				SelectedViewer.Redraw();
			} 
			catch (System.Exception ex) 
			{
				ShowErrorInfo(ex);
			}
		}

		private void mnuHelp_About_Click(object sender, System.EventArgs e)
		{
			OnAbout();
		}

		// helpers functions
		private AxAxImagesLib.AxAxView GetViewer(int index) 
		{
			// A negative index gives null. Otherwise Controls[0] is the viewer that CreateViewer
			// placed there.
			if (index < 0 || index > tabControl.TabCount) return null;
			return (AxAxImagesLib.AxAxView)tabControl.TabPages[index].Controls[0];
		}

		/// <summary>
		/// Failures are shown through ShowErrorInfo and turned into null.
		/// </summary>
		private AxAxImagesLib.AxAxView SelectedViewer 
		{
			get 
			{
				try 
				{
					return GetViewer(tabControl.SelectedIndex);
				}
				catch (Exception ex) 
				{
					ShowErrorInfo(ex);
					return null;
				}
			}
		}

		/// <summary>
		/// Same pattern as SelectedViewer. Handlers call IsImgHavePage before relying on it.
		/// </summary>
		private AxImagesLib.AxPage SelectedPage 
		{
			get 
			{
				try 
				{
					return m_Pages[tabControl.SelectedIndex];
				}
				catch (Exception ex) 
				{
					ShowErrorInfo(ex);
					return null;
				}
			}
		}

		private bool IsImgHavePage() 
		{
			return m_Pages.Length > 0;
		}

		private void EnterWaitState() 
		{
			statusBar.Text = "Processing...";
		}

		private void LeaveWaitState() 
		{
			statusBar.Text = "Ready";
		}

		private void EnterWaitState2 (int val) 
		{
			statusBar.Text = "Processing: " + val.ToString() + " %";
		}

        // errors handling
        [DllImport("ixclib30.dll", EntryPoint = "IMG_Err_FormatSeverity", CallingConvention = CallingConvention.StdCall)]
        internal extern static int IXC_Err_FormatSeverity(int errorcode, Byte[] str, Int32 sz);
        /// <summary>
        /// ShowErrorInfo treats a return above 0 as text written into the buffer and 0 as nothing
        /// known.
        /// </summary>
        [DllImport("ixclib30.dll", EntryPoint = "IMG_Err_FormatFacility", CallingConvention = CallingConvention.StdCall)]
        internal extern static int IXC_Err_FormatFacility(int errorcode, Byte[] str, Int32 sz);
        [DllImport("ixclib30.dll", EntryPoint = "IMG_Err_FormatErrorCode", CallingConvention = CallingConvention.StdCall)]
        internal extern static int IXC_Err_FormatErrorCode(int errorcode, Byte[] str, Int32 sz);
        /// <summary>
        /// Stops at the first zero byte and maps each byte directly to a char. For example, {72,
        /// 105, 0, 88} gives "Hi".
        /// </summary>
        public static string BytesToString(byte[] bytes)
        {
            string str = "";
            for (int i = 0; i < bytes.Length; i++)
            {
                if (bytes[i] == 0)
                    break;
                str += (char)bytes[i];
            }
            return str;
        }
        /// <summary>
        /// Bits 16 to 24. The unsigned shift stops the sign bit filling in, so 0x80050003 gives
        /// 0x8005 &amp; 0x1ff = 5.
        /// </summary>
        public static int DS_GET_FACILITY(int x)
        {
            return (int)(((uint)x >> 16) & 0x1ff);
        }
        /// <summary>
        /// Low 16 bits, so 0x80050003 gives 3.
        /// </summary>
        public static int DS_GET_ECODE(int x)
        {
            return x & 0xffff;
        }
        /// <summary>
        /// An arithmetic shift of a signed int, leaving only the top two bits with the sign
        /// extended. 0x80050003 gives -2.
        /// </summary>
        public static int DS_GET_SEV(int x)
        {
            return (x >> 30);
        }

        /// <summary>
        /// The message comes from the selected page's LastError (looked up without SelectedPage, as
        /// its own failure comes here); without a page or a page error, the exception's own message
        /// is shown.
        /// </summary>
        private void ShowErrorInfo(System.Exception ex)
        {
            AxImagesLib.AxPage s = m_Pages[tabControl.SelectedIndex];
            // A page with LastError 0 carries no library error, so the exception text is shown
            // instead.
            if (s == null || s.LastError == 0)
            {
                Common.ErrorBox(this, ex.Message);
                return;
            }
            ShowErrorInfo(this, s.LastError);
        }

        /// <summary>
        /// Zero means no error and shows nothing. The text is built as "severity [facility] :
        /// code". If the facility is unknown, the text becomes "Unknown facility n" and the
        /// severity is dropped. If there is no severity, it is reported as not a DS error.
        /// </summary>
        public static void ShowErrorInfo(Form parent, int err)
        {
            int fac = DS_GET_FACILITY(err);
            int errCode = DS_GET_ECODE(err);
            if (err == 0)
                return;
            // One 512-byte buffer is reused for all three calls. BytesToString stops at the first
            // zero, so leftovers after it from a longer earlier text are not shown.
            Byte[] buffer = new Byte[512];
            string strFac = "";
            int output = IXC_Err_FormatSeverity(err, buffer, 512);
            if (output > 0) // we have severity
            {
                strFac = BytesToString(buffer);

                // get facility
                output = IXC_Err_FormatFacility(err, buffer, 512);
                if (output == 0)
                {
                    strFac = "Unknown facility " + fac.ToString();
                }
                else
                {
                    strFac += " [" + BytesToString(buffer) + "]";

                    // get error code
                    output = IXC_Err_FormatErrorCode(err, buffer, 512);

                    strFac += " : " + BytesToString(buffer);
                }
            }
            else
            {
                strFac = "Not DS Error: " + err.ToString();
            }

            Common.ErrorBox(parent, strFac);
        }
		#endregion

		/// <summary>
		/// Index -1 occurs while RemovePage removes a tab. A tab selected for the first time gets
		/// its history here. Otherwise the buttons follow the stored position: pos 0 with 3 entries
		/// disables Undo and enables Redo.
		/// </summary>
		private void tabControl_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			int ind = tabControl.SelectedIndex;
			if (ind < 0) return;
			if (tabControl.TabPages[ind].Tag == null) 
			{
				InitStateArr(ind);
			} 
			else 
			{
				State state = (State)tabControl.TabPages[ind].Tag;
				if (state.pos != 0)
					ShowUndo(true);
				else
					ShowUndo(false);
				if (state.pos != state.li.Count-1)
					ShowRedo(true);
				else
					ShowRedo(false);
			}
		}
	}
}
