// Stand-in for the native AxImages component (which is not on this machine): the page members
// that describe a page and move it as a whole (size, format, palette, pixels, clipboard, page DC,
// HBITMAP). Rectangles are Left, Top, Right, Bottom edges (right and bottom exclusive), as the view's
// GetSelRect gives them; (0, 0, Width, Height) is the whole page.
namespace AxImagesLib
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Drawing;
    using System.IO;
    using System.Runtime.InteropServices;
    using System.Threading.Tasks;

    public partial class AxPageClass
    {
        /// <summary>File-format parameters kept with the page (copied by CopyFormatParamsFrom).</summary>
        internal Dictionary<int, object> m_FormatParams = new Dictionary<int, object>();
        /// <summary>Palette of a gray page once it was set (256 entries, 0xFFRRGGBB); null = the gray ramp.</summary>
        internal uint[] m_GrayPalette;
        // Palette index of every pixel, valid while the pixels and palette equal the copies taken with it.
        private int[] m_Indices;
        private uint[] m_IndexedPixels, m_IndexedPalette;

        [DllImport("gdi32")]
        private static extern int StubPageDC_Create(IntPtr pixels, int width, int height);
        [DllImport("gdi32")]
        private static extern void StubPageDC_Release(int hdc);

        private class PageDC
        {
            public AxPageClass Page;
            public GCHandle Pin;
            public uint[] Pixels;
            public int Left, Top, Width, Height;
        }
        private static readonly Dictionary<int, PageDC> s_PageDCs = new Dictionary<int, PageDC>();
        private static readonly Dictionary<int, AxPageClass> s_HBitmaps = new Dictionary<int, AxPageClass>();
        private static int s_NextHBitmap = 0x4B000000;

        /// <summary>The exception of a failure that belongs to no page (image and manager members).</summary>
        internal static COMException Error(int facility, int code)
        {
            return new AxPageClass().Fail(facility, code);
        }

        internal static uint FromOle(uint color)
        {
            return 0xFF000000 | ((uint)ColorTranslator.FromOle(unchecked((int)color)).ToArgb() & 0xFFFFFF);
        }

        internal static uint ToOle(uint argb)
        {
            return ((argb & 0xFF) << 16) | (argb & 0xFF00) | ((argb >> 16) & 0xFF);
        }

        /// <summary>A page of the given size and format filled with one colour (0xAARRGGBB); the palette is set by the caller.</summary>
        internal static AxPageClass NewPage(int width, int height, AXC_PageFormat format, uint argb)
        {
            if (width <= 0 || height <= 0 || (long)width * height > int.MaxValue)
                throw Error(AxErrors.FacilityImaging, AxErrors.InvalidArgument);
            AxPageClass p = new AxPageClass();
            p.m_Width = width;
            p.m_Height = height;
            p.m_Format = format;
            try
            {
                p.m_Pixels = new uint[width * height];
            }
            catch (OutOfMemoryException)
            {
                throw Error(AxErrors.FacilityImaging, AxErrors.OutOfMemory);
            }
            for (int i = 0; i < p.m_Pixels.Length; i++)
                p.m_Pixels[i] = argb;
            return p;
        }

        /// <summary>
        /// Copy of the rectangle given as Left, Top, Right, Bottom edges (right and bottom exclusive,
        /// as the view's GetSelRect gives them), clipped to the page, as a new page with the same
        /// format, palette, DPI, name and parameters.
        /// </summary>
        internal AxPageClass CopyRect(int left, int top, int right, int bottom)
        {
            int l = Math.Max(0, left), t = Math.Max(0, top);
            int r = Math.Min(m_Width, right), b = Math.Min(m_Height, bottom);
            if (r <= l || b <= t)
                throw Fail(AxErrors.FacilityImaging, AxErrors.InvalidArgument);
            uint[] pixels = new uint[(r - l) * (b - t)];
            for (int y = t; y < b; y++)
                Array.Copy(m_Pixels, y * m_Width + l, pixels, (y - t) * (r - l), r - l);
            AxPageClass p = NewLike(r - l, b - t, pixels);
            p.m_PageName = m_PageName;
            p.m_GrayPalette = m_GrayPalette == null ? null : (uint[])m_GrayPalette.Clone();
            p.m_FormatParams = new Dictionary<int, object>(m_FormatParams);
            return p;
        }

        /// <summary>The palette the page shows: its own for indexed pages, the gray ramp (or the one set) for gray pages, none otherwise.</summary>
        internal uint[] PaletteView()
        {
            if (IsIndexedFormat(m_Format))
                return m_Palette ?? new uint[0];
            if (!IsGrayFormat(m_Format))
                return new uint[0];
            if (m_GrayPalette != null)
                return m_GrayPalette;
            uint[] ramp = new uint[256];
            for (uint i = 0; i < 256; i++)
                ramp[i] = 0xFF000000 | (i * 0x010101);
            return ramp;
        }

        private static bool SameArray(uint[] a, uint[] b)
        {
            if (a == null || b == null || a.Length != b.Length)
                return false;
            for (int i = 0; i < a.Length; i++)
                if (a[i] != b[i])
                    return false;
            return true;
        }

        /// <summary>Palette index of each pixel. Kept across palette edits, so entries that are equal for a while do not merge their pixels.</summary>
        internal int[] PaletteIndices()
        {
            uint[] palette = PaletteView();
            if (m_Indices != null && SameArray(m_IndexedPixels, m_Pixels) && SameArray(m_IndexedPalette, palette))
                return m_Indices;
            bool gray = IsGrayFormat(m_Format) && m_GrayPalette == null;
            Dictionary<uint, int> map = new Dictionary<uint, int>();
            m_Indices = new int[m_Pixels.Length];
            for (int i = 0; i < m_Pixels.Length; i++)
            {
                uint p = m_Pixels[i] | 0xFF000000;
                int k;
                if (gray)
                    k = (int)(p & 0xFF);
                else if (!map.TryGetValue(p, out k))
                    map[p] = k = NearestIndex(palette, p);
                m_Indices[i] = k;
            }
            m_IndexedPixels = (uint[])m_Pixels.Clone();
            m_IndexedPalette = (uint[])palette.Clone();
            return m_Indices;
        }

        /// <summary>Gives the page a new palette; each pixel keeps its index and takes that entry's colour.</summary>
        private void SetPaletteView(uint[] palette)
        {
            int[] indices = PaletteIndices();
            for (int i = 0; i < palette.Length; i++)
                palette[i] |= 0xFF000000;
            if (IsGrayFormat(m_Format))
            {
                for (int i = 0; i < palette.Length; i++)
                {
                    uint l = Luma(palette[i]);
                    palette[i] = 0xFF000000 | (l * 0x010101);
                }
                m_GrayPalette = palette;
            }
            else
                m_Palette = palette;
            for (int i = 0; i < m_Pixels.Length; i++)
            {
                int k = indices[i];
                uint c = k < palette.Length ? palette[k] : palette[NearestIndex(palette, m_Pixels[i])];
                m_Pixels[i] = (m_Pixels[i] & 0xFF000000) | (c & 0xFFFFFF);
            }
            m_IndexedPixels = (uint[])m_Pixels.Clone();
            m_IndexedPalette = (uint[])palette.Clone();
        }

        public virtual partial int Width { get { return m_Width; } }

        public virtual partial int Height { get { return m_Height; } }

        public virtual partial AXC_PageFormat Format { get { return m_Format; } }

        public virtual partial int LastError { get { return m_LastError; } }

        public virtual partial string PageName { get { return m_PageName; } }

        /// <summary>The palette as an int[] of OLE_COLORs (a copy: changing it changes nothing until it is set back).</summary>
        public virtual partial object Palette
        {
            get
            {
                uint[] palette = PaletteView();
                int[] colors = new int[palette.Length];
                for (int i = 0; i < palette.Length; i++)
                    colors[i] = (int)ToOle(palette[i]);
                return colors;
            }
            set
            {
                int[] colors = value as int[];
                if (colors == null || PaletteView().Length == 0)
                    throw Fail(AxErrors.FacilityImaging, colors == null ? AxErrors.InvalidArgument : AxErrors.BadPageFormat);
                Ok();
                uint[] palette = new uint[colors.Length];
                for (int i = 0; i < colors.Length; i++)
                    palette[i] = FromOle((uint)colors[i]);
                SetPaletteView(palette);
            }
        }

        public virtual partial int PaletteSize { get { return PaletteView().Length; } }

        public virtual partial uint get_PaletteItem(int ItemIndex)
        {
            uint[] palette = PaletteView();
            if (ItemIndex < 0 || ItemIndex >= palette.Length)
                throw Fail(AxErrors.FacilityImaging, AxErrors.IndexOutOfRange);
            Ok();
            return ToOle(palette[ItemIndex]);
        }

        public virtual partial void set_PaletteItem(int ItemIndex, uint pVal)
        {
            uint[] palette = (uint[])PaletteView().Clone();
            if (ItemIndex < 0 || ItemIndex >= palette.Length)
                throw Fail(AxErrors.FacilityImaging, AxErrors.IndexOutOfRange);
            Ok();
            palette[ItemIndex] = FromOle(pVal);
            SetPaletteView(palette);
        }

        /// <summary>Keeps only the palette entries that pixels use, in palette order (a 1 bpp page keeps its two entries).</summary>
        public virtual partial void OptimizePalette()
        {
            Ok();
            if (!IsIndexedFormat(m_Format) || m_Palette == null)
                return;
            int[] indices = PaletteIndices();
            bool[] used = new bool[m_Palette.Length];
            foreach (int k in indices)
                if (k < used.Length)
                    used[k] = true;
            List<uint> palette = new List<uint>();
            for (int i = 0; i < used.Length; i++)
                if (used[i] || m_Format == AXC_PageFormat.AXI_PageFormat_1Indexed)
                    palette.Add(m_Palette[i]);
            m_Palette = palette.ToArray();
            m_Indices = null;
        }

        public virtual partial bool IsGrayscale
        {
            get
            {
                foreach (uint p in m_Pixels)
                    if (((p >> 16) & 0xFF) != (p & 0xFF) || ((p >> 8) & 0xFF) != (p & 0xFF))
                        return false;
                return true;
            }
        }

        /// <summary>Number of different colours (RGB) on the page.</summary>
        public virtual partial int CountColors(int Flags)
        {
            Ok();
            HashSet<uint> colors = new HashSet<uint>();
            foreach (uint p in m_Pixels)
                colors.Add(p & 0xFFFFFF);
            return colors.Count;
        }

        public virtual partial void GetDPI(out int Xdpi, out int Ydpi)
        {
            Ok();
            Xdpi = m_XDpi;
            Ydpi = m_YDpi;
        }

        public virtual partial void CopyFormatParamsFrom(AxPage pPageFrom)
        {
            Ok();
            m_FormatParams = new Dictionary<int, object>(((AxPageClass)pPageFrom).m_FormatParams);
        }

        public virtual partial void Clone(out AxPage ppClonedPage, int Left, int Top, int Right, int Bottom)
        {
            ppClonedPage = CopyRect(Left, Top, Right, Bottom);
            Ok();
        }

        public virtual partial void GetPixel(int X, int Y, out uint PixelColor)
        {
            if (X < 0 || Y < 0 || X >= m_Width || Y >= m_Height)
                throw Fail(AxErrors.FacilityImaging, AxErrors.InvalidArgument);
            Ok();
            PixelColor = ToOle(m_Pixels[Y * m_Width + X]);
        }

        /// <summary>
        /// Flags (AXC_ColorFlags): Index = the colour is a palette index, Nearest = nearest palette
        /// entry, AddColor = the colour joins the palette while it has room, else the nearest entry.
        /// </summary>
        public virtual partial void SetPixel(int X, int Y, uint PixelColor, AXC_ColorFlags Flags)
        {
            if (X < 0 || Y < 0 || X >= m_Width || Y >= m_Height)
                throw Fail(AxErrors.FacilityImaging, AxErrors.InvalidArgument);
            int mode = (int)Flags & 3;
            uint c;
            if (mode == (int)AXC_ColorFlags.AXI_Color_Index)
            {
                uint[] palette = PaletteView();
                if (PixelColor >= palette.Length)
                    throw Fail(AxErrors.FacilityImaging, AxErrors.IndexOutOfRange);
                c = palette[PixelColor];
            }
            else
                c = FromOle(PixelColor);
            if (IsIndexedFormat(m_Format) && m_Palette != null)
            {
                int k = NearestIndex(m_Palette, c);
                int max = m_Format == AXC_PageFormat.AXI_PageFormat_1Indexed ? 2 : 256;
                if (mode == (int)AXC_ColorFlags.AXI_Color_AddColor && (m_Palette[k] & 0xFFFFFF) != (c & 0xFFFFFF) && m_Palette.Length < max)
                {
                    uint[] palette = new uint[m_Palette.Length + 1];
                    m_Palette.CopyTo(palette, 0);
                    palette[m_Palette.Length] = c;
                    m_Palette = palette;
                }
                else
                    c = m_Palette[k];
            }
            else if (IsGrayFormat(m_Format))
                c = 0xFF000000 | (Luma(c) * 0x010101);
            Ok();
            int i = Y * m_Width + X;
            m_Pixels[i] = (HasAlpha(m_Format) ? m_Pixels[i] & 0xFF000000 : 0xFF000000) | (c & 0xFFFFFF);
        }

        /// <summary>
        /// Puts the rectangle on the X11 CLIPBOARD selection as image/bmp, the DIB's counterpart there.
        /// xclip takes the selection once it has read the bytes and serves them from a process of its
        /// own, so other programs can paste them, also after this one ends; a new owner empties the
        /// clipboard.
        /// </summary>
        public virtual partial void CopyToClipboard(AXC_CopyClipboard ImType, int Left, int Top, int Right, int Bottom)
        {
            AxPageClass part = CopyRect(Left, Top, Right, Bottom);
            MemoryStream bmp = new MemoryStream();
            using (Bitmap bitmap = PageCodec.ToBitmap(part, false, null))
                bitmap.Save(bmp, System.Drawing.Imaging.ImageFormat.Bmp);
            if (Xclip("-i -t image/bmp", bmp.ToArray()) == null)
                throw Fail(AxErrors.FacilityClipboard, AxErrors.WriteFailed);
            // The xclip started here ends at once; the process it leaves behind takes the selection a
            // moment later, so the copy is done when the clipboard offers the image (3 s at most).
            for (int waited = 0; waited < 3000 && !OffersBmp(); waited += 20)
                System.Threading.Thread.Sleep(20);
            Ok();
        }

        private static bool OffersBmp()
        {
            byte[] targets = Xclip("-o -t TARGETS", null);
            return targets != null && System.Text.Encoding.ASCII.GetString(targets).Contains("image/bmp");
        }

        /// <summary>A page from the image/bmp or image/png that the CLIPBOARD selection's owner offers; null if there is none.</summary>
        internal static AxPageClass FromClipboard()
        {
            foreach (string type in new[] { "image/bmp", "image/png" })
            {
                byte[] bytes = Xclip("-o -t " + type, null);
                if (bytes != null && bytes.Length > 0)
                    using (Image image = Image.FromStream(new MemoryStream(bytes)))
                        return PageCodec.Decode(image, null, "", null)[0];
            }
            return null;
        }

        /// <summary>
        /// Runs xclip on the CLIPBOARD selection, with input on its standard input (to copy) or none
        /// (to read): what it printed, or null when it failed, is missing, or took over 3 s (an owner
        /// that does not answer, such as this program's own text clipboard while it waits here).
        /// </summary>
        private static byte[] Xclip(string arguments, byte[] input)
        {
            ProcessStartInfo info = new ProcessStartInfo("xclip", "-selection clipboard " + arguments);
            info.UseShellExecute = false;
            // The copying xclip stays on in the background: with this program's own output it would
            // keep a pipe that this program writes into open, so it gets pipes of its own, never read.
            info.RedirectStandardInput = input != null;
            info.RedirectStandardOutput = info.RedirectStandardError = true;
            try
            {
                using (Process xclip = Process.Start(info))
                {
                    MemoryStream output = new MemoryStream();
                    Task read = Task.FromResult(0);
                    if (input != null)
                    {
                        xclip.StandardInput.BaseStream.Write(input, 0, input.Length);
                        xclip.StandardInput.Close();
                    }
                    else
                        read = xclip.StandardOutput.BaseStream.CopyToAsync(output);
                    if (!xclip.WaitForExit(3000))
                    {
                        xclip.Kill();
                        return null;
                    }
                    read.Wait();
                    return xclip.ExitCode == 0 ? output.ToArray() : null;
                }
            }
            catch (Exception e) when (e is Win32Exception || e is IOException)
            {
                return null;
            }
        }

        /// <summary>
        /// A memory DC of the Win32 stand-in that draws into the page's pixels (or a rectangle of
        /// them; all zeros = the whole page) until ReleasePageDC.
        /// </summary>
        public virtual partial void CreatePageDC(int BaseDC, out int pPageDC, int Left, int Top, int Right, int Bottom)
        {
            PageDC dc = new PageDC();
            dc.Page = this;
            if (Right <= 0 || Bottom <= 0)
            {
                dc.Width = m_Width;
                dc.Height = m_Height;
                dc.Pixels = m_Pixels;
            }
            else
            {
                AxPageClass part = CopyRect(Left, Top, Right, Bottom);
                dc.Left = Math.Max(0, Left);
                dc.Top = Math.Max(0, Top);
                dc.Width = part.m_Width;
                dc.Height = part.m_Height;
                dc.Pixels = part.m_Pixels;
            }
            dc.Pin = GCHandle.Alloc(dc.Pixels, GCHandleType.Pinned);
            pPageDC = StubPageDC_Create(dc.Pin.AddrOfPinnedObject(), dc.Width, dc.Height);
            if (pPageDC == 0)
            {
                dc.Pin.Free();
                throw Fail(AxErrors.FacilityImaging, AxErrors.OutOfMemory);
            }
            lock (s_PageDCs)
                s_PageDCs[pPageDC] = dc;
            Ok();
        }

        public virtual partial void ReleasePageDC(int PageDC)
        {
            PageDC dc;
            lock (s_PageDCs)
            {
                if (!s_PageDCs.TryGetValue(PageDC, out dc) || dc.Page != this)
                    throw Fail(AxErrors.FacilityImaging, AxErrors.InvalidArgument);
                s_PageDCs.Remove(PageDC);
            }
            StubPageDC_Release(PageDC);
            dc.Pin.Free();
            if (dc.Pixels != m_Pixels)
                for (int y = 0; y < dc.Height; y++)
                    Array.Copy(dc.Pixels, y * dc.Width, m_Pixels, (dc.Top + y) * m_Width + dc.Left, dc.Width);
            Normalize();
            Ok();
        }

        /// <summary>An HBITMAP of the rectangle: a handle of this stand-in's bitmap table, which CreatePageFromHBitmap reads.</summary>
        public virtual partial int get_HBitmap(int Left, int Top, int Right, int Bottom, int hDC, int Flags)
        {
            AxPageClass part = CopyRect(Left, Top, Right, Bottom);
            Ok();
            lock (s_HBitmaps)
            {
                int handle = s_NextHBitmap++;
                s_HBitmaps[handle] = part;
                return handle;
            }
        }

        /// <summary>A new page from an HBITMAP of get_HBitmap, or null if the handle is not one.</summary>
        internal static AxPageClass FromHBitmap(int handle)
        {
            AxPageClass bitmap;
            lock (s_HBitmaps)
                if (!s_HBitmaps.TryGetValue(handle, out bitmap))
                    return null;
            AxPageClass p = bitmap.CopyRect(0, 0, bitmap.m_Width, bitmap.m_Height);
            p.m_PageName = "";
            return p;
        }
    }
}
