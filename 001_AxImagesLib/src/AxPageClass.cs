/*
 * Declares a COM-visible image page type. Most members carry a dispatch identifier, and those
 * marked extern with InternalCall have no managed body, so the runtime supplies their
 * implementation. Regions are passed as four separate integers. Colors travel as OLE_COLOR
 * unsigned values, and device and bitmap handles travel as 32-bit integers aliased to OLE_HANDLE.
 * Palettes, histograms, filter tables and coefficient arrays cross as VARIANTs. Paired get_/set_
 * methods that share a dispatch identifier form indexed properties, and a progress event is
 * exposed through the source interface named on the class.
 */
namespace AxImagesLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [Guid("0E3D3B38-C9CD-4C13-8C7A-C5B0CE49B605"), ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FCanCreate), ComSourceInterfaces("AxImagesLib._IAxPageEvents\0\0")]
    public partial class AxPageClass : IAxPage, AxPage, _IAxPageEvents_Event
    {
        /// <summary>
        /// FHidden keeps this out of type-library browsers, but it stays callable through dispatch
        /// identifier 1. It receives an AxImage interface pointer and a page index marshaled as a
        /// plain 32-bit integer.
        /// </summary>
        [DispId(1), TypeLibFunc(TypeLibFuncFlags.FHidden), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Internal_Init([In, MarshalAs(UnmanagedType.Interface)] AxImage pAxImage, [In] int PageIndex);
        /// <summary>
        /// Draw takes one Width and Height for both source and destination. StretchDraw below takes
        /// separate destination and source sizes plus an en_AXC_ScaleMethod, so only StretchDraw's
        /// signature allows the sizes to differ.
        /// </summary>
        [DispId(4), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Draw([In, ComAliasName("stdole.OLE_HANDLE")] int hDC, [In] int XDest, [In] int YDest, [In] int Width, [In] int Height, [In] int XSrc, [In] int YSrc, [In] int Flags);
        [DispId(5), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void StretchDraw([In, ComAliasName("stdole.OLE_HANDLE")] int hDC, [In] int XDest, [In] int YDest, [In] int DestWidth, [In] int DestHeight, [In] int XSrc, [In] int YSrc, [In] int SrcWidth, [In] int SrcHeight, [In] int Flags, [In] en_AXC_ScaleMethod ScaleMethod);
        /// <summary>
        /// Left, Top, Right and Bottom are passed as separate values rather than as a structure, so
        /// they marshal as four plain integers. The same four-argument region pattern recurs in
        /// many filters and adjustments below, always in this order.
        /// </summary>
        [DispId(6)]
        public virtual partial void Crop([In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        /// <summary>
        /// Hidden like Internal_Init, so it is reachable by dispatch identifier but not listed for
        /// browsing clients. The view arrives as an AxView COM interface pointer.
        /// </summary>
        [DispId(7), TypeLibFunc(TypeLibFuncFlags.FHidden), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetView([In, MarshalAs(UnmanagedType.Interface)] AxView pView);
        /// <summary>
        /// Uses the same en_AXC_ScaleMethod enum as StretchDraw, ScaleFrom, ScaleFromProp and
        /// DrawF, so one scale-method value can be passed to any of them.
        /// </summary>
        [DispId(8)]
        public virtual partial void Scale([In] int Width, [In] int Height, [In] en_AXC_ScaleMethod ScaleMethod);
        [DispId(9)]
        public virtual partial void Invert([In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        [DispId(10)]
        public virtual partial void Flip([In] bool bVertical);
        [DispId(11)]
        public virtual partial void ToGrayscale([In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        /// <summary>
        /// Rotate accepts only the fixed choices of the AXC_FastRotate enum. FreeRotate takes an
        /// arbitrary double angle with a background OLE_COLOR and an AXC_FreeRotate type. Deskew
        /// also pairs a bkColor with AXC_FreeRotate.
        /// </summary>
        [DispId(12)]
        public virtual partial void Rotate([In] AXC_FastRotate angle);
        [DispId(13)]
        public virtual partial void FreeRotate([In] double angle, [In, ComAliasName("stdole.OLE_COLOR")] uint bkColor, [In] AXC_FreeRotate RotateType, [In] int Flags);
        [DispId(15), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void DecodePage();
        /// <summary>
        /// Both resolutions come back through out parameters in one call. SetDPI at 0x11, which is
        /// 17, takes the same pair as inputs.
        /// </summary>
        [DispId(0x10)]
        public virtual partial void GetDPI(out int Xdpi, out int Ydpi);
        [DispId(0x11), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetDPI([In] int Xdpi, [In] int Ydpi);
        [DispId(0x16)]
        public virtual partial void ConvertToFormat([In] AXC_PageFormat nFormat);
        /// <summary>
        /// Each of the three out parameters is marshaled back as an AxPage COM interface, so the
        /// caller receives one page per channel. SplitHLS, SplitYUV, SplitYIQ and SplitXYZ below
        /// use the same three-page shape.
        /// </summary>
        [DispId(0x18)]
        public virtual partial void SplitRGB([MarshalAs(UnmanagedType.Interface)] out AxPage ppRpage, [MarshalAs(UnmanagedType.Interface)] out AxPage ppGpage, [MarshalAs(UnmanagedType.Interface)] out AxPage ppBpage);
        /// <summary>
        /// Hidden, and it takes a 32-bit unsigned value. _InternalGetXCPage at 0x29 returns a value
        /// of the same type through an out parameter, so the two move it in opposite directions.
        /// </summary>
        [DispId(0x19), TypeLibFunc(TypeLibFuncFlags.FHidden), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void _InitByXCPage([In] uint pXCPage);
        [DispId(0x1a)]
        public virtual partial void SplitHLS([MarshalAs(UnmanagedType.Interface)] out AxPage ppHpage, [MarshalAs(UnmanagedType.Interface)] out AxPage ppLpage, [MarshalAs(UnmanagedType.Interface)] out AxPage ppSpage);
        [DispId(0x1b)]
        public virtual partial void SplitYUV([MarshalAs(UnmanagedType.Interface)] out AxPage ppYpage, [MarshalAs(UnmanagedType.Interface)] out AxPage ppUpage, [MarshalAs(UnmanagedType.Interface)] out AxPage ppVpage);
        [DispId(0x1c)]
        public virtual partial void SplitYIQ([MarshalAs(UnmanagedType.Interface)] out AxPage ppYpage, [MarshalAs(UnmanagedType.Interface)] out AxPage ppIpage, [MarshalAs(UnmanagedType.Interface)] out AxPage ppQpage);
        [DispId(0x1d)]
        public virtual partial void SplitXYZ([MarshalAs(UnmanagedType.Interface)] out AxPage ppXpage, [MarshalAs(UnmanagedType.Interface)] out AxPage ppYpage, [MarshalAs(UnmanagedType.Interface)] out AxPage ppZpage);
        [DispId(30)]
        public virtual partial void SwapChannels([In] AXC_SwapChannels ChSwap);
        /// <summary>
        /// Each channel gets its own double factor, followed by the region. Brightness and
        /// GammaCorrection repeat this shape. Correction at 0x5c takes all nine doubles in one
        /// call, grouped brightness, then contrast, then gamma, each ordered R, G, B.
        /// </summary>
        [DispId(0x1f)]
        public virtual partial void Contrast([In] double R, [In] double G, [In] double B, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        [DispId(0x20)]
        public virtual partial void Brightness([In] double R, [In] double G, [In] double B, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        [DispId(0x21)]
        public virtual partial void GammaCorrection([In] double R, [In] double G, [In] double B, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        [DispId(0x22)]
        public virtual partial void StdMatrixfilter([In] AXC_StandartMatrixfilters Filter);
        [DispId(0x23)]
        public virtual partial void FilterMosaic([In] int xAmount, [In] int yAmount, [In] AXC_MosaicType MosaicType);
        [DispId(0x24)]
        public virtual partial void FilterNoise([In] int Left, [In] int Top, [In] int Right, [In] int Bottom, [In] int Level, [In] AXC_NoiseType NoiseType);
        [DispId(0x25)]
        public virtual partial void AutoContrast([In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        [DispId(0x26)]
        public virtual partial void FilterDustScratch([In] int Radius, [In] int Thresh, [In] int Flags);
        [DispId(0x27)]
        public virtual partial void FilterDespeckle([In] int Flags);
        /// <summary>
        /// Takes another AxPage. The format-parameter members at 0x3f to 0x44 below read and write
        /// such parameters one ParamID at a time.
        /// </summary>
        [DispId(40)]
        public virtual partial void CopyFormatParamsFrom([In, MarshalAs(UnmanagedType.Interface)] AxPage pPageFrom);
        [DispId(0x29), TypeLibFunc(TypeLibFuncFlags.FHidden), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void _InternalGetXCPage(out uint pXCPage);
        [DispId(0x2d)]
        public virtual partial void FilterMedian([In] int Radius, [In] int Flags);
        [DispId(0x2e)]
        public virtual partial void Deskew([In, ComAliasName("stdole.OLE_COLOR")] uint bkColor, [In] AXC_FreeRotate RotateType, [In] AXC_ColorFlags Flags);
        [DispId(0x2f)]
        public virtual partial void Shear([In] double angle, [In] bool bVertical, [In, ComAliasName("stdole.OLE_COLOR")] uint bkColor, [In] AXC_Shear ShearType, [In] AXC_ColorFlags ColorFlags);
        /// <summary>
        /// The getter and the setter share dispatch identifier 0x30 and are marked SpecialName, so
        /// COM clients see one PixelIndex property indexed by X and Y. The setter's trailing pVal
        /// is the assigned value.
        /// </summary>
        [DispId(0x30), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public virtual extern int get_PixelIndex([In] int X, [In] int Y);
        [DispId(0x30), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public virtual extern void set_PixelIndex([In] int X, [In] int Y, [In] int pVal);
        /// <summary>
        /// Extends the same indexed-property pattern with a third index, an AXC_Channel. The getter
        /// and setter share 0x31, and the value to store is again the last argument.
        /// </summary>
        [DispId(0x31), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public virtual extern int get_Channel([In] int X, [In] int Y, [In] AXC_Channel Chanel);
        [DispId(0x31), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public virtual extern void set_Channel([In] int X, [In] int Y, [In] AXC_Channel Chanel, [In] int pVal);
        /// <summary>
        /// GetPixel and SetPixel are ordinary methods rather than a property. The color returns
        /// through an out uint aliased to OLE_COLOR, and SetPixel also takes AXC_ColorFlags.
        /// </summary>
        [DispId(50)]
        public virtual partial void GetPixel([In] int X, [In] int Y, [ComAliasName("stdole.OLE_COLOR")] out uint PixelColor);
        [DispId(0x33)]
        public virtual partial void SetPixel([In] int X, [In] int Y, [In, ComAliasName("stdole.OLE_COLOR")] uint PixelColor, [In] AXC_ColorFlags Flags);
        [DispId(0x34), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ReplaceColor([In, ComAliasName("stdole.OLE_COLOR")] uint From, [In, ComAliasName("stdole.OLE_COLOR")] uint To, [In] AXC_ColorFlags ColrFlags, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        /// <summary>
        /// The device context is returned through the out parameter pPageDC as an OLE_HANDLE
        /// integer. ReleasePageDC at 0x36 accepts a handle of the same kind.
        /// </summary>
        [DispId(0x35)]
        public virtual partial void CreatePageDC([In, ComAliasName("stdole.OLE_HANDLE")] int BaseDC, [ComAliasName("stdole.OLE_HANDLE")] out int pPageDC, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        [DispId(0x36)]
        public virtual partial void ReleasePageDC([In, ComAliasName("stdole.OLE_HANDLE")] int PageDC);
        /// <summary>
        /// The getter uses 0x37 and the setter uses 55. Because 0x37 is 3×16+7=55, both are the
        /// same dispatch identifier and form one PaletteItem property indexed by ItemIndex.
        /// </summary>
        [DispId(0x37), SpecialName]
        [return: ComAliasName("stdole.OLE_COLOR")]
        public virtual partial uint get_PaletteItem([In] int ItemIndex);
        [DispId(55), SpecialName]
        public virtual partial void set_PaletteItem([In] int ItemIndex, [In, ComAliasName("stdole.OLE_COLOR")] uint pVal);
        [DispId(0x3a)]
        public virtual partial void OptimizePalette();
        [DispId(0x3b)]
        public virtual partial void ColorBalance([In] int R, [In] int G, [In] int B, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        [DispId(60)]
        public virtual partial void AdjustHLS([In] double H, [In] double L, [In] double S, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        [DispId(0x3d), TypeLibFunc(TypeLibFuncFlags.FHidden), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void _Internal_ViewIsDestroying();
        /// <summary>
        /// ImType is the only parameter here without [In]. For a by-value enum the default
        /// marshaling direction is already in-only, so behavior matches the other arguments.
        /// </summary>
        [DispId(0x3e)]
        public virtual partial void CopyToClipboard(AXC_CopyClipboard ImType, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        /// <summary>
        /// ClearFormatParams, ClearFormatParameterValue and FillDefaultFormatParams work on a set
        /// of format parameters keyed by an integer ParamID. The typed accessors below read and
        /// write entries in that set.
        /// </summary>
        [DispId(0x3f), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ClearFormatParams();
        [DispId(0x40), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ClearFormatParameterValue([In] int ParamID);
        [DispId(0x41), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void FillDefaultFormatParams([In] int ParamID);
        /// <summary>
        /// Three typed indexed properties address the same ParamID space: long at 0x42, double at
        /// 0x43, and string at 0x44. The string form crosses as a BSTR in both directions.
        /// </summary>
        [DispId(0x42), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public virtual extern int get_FormatLongParameter([In] int ParamID);
        [DispId(0x42), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public virtual extern void set_FormatLongParameter([In] int ParamID, [In] int pVal);
        [DispId(0x43), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public virtual extern double get_FormatDoubleParameter([In] int ParamID);
        [DispId(0x43), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public virtual extern void set_FormatDoubleParameter([In] int ParamID, [In] double pVal);
        [DispId(0x44), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_FormatStringParameter([In] int ParamID);
        [DispId(0x44), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public virtual extern void set_FormatStringParameter([In] int ParamID, [In, MarshalAs(UnmanagedType.BStr)] string pVal);
        /// <summary>
        /// Place and AlphaPlace take identical arguments, except that AlphaPlace inserts an integer
        /// Alpha before the color flags. Tile and AlphaTile below differ in the same way.
        /// </summary>
        [DispId(0x45)]
        public virtual partial void Place([In, MarshalAs(UnmanagedType.Interface)] AxPage SrcPage, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom, [In] int sx, [In] int sy, [In] AXC_ColorFlags ColorFlags);
        [DispId(70), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AlphaPlace([In, MarshalAs(UnmanagedType.Interface)] AxPage SrcPage, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom, [In] int sx, [In] int sy, [In] int Alpha, [In] AXC_ColorFlags ColorFlags);
        /// <summary>
        /// Separate destination and source rectangles are passed as eight integers, followed by an
        /// OriginX and OriginY pair and then the color flags.
        /// </summary>
        [DispId(0x47)]
        public virtual partial void Tile([In, MarshalAs(UnmanagedType.Interface)] AxPage SrcPage, [In] int DestLeft, [In] int DestTop, [In] int DestRight, [In] int DestBottom, [In] int SrcLeft, [In] int SrcTop, [In] int SrcRight, [In] int SrcBottom, [In] int OriginX, [In] int OriginY, [In] AXC_ColorFlags ColorFlags);
        [DispId(0x48), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AlphaTile([In, MarshalAs(UnmanagedType.Interface)] AxPage SrcPage, [In] int DestLeft, [In] int DestTop, [In] int DestRight, [In] int DestBottom, [In] int SrcLeft, [In] int SrcTop, [In] int SrcRight, [In] int SrcBottom, [In] int OriginX, [In] int OriginY, [In] int Alpha, [In] AXC_ColorFlags ColorFlags);
        [DispId(0x49), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Empty();
        [DispId(0x4b)]
        public virtual partial void Blend([In, MarshalAs(UnmanagedType.Interface)] AxPage pAxPage, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom, [In] int sx, [In] int sy, [In] AXC_BlendMode BlendMode, [In] int Flags);
        [DispId(0x4c)]
        public virtual partial void Fill([In, ComAliasName("stdole.OLE_COLOR")] uint FillColor, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom, [In] AXC_ColorFlags ColorFlags);
        [DispId(0x4d)]
        public virtual partial void FillChannel([In] AXC_Channel Channel, [In] int Level, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        [DispId(0x4e)]
        public virtual partial void InvertChannel([In] AXC_Channel Channel, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        /// <summary>
        /// The copied page is returned as an AxPage interface through the out parameter, and the
        /// region arguments follow it.
        /// </summary>
        [DispId(0x4f)]
        public virtual partial void Clone([MarshalAs(UnmanagedType.Interface)] out AxPage ppClonedPage, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        /// <summary>
        /// SrcChannel has no [In] attribute, unlike its neighbors. As a by-value enum it is still
        /// marshaled in-only.
        /// </summary>
        [DispId(80)]
        public virtual partial void CopyChannel([In] AXC_Channel DestChannel, [In, MarshalAs(UnmanagedType.Interface)] AxPage FromPage, AXC_Channel SrcChannel, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom, [In] int SrcX, [In] int SrcY);
        [DispId(0x51), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AlphaCopy([In, MarshalAs(UnmanagedType.Interface)] AxPage pFromPage, [In] AXC_Channel Channel, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom, [In] int sx, [In] int sy);
        [DispId(0x52), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AlphaInvert([In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        [DispId(0x53), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AlphaStrip();
        [DispId(0x54), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AlphaFill([In] int Level, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        /// <summary>
        /// The Alpha indexed property follows the PixelIndex pattern, with the getter and setter
        /// sharing 0x55 and the value last.
        /// </summary>
        [DispId(0x55), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public virtual extern int get_Alpha([In] int X, [In] int Y);
        [DispId(0x55), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        public virtual extern void set_Alpha([In] int X, [In] int Y, [In] int pVal);
        /// <summary>
        /// SwapPath crosses as a BSTR. The two sizes are plain integers, and the mode is an
        /// AXC_PageSwappingMode. SwapToDisk and UnSwapToMemory take no path of their own.
        /// </summary>
        [DispId(0x56), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetSwapParams([In, MarshalAs(UnmanagedType.BStr)] string SwapPath, [In] int MaxBlockSize, [In] int AutoSwapSize, [In] AXC_PageSwappingMode SwapMode);
        [DispId(0x57), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SwapToDisk([In] bool FroceMove);
        [DispId(0x58), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnSwapToMemory();
        /// <summary>
        /// Each of the four results comes back as a VARIANT through an out object. The region
        /// arguments follow the outputs rather than preceding them.
        /// </summary>
        [DispId(0x59), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Histogramm([MarshalAs(UnmanagedType.Struct)] out object Red, [MarshalAs(UnmanagedType.Struct)] out object Green, [MarshalAs(UnmanagedType.Struct)] out object Blue, [MarshalAs(UnmanagedType.Struct)] out object Gray, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        /// <summary>
        /// This SpecialName getter has no matching setter, so it forms a read-only property indexed
        /// by six arguments. The result is a handle returned as an int aliased to OLE_HANDLE.
        /// </summary>
        [DispId(90), SpecialName]
        [return: ComAliasName("stdole.OLE_HANDLE")]
        public virtual partial int get_HBitmap([In] int Left, [In] int Top, [In] int Right, [In] int Bottom, [In, ComAliasName("stdole.OLE_HANDLE")] int hDC, [In] int Flags);
        /// <summary>
        /// Also read-only, this takes the same arguments as get_HBitmap plus a section handle and
        /// an integer Offset inserted before Flags.
        /// </summary>
        [DispId(0x5b), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        [return: ComAliasName("stdole.OLE_HANDLE")]
        public virtual extern int get_DibSection([In] int Left, [In] int Top, [In] int Right, [In] int Bottom, [In, ComAliasName("stdole.OLE_HANDLE")] int hDC, [In, ComAliasName("stdole.OLE_HANDLE")] int hSection, [In] int Offset, [In] int Flags);
        [DispId(0x5c), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Correction([In] double R_Brightness, [In] double G_Brightness, [In] double B_Brightness, [In] double R_Contrast, [In] double G_Contrast, [In] double B_Contrast, [In] double R_Gamma, [In] double G_Gamma, [In] double B_Gamma, [In] int Left, [In] int Top, [In] int Right, [In] int Bottom);
        /// <summary>
        /// Takes a destination region, a source page with its origin and a color, and a pattern
        /// page with its origin and a color. The raster operation arrives as a raw integer RopCode.
        /// </summary>
        [DispId(0x5d), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Rop3([In] int Left, [In] int Top, [In] int Right, [In] int Bottom, [In, MarshalAs(UnmanagedType.Interface)] AxPage pSource, [In] int SrcX, [In] int SrcY, [In, ComAliasName("stdole.OLE_COLOR")] uint SrcColor, [In, MarshalAs(UnmanagedType.Interface)] AxPage pPattern, [In] int PatX, [In] int PatY, [In, ComAliasName("stdole.OLE_COLOR")] uint PatColor, [In] int RopCode, [In] int Flags);
        [DispId(0x5e), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ScaleFrom([In, MarshalAs(UnmanagedType.Interface)] AxPage SrcPage, [In] int SrcLeft, [In] int SrcTop, [In] int SrcRight, [In] int SrcBottom, [In] int DestLeft, [In] int DestTop, [In] int DestRight, [In] int DestBottom, [In] en_AXC_ScaleMethod ScaleMethod);
        /// <summary>
        /// Differs from ScaleFrom only in taking the source rectangle as doubles. The destination
        /// rectangle stays integer. DrawF below also combines integer destination bounds with
        /// double source bounds.
        /// </summary>
        [DispId(0x5f), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ScaleFromProp([In, MarshalAs(UnmanagedType.Interface)] AxPage SrcPage, [In] double SrcLeft, [In] double SrcTop, [In] double SrcRight, [In] double SrcBottom, [In] int DestLeft, [In] int DestTop, [In] int DestRight, [In] int DestBottom, [In] en_AXC_ScaleMethod ScaleMethod);
        /// <summary>
        /// Width, Height, Stride, pData, Reserved and DontChange are all passed by reference in
        /// both directions. pData is a VARIANT, so its contents can be replaced by the call.
        /// </summary>
        [DispId(0x60), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void LockPageBlock([In] int Left, [In] int Top, [In] int Right, [In] int Bottom, [In] AXC_PageBlockLockFlags Flags, [In, Out] ref int Width, [In, Out] ref int Height, [In, Out] ref int Stride, [In, Out, MarshalAs(UnmanagedType.Struct)] ref object pData, [In, Out] ref int Reserved, [In, Out] ref int DontChange);
        /// <summary>
        /// Takes the same six by-reference arguments as LockPageBlock, so the variables it filled
        /// can be handed straight back. DontChange here is marked [In] only.
        /// </summary>
        [DispId(0x61), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnlockPageBlock([In, Out] ref int Width, [In, Out] ref int Height, [In, Out] ref int Stride, [In, Out, MarshalAs(UnmanagedType.Struct)] ref object pData, [In, Out] ref int Reserved, [In] ref int DontChange);
        /// <summary>
        /// Coefficients arrive as a single VARIANT. Dimention, Divisor and BaseOffset are plain
        /// integers alongside them.
        /// </summary>
        [DispId(0x62)]
        public virtual partial void FilterMatrix([In] int Dimention, [In] int Divisor, [In] int BaseOffset, [In, MarshalAs(UnmanagedType.Struct)] object Coefficients, [In] int Flags);
        /// <summary>
        /// The three lookup tables are VARIANTs ordered blue, green, red. This is the reverse of
        /// the R, G, B order used by Contrast, Brightness and the other per-channel methods.
        /// </summary>
        [DispId(0x63)]
        public virtual partial void FilterTable([In] int Left, [In] int Top, [In] int Right, [In] int Bottom, [In, MarshalAs(UnmanagedType.Struct)] object B_Table, [In, MarshalAs(UnmanagedType.Struct)] object G_Table, [In, MarshalAs(UnmanagedType.Struct)] object R_Table);
        [DispId(0x65), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Print([In, ComAliasName("stdole.OLE_HANDLE")] int hDC, [In] int DestLeft, [In] int DestTop, [In] int DestRight, [In] int DestBottom, [In] int SrcLeft, [In] int SrcTop, [In] int SrcRight, [In] int SrcBottom, [In] int Flags);
        /// <summary>
        /// FixedPalette is a VARIANT, passed alongside a target ColorsCount and an
        /// en_AXC_DitherMethod.
        /// </summary>
        [DispId(0x66), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ReduceColors([In] int ColorsCount, [In, MarshalAs(UnmanagedType.Struct)] object FixedPalette, [In] en_AXC_DitherMethod dither);
        [DispId(0x67), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Destroy();
        /// <summary>
        /// bClone is passed as an int rather than a bool. The metafile handle returns through an
        /// out OLE_HANDLE integer.
        /// </summary>
        [DispId(0x68), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void GetEnhMetafile([ComAliasName("stdole.OLE_HANDLE")] out int meta, [In] int bClone);
        /// <summary>
        /// Returns four bounds through out parameters in the same Left, Top, Right, Bottom order
        /// that the region-taking methods accept as input.
        /// </summary>
        [DispId(0x69), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void FindCropBox(out int Left, out int Top, out int Right, out int Bottom, [ComAliasName("stdole.OLE_COLOR"), In] uint color, [In] int dwFlags);
        [DispId(0x6a), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void DrawF([In, ComAliasName("stdole.OLE_HANDLE")] int hDC, [In] int dstLeft, [In] int dstTop, [In] int dstRight, [In] int dstBottom, [In] double SrcLeft, [In] double SrcTop, [In] double SrcRight, [In] double SrcBottom, [In] int Flags, [In] en_AXC_ScaleMethod smethod);
        /// <summary>
        /// Width and Height are read-only properties with dispatch identifiers 2 and 3, numbered
        /// between Internal_Init at 1 and Draw at 4.
        /// </summary>
        [DispId(2)]
        public virtual partial int Width { get; }
        [DispId(3)]
        public virtual partial int Height { get; }
        [DispId(14)]
        public virtual partial AXC_PageFormat Format { get; }
        [DispId(18)]
        public virtual partial int LastError { get; }
        [DispId(19)]
        public virtual partial string PageName { [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// The whole palette is read and written as one VARIANT. PaletteItem gives per-entry
        /// access, and PaletteSize reports the count.
        /// </summary>
        [DispId(20)]
        public virtual partial object Palette { [return: MarshalAs(UnmanagedType.Struct)] get; [param: In, MarshalAs(UnmanagedType.Struct)] set; }
        [DispId(21)]
        public virtual partial int PaletteSize { get; }
        [DispId(23)]
        public virtual partial bool IsGrayscale { get; }
        /// <summary>
        /// CountColors is a method with a Flags argument, not a property, even though its dispatch
        /// identifier 42 sits among the property identifiers.
        /// </summary>
        [DispId(42)]
        public virtual partial int CountColors([In] int Flags);
        /// <summary>
        /// Handlers use the delegate type named for the Fire_InProgress member of the
        /// _IAxPageEvents source interface, which is declared on the class through
        /// ComSourceInterfaces.
        /// </summary>
        public virtual partial event _IAxPageEvents_Fire_InProgressEventHandler Fire_InProgress;
    }
}
