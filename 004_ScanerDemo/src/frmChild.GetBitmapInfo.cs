using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;

namespace ScanerDemo
{
	public partial class frmChild
	{
		/// <summary>
		/// Reads the packed DIB at pData: BITMAPINFOHEADER, then the colour table (or the three
		/// BI_BITFIELDS masks), then the rows, each padded to four bytes. paletteCount is in
		/// entries of four bytes. A bottom-up DIB (positive biHeight) gets scan0 at its last
		/// stored row and a negative stride, so it reads top-down; height comes back positive.
		/// </summary>
		private void GetBitmapInfo(IntPtr pData, int DataSize, out int width, out int height,
			out PixelFormat fmt, out IntPtr palette, out int paletteCount, out int stride,
			out IntPtr scan0, out BITMAPINFOHEADER bih)
		{
			bih = (BITMAPINFOHEADER)Marshal.PtrToStructure(pData, typeof(BITMAPINFOHEADER));
			width = bih.biWidth;
			height = bih.biHeight;

			fmt = PixelFormat.Undefined;
			paletteCount = 0;
			switch (bih.biBitCount)
			{
				case 1:
					fmt = PixelFormat.Format1bppIndexed;
					paletteCount = 2;
					break;
				case 4:
					fmt = PixelFormat.Format4bppIndexed;
					paletteCount = (bih.biClrUsed != 0) ? bih.biClrUsed : 16;
					break;
				case 8:
					fmt = PixelFormat.Format8bppIndexed;
					paletteCount = (bih.biClrUsed != 0) ? bih.biClrUsed : 256;
					break;
				case 16:
					fmt = PixelFormat.Format16bppRgb555;
					break;
				case 24:
					fmt = PixelFormat.Format24bppRgb;
					break;
				case 32:
					fmt = PixelFormat.Format32bppRgb;
					break;
			}

			// Colour tables of 16/24/32 bpp images are skipped, not used.
			if (bih.biBitCount >= 16)
			{
				if (bih.biCompression == BI_BITFIELDS)
					paletteCount = 3;
				else if (bih.biClrUsed != 0)
					paletteCount = bih.biClrUsed;
			}

			int headerSize = Marshal.SizeOf(typeof(BITMAPINFOHEADER));
			palette = new IntPtr(pData.ToInt64() + headerSize);
			stride = ((width * bih.biBitCount + 31) / 32) * 4;

			long bits = pData.ToInt64() + headerSize + paletteCount * 4;
			if (height > 0)
			{
				scan0 = new IntPtr(bits + (long)stride * (height - 1));
				stride = -stride;
			}
			else
			{
				scan0 = new IntPtr(bits);
				height = -height;
			}
		}

		/// <summary>
		/// A 32 bpp bitmap holding its own copy of the 24 bpp rows at scan0 (stride may be negative).
		/// </summary>
		private static Bitmap CopyOfRows(int width, int height, int stride, IntPtr scan0)
		{
			Bitmap bmp = new Bitmap(width, height, PixelFormat.Format32bppRgb);
			BitmapData bd = bmp.LockBits(new Rectangle(0, 0, width, height), ImageLockMode.WriteOnly, PixelFormat.Format32bppRgb);
			byte[] row = new byte[width * 3];
			int[] pixels = new int[width];
			for (int y = 0; y < height; y++)
			{
				Marshal.Copy(new IntPtr(scan0.ToInt64() + (long)y * stride), row, 0, row.Length);
				for (int x = 0; x < width; x++)
					pixels[x] = unchecked((int)0xFF000000) | (row[x * 3 + 2] << 16) | (row[x * 3 + 1] << 8) | row[x * 3];
				Marshal.Copy(pixels, 0, new IntPtr(bd.Scan0.ToInt64() + (long)y * bd.Stride), width);
			}
			bmp.UnlockBits(bd);
			return bmp;
		}

		/// <summary>
		/// Copies count RGBQUAD entries (blue, green, red, reserved) into the palette of an
		/// indexed bitmap; other bitmaps keep theirs.
		/// </summary>
		private static void SetPalette(Bitmap bmp, IntPtr palette, int count)
		{
			if ((bmp.PixelFormat & PixelFormat.Indexed) == 0)
				return;
			ColorPalette pal = bmp.Palette;
			for (int i = 0; i < count && i < pal.Entries.Length; i++)
			{
				int q = Marshal.ReadInt32(palette, i * 4);
				pal.Entries[i] = Color.FromArgb((q >> 16) & 0xFF, (q >> 8) & 0xFF, q & 0xFF);
			}
			bmp.Palette = pal;
		}
	}
}
