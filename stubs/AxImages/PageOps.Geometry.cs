// Stand-in for the native AxImages component (which is not on this machine): crop, scale, flip,
// rotations, shear and deskew of a page (the Image menu of the demos), computed here from the
// page's pixels.
//
// Colour flags of Shear, FreeRotate and Deskew say where the colours that the operation makes
// (the background and, with antialiasing, the blended edges) come from:
//   AXI_Color_Index (1)    on indexed pages bkColor is a palette index (an index past the palette
//                          fails); on other pages it is the colour; blends take the nearest entry.
//   AXI_Color_Nearest (2)  new colours take the nearest palette entry; every format takes it.
//   AXI_Color_AddColor (3) new colours are added to the palette of an indexed page; the page
//                          rejects it (BadPageFormat, page unchanged) when the palette has no room
//                          for them (1 bpp always has two entries, 8 bpp at most 256).
//   AXI_Color_UseAlpha (4) the background is transparent; only formats with alpha take it.
// Any other value fails (InvalidArgument). So the callers' first try (002: MASK_COLOR and the
// shear's copy flags; 003: SHADE) may be rejected by an indexed page, and their retry with the
// nearest-colour flag (002: COLOR_8BPP, convert flags; 003: EXTRA) is taken by every format.
namespace AxImagesLib
{
    using System;
    using System.Collections.Generic;

    public partial class AxPageClass
    {
        /// <summary>Left, Top, Right, Bottom carry x, y, width, height, as both demos pass them.</summary>
        public virtual partial void Crop(int Left, int Top, int Right, int Bottom)
        {
            int x0 = Math.Max(0, Left), y0 = Math.Max(0, Top);
            int x1 = Math.Min(m_Width, Left + Right), y1 = Math.Min(m_Height, Top + Bottom);
            if (x1 <= x0 || y1 <= y0) throw Fail(AxErrors.FacilityImaging, AxErrors.InvalidArgument);
            Ok();
            int w = x1 - x0, h = y1 - y0;
            uint[] dst = new uint[w * h];
            for (int y = 0; y < h; y++) Array.Copy(m_Pixels, (y + y0) * m_Width + x0, dst, y * w, w);
            m_Width = w; m_Height = h; m_Pixels = dst;
        }

        /// <summary>Linear replicates the nearest pixel; Bilinear and Bicubic interpolate.</summary>
        public virtual partial void Scale(int Width, int Height, en_AXC_ScaleMethod ScaleMethod)
        {
            if (Width <= 0 || Height <= 0 || ScaleMethod < en_AXC_ScaleMethod.AXI_ScaleMethod_Linear || ScaleMethod > en_AXC_ScaleMethod.AXI_ScaleMethod_Bicubic)
                throw Fail(AxErrors.FacilityImaging, AxErrors.InvalidArgument);
            Ok();
            uint[] dst = new uint[Width * Height];
            double kx = (double)m_Width / Width, ky = (double)m_Height / Height;
            ReportProgress(1, Height);
            for (int y = 0; y < Height; y++)
            {
                double sy = (y + 0.5) * ky - 0.5;
                for (int x = 0; x < Width; x++)
                {
                    double sx = (x + 0.5) * kx - 0.5;
                    dst[y * Width + x] = ScaleMethod == en_AXC_ScaleMethod.AXI_ScaleMethod_Linear
                        ? ImageMenuOps.At(m_Pixels, m_Width, m_Height, (int)Math.Floor((x + 0.5) * kx), (int)Math.Floor((y + 0.5) * ky), 0, true)
                        : ScaleMethod == en_AXC_ScaleMethod.AXI_ScaleMethod_Bilinear
                            ? ImageMenuOps.Bilinear(m_Pixels, m_Width, m_Height, sx, sy, 0, true)
                            : ImageMenuOps.Bicubic(m_Pixels, m_Width, m_Height, sx, sy);
                }
                ReportProgress(2, y + 1);
            }
            m_Width = Width; m_Height = Height; m_Pixels = dst;
            if (ScaleMethod != en_AXC_ScaleMethod.AXI_ScaleMethod_Linear) Normalize();
            ReportProgress(3, Height);
        }

        /// <summary>False mirrors left to right, True turns the page upside down.</summary>
        public virtual partial void Flip(bool bVertical)
        {
            Ok();
            uint[] dst = new uint[m_Pixels.Length];
            for (int y = 0; y < m_Height; y++)
                for (int x = 0; x < m_Width; x++)
                    dst[bVertical ? (m_Height - 1 - y) * m_Width + x : y * m_Width + (m_Width - 1 - x)] = m_Pixels[y * m_Width + x];
            m_Pixels = dst;
        }

        public virtual partial void Rotate(AXC_FastRotate angle)
        {
            if (angle < AXC_FastRotate.AXI_Rotate_90CCW || angle > AXC_FastRotate.AXI_Rotate_90CW)
                throw Fail(AxErrors.FacilityImaging, AxErrors.InvalidArgument);
            Ok();
            int w = m_Width, h = m_Height;
            bool half = angle == AXC_FastRotate.AXI_Rotate_180;
            int nw = half ? w : h, nh = half ? h : w;
            uint[] dst = new uint[m_Pixels.Length];
            for (int y = 0; y < h; y++)
                for (int x = 0; x < w; x++)
                {
                    int dx, dy;
                    if (half) { dx = w - 1 - x; dy = h - 1 - y; }
                    else if (angle == AXC_FastRotate.AXI_Rotate_90CW) { dx = h - 1 - y; dy = x; }
                    else { dx = y; dy = w - 1 - x; }
                    dst[dy * nw + dx] = m_Pixels[y * w + x];
                }
            m_Width = nw; m_Height = nh; m_Pixels = dst;
            if (!half) { int d = m_XDpi; m_XDpi = m_YDpi; m_YDpi = d; }
        }

        /// <summary>
        /// Turns the page counter-clockwise by angle degrees (clockwise for a negative angle) on a
        /// canvas grown to hold all of it, the corners filled with bkColor (OLE_COLOR). Fast takes
        /// the nearest pixel, Antialiasing interpolates. Flags: see the file comment.
        /// </summary>
        public virtual partial void FreeRotate(double angle, uint bkColor, AXC_FreeRotate RotateType, int Flags)
        {
            if (RotateType != AXC_FreeRotate.AXI_FreeRotate_Fast && RotateType != AXC_FreeRotate.AXI_FreeRotate_Antialiasing)
                throw Fail(AxErrors.FacilityImaging, AxErrors.InvalidArgument);
            uint bg = ImageMenuOps.Background(this, bkColor, (AXC_ColorFlags)Flags);
            double a = angle * Math.PI / 180, c = Math.Cos(a), s = Math.Sin(a);
            int nw = (int)Math.Ceiling(Math.Abs(m_Width * c) + Math.Abs(m_Height * s) - 1e-6);
            int nh = (int)Math.Ceiling(Math.Abs(m_Width * s) + Math.Abs(m_Height * c) - 1e-6);
            uint[] dst = ImageMenuOps.Turn(this, angle, nw, nh, bg, RotateType == AXC_FreeRotate.AXI_FreeRotate_Antialiasing);
            ImageMenuOps.Commit(this, nw, nh, dst, (AXC_ColorFlags)Flags);
            Ok();
        }

        /// <summary>
        /// Finds the angle at which the page's content (the minority of dark or light pixels)
        /// lies by a projection-profile search over -15..15 degrees, and turns it straight within
        /// the page's size, the uncovered corners filled with bkColor.
        /// </summary>
        public virtual partial void Deskew(uint bkColor, AXC_FreeRotate RotateType, AXC_ColorFlags Flags)
        {
            if (RotateType != AXC_FreeRotate.AXI_FreeRotate_Fast && RotateType != AXC_FreeRotate.AXI_FreeRotate_Antialiasing)
                throw Fail(AxErrors.FacilityImaging, AxErrors.InvalidArgument);
            uint bg = ImageMenuOps.Background(this, bkColor, Flags);
            double skew = ImageMenuOps.FindSkew(this);
            if (Math.Abs(skew) >= 0.05)
            {
                uint[] dst = ImageMenuOps.Turn(this, -skew, m_Width, m_Height, bg, RotateType == AXC_FreeRotate.AXI_FreeRotate_Antialiasing);
                ImageMenuOps.Commit(this, m_Width, m_Height, dst, Flags);
            }
            Ok();
        }

        /// <summary>
        /// Slants the page by angle degrees (-90 < angle < 90) on a canvas grown to hold it:
        /// horizontally (bVertical False) rows move right the higher they are for a positive angle,
        /// vertically columns move down the further right they are. Fast takes the nearest pixel,
        /// Antialiasing interpolates. ColorFlags: see the file comment.
        /// </summary>
        public virtual partial void Shear(double angle, bool bVertical, uint bkColor, AXC_Shear ShearType, AXC_ColorFlags ColorFlags)
        {
            if ((ShearType != AXC_Shear.AXI_Shear_Fast && ShearType != AXC_Shear.AXI_Shear_Antialiasing) || Math.Abs(angle) >= 90)
                throw Fail(AxErrors.FacilityImaging, AxErrors.InvalidArgument);
            uint bg = ImageMenuOps.Background(this, bkColor, ColorFlags);
            bool smooth = ShearType == AXC_Shear.AXI_Shear_Antialiasing;
            double t = Math.Tan(angle * Math.PI / 180);
            int w = m_Width, h = m_Height;
            int across = bVertical ? w : h;
            int grow = (int)Math.Ceiling(Math.Abs(t) * (across - 1) - 1e-6);
            double base0 = t < 0 ? -t * (across - 1) : 0;
            int nw = bVertical ? w : w + grow, nh = bVertical ? h + grow : h;
            uint[] dst = new uint[nw * nh];
            ReportProgress(1, nh);
            for (int y = 0; y < nh; y++)
            {
                for (int x = 0; x < nw; x++)
                {
                    double sx = x, sy = y;
                    if (bVertical) sy = y - (x * t + base0);
                    else sx = x - ((h - 1 - y) * t + base0);
                    dst[y * nw + x] = smooth ? ImageMenuOps.Bilinear(m_Pixels, w, h, sx, sy, bg, false)
                        : ImageMenuOps.At(m_Pixels, w, h, (int)Math.Floor(sx + 0.5), (int)Math.Floor(sy + 0.5), bg, false);
                }
                ReportProgress(2, y + 1);
            }
            ImageMenuOps.Commit(this, nw, nh, dst, ColorFlags);
            ReportProgress(3, nh);
            Ok();
        }
    }

    internal static partial class ImageMenuOps
    {
        /// <summary>The background pixel for bkColor under the colour flags; fails for flags the page does not take.</summary>
        internal static uint Background(AxPageClass p, uint bkColor, AXC_ColorFlags flags)
        {
            bool indexed = AxPageClass.IsIndexedFormat(p.m_Format) && p.m_Palette != null;
            switch (flags)
            {
                case AXC_ColorFlags.AXI_Color_Index:
                    if (!indexed) return AxPageClass.FromOle(bkColor);
                    if (bkColor >= (uint)p.m_Palette.Length) throw p.Fail(AxErrors.FacilityImaging, AxErrors.InvalidArgument);
                    return p.m_Palette[bkColor] | 0xFF000000;
                case AXC_ColorFlags.AXI_Color_Nearest:
                case AXC_ColorFlags.AXI_Color_AddColor:
                    return AxPageClass.FromOle(bkColor);
                case AXC_ColorFlags.AXI_Color_UseAlpha:
                    if (!AxPageClass.HasAlpha(p.m_Format)) throw p.Fail(AxErrors.FacilityImaging, AxErrors.BadPageFormat);
                    return AxPageClass.FromOle(bkColor) & 0x00FFFFFF;
                default:
                    throw p.Fail(AxErrors.FacilityImaging, AxErrors.InvalidArgument);
            }
        }

        /// <summary>
        /// Makes the new pixels the page's: with AddColor an indexed page's palette takes the new
        /// colours or the call fails before the page changes; otherwise colours are fitted to the format.
        /// </summary>
        internal static void Commit(AxPageClass p, int w, int h, uint[] pixels, AXC_ColorFlags flags)
        {
            uint[] palette = p.m_Palette;
            if (AxPageClass.IsIndexedFormat(p.m_Format) && palette != null && flags == AXC_ColorFlags.AXI_Color_AddColor)
            {
                int capacity = p.m_Format == AXC_PageFormat.AXI_PageFormat_1Indexed ? 2 : 256;
                HashSet<uint> known = new HashSet<uint>();
                foreach (uint c in palette) known.Add(c | 0xFF000000);
                List<uint> grown = new List<uint>(palette);
                foreach (uint px in pixels)
                    if (known.Add(px | 0xFF000000))
                    {
                        grown.Add(px | 0xFF000000);
                        if (grown.Count > capacity) throw p.Fail(AxErrors.FacilityImaging, AxErrors.BadPageFormat);
                    }
                palette = grown.ToArray();
            }
            p.m_Width = w; p.m_Height = h; p.m_Pixels = pixels; p.m_Palette = palette;
            p.Normalize();
        }

        /// <summary>Pixel (x, y), or the edge pixel (clamp) or bg outside the page.</summary>
        internal static uint At(uint[] src, int w, int h, int x, int y, uint bg, bool clamp)
        {
            if (clamp)
            {
                x = x < 0 ? 0 : x >= w ? w - 1 : x;
                y = y < 0 ? 0 : y >= h ? h - 1 : y;
            }
            else if (x < 0 || y < 0 || x >= w || y >= h) return bg;
            return src[y * w + x];
        }

        internal static uint Bilinear(uint[] src, int w, int h, double sx, double sy, uint bg, bool clamp)
        {
            int x0 = (int)Math.Floor(sx), y0 = (int)Math.Floor(sy);
            double fx = sx - x0, fy = sy - y0;
            uint c00 = At(src, w, h, x0, y0, bg, clamp), c10 = At(src, w, h, x0 + 1, y0, bg, clamp);
            uint c01 = At(src, w, h, x0, y0 + 1, bg, clamp), c11 = At(src, w, h, x0 + 1, y0 + 1, bg, clamp);
            if (c00 == c10 && c00 == c01 && c00 == c11) return c00;
            uint result = 0;
            for (int shift = 0; shift <= 24; shift += 8)
            {
                double top = ((c00 >> shift) & 0xFF) * (1 - fx) + ((c10 >> shift) & 0xFF) * fx;
                double bottom = ((c01 >> shift) & 0xFF) * (1 - fx) + ((c11 >> shift) & 0xFF) * fx;
                result |= (uint)Clamp((int)Math.Round(top * (1 - fy) + bottom * fy)) << shift;
            }
            return result;
        }

        /// <summary>Catmull-Rom interpolation of the 4 x 4 neighbours, edges clamped.</summary>
        internal static uint Bicubic(uint[] src, int w, int h, double sx, double sy)
        {
            int x0 = (int)Math.Floor(sx), y0 = (int)Math.Floor(sy);
            double[] wx = CubicWeights(sx - x0), wy = CubicWeights(sy - y0);
            double[] sum = new double[4];
            for (int j = 0; j < 4; j++)
                for (int i = 0; i < 4; i++)
                {
                    uint c = At(src, w, h, x0 - 1 + i, y0 - 1 + j, 0, true);
                    double k = wx[i] * wy[j];
                    for (int ch = 0; ch < 4; ch++) sum[ch] += ((c >> (ch * 8)) & 0xFF) * k;
                }
            uint result = 0;
            for (int ch = 0; ch < 4; ch++) result |= (uint)Clamp((int)Math.Round(sum[ch])) << (ch * 8);
            return result;
        }

        private static double[] CubicWeights(double t)
        {
            double t2 = t * t, t3 = t2 * t;
            return new double[]
            {
                -0.5 * t3 + t2 - 0.5 * t,
                1.5 * t3 - 2.5 * t2 + 1,
                -1.5 * t3 + 2 * t2 + 0.5 * t,
                0.5 * t3 - 0.5 * t2,
            };
        }

        /// <summary>The page turned counter-clockwise by angle degrees about its centre onto an nw x nh canvas.</summary>
        internal static uint[] Turn(AxPageClass p, double angle, int nw, int nh, uint bg, bool smooth)
        {
            double a = angle * Math.PI / 180, c = Math.Cos(a), s = Math.Sin(a);
            int w = p.m_Width, h = p.m_Height;
            uint[] dst = new uint[nw * nh];
            p.ReportProgress(1, nh);
            for (int y = 0; y < nh; y++)
            {
                double dy = y + 0.5 - nh / 2.0;
                for (int x = 0; x < nw; x++)
                {
                    double dx = x + 0.5 - nw / 2.0;
                    double sx = c * dx - s * dy + w / 2.0 - 0.5, sy = s * dx + c * dy + h / 2.0 - 0.5;
                    dst[y * nw + x] = smooth ? Bilinear(p.m_Pixels, w, h, sx, sy, bg, false)
                        : At(p.m_Pixels, w, h, (int)Math.Floor(sx + 0.5), (int)Math.Floor(sy + 0.5), bg, false);
                }
                p.ReportProgress(2, y + 1);
            }
            p.ReportProgress(3, nh);
            return dst;
        }

        /// <summary>
        /// The angle (degrees, counter-clockwise) of the content's lines: the angle whose
        /// projection of the content pixels onto the page's vertical gives the sharpest profile.
        /// </summary>
        internal static double FindSkew(AxPageClass p)
        {
            int w = p.m_Width, h = p.m_Height, n = w * h;
            if (n == 0) return 0;
            long sum = 0;
            foreach (uint px in p.m_Pixels) sum += AxPageClass.Luma(px);
            double mean = (double)sum / n;
            int dark = 0;
            foreach (uint px in p.m_Pixels) if (AxPageClass.Luma(px) < mean) dark++;
            bool darkContent = dark * 2 <= n;
            List<int> xs = new List<int>(), ys = new List<int>();
            for (int y = 0; y < h; y++)
                for (int x = 0; x < w; x++)
                {
                    uint l = AxPageClass.Luma(p.m_Pixels[y * w + x]);
                    if (darkContent ? l < mean : l > mean) { xs.Add(x); ys.Add(y); }
                }
            if (xs.Count < 10) return 0;
            int step = Math.Max(1, xs.Count / 40000);
            Func<double, double> score = deg =>
            {
                double r = deg * Math.PI / 180, si = Math.Sin(r), co = Math.Cos(r);
                Dictionary<int, int> bins = new Dictionary<int, int>();
                for (int i = 0; i < xs.Count; i += step)
                {
                    int b = (int)Math.Floor(xs[i] * si + ys[i] * co);
                    int k;
                    bins.TryGetValue(b, out k);
                    bins[b] = k + 1;
                }
                double q = 0;
                foreach (int k in bins.Values) q += (double)k * k;
                return q;
            };
            double best = 0, bestScore = score(0);
            for (double d = -15; d <= 15; d += 0.5)
            {
                double q = score(d);
                if (q > bestScore + 1e-9) { bestScore = q; best = d; }
            }
            double coarse = best;
            for (double d = coarse - 0.5; d <= coarse + 0.5; d += 0.05)
            {
                double q = score(d);
                if (q > bestScore + 1e-9) { bestScore = q; best = d; }
            }
            return best;
        }
    }
}
