using System;
using System.Drawing;

namespace ScanerDemo
{
	// Class which provides calling back mechanism
	// Callbacks are used by the Scaner module to signal his actions,
	// for example scaning complete or progress info
	public class ScanerCallbackManager
	{

        ///////////////////////////////////////////
        //
        // Callback implementation
        //
        ///////////////////////////////////////////

        // delegate type which is used to pass event to the upper level code
        public delegate void ScanerCallbackEventHandler(object sender, ScanerCallbackEventArgs args);

        // event
        public event ScanerCallbackEventHandler ScanerMsg;

        // send event to all subscribers(if there are any)
        protected virtual void OnScanerMsg(ScanerCallbackEventArgs e)
        {

            // With no subscribers the event field is null, so the check keeps a progress or
            // completion report from throwing.
            if (ScanerMsg != null) ScanerMsg(this, e);

            return;
        }
        // helper function allowing to create and fire event
        protected void DoSendScanerMsg(ScanerOperation op_code, int nUserData, float Percents, IntPtr pData, int DataSize)
        {
            // Bundles the scanner report into one immutable argument object before raising the
            // event.
            ScanerCallbackEventArgs theEvent = new ScanerCallbackEventArgs(op_code, nUserData, Percents, pData, DataSize);

            OnScanerMsg(theEvent);
        }
        //
        // Definition of the event argument class
        //
        public class ScanerCallbackEventArgs : EventArgs
        {

            public readonly int     userdata;    // here stored user data (for example information
                                                 // which scaning task(out of many) has called this function
            public readonly IntPtr  data;        // Image data (uncompressed! DIB >> BITMAPINFOHEADER)
            /// <summary>
            /// Length of the buffer at data; together with data it describes one image handed over
            /// in a completion report.
            /// </summary>
            public readonly int     datasize;    // Image size
            public readonly ScanerOperation op_code; // operation code (defines what kind of info stored in the EventArgs)
            /// <summary>
            /// Meaningful for progress reports; completion reports carry the image in data and
            /// datasize instead.
            /// </summary>
            public readonly float   percents;    // scaning progress value

            // Initialize parameters
            public ScanerCallbackEventArgs(ScanerOperation _opcode, int nUserData, float Percents, IntPtr pData, int DataSize)
            {
                op_code = _opcode;

                userdata = nUserData;

                data = pData;

                datasize = DataSize;

                percents = Percents;

            }
        }

        // Operation codes passed with the event
        public enum ScanerOperation
        {
            // Scaning process completed successfully
            Operation_ScanComplete = 0,
            // Scaning in progress. Need progress update
            Operation_Progress = 1
        }

	}
}
