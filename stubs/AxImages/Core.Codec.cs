// Stand-in for the native AxImages component (which is not on this machine): reading and writing
// image files for pages. BMP, PNG, JPEG and GIF go through System.Drawing; TIFF is read through
// System.Drawing too (every page), with the page formats taken from the file's own tags, and
// written here (uncompressed, one page per IFD), as System.Drawing on Mono writes neither
// multi-page nor indexed TIFF.
namespace AxImagesLib
{
    using System;
    using System.Collections.Generic;
    using System.Drawing;
    using System.Drawing.Imaging;
    using System.IO;
    using System.Runtime.InteropServices;

    /// <summary>Counts the rows done while loading or saving and raises the image's InProgress for each.</summary>
    internal sealed class RowProgress
    {
        public AxImageClass Image;
        public int Done;

        public void Row()
        {
            Done++;
            if (Image != null)
                Image.ReportProgress(2, Done);
        }
    }

    internal static class PageCodec
    {
        /// <summary>Format and palette of one TIFF page as its tags give them.</summary>
        internal sealed class TiffPage
        {
            public AXC_PageFormat Format;
            public uint[] Palette;
            public bool UnassociatedAlpha;
        }

        /// <summary>The frames of an image: the pages of a TIFF, the frames of a GIF, else the one picture.</summary>
        internal static int FrameCount(Image image, out FrameDimension dimension)
        {
            dimension = image.FrameDimensionsList.Length > 0 ? new FrameDimension(image.FrameDimensionsList[0]) : FrameDimension.Page;
            return Math.Max(1, image.GetFrameCount(dimension));
        }

        /// <summary>Every frame of the image as a page named after the file (with the page number when there are several).</summary>
        internal static List<AxPageClass> Decode(Image image, TiffPage[] tiff, string name, RowProgress progress)
        {
            FrameDimension dimension;
            int count = FrameCount(image, out dimension);
            List<AxPageClass> pages = new List<AxPageClass>();
            for (int i = 0; i < count; i++)
            {
                if (count > 1)
                    image.SelectActiveFrame(dimension, i);
                AxPageClass p = DecodeFrame((Bitmap)image, progress);
                if (tiff != null && i < tiff.Length)
                    ApplyTiff(p, tiff[i]);
                p.m_PageName = name == "" || count == 1 ? name : name + " (" + (i + 1) + ")";
                pages.Add(p);
            }
            return pages;
        }

        private static bool IsGrayRamp(uint[] palette)
        {
            if (palette.Length != 256)
                return false;
            for (uint i = 0; i < 256; i++)
                if ((palette[i] & 0xFFFFFF) != i * 0x010101)
                    return false;
            return true;
        }

        private static AxPageClass DecodeFrame(Bitmap bitmap, RowProgress progress)
        {
            int w = bitmap.Width, h = bitmap.Height;
            PixelFormat pf = bitmap.PixelFormat;
            AxPageClass p = AxPageClass.NewPage(w, h, AXC_PageFormat.AXI_PageFormat_8RGB, 0xFF000000);
            if (bitmap.HorizontalResolution >= 1 && bitmap.VerticalResolution >= 1)
            {
                p.m_XDpi = (int)Math.Round(bitmap.HorizontalResolution);
                p.m_YDpi = (int)Math.Round(bitmap.VerticalResolution);
            }
            Rectangle rect = new Rectangle(0, 0, w, h);
            if ((pf & PixelFormat.Indexed) != 0)
            {
                Color[] entries = bitmap.Palette.Entries;
                uint[] palette = new uint[entries.Length];
                for (int i = 0; i < entries.Length; i++)
                    palette[i] = 0xFF000000 | ((uint)entries[i].ToArgb() & 0xFFFFFF);
                int bits = Image.GetPixelFormatSize(pf);
                BitmapData data = bitmap.LockBits(rect, ImageLockMode.ReadOnly, pf);
                byte[] row = new byte[Math.Abs(data.Stride)];
                for (int y = 0; y < h; y++)
                {
                    Marshal.Copy(data.Scan0 + y * data.Stride, row, 0, row.Length);
                    for (int x = 0; x < w; x++)
                    {
                        int k = bits == 8 ? row[x] : bits == 4 ? (row[x >> 1] >> ((x & 1) == 0 ? 4 : 0)) & 15 : (row[x >> 3] >> (7 - (x & 7))) & 1;
                        p.m_Pixels[y * w + x] = k < palette.Length ? palette[k] : 0xFF000000;
                    }
                    if (progress != null) progress.Row();
                }
                bitmap.UnlockBits(data);
                if (bits == 1 && palette.Length == 2)
                    p.m_Format = AXC_PageFormat.AXI_PageFormat_1Indexed;
                else if (IsGrayRamp(palette))
                    p.m_Format = AXC_PageFormat.AXI_PageFormat_8Gray;
                else
                    p.m_Format = AXC_PageFormat.AXI_PageFormat_8Indexed;
                if (p.m_Format != AXC_PageFormat.AXI_PageFormat_8Gray)
                    p.m_Palette = palette;
                return p;
            }
            BitmapData argb = bitmap.LockBits(rect, ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb);
            int[] line = new int[w];
            bool alpha = Image.IsAlphaPixelFormat(pf);
            for (int y = 0; y < h; y++)
            {
                Marshal.Copy(argb.Scan0 + y * argb.Stride, line, 0, w);
                for (int x = 0; x < w; x++)
                    p.m_Pixels[y * w + x] = alpha ? (uint)line[x] : (uint)line[x] | 0xFF000000;
                if (progress != null) progress.Row();
            }
            bitmap.UnlockBits(argb);
            if (pf == PixelFormat.Format16bppGrayScale)
                p.m_Format = AXC_PageFormat.AXI_PageFormat_8Gray;
            else if (alpha)
                p.m_Format = AXC_PageFormat.AXI_PageFormat_8ARGB;
            return p;
        }

        /// <summary>Gives a page read from a TIFF the format its tags name (System.Drawing hands every TIFF page over as ARGB).</summary>
        private static void ApplyTiff(AxPageClass p, TiffPage tiff)
        {
            p.m_Format = tiff.Format;
            p.m_Palette = tiff.Palette;
            if (tiff.UnassociatedAlpha)
            {
                // The TIFF reader premultiplies unassociated alpha: undo it.
                for (int i = 0; i < p.m_Pixels.Length; i++)
                {
                    uint c = p.m_Pixels[i], a = c >> 24;
                    if (a == 0 || a == 255)
                        continue;
                    uint r = Math.Min(255, ((c >> 16) & 0xFF) * 255 / a), g = Math.Min(255, ((c >> 8) & 0xFF) * 255 / a), b = Math.Min(255, (c & 0xFF) * 255 / a);
                    p.m_Pixels[i] = (a << 24) | (r << 16) | (g << 8) | b;
                }
            }
            p.Normalize();
        }

        /// <summary>
        /// The page as a Bitmap to save: indexed pages as 1 or 8 bpp indexed, gray pages as 8 bpp
        /// with a gray palette, pages with alpha as 32 bpp ARGB, others (and every page for JPEG) as 24 bpp.
        /// </summary>
        internal static Bitmap ToBitmap(AxPageClass p, bool jpeg, RowProgress progress)
        {
            int w = p.m_Width, h = p.m_Height;
            bool indexed = !jpeg && (AxPageClass.IsIndexedFormat(p.m_Format) && p.m_Palette != null || p.m_Format == AXC_PageFormat.AXI_PageFormat_8Gray || p.m_Format == AXC_PageFormat.AXI_PageFormat_16Gray);
            Bitmap bitmap;
            if (indexed)
            {
                uint[] palette = p.PaletteView();
                bool bilevel = p.m_Format == AXC_PageFormat.AXI_PageFormat_1Indexed && palette.Length <= 2;
                bitmap = new Bitmap(w, h, bilevel ? PixelFormat.Format1bppIndexed : PixelFormat.Format8bppIndexed);
                ColorPalette colors = bitmap.Palette;
                for (int i = 0; i < colors.Entries.Length; i++)
                    colors.Entries[i] = i < palette.Length ? Color.FromArgb(unchecked((int)palette[i])) : Color.Black;
                bitmap.Palette = colors;
                int[] indices = p.PaletteIndices();
                BitmapData data = bitmap.LockBits(new Rectangle(0, 0, w, h), ImageLockMode.WriteOnly, bitmap.PixelFormat);
                byte[] row = new byte[Math.Abs(data.Stride)];
                for (int y = 0; y < h; y++)
                {
                    Array.Clear(row, 0, row.Length);
                    for (int x = 0; x < w; x++)
                    {
                        int k = indices[y * w + x];
                        if (bilevel)
                            row[x >> 3] |= (byte)((k & 1) << (7 - (x & 7)));
                        else
                            row[x] = (byte)k;
                    }
                    Marshal.Copy(row, 0, data.Scan0 + y * data.Stride, row.Length);
                    if (progress != null) progress.Row();
                }
                bitmap.UnlockBits(data);
            }
            else
            {
                bool alpha = !jpeg && AxPageClass.HasAlpha(p.m_Format);
                bitmap = new Bitmap(w, h, alpha ? PixelFormat.Format32bppArgb : PixelFormat.Format24bppRgb);
                BitmapData data = bitmap.LockBits(new Rectangle(0, 0, w, h), ImageLockMode.WriteOnly, bitmap.PixelFormat);
                byte[] row = new byte[Math.Abs(data.Stride)];
                int bytes = alpha ? 4 : 3;
                for (int y = 0; y < h; y++)
                {
                    for (int x = 0; x < w; x++)
                    {
                        uint c = p.m_Pixels[y * w + x];
                        row[x * bytes] = (byte)c;
                        row[x * bytes + 1] = (byte)(c >> 8);
                        row[x * bytes + 2] = (byte)(c >> 16);
                        if (alpha) row[x * bytes + 3] = (byte)(c >> 24);
                    }
                    Marshal.Copy(row, 0, data.Scan0 + y * data.Stride, row.Length);
                    if (progress != null) progress.Row();
                }
                bitmap.UnlockBits(data);
            }
            bitmap.SetResolution(p.m_XDpi, p.m_YDpi);
            return bitmap;
        }

        // ---- TIFF ----

        private static int U16(byte[] b, int o, bool le)
        {
            return le ? b[o] | (b[o + 1] << 8) : (b[o] << 8) | b[o + 1];
        }

        private static int U32(byte[] b, int o, bool le)
        {
            return le ? b[o] | (b[o + 1] << 8) | (b[o + 2] << 16) | (b[o + 3] << 24) : (b[o] << 24) | (b[o + 1] << 16) | (b[o + 2] << 8) | b[o + 3];
        }

        internal static bool IsTiff(byte[] b)
        {
            return b.Length >= 8 && ((b[0] == 'I' && b[1] == 'I' && b[2] == 42 && b[3] == 0) || (b[0] == 'M' && b[1] == 'M' && b[2] == 0 && b[3] == 42));
        }

        /// <summary>The format of every page of a TIFF file from its tags (PhotometricInterpretation, SamplesPerPixel, BitsPerSample, ColorMap, ExtraSamples).</summary>
        internal static TiffPage[] ReadTiffPages(byte[] b)
        {
            bool le = b[0] == 'I';
            List<TiffPage> pages = new List<TiffPage>();
            int ifd = U32(b, 4, le);
            while (ifd > 0 && ifd + 2 <= b.Length && pages.Count < 65536)
            {
                int n = U16(b, ifd, le), photometric = 1, samples = 1, bits = 1, extra = 0, colorMap = 0;
                for (int e = 0; e < n; e++)
                {
                    int o = ifd + 2 + e * 12;
                    int tag = U16(b, o, le), type = U16(b, o + 2, le), count = U32(b, o + 4, le);
                    int value = type == 3 ? U16(b, o + 8, le) : U32(b, o + 8, le);
                    if (tag == 262) photometric = value;
                    else if (tag == 277) samples = value;
                    else if (tag == 258) bits = count * 2 > 4 ? U16(b, U32(b, o + 8, le), le) : value;
                    else if (tag == 338) extra = value;
                    else if (tag == 320) colorMap = U32(b, o + 8, le);
                }
                TiffPage page = new TiffPage();
                if (photometric == 3 && colorMap > 0)
                {
                    int size = 1 << bits;
                    page.Palette = new uint[size];
                    for (int i = 0; i < size; i++)
                        page.Palette[i] = 0xFF000000 | ((uint)(U16(b, colorMap + 2 * i, le) >> 8) << 16)
                            | ((uint)(U16(b, colorMap + 2 * (size + i), le) >> 8) << 8) | (uint)(U16(b, colorMap + 2 * (2 * size + i), le) >> 8);
                    page.Format = bits == 1 ? AXC_PageFormat.AXI_PageFormat_1Indexed : AXC_PageFormat.AXI_PageFormat_8Indexed;
                }
                else if ((photometric == 0 || photometric == 1) && bits == 1)
                {
                    page.Palette = photometric == 0 ? new uint[] { 0xFFFFFFFF, 0xFF000000 } : new uint[] { 0xFF000000, 0xFFFFFFFF };
                    page.Format = AXC_PageFormat.AXI_PageFormat_1Indexed;
                }
                else if (photometric == 0 || photometric == 1)
                    page.Format = samples > 1 ? AXC_PageFormat.AXI_PageFormat_8AlphaGray : AXC_PageFormat.AXI_PageFormat_8Gray;
                else
                    page.Format = samples > 3 ? AXC_PageFormat.AXI_PageFormat_8ARGB : AXC_PageFormat.AXI_PageFormat_8RGB;
                page.UnassociatedAlpha = AxPageClass.HasAlpha(page.Format) && extra == 2;
                pages.Add(page);
                ifd = U32(b, ifd + 2 + n * 12, le);
            }
            return pages.ToArray();
        }

        /// <summary>Writes the pages as one uncompressed little-endian TIFF, one IFD per page, in each page's own format.</summary>
        internal static void WriteTiff(Stream stream, List<AxPageClass> pages, RowProgress progress)
        {
            BinaryWriter w = new BinaryWriter(stream);
            w.Write((byte)'I'); w.Write((byte)'I'); w.Write((ushort)42);
            long link = w.BaseStream.Position;
            w.Write(0);
            foreach (AxPageClass p in pages)
            {
                AXC_PageFormat f = p.m_Format;
                bool indexed = AxPageClass.IsIndexedFormat(f) && p.m_Palette != null;
                int bits = f == AXC_PageFormat.AXI_PageFormat_1Indexed && indexed && p.m_Palette.Length <= 2 ? 1 : 8;
                int samples = indexed || f == AXC_PageFormat.AXI_PageFormat_8Gray || f == AXC_PageFormat.AXI_PageFormat_16Gray ? 1
                    : AxPageClass.IsGrayFormat(f) ? 2 : AxPageClass.HasAlpha(f) ? 4 : 3;
                int photometric = indexed ? 3 : samples <= 2 ? 1 : 2;
                int[] indices = indexed ? p.PaletteIndices() : null;
                int rowBytes = bits == 1 ? (p.m_Width + 7) / 8 : p.m_Width * samples;

                // Pixel data (one strip).
                long strip = w.BaseStream.Position;
                byte[] row = new byte[rowBytes];
                for (int y = 0; y < p.m_Height; y++)
                {
                    Array.Clear(row, 0, row.Length);
                    for (int x = 0; x < p.m_Width; x++)
                    {
                        uint c = p.m_Pixels[y * p.m_Width + x];
                        if (indexed && bits == 1)
                            row[x >> 3] |= (byte)((indices[y * p.m_Width + x] & 1) << (7 - (x & 7)));
                        else if (indexed)
                            row[x] = (byte)indices[y * p.m_Width + x];
                        else if (samples <= 2)
                        {
                            row[x * samples] = (byte)AxPageClass.Luma(c);
                            if (samples == 2) row[x * 2 + 1] = (byte)(c >> 24);
                        }
                        else
                        {
                            row[x * samples] = (byte)(c >> 16);
                            row[x * samples + 1] = (byte)(c >> 8);
                            row[x * samples + 2] = (byte)c;
                            if (samples == 4) row[x * 4 + 3] = (byte)(c >> 24);
                        }
                    }
                    w.Write(row);
                    if (progress != null) progress.Row();
                }
                if ((w.BaseStream.Position & 1) != 0) w.Write((byte)0);

                // Values that do not fit in an entry.
                long bitsAt = w.BaseStream.Position;
                for (int i = 0; i < samples; i++) w.Write((ushort)bits);
                long resolution = w.BaseStream.Position;
                w.Write(p.m_XDpi); w.Write(1); w.Write(p.m_YDpi); w.Write(1);
                long colorMap = w.BaseStream.Position;
                int size = indexed ? 1 << bits : 0;
                for (int channel = 16; channel >= 0 && indexed; channel -= 8)
                    for (int i = 0; i < size; i++)
                        w.Write((ushort)(i < p.m_Palette.Length ? ((p.m_Palette[i] >> channel) & 0xFF) * 257 : 0));

                // The IFD, tags in ascending order.
                List<int[]> entries = new List<int[]>();
                entries.Add(new[] { 256, 4, 1, p.m_Width });
                entries.Add(new[] { 257, 4, 1, p.m_Height });
                entries.Add(new[] { 258, 3, samples, samples <= 2 ? bits | (samples == 2 ? bits << 16 : 0) : (int)bitsAt });
                entries.Add(new[] { 259, 3, 1, 1 });
                entries.Add(new[] { 262, 3, 1, photometric });
                entries.Add(new[] { 273, 4, 1, (int)strip });
                entries.Add(new[] { 277, 3, 1, samples });
                entries.Add(new[] { 278, 4, 1, p.m_Height });
                entries.Add(new[] { 279, 4, 1, rowBytes * p.m_Height });
                entries.Add(new[] { 282, 5, 1, (int)resolution });
                entries.Add(new[] { 283, 5, 1, (int)resolution + 8 });
                entries.Add(new[] { 284, 3, 1, 1 });
                entries.Add(new[] { 296, 3, 1, 2 });
                if (indexed) entries.Add(new[] { 320, 3, 3 * size, (int)colorMap });
                if (samples == 2 || samples == 4) entries.Add(new[] { 338, 3, 1, 2 });
                long ifd = w.BaseStream.Position;
                w.Write((ushort)entries.Count);
                foreach (int[] e in entries)
                {
                    w.Write((ushort)e[0]); w.Write((ushort)e[1]); w.Write(e[2]);
                    if (e[1] == 3 && e[2] == 1) { w.Write((ushort)e[3]); w.Write((ushort)0); }
                    else w.Write(e[3]);
                }
                long next = w.BaseStream.Position;
                w.Write(0);
                w.BaseStream.Position = link;
                w.Write((int)ifd);
                w.BaseStream.Position = next + 4;
                link = next;
            }
            w.Flush();
        }
    }
}
