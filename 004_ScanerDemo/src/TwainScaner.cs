using System;
using System.Windows.Forms;

namespace ScanerDemo
{
	/// <summary>
	/// Summary description for TwainScaner.
	/// </summary>
	public class TwainScaner : IScaner, IDisposable
	{
		/// <summary>
		/// Null until Init succeeds; ShowErrIfNeed guards every operation on it. Uninit deletes
		/// only the native object and keeps the helper, so after Uninit the guard passes and the
		/// helper itself throws EmptyTwainObjectException.
		/// </summary>
		private TwainHelper m_helper;
		private Form m_parent;

        private Caller m_Caller;

        private System.Windows.Forms.TextBox m_log;

		public TwainScaner(System.Windows.Forms.TextBox logWnd, Form parent)
		{
            this.m_Caller = new Caller(false);
            this.m_parent = parent;
            this.m_log = logWnd;
		}

		/// <summary>
		/// Destructor.
		/// </summary>
		~TwainScaner()
		{
			this.Dispose();
		}

		/// <summary>
		/// frees resources
		/// </summary>
		public void Dispose()
		{
			if (m_helper != null)
			{
				m_helper.Dispose();
			}
			
			GC.SuppressFinalize(this);
		}

		/// <summary>
		/// Shows error message if there is no Twain Object
		/// </summary>
		/// <returns></returns>
		private bool ShowErrIfNeed()
		{
			// Returns true when the caller must stop, after telling the user why.
			if (m_helper == null)
			{
				Common.ErrorBox(m_parent, "You must create TWAIN object before using");
				return true;
			}
			return false;
		}

		/// <summary>
		/// Create Twain object
		/// </summary>
		public void Init()
		{
			try
			{
				// A helper from an earlier Init is disposed first, which deletes its native object.
				// If the constructor throws, m_helper keeps that disposed helper. OnScan is
				// subscribed only to a helper that was fully created.
				if (m_helper != null)
					m_helper.Dispose();
				m_helper = new TwainHelper(true, m_parent, m_log);
				m_helper.ScanerMsg += new
					ScanerCallbackManager.ScanerCallbackEventHandler(OnScan);
			}
			catch(Exception)
			{
				throw;
			}
		}

		/// <summary>
		/// Destory Twain Object
		/// </summary>
		public void Uninit()
		{
			if (ShowErrIfNeed())
				return;

            this.m_Caller.CallDemoFunc(this.m_parent, new Caller.DemoFunc(this.m_helper.DeleteTwainObject));
		}

		/// <summary>
		/// Select TWAIN data source via UI
		/// </summary>
		public void SelectDataSourceUI()
		{
			if (ShowErrIfNeed())
				return;

            this.m_Caller.CallDemoFunc(this.m_parent, new Caller.DemoFunc(this.m_helper.SelectTwainSourceUI));
		}

		/// <summary>
		/// Select source by its identity
		/// </summary>
		public void SelectDataSourceByID()
		{
			if (ShowErrIfNeed())
				return;

			try
			{
				frmBrowseDS dlg = new frmBrowseDS(m_helper);
				dlg.ShowDialog(m_parent);
			}
			catch(Exception)
			{
				throw;
			}
		}


		/// <summary>
		/// Scan with UI
		/// </summary>
		public void ScanUI()
		{
			if (ShowErrIfNeed())
				return;
			
			try
			{
				// Called directly rather than through Caller, so exceptions from Scan reach the
				// caller of ScanUI.
				m_helper.Scan(m_parent, true);
			}
			catch(Exception)
			{
				throw;
			}
		}

		/// <summary>
		/// Scan without UI
		/// </summary>
		public void Scan()
		{
			if (ShowErrIfNeed())
				return;
			
			try
			{
				m_helper.Scan(m_parent, false);
			}
			catch(Exception)
			{
			    throw;
			}
		}

		/// <summary>
		/// Select Default Source
		/// </summary>
		public void SelectDefaultDataSource()
		{
			if (ShowErrIfNeed())
				return;
            this.m_Caller.CallDemoFunc(this.m_parent, new Caller.DemoFunc(this.m_helper.SelectDefaultDS));
		}

		/// <summary>
		/// Opend Data Source
		/// </summary>
		public void OpenDataSource()
		{
			if (ShowErrIfNeed())
				return;
            this.m_Caller.CallDemoFunc(this.m_parent, new Caller.DemoFunc(this.m_helper.OpenSource));
		}

		/// <summary>
		/// Close Data Source
		/// </summary>
		public void CloseDataSource()
		{
			if (ShowErrIfNeed())
				return;

            this.m_Caller.CallDemoFunc(this.m_parent, new Caller.DemoFunc(this.m_helper.CloseDS));
		}

		/// <summary>
		/// Get Number of TWAIN sources
		/// </summary>
		public void GetNumberOfSources()
		{
			if (ShowErrIfNeed())
				return;

			try
			{
				int src_num;
				m_helper.GetNumberOfSources(out src_num);

				Common.InfoBox(m_parent, "Total numbers of TWAIN sources are: " + src_num.ToString());
			}
			catch(Exception)
			{
				throw;
			}
		}

		protected void OnScan(object sender, ScanerCallbackManager.ScanerCallbackEventArgs e)
		{
			// Only completed scans open a window; every other operation is ignored.
			switch (e.op_code)
			{
				case ScanerCallbackManager.ScanerOperation.Operation_ScanComplete:
                    this.ShowScanForm(e.userdata, e.data, e.datasize);
                    break;
				default:
					break;
			}
		}

		public void ShowScanForm(int userdata, IntPtr data, int DataSize)
		{
			frmChild newMDIChild = new frmChild();
			// Setting MdiParent requires m_parent to be an MDI container; each scanned page gets
			// its own child window.
			newMDIChild.MdiParent = m_parent;
			newMDIChild.Initialize(userdata, data, DataSize);
			newMDIChild.Show();
		}
		
		public void GetOSEStat()
		{
			if (ShowErrIfNeed())
				return;
            this.m_Caller.CallDemoFunc(this.m_parent, new Caller.DemoFunc(this.m_helper.GetDS_Status));
		}

		/// <summary>
		/// Set Scan option Dialog;
		/// </summary>
		public void GetSetScanOpt()
		{
			if (ShowErrIfNeed())
				return;

			try
			{
				frmScanOpt dlg = new frmScanOpt(m_helper);
				dlg.Initialize();
				dlg.ShowDialog(m_parent);
			}
			catch (Exception e)
			{
				Common.ErrorBox(m_parent, e.Message);
			}
		}

		/// <summary>
		/// Correct Brightness/Contrast
		/// </summary>
		public void CorrectBrightnessContrast()
		{
			if (ShowErrIfNeed())
				return;
			
			try
			{
				frmBrightnessContrast dlg = new frmBrightnessContrast(m_helper);
				dlg.ShowDialog(m_parent);
			}
			catch (Exception e)
			{
				Common.ErrorBox(m_parent, e.Message);
			}	
		}
	} // end of class TwainScaner
}
