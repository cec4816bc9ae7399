using System;
using System.Windows.Forms;

namespace ScanerDemo
{
	/// <summary>
	/// Runs one demo operation. A Caller made with bShowError true is the top level (the menu
	/// handlers of the host): it catches what the operation throws and shows the message in an
	/// error box owned by the parent. A Caller made with false passes the exception on to its
	/// own caller, so it ends in the top-level box.
	/// </summary>
	public class Caller
	{
		public delegate void DemoFunc();

		private bool m_ShowError;

		public Caller(bool bShowError)
		{
			m_ShowError = bShowError;
		}

		/// <summary>
		/// parent may be null; the box then has no owner.
		/// </summary>
		public void CallDemoFunc(Form parent, DemoFunc f)
		{
			try
			{
				f();
			}
			catch (Exception ex)
			{
				Debuggi.WriteLine(f.Method.Name + ": " + ex.Message);
				if (!m_ShowError)
					throw;
				Common.ErrorBox(parent, ex.Message);
			}
		}
	}
}
