using System;

namespace ScanerDemo
{
	/// <summary>
	/// A library call (funcName) failed. The message is what the user is shown.
	/// </summary>
	public class CommonException : Exception
	{
		public CommonException(string funcName, string message) : base(message) {}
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
