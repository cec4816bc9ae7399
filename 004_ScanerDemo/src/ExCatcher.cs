using System;
using System.Collections;

namespace ScanerDemo
{
	/// <summary>
	/// Collects the errors of several steps that each go on after a failure, and shows them
	/// together in one error box when the block that owns it ends.
	/// </summary>
	public class ExCatcher : IDisposable
	{
		private ArrayList m_Errors = new ArrayList();

		public void AddError(string message)
		{
			m_Errors.Add(message);
		}

		public void Dispose()
		{
			if (m_Errors.Count == 0)
				return;

			string text = "";
			foreach (string s in m_Errors)
				text += s + "\r\n";
			m_Errors.Clear();
			Common.ErrorBox(null, text);
		}
	}
}
