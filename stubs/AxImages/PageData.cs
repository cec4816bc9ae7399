// Stand-in for the native AxImages component (which is not on this machine): the pixel store of a
// page and the error codes, shared by the partial halves of the coclasses in stubs/AxImages.
// The error layout is severity (bit 31) | facility (bits 16-24) | code (bits 0-15); the ixclib30
// stand-in formats the same codes (stubs/ixclib30/errors.h, the same numbers: keep the two matching).
[assembly: System.Runtime.CompilerServices.InternalsVisibleTo("AxInterop.AxImagesLib")]

namespace AxImagesLib
{
    using System;
    using System.Runtime.InteropServices;

    internal static class AxErrors
    {
        public const int SeverityError = unchecked((int)0x80000000);

        // Facilities
        public const int FacilityImaging = 1;
        public const int FacilityFile = 2;
        public const int FacilityClipboard = 3;

        // Codes
        public const int InvalidArgument = 1;
        public const int BadPageFormat = 2;
        public const int FileNotFound = 3;
        public const int UnknownFileFormat = 4;
        public const int WriteFailed = 5;
        public const int ClipboardEmpty = 6;
        public const int IndexOutOfRange = 7;
        public const int NotSupported = 8;
        public const int OutOfMemory = 9;

        public static int Make(int facility, int code)
        {
            return SeverityError | ((facility & 0x1FF) << 16) | (code & 0xFFFF);
        }
    }

    public partial class AxPageClass
    {
        /// <summary>Size of the page in pixels.</summary>
        internal int m_Width, m_Height;
        /// <summary>The page's format; every operation leaves the pixels valid for it (see Normalize).</summary>
        internal AXC_PageFormat m_Format;
        /// <summary>Pixels as 0xAARRGGBB, rows top-down, m_Width * m_Height entries. Formats without alpha keep A = 0xFF.</summary>
        internal uint[] m_Pixels = new uint[0];
        /// <summary>Palette of the indexed formats as 0xFFRRGGBB (2 entries for 1 bpp, up to 256 for 8 bpp); null otherwise.</summary>
        internal uint[] m_Palette;
        internal string m_PageName = "";
        internal int m_LastError;
        internal int m_XDpi = 96, m_YDpi = 96;
        /// <summary>The selection of the view the page is bound to (Left, Top, Right, Bottom), put here by the view; null when there is none.</summary>
        internal int[] m_Selection;

        /// <summary>Sets LastError and returns the exception that the failing member throws.</summary>
        internal COMException Fail(int facility, int code)
        {
            m_LastError = AxErrors.Make(facility, code);
            return new COMException("AxImages error 0x" + m_LastError.ToString("X8"), m_LastError);
        }

        /// <summary>Clears LastError at the start of a member that succeeds.</summary>
        internal void Ok()
        {
            m_LastError = 0;
        }

        internal static bool HasAlpha(AXC_PageFormat f)
        {
            return f == AXC_PageFormat.AXI_PageFormat_8AlphaGray || f == AXC_PageFormat.AXI_PageFormat_8ARGB
                || f == AXC_PageFormat.AXI_PageFormat_16AlphaGray || f == AXC_PageFormat.AXI_PageFormat_16ARGB;
        }

        internal static bool IsGrayFormat(AXC_PageFormat f)
        {
            return f == AXC_PageFormat.AXI_PageFormat_8Gray || f == AXC_PageFormat.AXI_PageFormat_8AlphaGray
                || f == AXC_PageFormat.AXI_PageFormat_16Gray || f == AXC_PageFormat.AXI_PageFormat_16AlphaGray;
        }

        internal static bool IsIndexedFormat(AXC_PageFormat f)
        {
            return f == AXC_PageFormat.AXI_PageFormat_1Indexed || f == AXC_PageFormat.AXI_PageFormat_8Indexed;
        }

        internal static uint Luma(uint argb)
        {
            uint r = (argb >> 16) & 0xFF, g = (argb >> 8) & 0xFF, b = argb & 0xFF;
            return (r * 299 + g * 587 + b * 114 + 500) / 1000;
        }

        /// <summary>Nearest palette entry (by squared RGB distance) to an ARGB colour.</summary>
        internal static int NearestIndex(uint[] palette, uint argb)
        {
            int best = 0;
            long bestD = long.MaxValue;
            int r = (int)((argb >> 16) & 0xFF), g = (int)((argb >> 8) & 0xFF), b = (int)(argb & 0xFF);
            for (int i = 0; i < palette.Length; i++)
            {
                int dr = r - (int)((palette[i] >> 16) & 0xFF), dg = g - (int)((palette[i] >> 8) & 0xFF), db = b - (int)(palette[i] & 0xFF);
                long d = dr * dr + dg * dg + db * db;
                if (d < bestD) { bestD = d; best = i; if (d == 0) break; }
            }
            return best;
        }

        /// <summary>
        /// Brings the pixels back into what the page's format can hold after an operation: gray
        /// formats keep R = G = B, formats without alpha keep A = 0xFF, indexed formats keep only
        /// palette colours.
        /// </summary>
        internal void Normalize()
        {
            bool alpha = HasAlpha(m_Format), gray = IsGrayFormat(m_Format), indexed = IsIndexedFormat(m_Format) && m_Palette != null;
            // The nearest palette entry of each colour is looked up once.
            System.Collections.Generic.Dictionary<uint, uint> nearest = indexed ? new System.Collections.Generic.Dictionary<uint, uint>() : null;
            for (int i = 0; i < m_Pixels.Length; i++)
            {
                uint p = m_Pixels[i];
                if (!alpha) p |= 0xFF000000;
                if (gray) { uint l = Luma(p); p = (p & 0xFF000000) | (l << 16) | (l << 8) | l; }
                else if (indexed)
                {
                    uint q;
                    if (!nearest.TryGetValue(p, out q))
                        nearest[p] = q = m_Palette[NearestIndex(m_Palette, p)];
                    p = q;
                }
                m_Pixels[i] = p;
            }
        }

        private _IAxPageEvents_Fire_InProgressEventHandler m_InProgress;

        public virtual partial event _IAxPageEvents_Fire_InProgressEventHandler Fire_InProgress
        {
            add { m_InProgress += value; }
            remove { m_InProgress -= value; }
        }

        /// <summary>Raises Fire_InProgress: state 1 = enter (level = total steps), 2 = progress (level = steps done), 3 = leave.</summary>
        internal void ReportProgress(int state, int level)
        {
            _IAxPageEvents_Fire_InProgressEventHandler handler = m_InProgress;
            if (handler != null) handler(state, level);
        }

        /// <summary>Makes a new page of the same format, palette and DPI with the given pixels.</summary>
        internal AxPageClass NewLike(int width, int height, uint[] pixels)
        {
            AxPageClass p = new AxPageClass();
            p.m_Width = width;
            p.m_Height = height;
            p.m_Format = m_Format;
            p.m_Palette = m_Palette == null ? null : (uint[])m_Palette.Clone();
            p.m_Pixels = pixels;
            p.m_XDpi = m_XDpi;
            p.m_YDpi = m_YDpi;
            return p;
        }
    }

    public partial class AxImageClass
    {
        private _IAxImageEvents_InProgressEventHandler m_InProgress;

        public virtual partial event _IAxImageEvents_InProgressEventHandler InProgress
        {
            add { m_InProgress += value; }
            remove { m_InProgress -= value; }
        }

        /// <summary>Raises InProgress: state 1 = enter (level = total steps), 2 = progress (level = steps done), 3 = leave.</summary>
        internal void ReportProgress(int state, int level)
        {
            _IAxImageEvents_InProgressEventHandler handler = m_InProgress;
            if (handler != null) handler(state, level);
        }
    }
}
