// Stand-in for the native AxImages component (which is not on this machine): the image manager,
// which makes images and new pages. No unlock key unlocks it: it stays in its demo state, and the
// demo state does all the work.
namespace AxImagesLib
{
    using System;

    public partial class AxImageManagerClass
    {
        public virtual partial void CreateImage(out AxImage ppAxImage)
        {
            ppAxImage = new AxImageClass();
        }

        /// <summary>The stand-in keeps no state to set up: images and pages can be made without Init.</summary>
        public virtual partial void Init()
        {
        }

        /// <summary>No key unlocks the stand-in; it stays in its demo state, which does all the work.</summary>
        public virtual partial void UnlockDemo(string Code, string DevCode)
        {
        }

        public virtual partial void PageFromClipboard(out AxPage ppAxPage, object TypeArray)
        {
            AxPageClass page = AxPageClass.FromClipboard();
            if (page == null)
                throw AxPageClass.Error(AxErrors.FacilityClipboard, AxErrors.ClipboardEmpty);
            ppAxPage = page;
        }

        /// <summary>
        /// A new page filled with DefColor (OLE_COLOR 0x00BBGGRR). 1 bpp pages get a black/white
        /// palette; 8 bpp indexed pages get DefColor, the 216 colours of the 6x6x6 cube and 39 grays.
        /// The 16-bit formats are kept with 8 bits per sample.
        /// </summary>
        public virtual partial void CreateNewPage(out AxPage ppAxPage, int Width, int Height, AXC_PageFormat PageFormat, uint DefColor)
        {
            if (PageFormat < AXC_PageFormat.AXI_PageFormat_1Indexed || PageFormat > AXC_PageFormat.AXI_PageFormat_16ARGB)
                throw AxPageClass.Error(AxErrors.FacilityImaging, AxErrors.BadPageFormat);
            uint color = AxPageClass.FromOle(DefColor);
            uint[] palette = null;
            if (PageFormat == AXC_PageFormat.AXI_PageFormat_1Indexed)
                palette = new uint[] { 0xFF000000, 0xFFFFFFFF };
            else if (PageFormat == AXC_PageFormat.AXI_PageFormat_8Indexed)
            {
                palette = new uint[256];
                palette[0] = color;
                int n = 1;
                for (uint r = 0; r < 6; r++)
                    for (uint g = 0; g < 6; g++)
                        for (uint b = 0; b < 6; b++)
                            palette[n++] = 0xFF000000 | (r * 51 << 16) | (g * 51 << 8) | (b * 51);
                for (uint i = 0; n < 256; i++)
                    palette[n++] = 0xFF000000 | ((i * 255 / 38) * 0x010101);
            }
            if (palette != null)
                color = palette[AxPageClass.NearestIndex(palette, color)];
            else if (AxPageClass.IsGrayFormat(PageFormat))
                color = 0xFF000000 | (AxPageClass.Luma(color) * 0x010101);
            AxPageClass page = AxPageClass.NewPage(Width, Height, PageFormat, color);
            page.m_Palette = palette;
            ppAxPage = page;
        }

        public virtual partial void CreatePageFromHBitmap(out AxPage ppPage, int HBitmap, int hPalette)
        {
            AxPageClass page = AxPageClass.FromHBitmap(HBitmap);
            if (page == null)
                throw AxPageClass.Error(AxErrors.FacilityImaging, AxErrors.InvalidArgument);
            ppPage = page;
        }
    }
}
