using System;
using System.Diagnostics;

namespace ScanerDemo
{
	/// <summary>
	/// Writes the result of each library call to the debug output.
	/// </summary>
	public class Debuggi
	{
		public static void WriteLine(string text)
		{
			Debug.WriteLine(text);
		}

		/// <summary>
		/// Writes "function: code"; a negative code is marked as a failure.
		/// </summary>
		public static void WriteLine(string funcName, int code)
		{
			WriteLine(funcName, code, true);
		}

		/// <summary>
		/// bCheckError false writes the value as it is, for values that are handles, not codes.
		/// </summary>
		public static void WriteLine(string funcName, int code, bool bCheckError)
		{
			if (bCheckError && code < 0)
				Debug.WriteLine(funcName + ": " + code.ToString() + " (failed)");
			else
				Debug.WriteLine(funcName + ": " + code.ToString());
		}
	}
}
