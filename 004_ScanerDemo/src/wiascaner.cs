/*
 * Implements IScaner on top of a WiaHelper and displays what the helper reports. Init creates the
 * helper and subscribes OnScan to its ScanerMsg event; until then, the other operations show an
 * error box and return. Each scanned data block opens a new MDI child form, and progress values
 * drive one reusable progress form.
 */
using System;
using System.Windows.Forms;

namespace ScanerDemo
{
    public interface IScaner
    {
        void Init();
        void Uninit();
        void SelectDataSourceUI();
        void SelectDataSourceByID();
        void ScanUI();
        void Scan();
        void ShowScanForm(int userdata, IntPtr data, int DataSize);
    }

    public class WiaScaner : IScaner, IDisposable
    {
        WiaHelper m_helper;
        Form m_parent;
        Caller m_Caller;
        TextBox m_log;

        /// <summary>
        /// True while the progress form is shown; it decides whether the next progress call must
        /// show the form again.
        /// </summary>
        bool m_IsProgressActive;
        frmProgress m_ProgressForm;

        public WiaScaner(TextBox logWnd, Form parent)
        {
            m_Caller = new Caller(false);
            m_parent = parent;
            m_log = logWnd;
            m_IsProgressActive = false;
        }

        ~WiaScaner()
        {
            Dispose();
        }

        public void Dispose()
        {
            if (m_helper != null)
            {
                m_helper.Dispose();
            }
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Returns true after showing an error box when Init has not run, and callers return
        /// immediately on true.
        /// </summary>
        bool ShowErrIfNeed()
        {
            if (m_helper == null)
            {
                Common.ErrorBox(m_parent, "You must create WIA object before using");
                return true;
            }
            return false;
        }

        /// <summary>
        /// A helper left from an earlier Init is disposed first, so its native object is deleted
        /// before the new one is created.
        /// </summary>
        public void Init()
        {
            // A helper from an earlier Init is disposed first, which deletes its native object.
            if (m_helper != null)
                m_helper.Dispose();
            m_helper = new WiaHelper(true, m_parent, m_log);
            m_helper.ScanerMsg += new ScanerCallbackManager.ScanerCallbackEventHandler(OnScan);
        }

        /// <summary>
        /// Deletes only the native object, and m_helper stays non-null. Later calls therefore pass
        /// ShowErrIfNeed and then fail inside WiaHelper with EmptyWIAObjectException until Init
        /// runs again.
        /// </summary>
        public void Uninit()
        {
            if (ShowErrIfNeed()) return;
            m_Caller.CallDemoFunc(m_parent, new Caller.DemoFunc(m_helper.DeleteWiaObject));
        }

        public void SelectDataSourceUI()
        {
            if (ShowErrIfNeed()) return;
            m_Caller.CallDemoFunc(m_parent, new Caller.DemoFunc(m_helper.SelectDeviceUI));
        }

        public void SelectDataSourceByID()
        {
            if (ShowErrIfNeed()) return;
            try
            {
                frmWiaSelDev form = new frmWiaSelDev(m_helper);
                form.ShowDialog(m_parent);
            }
            catch (Exception)
            {
                throw;
            }
        }

        public void ScanUI()
        {
            if (ShowErrIfNeed()) return;
            try
            {
                m_helper.Scan(true);
            }
            catch (Exception)
            {
                throw;
            }
        }

        public void Scan()
        {
            if (ShowErrIfNeed()) return;
            try
            {
                m_helper.Scan(false);
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Each call creates a separate child window of m_parent from the native data pointer and
        /// size.
        /// </summary>
        public void ShowScanForm(int userdata, IntPtr data, int DataSize)
        {
            frmChild form = new frmChild();
            form.MdiParent = m_parent;
            form.Initialize(userdata, data, DataSize);
            form.Show();
        }

        private void ShowScanProgress(float PerCents)
        {
            if (!m_IsProgressActive)
            {
                m_IsProgressActive = true;
                if (m_ProgressForm == null) m_ProgressForm = new frmProgress();
                m_ProgressForm.Show();
            }
            // Progress arrives as a fraction, so 0.42 becomes 42 here.
            PerCents *= 100;
            Debuggi.WriteLine(PerCents.ToString());
            m_ProgressForm.SetVal(PerCents);
            // A value of 99 or more hides the form and clears the flag, so the next scan shows it
            // again; the form instance is kept and reused.
            if (PerCents >= 99)
            {
                m_IsProgressActive = false;
                m_ProgressForm.Hide();
            }

        }

        /// <summary>
        /// Raised by WiaHelper from inside the native callbacks; operation codes other than these
        /// two are ignored.
        /// </summary>
        protected void OnScan(object sender, ScanerCallbackManager.ScanerCallbackEventArgs e)
        {
            switch (e.op_code)
            {
                case ScanerCallbackManager.ScanerOperation.Operation_ScanComplete:
                    ShowScanForm(e.userdata, e.data, e.datasize);
                    break;
                case ScanerCallbackManager.ScanerOperation.Operation_Progress:
                    ShowScanProgress(e.percents);
                    break;
                default:
                    break;
            }
        }

    }


}
