using System;

namespace ScanerDemo
{
	/// <summary>
	/// A library call failed. The message is what the user is shown; FunctionName names the call.
	/// </summary>
	public class CommonException : Exception
	{
		private string m_FunctionName;

		public CommonException(string funcName, string message) : base(message)
		{
			m_FunctionName = funcName;
		}

		public string FunctionName
		{
			get { return m_FunctionName; }
		}
	}

	/// <summary>
	/// A TWAIN operation was asked for while the helper holds no TWAIN object.
	/// </summary>
	public class EmptyTwainObjectException : Exception
	{
		public EmptyTwainObjectException() : base("TWAIN object is not created") {}
	}

	/// <summary>
	/// A WIA operation was asked for while the helper holds no WIA object.
	/// </summary>
	public class EmptyWIAObjectException : Exception
	{
		public EmptyWIAObjectException() : base("WIA object is not created") {}
	}
}
