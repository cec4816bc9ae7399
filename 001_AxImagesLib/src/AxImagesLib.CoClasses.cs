/*
 * Declares the library's creatable COM types as interfaces. Each one is bound by CoClass to a
 * concrete class, so C# `new AxImage()` creates AxImageClass and returns it as the interface.
 * AxImage, AxImageManager and AxOpenDialog reuse the Guid of their default interface. Events are
 * wired through the _Event interfaces, whose ComEventInterface attribute names the source
 * interface and the provider class that handles subscribing.
 */
namespace AxImagesLib
{
    using System;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Coclass interfaces: each names the default interface and the events of its coclass, so
    /// that "new" on the interface creates the coclass.
    /// </summary>
    [ComImport, Guid("9374C614-AD58-4726-905F-430D638FC7BD"), CoClass(typeof(AxPageClass))]
    public interface AxPage : IAxPage, _IAxPageEvents_Event
    {
    }

    [ComImport, Guid("9D9EB377-BB2F-49DB-97F3-B99ED89AD4F2"), CoClass(typeof(AxImageClass))]
    public interface AxImage : IAxImage, _IAxImageEvents_Event
    {
    }

    [ComImport, Guid("38A6EC97-AA02-43DD-9D59-F0CD535BFE22"), CoClass(typeof(AxImageManagerClass))]
    public interface AxImageManager : IAxImageManager, _IAxImageManagerEvents_Event
    {
    }

    /// <summary>
    /// Extends only IAxView2 and no event interface, so views raise no managed events, and neither
    /// do the two dialogs.
    /// </summary>
    [ComImport, Guid("EC98C942-3A22-4339-9D21-FB00E0140431"), CoClass(typeof(AxViewClass))]
    public interface AxView : IAxView2
    {
    }

    [ComImport, Guid("5E4955EC-D70A-4DFD-A8B0-3815968819B2"), CoClass(typeof(AxOpenDialogClass))]
    public interface AxOpenDialog : IAxOpenDialog
    {
    }

    [ComImport, Guid("C30719BC-6D45-405E-9D3D-193ECD5FA1B9"), CoClass(typeof(AxSaveDialogClass))]
    public interface AxSaveDialog : IAxSaveDialog
    {
    }

    /// <summary>
    /// Subscribing to Fire_InProgress through this interface is handled by
    /// _IAxPageEvents_EventProvider.
    /// </summary>
    [ComEventInterface(typeof(_IAxPageEvents), typeof(_IAxPageEvents_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface _IAxPageEvents_Event
    {
        event _IAxPageEvents_Fire_InProgressEventHandler Fire_InProgress;
    }

    [ComEventInterface(typeof(_IAxImageEvents), typeof(_IAxImageEvents_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface _IAxImageEvents_Event
    {
        event _IAxImageEvents_InProgressEventHandler InProgress;
    }

    /// <summary>
    /// Source interface _IAxImageManagerEvents: the manager raises no events.
    /// </summary>
    [ComImport, Guid("F520B322-EDCF-474D-8CD8-7A9EFED9F9C8"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface _IAxImageManagerEvents
    {
    }

    /// <summary>
    /// Declares no events, so nothing can be subscribed, and its provider only releases its
    /// connection point.
    /// </summary>
    [ComEventInterface(typeof(_IAxImageManagerEvents), typeof(_IAxImageManagerEvents_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface _IAxImageManagerEvents_Event
    {
    }

    /// <summary>
    /// Only the zero value is named, so any other code the component returns is a legal but unnamed
    /// value of this enum.
    /// </summary>
    public enum CUT_ImagesError
    {
        CUT_NO_ERROR = 0,
    }
}
