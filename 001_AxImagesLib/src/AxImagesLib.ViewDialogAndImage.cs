/*
 * Declares COM interop types for an imaging component: two creatable classes, AxSaveDialogClass
 * and AxViewClass, and three interfaces, IAxOpenDialog, IAxImage and IAxImageManager. Every member
 * is extern with InternalCall, so no managed body runs and the runtime forwards each call to the
 * underlying COM object. AxPage and AxImage objects pass between these types: the manager hands
 * out new images and pages through out parameters, the image methods take and return pages by
 * index, and the view and save dialog accept a page. Handles travel as ints, colors as unsigned
 * ints, strings as BSTRs, and loosely typed data as VARIANTs.
 */
namespace AxImagesLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// Because of ComImport, constructing this class with new asks COM to create the object
    /// registered under the Guid. ClassInterfaceType.None means no class interface is exposed, so
    /// COM clients reach the object only through the interfaces it lists.
    /// </summary>
    [ComImport()]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("103721BF-3137-4E92-B0D5-475154098873")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class AxSaveDialogClass : IAxSaveDialog, AxSaveDialog
    {
        /// <summary>
        /// The page is marshaled as a COM interface pointer and passed in only.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1)]
        public virtual extern void SetPage([In(), MarshalAs(UnmanagedType.Interface)] AxPage pAxPage);

        /// <summary>
        /// The parent window handle crosses as a plain 32-bit int under the OLE_HANDLE alias.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        public virtual extern void DoModal([In(), ComAliasName("stdole.OLE_HANDLE")] int ParentWnd);

        /// <summary>
        /// DoModal and SetRegistry use DispIds 2 and 5 here, the same numbers IAxOpenDialog gives
        /// its members with those names. The registry key handle is an int, and the subkey is
        /// marshaled as a BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(5)]
        public virtual extern void SetRegistry([In(), ComAliasName("stdole.OLE_HANDLE")] int hKey, [In(), MarshalAs(UnmanagedType.BStr)] string SubKey);
    }

    /// <summary>
    /// The public members below carry DispIds and run when called on a class reference. Calls made
    /// through an IAxView reference go to the explicit IAxView implementations further down
    /// instead.
    /// </summary>
    [ComImport()]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("BF758689-B7D4-4ECE-AE97-1FEC79B10A68")]
    public class AxViewClass : IAxView2, AxView, IAxView
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1)]
        public virtual extern void BindToPage([In(), MarshalAs(UnmanagedType.Interface)] AxPage pAxPage);

        /// <summary>
        /// The rectangle comes back as four separate out values rather than as a struct, so the
        /// caller supplies four int variables.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(8)]
        public virtual extern void GetDisplayRect(out int Left, out int Top, out int Right, out int Bottom);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(9)]
        public virtual extern void SetDisplayRect([In()] int Left, [In()] int Top, [In()] int Right, [In()] int Bottom);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(11)]
        public virtual extern void Redraw();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(12)]
        public virtual extern void GetSelRect(out int Left, out int Top, out int Right, out int Bottom);

        /// <summary>
        /// Takes the same four-edge layout that GetSelRect returns, so a pair read from one can be
        /// passed straight back.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(13)]
        public virtual extern void SetSelRect([In()] int Left, [In()] int Top, [In()] int Right, [In()] int Bottom);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(14)]
        public virtual extern void UpdateLayout();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(15)]
        public virtual extern void UnbindPage();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(16)]
        public virtual extern void _Internal_PageIsDestroying();

        /// <summary>
        /// BackColor is reachable only by casting to IAxView. The value is an OLE_COLOR held in a
        /// uint. FBindable marks the property as bindable, and FRequestEdit means the object asks
        /// permission before the value changes.
        /// </summary>
        [ComAliasName("stdole.OLE_COLOR")]
        extern uint IAxView.BackColor
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [TypeLibFunc(TypeLibFuncFlags.FBindable | TypeLibFuncFlags.FRequestEdit)]
            [return: ComAliasName("stdole.OLE_COLOR")]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [TypeLibFunc(TypeLibFuncFlags.FBindable | TypeLibFuncFlags.FRequestEdit)]
            [param: In()]
            [param: ComAliasName("stdole.OLE_COLOR")]
            set;
        }

        /// <summary>
        /// This explicit implementation serves IAxView callers, while the public BindToPage above
        /// serves callers holding the class.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        extern void IAxView.BindToPage([In(), MarshalAs(UnmanagedType.Interface)] AxPage pAxPage);

        /// <summary>
        /// Scale and the properties after it are explicit IAxView members, so code must write
        /// ((IAxView)view).Scale; they are not visible on an AxViewClass reference.
        /// </summary>
        extern int IAxView.Scale
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }

        extern tagSTRETCHSTYLE IAxView.StretchStyle
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }

        extern tagSMALLPOSITION IAxView.Position
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }

        /// <summary>
        /// In COM interfaces, a bool parameter or property marshals as VARIANT_BOOL by default.
        /// </summary>
        extern bool IAxView.ShowHScroll
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }

        extern bool IAxView.ShowVScroll
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }

        extern bool IAxView.ShowDisabledScrolls
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }

        /// <summary>
        /// These repeat the public rectangle methods for IAxView callers, and both versions forward
        /// to the same COM object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        extern void IAxView.GetDisplayRect(out int Left, out int Top, out int Right, out int Bottom);

        [MethodImpl(MethodImplOptions.InternalCall)]
        extern void IAxView.SetDisplayRect([In()] int Left, [In()] int Top, [In()] int Right, [In()] int Bottom);

        extern bool IAxView.AllowSelection
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }

        [MethodImpl(MethodImplOptions.InternalCall)]
        extern void IAxView.Redraw();

        [MethodImpl(MethodImplOptions.InternalCall)]
        extern void IAxView.GetSelRect(out int Left, out int Top, out int Right, out int Bottom);

        [MethodImpl(MethodImplOptions.InternalCall)]
        extern void IAxView.SetSelRect([In()] int Left, [In()] int Top, [In()] int Right, [In()] int Bottom);

        [MethodImpl(MethodImplOptions.InternalCall)]
        extern void IAxView.UpdateLayout();

        [MethodImpl(MethodImplOptions.InternalCall)]
        extern void IAxView.UnbindPage();

        [MethodImpl(MethodImplOptions.InternalCall)]
        extern void IAxView._Internal_PageIsDestroying();

        /// <summary>
        /// DrawingType takes an AXC_DrawFlags value.
        /// </summary>
        extern AXC_DrawFlags IAxView.DrawingType
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
    }
    
    /// <summary>
    /// Because this interface is called through its vtable, its members must stay in their declared
    /// order. Reordering them would route calls to the wrong native slots regardless of DispId.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual)]
    [Guid("5E4955EC-D70A-4DFD-A8B0-3815968819B2")]
    [ComImport()]
    public interface IAxOpenDialog
    {
        /// <summary>
        /// The owner window is passed as an int handle, just as in AxSaveDialogClass.DoModal.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        void DoModal([In(), ComAliasName("stdole.OLE_HANDLE")] int hWnd);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(5)]
        void SetRegistry(
            [In(), ComAliasName("stdole.OLE_HANDLE")] int hKey, 
            [In(), MarshalAs(UnmanagedType.BStr)] string SubKey);
    }
    
    /// <summary>
    /// The same rule on member order applies here. ComConversionLoss records that some type
    /// information could not be represented in managed form.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual)]
    [Guid("9D9EB377-BB2F-49DB-97F3-B99ED89AD4F2")]
    [ComConversionLoss()]
    [ComImport()]
    public interface IAxImage
    {
        /// <summary>
        /// FHidden hides this member from type browsers, but it can still be called.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        void Internal_Init();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        void LoadFromFile(
            [In(), MarshalAs(UnmanagedType.BStr)] string FileName, 
            [In()] bool bDeferred);

        /// <summary>
        /// The IntPtr is passed as a raw value with no marshaling, so the caller owns whatever
        /// memory it addresses.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(5)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        void Internal_GetXCImage([Out()] IntPtr pXCImage);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(6)]
        void Save(
            [In(), MarshalAs(UnmanagedType.BStr)] string FileName, 
            [In()] AXC_CreationDisposition Action);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(8)]
        void CloseFileData();

        /// <summary>
        /// Works like LoadFromFile, but the source is a stream interface pointer instead of a BSTR
        /// file name.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(9)]
        void LoadFromStream(
            [In(), MarshalAs(UnmanagedType.Interface)] IStream pStream, 
            [In()] bool bDeferred);

        /// <summary>
        /// Because of MarshalAs(UnmanagedType.Struct), the object argument crosses as a VARIANT, so
        /// its managed type decides which VARIANT type the callee receives.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(10)]
        void LoadFromMemory([In(), MarshalAs(UnmanagedType.Struct)] object ImageData);

        /// <summary>
        /// The file-level methods here take a file name plus integer positions and counts.
        /// DeletePage, SwapPages, ReadPage and the later methods act on page indexes instead.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(11)]
        void InsertToFile(
            [In(), MarshalAs(UnmanagedType.BStr)] string FileName, 
            [In()] int InsPos);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(12)]
        void DeletePagesInFile(
            [In(), MarshalAs(UnmanagedType.BStr)] string FileName, 
            [In()] int DelPos, 
            [In()] int Count);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(13)]
        void MovePagesInFile(
            [In(), MarshalAs(UnmanagedType.BStr)] string FileName, 
            [In()] int FromPos, 
            [In()] int Count, 
            [In()] int InsPos);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(14)]
        void DeletePage([In()] int Index);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(15)]
        void SwapPages(
            [In()] int Index_1, 
            [In()] int Index_2);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(16)]
        void ReadPage([In()] int PageIndex);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(17)]
        void InsertPage(
            [In(), MarshalAs(UnmanagedType.Interface)] AxPage pAxPage, 
            [In()] int Index);

        /// <summary>
        /// Has the same signature as InsertPage; only the DispId and the name differ.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(18)]
        void InsertPageCopy(
            [In(), MarshalAs(UnmanagedType.Interface)] AxPage pAxPage, 
            [In()] int Index);

        /// <summary>
        /// The out parameter comes before the index, matching the native signature, so callers
        /// write RemovePage(out page, index).
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(19)]
        void RemovePage(
            [Out(), MarshalAs(UnmanagedType.Interface)] out AxPage ppAxPage, 
            [In()] int Index);

        /// <summary>
        /// PagesCount is read-only: it declares a getter and no setter.
        /// </summary>
        [DispId(3)]
        int PagesCount { [MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// C# cannot declare a named property that takes an argument, so the indexed read is an
        /// ordinary method, called as get_Page(i).
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(4)]
        [return: MarshalAs(UnmanagedType.Interface)]
        AxPage get_Page([In()] int Index);
    }
    
    /// <summary>
    /// Keep the members in their declared order, because the vtable layout depends on it.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual)]
    [Guid("38A6EC97-AA02-43DD-9D59-F0CD535BFE22")]
    [ComImport()]
    public interface IAxImageManager
    {
        /// <summary>
        /// The new image is returned through an out parameter rather than as a return value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1)]
        void CreateImage(
            [Out(), MarshalAs(UnmanagedType.Interface)] out AxImage ppAxImage);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        void Init();

        /// <summary>
        /// TypeArray crosses as a VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(5)]
        void PageFromClipboard(
            [Out(), MarshalAs(UnmanagedType.Interface)] out AxPage ppAxPage, 
            [In(), MarshalAs(UnmanagedType.Struct)] object TypeArray);

        /// <summary>
        /// PageFormat has no [In] attribute, but parameters passed by value marshal inward by
        /// default anyway. DefColor is an OLE_COLOR in a uint, like BackColor.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(6)]
        void CreateNewPage(
            [Out(), MarshalAs(UnmanagedType.Interface)] out AxPage ppAxPage, 
            [In()] int Width, 
            [In()] int Height, 
            AXC_PageFormat PageFormat, 
            [In(), ComAliasName("stdole.OLE_COLOR")] uint DefColor);

        /// <summary>
        /// Both the bitmap handle and the palette handle cross as 32-bit ints.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(7)]
        void CreatePageFromHBitmap(
            [Out(), MarshalAs(UnmanagedType.Interface)] out AxPage ppPage, 
            [In(), ComAliasName("stdole.OLE_HANDLE")] int HBitmap, 
            [In(), ComAliasName("stdole.OLE_HANDLE")] int hPalette);

        /// <summary>
        /// PageData and Palette each cross as a VARIANT, while Width, Height and Stride are plain
        /// ints.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(8)]
        void CreatePageFromMemory(
            [Out(), MarshalAs(UnmanagedType.Interface)] out AxPage ppPage, 
            [In()] int Width, 
            [In()] int Height, 
            [In()] AXC_MemoryType MemoryType, 
            [In(), MarshalAs(UnmanagedType.Struct)] object PageData, 
            [In()] int Stride, 
            [In(), MarshalAs(UnmanagedType.Struct)] object Palette);

        /// <summary>
        /// Both arguments are marshaled as BSTRs.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(9)]
        void UnlockDemo(
            [In(), MarshalAs(UnmanagedType.BStr)] string Code, 
            [In(), MarshalAs(UnmanagedType.BStr)] string DevCode);
    }
}
