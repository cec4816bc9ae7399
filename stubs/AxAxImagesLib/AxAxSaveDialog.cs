// Stand-in for the ActiveX wrapper AxAxImagesLib.AxAxSaveDialog (the component's "save image" dialog
// control, normally generated from the registered control). A plain WinForms control, invisible at run
// time like the control it stands in for; DoModal shows a real WinForms SaveFileDialog.
namespace AxAxImagesLib
{
    using System;
    using System.ComponentModel;
    using System.IO;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;

    public class AxAxSaveDialog : Control, ISupportInitialize
    {
        /// <summary>HRESULT that DoModal fails with when the user cancels (E_ABORT).</summary>
        public const int E_ABORT = unchecked((int)0x80004004);

        private string m_PathName = "";
        private AxImagesLib.AxPage m_Page;

        public AxAxSaveDialog()
        {
            Visible = false;
        }

        /// <summary>Persisted state of the ActiveX control; kept only so the designer code can set it.</summary>
        public AxHost.State OcxState { get; set; }

        /// <summary>Full path of the file chosen by the last DoModal that was not cancelled.</summary>
        public string PathName
        {
            get { return m_PathName; }
        }

        /// <summary>The page about to be saved: its name is offered as the file name.</summary>
        public void SetPage(AxImagesLib.AxPage pAxPage)
        {
            m_Page = pAxPage;
        }

        /// <summary>
        /// Shows the file chooser owned by the window ParentWnd. The file type picked in the list adds
        /// its extension to a name typed without one. Cancelling throws a COMException (E_ABORT) and
        /// leaves PathName as it was.
        /// </summary>
        public void DoModal(int ParentWnd)
        {
            using (SaveFileDialog dialog = new SaveFileDialog())
            {
                dialog.Title = "Save Image";
                dialog.Filter = DialogFilters.Save;
                dialog.AddExtension = true;
                dialog.DefaultExt = "bmp";
                AxImagesLib.AxPageClass page = m_Page as AxImagesLib.AxPageClass;
                if (page != null && page.m_PageName != "")
                    dialog.FileName = Path.GetFileName(page.m_PageName);
                if (dialog.ShowDialog(DialogFilters.Owner(ParentWnd)) != DialogResult.OK)
                    throw new COMException("The dialog was cancelled.", E_ABORT);
                m_PathName = dialog.FileName;
            }
        }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }
    }
}
