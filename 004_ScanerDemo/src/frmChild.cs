/*
 * A Windows Forms window that holds one image handed over as a raw memory block. Initialize copies
 * the block into unmanaged memory the form owns and builds a GDI+ Bitmap over its pixels and
 * palette, and the Load handler puts that bitmap into a picture box. SaveToFile reuses the same
 * copied block: it turns it into an ixclib30 page, wraps the page in an image, asks the user for a
 * path through that library's save dialog and writes the file. Initialize has to run before the
 * form loads for anything to appear.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Runtime.InteropServices;

namespace ScanerDemo
{
	public partial class frmChild : System.Windows.Forms.Form
	{
		/// <summary>
		/// Sequential layout with Pack=1 gives the Win32 BITMAPINFOHEADER size of 40 bytes: three
		/// ints, two shorts and six ints (4+4+4+2+2+6*4). The offset comments give each field's
		/// byte position.
		/// </summary>
		[StructLayout(LayoutKind.Sequential, Pack=1)]
		private struct BITMAPINFOHEADER
		{ //0x00
			public int  biSize;
			public int  biWidth; //0x04
			public int  biHeight; //0x08
			public short biPlanes;
			public short biBitCount; //0x0E
			public int  biCompression; //0x10
			public int  biSizeImage; //0x14
			public int  biXPelsPerMeter; //0x18
			public int  biYPelsPerMeter; //0x1C
			public int  biClrUsed; //0x20
			public int  biClrImportant; //0x24
		}

		/// <summary>
		/// Codes passed as memtype to IMG_PageCreateFromMemory. SaveToFile maps GDI+ pixel formats
		/// onto the first six of them.
		/// </summary>
		private const int MemoryType_1bpp = 1;
		private const int MemoryType_4bpp = 2;
		private const int MemoryType_8bpp = 3;
		private const int MemoryType_16bpp = 4;
		private const int MemoryType_24bpp = 5;
		private const int MemoryType_32bpp = 6;
		private const int MemoryType_4RLE = 7;
		private const int MemoryType_8RLE = 8;

		private const int BI_BITFIELDS = 3;

		private int m_UserData;
		private System.Drawing.Bitmap m_Bitmap;
		/// <summary>
		/// Byte count of the copied block. SaveToFile treats 0 as having no image to save.
		/// </summary>
		private int m_DataSize;
		private System.Windows.Forms.PictureBox pictureBox;
		/// <summary>
		/// The form owns this unmanaged copy. For formats other than 24 bpp, m_Bitmap wraps pixels
		/// inside it, so the block must outlive the bitmap.
		/// </summary>
		private IntPtr m_BitmapData;

		// The save file dialog box
		private System.Windows.Forms.SaveFileDialog saveDlg;

		[DllImport("user32",  EntryPoint = "GetDC")]
		public static extern int GetDC(int hWnd);

		[DllImport("user32",  EntryPoint = "ReleaseDC")]
		public static extern int ReleaseDC(int hWnd, int  hDC);

		[DllImport("gdi32",  EntryPoint = "DeleteDC")]
		public static extern int DeleteDC(int hdc);

		[DllImport("gdi32",  EntryPoint = "CreateCompatibleDC")]
		public static extern int CreateCompatibleDC(int hdc);

		[DllImport("gdi32",  EntryPoint = "CreateDIBitmap")]
		public static extern int CreateDIBitmap(int hdc, int lpbmih, int fdwInit, int lpbInit, int lpbmi, int fuUsage);

		[DllImport("gdi32",  EntryPoint = "SelectObject")]
		public static extern int SelectObject(int hdc, int obj);


		/// <summary>
		/// A status is a failure exactly when its top bit is set, that is, when it is negative as
		/// an int. For example, 0 or 5 counts as success, and 0x80004005 counts as failure.
		/// </summary>
		public static bool IS_IMG_SUCCESSFUL(int x) { return (((x) & unchecked((int)0x80000000)) == 0); }
		public static bool IS_IMG_FAILED(int x) { return (((x) & unchecked((int)0x80000000)) != 0); }

		/// <summary>
		/// ixclib30 calls return such status codes and hand out pages, images and dialogs as int
		/// handles through out parameters. SaveToFile destroys each handle it creates with the
		/// matching Destroy call.
		/// </summary>
		[DllImport("ixclib30", EntryPoint = "IMG_ImageCreateEmpty")]    
		public static extern int IMG_ImageCreateEmpty(out int image);
  
		[DllImport("ixclib30", EntryPoint = "IMG_ImageInsertPage")]    
		public static extern int IMG_ImageInsertPage(int image, int index, int page);
    
		[DllImport("ixclib30", EntryPoint = "IMG_ImageSaveToFileA")]    
		public static extern int IMG_ImageSaveToFileA(int image, 
			[MarshalAs(UnmanagedType.LPStr)] string fname, int action);
   
		[DllImport("ixclib30", EntryPoint = "IMG_ImageDestroy")]   
		public static extern int IMG_ImageDestroy(int image);
			           
		/// <summary>
		/// SaveToFile calls this twice. The first call passes a null buffer to learn the size, and
		/// the second passes a buffer of that size.
		/// </summary>
		[DllImport("ixclib30", EntryPoint = "IMG_SD_GetPathNameA")]   
		public static extern int IMG_SD_GetPathNameA(int dlg, byte[] str, ref int sz);
     
		[DllImport("ixclib30", EntryPoint = "IMG_CreateSaveDialogA")]   
		public static extern int IMG_CreateSaveDialogA(int page,
			[MarshalAs(UnmanagedType.LPStr)] string lpszInitialDir,
			[MarshalAs(UnmanagedType.LPStr)] string lpszFileName,
			int dwFlags, int dwOptions, int hParentWnd, out int dlg);
		
		[DllImport("ixclib30", EntryPoint = "IMG_ShowSaveDialog")]   
		public static extern int IMG_ShowSaveDialog(int dlg, int hParentWnd);
				
		[DllImport("ixclib30", EntryPoint = "IMG_PageCreateFromHBITMAP")]    
		public static extern int IMG_PageCreateFromHBITMAP(int hBitmap, IntPtr hPal, out int page);        

		[DllImport("ixclib30", EntryPoint = "IMG_PageCreateFromMemory")]    
		public static extern int IMG_PageCreateFromMemory(int width, int height, int memtype, IntPtr data, int stride, int dataSize, int palcount, IntPtr palette, out int page);
        
		[DllImport("ixclib30", EntryPoint = "IMG_PageDestroy")]   
		public static extern int IMG_PageDestroy(int page);
         
		[DllImport("ixclib30", EntryPoint = "IMG_DestroySaveDialog")]   
		public static extern int IMG_DestroySaveDialog(int dlg);
      
		[DllImport("ixclib30", EntryPoint = "IMG_Err_FormatSeverity")]   
		public static extern int IMG_Err_FormatSeverity(int errorcode, byte[] buf, int maxlen);

		[DllImport("ixclib30", EntryPoint = "IMG_Err_FormatFacility")]   
		public static extern int IMG_Err_FormatFacility(int errorcode, byte[] buf, int maxlen);
                
		[DllImport("ixclib30", EntryPoint = "IMG_Err_FormatErrorCode")]   
		public static extern int IMG_Err_FormatErrorCode(int errorcode, byte[] buf, int maxlen);
     
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		public frmChild()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );

			// The bitmap wraps m_BitmapData, so it goes first.
			if (m_Bitmap != null)
				m_Bitmap.Dispose();
			// Runs after base.Dispose and whether or not disposing is true, so the unmanaged copy
			// is released on every dispose path; cleared once freed, as Dispose may run more than once.
			if (m_BitmapData != IntPtr.Zero)
				Marshal.FreeHGlobal(m_BitmapData);
			m_BitmapData = IntPtr.Zero;
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.pictureBox = new System.Windows.Forms.PictureBox();
			this.saveDlg = new System.Windows.Forms.SaveFileDialog();
			this.SuspendLayout();
			// 
			// pictureBox
			// 
			this.pictureBox.BackColor = System.Drawing.SystemColors.Window;
			this.pictureBox.Location = new System.Drawing.Point(0, 0);
			this.pictureBox.Name = "pictureBox";
			this.pictureBox.Size = new System.Drawing.Size(440, 248);
			this.pictureBox.TabIndex = 0;
			this.pictureBox.TabStop = false;
			// 
			// frmChild
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.AutoScroll = true;
			this.ClientSize = new System.Drawing.Size(440, 254);
			this.Controls.Add(this.pictureBox);
			this.Name = "frmChild";
			this.Text = "Image";
			this.Load += new System.EventHandler(this.frmChild_Load);
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// If Initialize never ran or threw before creating the bitmap, m_Bitmap is null and
		/// DrawImage shows nothing.
		/// </summary>
		private void frmChild_Load(object sender, System.EventArgs e)
		{
			DrawImage();
		}

		/// <summary>
		/// The form keeps no reference to pData after this returns; it works only on its own copy.
		/// Any exception is shown in an error box and swallowed. In that case m_BitmapData may
		/// already be allocated, and Dispose frees it later.
		/// </summary>
		public void Initialize(int userdata, IntPtr pData, int DataSize)
		{
			m_UserData = userdata;
			int width, height, DataSizePadded;
			// Colour count of the palette, filled by GetBitmapInfo and then handed to SetPalette.
			int cp = 0;
			try
			{
				m_DataSize = DataSize;

				IntPtr palette;
				System.Drawing.Imaging.PixelFormat pixel_format;
				IntPtr bitmap_data;
				BITMAPINFOHEADER bih;

				// The managed array is only staging: bytes go from pData into it and then on into
				// the new HGlobal block.
				byte[] image_data = new byte[DataSize];

				m_BitmapData = Marshal.AllocHGlobal(DataSize);

				Marshal.Copy(pData, image_data, 0, DataSize);
				Marshal.Copy(image_data, 0, m_BitmapData, DataSize);

				// The outputs are used below as width, height, pixel format, palette pointer,
				// colour count, row stride and pointer to the first pixel row inside m_BitmapData.
				GetBitmapInfo(m_BitmapData, m_DataSize, out width, out height, out pixel_format, out palette, out cp, out DataSizePadded, out bitmap_data, out bih);
					
				// The Bitmap constructor with a scan0 pointer wraps existing memory, so
				// DataSizePadded must be the stride GDI+ expects, a multiple of four bytes.
				// Mono's GDI+ steps four bytes a pixel through wrapped 24 bpp memory and leaves a
				// 24 bpp bitmap of its own blank on screen, so 24 bpp rows are copied into a 32 bpp
				// bitmap instead.
				if (pixel_format == System.Drawing.Imaging.PixelFormat.Format24bppRgb)
					m_Bitmap = CopyOfRows(width, height, DataSizePadded, bitmap_data);
				else
					m_Bitmap = new System.Drawing.Bitmap(width, height, DataSizePadded, pixel_format, bitmap_data);
				// The colour table of an indexed DIB (grey levels, for instance) replaces GDI+'s
				// default palette.
				SetPalette(m_Bitmap, palette, cp);
			}
			catch (Exception ex)
			{
				Common.ErrorBox(this, ex.Message);
			}
		}

        /// <summary>
        /// The picture box is sized to the bitmap, and the form has AutoScroll set, so an image
        /// larger than the window can be scrolled.
        /// </summary>
        public void DrawImage()
		{
			try
			{
				if (m_Bitmap == null)
					return;

				pictureBox.Image = m_Bitmap;	
				pictureBox.Size = new Size (m_Bitmap.Size.Width, m_Bitmap.Size.Height);
			}

			catch (Exception ex)
			{
				Common.ErrorBox(this, ex.Message);
			}
		}

		/// <summary>
		/// Multiplies by 72 and truncates toward zero. For example, 0.51 gives 36.72, which becomes
		/// 36.
		/// </summary>
		private double I2L(double x)
		{
			return (int)(x*72);
		}

		/// <summary>
		/// Copies bytes up to len or up to the first zero byte, whichever comes first. Each byte
		/// becomes the char with the same code, so multi-byte text is not decoded. For example,
		/// {0x41,0x42,0,0x43} with len 4 gives "AB".
		/// </summary>
		public string BytesToString(byte[] bytes, uint len)
		{
			string res = "";
			for (uint i = 0; i < len; i++)
			{
				if (bytes[i] == 0)
					break;
				res = res + (char)bytes[i];
			}
			return res;
		}

		/// <summary>
		/// Returns false on any failure. Only some failure paths show an error box, and each early
		/// return destroys the handles created so far.
		/// </summary>
		public bool SaveToFile()
		{
			if ((m_DataSize == 0) || (m_BitmapData == IntPtr.Zero))
			{
				Common.ErrorBox(this, "There is no data to save!");
				return false;
			}

			int res = 0;

			int page;
			int image;
			int dlg;
			int DataSizePadded;
			int width;
			int height;
			int memory_type = 0;
			int nc = 0;

			IntPtr palette;
			System.Drawing.Imaging.PixelFormat pixel_format;
			IntPtr bitmap_data;
			BITMAPINFOHEADER bih;

			// Parses the stored block again rather than reading m_Bitmap. The saved pixels are
			// therefore the original data, even for 24 bpp images that were displayed from a 32
			// bpp copy.
			GetBitmapInfo(m_BitmapData, m_DataSize, out width, out height, out pixel_format, out palette, out nc, out DataSizePadded, out bitmap_data, out bih);

			// A pixel format not listed here leaves memory_type at 0, and that value is passed on
			// as it is.
			switch (pixel_format)
			{
				case System.Drawing.Imaging.PixelFormat.Format1bppIndexed:
					memory_type = MemoryType_1bpp;
					break;
				case System.Drawing.Imaging.PixelFormat.Format4bppIndexed:
					memory_type = MemoryType_4bpp;
					break;
				case System.Drawing.Imaging.PixelFormat.Format8bppIndexed:
					memory_type = MemoryType_8bpp;
					break;
				case System.Drawing.Imaging.PixelFormat.Format16bppGrayScale:
				case System.Drawing.Imaging.PixelFormat.Format16bppRgb555:
				case System.Drawing.Imaging.PixelFormat.Format16bppRgb565:
				case System.Drawing.Imaging.PixelFormat.Format16bppArgb1555:
					memory_type = MemoryType_16bpp;
					break;
				case System.Drawing.Imaging.PixelFormat.Format24bppRgb:
					memory_type = MemoryType_24bpp;
					break;
				case System.Drawing.Imaging.PixelFormat.Format32bppRgb:
				case System.Drawing.Imaging.PixelFormat.Format32bppArgb:
				case System.Drawing.Imaging.PixelFormat.Format32bppPArgb:
					memory_type = MemoryType_32bpp;
					break;
			}

			res = IMG_PageCreateFromMemory(width, height, memory_type, bitmap_data, DataSizePadded, m_DataSize, nc, palette, out page);
			if (IS_IMG_FAILED(res))
			{
				Common.ErrorBox(this, "Can't create page!");
				return false;
			}
					
    
			res = IMG_ImageCreateEmpty(out image);
			if (IS_IMG_FAILED(res))
			{
				IMG_PageDestroy(page);				
				Common.ErrorBox(this, "Can't create image!");
				return false;
			}
			res = IMG_ImageInsertPage(image, -1, page);
			if (IS_IMG_FAILED(res))
			{
				IMG_PageDestroy(page);
				IMG_ImageDestroy(image);
				Common.ErrorBox(this, "Can't create image!");
				return false;
			}
	
			// Empty strings are passed for the initial folder and file name. The form's window
			// handle, cast to int, serves as the parent.
			res = IMG_CreateSaveDialogA(page, "", "", 0, 0, (int)this.Handle, out dlg);
			if (IS_IMG_FAILED(res))
			{
				IMG_PageDestroy(page);
				IMG_ImageDestroy(image);
  				Common.ErrorBox(this, "Can't create SaveDialog!");
				return false;
			}

			// A failed status here ends the save silently, with no error box, after all three
			// handles are released.
			res = IMG_ShowSaveDialog(dlg, (int)this.Handle);
			if (IS_IMG_FAILED(res))
			{
				IMG_PageDestroy(page);
				IMG_ImageDestroy(image);
				IMG_DestroySaveDialog(dlg);
				return false;
			}
			
			int size = 0;
			byte[] data = null;

			// Size query: with a null buffer and size 0, the library reports the required length
			// in size. A length of zero is treated as no path.
			res = IMG_SD_GetPathNameA(dlg,data, ref size); 
			if (IS_IMG_FAILED(res) || (size == 0))
			{
				IMG_PageDestroy(page);
				IMG_ImageDestroy(image);
				IMG_DestroySaveDialog(dlg);
				return false;
			}

			data = new byte[size];
	
			res = IMG_SD_GetPathNameA(dlg,data, ref size); 
			
			// BytesToString stops at the first zero byte, so a terminator included in size is not
			// part of the name.
			string FileName = BytesToString(data, (uint)size);

			res = IMG_ImageSaveToFileA(image, FileName, 2);
     
			// The handles are released before res is checked, so they are freed whether or not the
			// save succeeded.
			IMG_PageDestroy(page);
			IMG_ImageDestroy(image);
			IMG_DestroySaveDialog(dlg);

			if (IS_IMG_FAILED(res))
			{
				Common.ErrorBox(this, "Can't save image!");
				return false;
			}
			else
				return true;
		}
	}
}
