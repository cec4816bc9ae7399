using System;
using System.Windows.Forms;

namespace ScanerDemo
{
	/// <summary>
	/// Message boxes and the log box used by the helpers, the scanners and the dialogs.
	/// </summary>
	public class Common
	{
		public static void ErrorBox(IWin32Window owner, string message)
		{
			MessageBox.Show(owner, message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
		}

		public static void InfoBox(IWin32Window owner, string message)
		{
			MessageBox.Show(owner, message, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information);
		}

		/// <summary>
		/// Adds one line to the log box. A helper made without a log passes null, and then the
		/// line is dropped. The scanner library may report from another thread, so the line is
		/// handed to the thread that owns the box.
		/// </summary>
		public static void AppendToTextBox(TextBox textBox, string text)
		{
			if (textBox == null || textBox.IsDisposed)
				return;

			if (textBox.InvokeRequired)
			{
				textBox.Invoke(new MethodInvoker(delegate { AppendToTextBox(textBox, text); }));
				return;
			}
			textBox.AppendText(text + "\r\n");
		}
	}
}
