// Stand-in for the ActiveX wrapper AxAxImagesLib.AxAxOpenDialog (the component's "open image" dialog
// control, normally generated from the registered control). A plain WinForms control, invisible at run
// time like the control it stands in for; DoModal shows a real WinForms OpenFileDialog.
namespace AxAxImagesLib
{
    using System;
    using System.ComponentModel;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;

    public class AxAxOpenDialog : Control, ISupportInitialize
    {
        /// <summary>HRESULT that DoModal fails with when the user cancels (E_ABORT).</summary>
        public const int E_ABORT = unchecked((int)0x80004004);

        private string m_PathName = "";

        public AxAxOpenDialog()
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

        /// <summary>
        /// Shows the file chooser owned by the window ParentWnd. Cancelling throws a COMException
        /// (E_ABORT) and leaves PathName as it was.
        /// </summary>
        public void DoModal(int ParentWnd)
        {
            using (OpenFileDialog dialog = new OpenFileDialog())
            {
                dialog.Title = "Open Image";
                dialog.Filter = DialogFilters.Open;
                dialog.CheckFileExists = true;
                if (m_PathName != "")
                    dialog.FileName = m_PathName;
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
