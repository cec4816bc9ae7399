/*
 * Declares the managed COM interop surface for an imaging component. It holds enums whose numbers
 * cross the COM boundary, IDispatch event source interfaces with matching delegate types, the
 * save-dialog and view interfaces, and the IStream pair with the structs its methods marshal. No
 * member has a body. The runtime forwards every call to the native object through its vtable or
 * IDispatch, so member order, DispIds, GUIDs and struct packing must stay exactly as declared. A
 * view works against an AxPage passed to BindToPage and released through UnbindPage.
 */
namespace AxImagesLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Enum values travel across COM as plain integers, so each number must match the native
    /// definition; renumbering would silently make the native side pick a different option.
    /// </summary>
    public enum en_AXC_DitherMethod {
        AXI_Dither_None = 0,
        AXI_Dither_Floyd_Steinberg = 1,
    }
    public enum en_AXC_ScaleMethod {
        AXI_ScaleMethod_Linear = 0,
        AXI_ScaleMethod_Bilinear = 1,
        AXI_ScaleMethod_Bicubic = 2,
    }
    public enum tagSMALLPOSITION {
        AXI_CENTER = 0,
        AXI_LEFTTOP = 1,
    }
    /// <summary>
    /// Type of IAxView.StretchStyle; the native object reads only the raw integer, so the member
    /// names carry no weight there.
    /// </summary>
    public enum tagSTRETCHSTYLE {
        AXI_SCALED = 0,
        AXI_FITWINDOW = 1,
        AXI_FULLWINDOW = 2,
    }
    /// <summary>
    /// Interface _IAxPageEvents 
    /// Source interface _IAxPageEvents from the type library
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("5977120F-47B5-4221-A5A4-27C3420459BC")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _IAxPageEvents {
        /// <summary>
        /// Event source interfaces are IDispatch-only, so the native side raises this event by
        /// calling Invoke with DispId 1; the id, not the method name, selects the handler.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Fire_InProgress([In] int State, [In] int Level);
    }

    /// <summary>
    /// Delegate shape for the Fire_InProgress event; ComVisible(false) keeps this managed-only type
    /// out of any type library exported from the assembly.
    /// </summary>
    [ComVisible(false)]
    public delegate void _IAxPageEvents_Fire_InProgressEventHandler([In] int State, [In] int Level);

    /// <summary>
    /// Interface IAxSaveDialog 
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual)]
    [Guid("C30719BC-6D45-405E-9D3D-193ECD5FA1B9")]
    public interface IAxSaveDialog {
        
        /// <summary>
        /// The page object is marshalled as a COM interface pointer, so the native dialog receives
        /// the page's own object rather than a copy.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetPage([MarshalAs(UnmanagedType.Interface)] [In()] AxImagesLib.AxPage pAxPage);
        
        /// <summary>
        /// The parent window handle is carried as a 32-bit int through the OLE_HANDLE alias.
        /// </summary>
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DoModal([ComAliasName("stdole.OLE_HANDLE")] [In()] int ParentWnd);
        
        [DispId(5)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetRegistry([ComAliasName("stdole.OLE_HANDLE")] [In()] int hKey, [MarshalAs(UnmanagedType.BStr)] [In()] string SubKey);
    }

    /// <summary>
    /// Interface IAxView 
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    [Guid("EC98C942-3A22-4339-9D21-FB00E0140431")]
    public interface IAxView {
        
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void BindToPage([MarshalAs(UnmanagedType.Interface)] [In()] AxImagesLib.AxPage pAxPage);
        
        /// <summary>
        /// Each accessor repeats the property's DispId because dispatch lookups happen per
        /// accessor; getter and setter must carry the same id.
        /// </summary>
        [DispId(2)]
        int Scale {
            [DispId(2)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(2)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(3)]
        AxImagesLib.tagSTRETCHSTYLE StretchStyle {
            [DispId(3)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(3)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(4)]
        AxImagesLib.tagSMALLPOSITION Position {
            [DispId(4)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(4)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(5)]
        bool ShowHScroll {
            [DispId(5)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(5)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(6)]
        bool ShowVScroll {
            [DispId(6)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(6)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(7)]
        bool ShowDisabledScrolls {
            [DispId(7)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(7)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Native code fills the four out ints separately rather than through a rectangle struct,
        /// and the caller reads them back only after the call returns.
        /// </summary>
        [DispId(8)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetDisplayRect(out int Left, out int Top, out int Right, out int Bottom);
        
        [DispId(9)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetDisplayRect([In()] int Left, [In()] int Top, [In()] int Right, [In()] int Bottom);
        
        [DispId(10)]
        bool AllowSelection {
            [DispId(10)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(10)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(11)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Redraw();
        
        [DispId(12)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetSelRect(out int Left, out int Top, out int Right, out int Bottom);
        
        /// <summary>
        /// Takes the same Left, Top, Right, Bottom order that GetSelRect returns, so a rectangle
        /// that was read can be passed straight back.
        /// </summary>
        [DispId(13)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetSelRect([In()] int Left, [In()] int Top, [In()] int Right, [In()] int Bottom);
        
        [DispId(14)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void UpdateLayout();
        
        [DispId(15)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void UnbindPage();
        
        [DispId(16)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void _Internal_PageIsDestroying();
        
        [DispId(17)]
        AxImagesLib.AXC_DrawFlags DrawingType {
            [DispId(17)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(17)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// -501 is the standard stock BackColor dispatch id. FBindable marks the property as
        /// sending change notifications, and FRequestEdit means the control asks its container for
        /// permission before the value changes.
        /// </summary>
        [DispId(-501)]
        [ComAliasName("stdole.OLE_COLOR")]
        uint BackColor {
            [DispId(-501)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [TypeLibFunc(TypeLibFuncFlags.FBindable | TypeLibFuncFlags.FRequestEdit)]
            [return: ComAliasName("stdole.OLE_COLOR")]
            get;
            [DispId(-501)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [TypeLibFunc(TypeLibFuncFlags.FBindable | TypeLibFuncFlags.FRequestEdit)]
            [param: In()]
            [param: ComAliasName("stdole.OLE_COLOR")]
            set;
        }
    }

    /// <summary>
    /// Interface IAxView2 
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    [Guid("AC27F597-3163-4F2E-A76E-0E4A3DEF1A8F")]
    public interface IAxView2 : IAxView {
        
        /// <summary>
        /// A ComImport interface does not inherit its base interface's vtable slots, so the methods
        /// of IAxView are restated here with new and the same DispIds. Removing or reordering one
        /// would shift the native slots this interface calls.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        new void BindToPage([MarshalAs(UnmanagedType.Interface)] [In()] AxImagesLib.AxPage pAxPage);
        
        [DispId(8)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        new void GetDisplayRect(out int Left, out int Top, out int Right, out int Bottom);
        
        [DispId(9)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        new void SetDisplayRect([In()] int Left, [In()] int Top, [In()] int Right, [In()] int Bottom);
        
        [DispId(11)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        new void Redraw();
        
        [DispId(12)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        new void GetSelRect(out int Left, out int Top, out int Right, out int Bottom);
        
        [DispId(13)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        new void SetSelRect([In()] int Left, [In()] int Top, [In()] int Right, [In()] int Bottom);
        
        [DispId(14)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        new void UpdateLayout();
        
        [DispId(15)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        new void UnbindPage();
        
        [DispId(16)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        new void _Internal_PageIsDestroying();
    }

    /// <summary>
    /// Interface _IAxImageEvents 
    /// Source interface _IAxImageEvents from the type library
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("75F27E2E-8E8A-4611-8CDE-4A0E4A1BFCB5")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _IAxImageEvents {
        /// <summary>
        /// Raised through IDispatch::Invoke with DispId 1, like the page event above; State and
        /// Level arrive as plain integers.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void InProgress([In] int State, [In] int Level);
    }

    [ComVisible(false)]
    public delegate void _IAxImageEvents_InProgressEventHandler([In] int State, [In] int Level);

    /// <summary>
    /// Interface ISequentialStream 
    /// </summary>
    [ComImport]
    [Guid("0C733A30-2A1C-11CE-ADE5-00AA0044773D")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface ISequentialStream {
        /// <summary>
        /// With InterfaceIsIUnknown, declaration order is vtable order after the three IUnknown
        /// slots, so Read must stay before Write.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RemoteRead(out byte pv, [In()] uint cb, out uint pcbRead);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RemoteWrite([In()] ref byte pv, [In()] uint cb, out uint pcbWritten);
    }

    /// <summary>
    /// Interface IStream 
    /// </summary>
    [ComImport]
    [Guid("0000000C-0000-0000-C000-000000000046")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IStream : ISequentialStream {
        /// <summary>
        /// Re-declared because IStream's vtable has to begin with the ISequentialStream slots; the
        /// runtime does not carry the base interface's methods into a derived ComImport interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        new void RemoteRead(out byte pv, [In()] uint cb, out uint pcbRead);
        [MethodImpl(MethodImplOptions.InternalCall)]
        new void RemoteWrite([In()] ref byte pv, [In()] uint cb, out uint pcbWritten);
        /// <summary>
        /// dwOrigin follows the standard STREAM_SEEK values: 0 from the start, 1 from the current
        /// position, 2 from the end. dlibMove is signed, so a negative offset seeks backwards.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RemoteSeek([In()] AxImagesLib._LARGE_INTEGER dlibMove, [In()] uint dwOrigin, out AxImagesLib._ULARGE_INTEGER plibNewPosition);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetSize([In()] AxImagesLib._ULARGE_INTEGER libNewSize);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RemoteCopyTo([MarshalAs(UnmanagedType.Interface)] [In()] AxImagesLib.IStream pstm, [In()] AxImagesLib._ULARGE_INTEGER cb, out AxImagesLib._ULARGE_INTEGER pcbRead, out AxImagesLib._ULARGE_INTEGER pcbWritten);
        /// <summary>
        /// Commit and Revert matter only for transacted streams; for a direct-mode stream they have
        /// nothing to apply or discard.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Commit([In()] uint grfCommitFlags);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Revert();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void LockRegion([In()] AxImagesLib._ULARGE_INTEGER libOffset, [In()] AxImagesLib._ULARGE_INTEGER cb, [In()] uint dwLockType);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void UnlockRegion([In()] AxImagesLib._ULARGE_INTEGER libOffset, [In()] AxImagesLib._ULARGE_INTEGER cb, [In()] uint dwLockType);
        /// <summary>
        /// grfStatFlag decides whether the native side allocates and returns pwcsName or leaves it
        /// unset.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Stat(out AxImagesLib.tagSTATSTG pstatstg, [In()] uint grfStatFlag);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Clone([MarshalAs(UnmanagedType.Interface)] out AxImagesLib.IStream ppstm);
    }

    /// <summary>
    /// Structure _FILETIME 
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct _FILETIME {
        
        /// <summary>
        /// Low half of a 64-bit count of 100-nanosecond intervals since 1601. The full value is
        /// ((ulong)dwHighDateTime &lt;&lt; 32) | dwLowDateTime, so high 1 and low 0 give
        /// 4294967296.
        /// </summary>
        public uint dwLowDateTime;
        
        public uint dwHighDateTime;
    }

    /// <summary>
    /// Structure _LARGE_INTEGER 
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack=8)]
    public struct _LARGE_INTEGER {
        
        /// <summary>
        /// A single 64-bit field with Pack=8 keeps the native size and alignment of the union; seek
        /// offsets are passed in it by value.
        /// </summary>
        public long QuadPart;
    }

    /// <summary>
    /// Structure _ULARGE_INTEGER 
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack=8)]
    public struct _ULARGE_INTEGER {
        
        /// <summary>
        /// Unsigned counterpart used for sizes, offsets and byte counts, so values above
        /// long.MaxValue remain representable.
        /// </summary>
        public ulong QuadPart;
    }

    /// <summary>
    /// Structure tagSTATSTG 
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack=8)]
    public struct tagSTATSTG {
        
        /// <summary>
        /// Marshalled as a native wide-character string pointer and turned into a managed string
        /// when the struct comes back from Stat.
        /// </summary>
        [MarshalAs(UnmanagedType.LPWStr)]
        public string pwcsName;
        
        /// <summary>
        /// Holds the STGTY element kind reported by the native object.
        /// </summary>
        public uint type;
        
        public AxImagesLib._ULARGE_INTEGER cbSize;
        
        public AxImagesLib._FILETIME mtime;
        
        public AxImagesLib._FILETIME ctime;
        
        public AxImagesLib._FILETIME atime;
        
        /// <summary>
        /// Carries the access and sharing mode flags that the stream was opened with.
        /// </summary>
        public uint grfMode;
        
        public uint grfLocksSupported;
        
        /// <summary>
        /// A System.Guid has the same 16-byte layout as the native CLSID, so no conversion is
        /// needed here.
        /// </summary>
        public System.Guid clsid;
        
        public uint grfStateBits;
        
        /// <summary>
        /// The field is kept only so that the struct's size and field offsets match the native
        /// STATSTG layout.
        /// </summary>
        public uint Reserved;
    }
}
