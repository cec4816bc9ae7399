// Part of the stand-in for the ActiveX dialog controls AxAxOpenDialog / AxAxSaveDialog: the file
// types they offer and the owner window for DoModal's OLE_HANDLE parent.
namespace AxAxImagesLib
{
    using System;
    using System.Windows.Forms;

    internal static class DialogFilters
    {
        public const string Open =
            "Image files (*.bmp;*.png;*.jpg;*.jpeg;*.gif;*.tif;*.tiff)|*.bmp;*.png;*.jpg;*.jpeg;*.gif;*.tif;*.tiff|" +
            "All files (*.*)|*.*";

        public const string Save =
            "Bitmap (*.bmp)|*.bmp|PNG (*.png)|*.png|JPEG (*.jpg)|*.jpg|GIF (*.gif)|*.gif|TIFF (*.tif)|*.tif";

        /// <summary>The window whose handle the caller passed, or null (no owner) if it is not one of ours.</summary>
        public static IWin32Window Owner(int ParentWnd)
        {
            return Control.FromHandle(new IntPtr(ParentWnd));
        }
    }
}
