/*
 * Wraps one native scanner object handle, turning each native status code into log output and, on
 * failure, an exception. The handle lives in m_object: CreateWiaObject sets it and initializes the
 * manager, while DeleteWiaObject and Dispose clear it. Every other native wrapper throws
 * EmptyWIAObjectException while the handle is 0, so creation must come first. Each wrapper calls
 * its Wia_Def entry, writes the status through Debuggi, then passes it to TraceError, whose false
 * result leads to a CommonException. During Scan and ScanUI the native library calls
 * CallbackFunc_GetData and CallbackFunc_Progress, which forward results to subscribers through
 * DoSendScanerMsg from ScanerCallbackManager.
 */
using System;
using System.Windows.Forms;

namespace ScanerDemo
{
    public class WiaHelper : ScanerCallbackManager, IDisposable
    {
        /// <summary>
        /// Native object handle; 0 means no object exists.
        /// </summary>
        int m_object;
        Form m_Parent;
        Caller m_Caller;
        TextBox m_log;
        /// <summary>
        /// The callback delegates are held in fields so the garbage collector cannot reclaim them
        /// while the native library may still call through the function pointers made from them.
        /// </summary>
        Wia_Def.Get_Data_Func m_GetDataProc;
        Wia_Def.Progress_Func m_ProgressProc;

        /// <summary>
        /// Builds both delegates before any native call, so they already exist when a transfer
        /// starts. With bInit true it also runs CreateWiaObject through m_Caller, passing m_Parent.
        /// </summary>
        void InitWiaHelper(bool bInit)
        {
            m_Caller = new Caller(false);
            m_GetDataProc = new Wia_Def.Get_Data_Func(this.CallbackFunc_GetData);
            m_ProgressProc = new Wia_Def.Progress_Func(this.CallbackFunc_Progress);
            if (bInit)
            {
                m_Caller.CallDemoFunc(m_Parent, new Caller.DemoFunc(CreateWiaObject));
            }

        }

        /// <summary>
        /// Leaves m_Parent and m_log unassigned; only the three-argument constructor supplies them.
        /// </summary>
        public WiaHelper(bool bInit)
        {
            InitWiaHelper(bInit);
        }

        public WiaHelper(bool bInit, Form parent, TextBox logWnd)
        {
            // Both fields are assigned before InitWiaHelper runs, because the CreateWiaObject call
            // it may make logs through m_log.
            m_log = logWnd;
            m_Parent = parent;
            InitWiaHelper(bInit);
        }

        /// <summary>
        /// Finalizer path that releases the native object if Dispose was never called.
        /// </summary>
        ~WiaHelper()
        {
            Dispose();
        }

        /// <summary>
        /// A second call finds m_object at 0 and deletes nothing. SuppressFinalize stops the
        /// finalizer from repeating the release.
        /// </summary>
        public void Dispose()
        {
            if (m_object != 0)
            {
                DeleteWiaObject();
            }
            m_object = 0;
            GC.SuppressFinalize(this);
        }
        /// <summary>
        /// All progress and status text goes to the log TextBox through Common.AppendToTextBox.
        /// </summary>
        void AddLog(string s)
        {
            Common.AppendToTextBox(m_log, s);
        }

        /// <summary>
        /// Called by native code during a transfer. A DataSize of 0 or a null pData marks the end
        /// of the transfer and is only logged. Any other block is forwarded as
        /// Operation_ScanComplete with percents 0, carrying the native pointer and size unchanged.
        /// Exceptions are swallowed, so none propagates back through the native caller.
        /// </summary>
        void CallbackFunc_GetData(int userData, IntPtr pData, int DataSize)
        {
            try
            {
                AddLog("Got data from scaner. DataSize is: " + DataSize.ToString());
                if (DataSize == 0 || pData == IntPtr.Zero)
                {
                    AddLog("End of data transfer");
                    return;
                }
                DoSendScanerMsg(ScanerCallbackManager.ScanerOperation.Operation_ScanComplete, userData, 0.0F, pData, DataSize);
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Forwards the fraction to subscribers as Operation_Progress with no data pointer. It
        /// returns 0 to the native library every time, including when forwarding throws.
        /// </summary>
        int CallbackFunc_Progress(int userData, float PerCents)
        {
            try
            {
                DoSendScanerMsg(ScanerCallbackManager.ScanerOperation.Operation_Progress, userData, PerCents, IntPtr.Zero, 0);
            }
            catch (Exception)
            {
            }
            return 0;
        }

        /// <summary>
        /// Runs two native steps in order: create the object, then its manager. If the manager step
        /// fails, the object is deleted again and m_object returns to 0 before the exception is
        /// thrown, so no half-initialized handle remains.
        /// </summary>
        public void CreateWiaObject()
        {
            String unlockInfo = "Enter here real unlock key";
            String DevCode = "Enter here real dev code";
            AddLog("Trying to create WIA object:");
            m_object = Wia_Def.SXC_CreateWiaObject(unlockInfo, DevCode);
            Debuggi.WriteLine("SXC_CreateWiaObject", m_object);
            // A handle of 0 means creation failed, and m_object is left at 0.
            if (m_object == 0)
            {
                AddLog("ERROR");
                throw new CommonException("SXC_CreateWiaObject", "Can't create WIA object");
            }
            AddLog("SUCCESS");

            AddLog("Initializing WIA library...");
            int res = Wia_Def.SXC_CreateWIAManager(m_object);
            Debuggi.WriteLine("SXC_CreateWiaManager", res);
            // Only status 0 passes; any other code triggers the cleanup below.
            if (!TraceError(res))
            {
                DeleteWiaObject();
                throw new CommonException("SXC_CreateWiaManager", "Can't initialize WIA object");
            }
        }

        /// <summary>
        /// The native result is only written to Debuggi, never checked. m_object is cleared either
        /// way, so later wrappers throw EmptyWIAObjectException until CreateWiaObject runs again.
        /// </summary>
        public void DeleteWiaObject()
        {
            if (m_object != 0)
            {
                int res = Wia_Def.SXC_DeleteWiaObject(m_object);
                Debuggi.WriteLine("SXC_DeleteWiaObject", res);
                m_object = 0;
            }

        }

        /// <summary>
        /// Uses m_Parent.Handle as the dialog owner, so this method needs the three-argument
        /// constructor.
        /// </summary>
        public void SelectDeviceUI()
        {
            if (m_object == 0)
            {
                throw new EmptyWIAObjectException();
            }
            AddLog("Selecting device UI...");
            int res = Wia_Def.SXC_WIASelectDeviceGUI(m_object, m_Parent.Handle);
            Debuggi.WriteLine("SXC_WIASelectDeviceGUI", res);
            if (!TraceError(res))
            {
                throw new CommonException("SXC_WIASelectDeviceGUI", "Can't select device using UI");
            }
        }

        public void SelectDeviceByID(String DevID)
        {
            if (m_object == 0)
            {
                throw new EmptyWIAObjectException();
            }
            AddLog("Selecting device by ID...");
            // Calls the variant that marshals DevID as ANSI.
            int res = Wia_Def.SXC_WIASelectDeviceByID2(m_object, DevID);
            Debuggi.WriteLine("SXC_WIASelectDeviceByID2", res);
            if (!TraceError(res))
            {
                throw new CommonException("SXC_WIASelectDeviceByID2", "Can't select device by ID");
            }
        }

        /// <summary>
        /// The count arrives through the out parameter and is meaningful only when no exception is
        /// thrown.
        /// </summary>
        public void GetDevicesNumber(out int DevNum)
        {
            if (m_object == 0)
            {
                throw new EmptyWIAObjectException();
            }
            AddLog("Getting Devices number...");
            int res = Wia_Def.SXC_WIAGetDeviceNumber(m_object, out DevNum);
            Debuggi.WriteLine("SXC_WIAGetDeviceNumber", res);
            if (!TraceError(res))
            {
                throw new CommonException("SXC_WIAGetDeviceNumber", "Can't retrieve devices count");
            }
        }

        public void GetDeviceInfo(ref Wia_Def.WIA_Device_Information pInfo)
        {
            if (m_object == 0)
            {
                throw new EmptyWIAObjectException();
            }
            AddLog("Getting Device information...");
            int res = Wia_Def.SXC_WIAGetDeviceInfo(m_object, ref pInfo);
            Debuggi.WriteLine("SXC_WIAGetDeviceInfo", res);
            if (!TraceError(res))
            {
                throw new CommonException("SXC_WIAGetDeviceInfo", "Can't retrieve device information");
            }
        }

        /// <summary>
        /// DevNum must be at least 1. With 0, the native call refuses the empty array and
        /// CommonException is thrown.
        /// </summary>
        public void GetAllDevices(int DevNum, out Wia_Def.WIA_Device_Information[] pInfo)
        {
            if (m_object == 0)
            {
                throw new EmptyWIAObjectException();
            }
            AddLog("Getting all devices...");
            // Allocates DevNum empty entries for the native call to fill; for DevNum 3, the native
            // side receives a 3-element array and a Count of 3. A negative DevNum makes this
            // allocation throw OverflowException before any native call is made.
            Wia_Def.WIA_Device_Information[] InfoArray = new Wia_Def.WIA_Device_Information[DevNum];
            int res;
            res = Wia_Def.SXC_WIAGetAllDevices(m_object, InfoArray, DevNum);
            Debuggi.WriteLine("SXC_GetSourcesInfo", res);
            // The array is handed out before the status check. When the check fails the method
            // throws, so only a successful call returns normally with it.
            pInfo = InfoArray;
            if (!TraceError(res))
            {
                throw new CommonException("SXC_WIAGetAllDevices", "Can't retrieve devices");
            }
        }

        public void SetColorMode(int mode)
        {
            if (m_object == 0)
            {
                throw new EmptyWIAObjectException();
            }
            AddLog("Setting color mode...");
            int res = Wia_Def.SXC_WIASetColorMode(m_object, mode);
            Debuggi.WriteLine("SXC_WIASetColorMode", res);
            if (!TraceError(res))
            {
                throw new CommonException("SXC_WIASetColorMode", "Can't set color mode");
            }
        }

        public void Scan()
        {
            if (m_object == 0)
            {
                throw new EmptyWIAObjectException();
            }
            AddLog("Scanning...");
            // Passes the stored delegates with user data 0 for both callbacks and 1 as MaxCount.
            // Data and progress arrive through CallbackFunc_GetData and CallbackFunc_Progress; the
            // return value reports status only.
            int res = Wia_Def.SXC_WIADoTransfer(m_object, m_GetDataProc, 0, 1, m_ProgressProc, 0);
            Debuggi.WriteLine("SXC_WIADoTransfer", res);
            if (!TraceError(res))
            {
                throw new CommonException("SXC_WIADoTransfer", "Can't do transfer");
            }

        }

        public void ScanUI()
        {
            if (m_object == 0)
            {
                throw new EmptyWIAObjectException();
            }
            AddLog("Scanning...");
            // Uses the same arguments as Scan, so the callbacks receive user data 0 on either
            // path.
            int res = Wia_Def.SXC_WIADoTransferGUI(m_object, m_GetDataProc, 0, 1, m_ProgressProc, 0);
            Debuggi.WriteLine("SXC_WIADoTransferGUI", res);
            if (!TraceError(res))
            {
                throw new CommonException("SXC_WIADoTransferGUI", "Can't do transfer");
            }
        }

        /// <summary>
        /// Selects between the two transfer paths; both share the same guard and callbacks.
        /// </summary>
        public void Scan(bool bUI)
        {
            if (bUI)
            {
                this.ScanUI();
            }
            else
            {
                this.Scan();
            }
        }

        /// <summary>
        /// minVal and maxVal come straight from the native call; nothing here checks that min is
        /// not above max.
        /// </summary>
        public void GetMinMax_XRes(out int minVal, out int maxVal)
        {
            if (m_object == 0)
            {
                throw new EmptyWIAObjectException();
            }
            AddLog("Getting minimal & maximal X resolution...");
            int res = Wia_Def.SXC_WIAGetMinMax_XRes(m_object, out minVal, out maxVal);
            Debuggi.WriteLine("SXC_WIAGetMinMax_XRes", res);
            if (!TraceError(res))
            {
                throw new CommonException("SXC_WIAGetMinMax_XRes", "Can't retrieve max & min X resolution");
            }
        }

        public void GetMinMax_YRes(out int minVal, out int maxVal)
        {
            if (m_object == 0)
            {
                throw new EmptyWIAObjectException();
            }
            AddLog("Getting minimal & maximal Y resolution...");
            int res = Wia_Def.SXC_WIAGetMinMax_YRes(m_object, out minVal, out maxVal);
            Debuggi.WriteLine("SXC_WIAGetMinMax_YRes", res);
            if (!TraceError(res))
            {
                throw new CommonException("SXC_WIAGetMinMax_YRes", "Can't retrieve max & min Y resolution");
            }
        }

        public void GetCurXYRes(out int xRes, out int yRes)
        {
            if (m_object == 0)
            {
                throw new EmptyWIAObjectException();
            }
            AddLog("Getting current X & Y resolution...");
            int res = Wia_Def.SXC_WIAGetCurXYRes(m_object, out xRes, out yRes);
            Debuggi.WriteLine("SXC_WIAGetCurXYRes", res);
            if (!TraceError(res))
            {
                throw new CommonException("SXC_WIAGetCurXYRes", "Can't retrieve current X & Y resolution");
            }
        }

        /// <summary>
        /// The values are not compared with GetMinMax_XRes or GetMinMax_YRes here; a nonzero native
        /// status becomes a CommonException.
        /// </summary>
        public void SetCurXYRes(int xRes, int yRes)
        {
            if (m_object == 0)
            {
                throw new EmptyWIAObjectException();
            }
            AddLog("Setting current X & Y resolution...");
            int res = Wia_Def.SXC_WIASetCurXYRes(m_object, xRes, yRes);
            Debuggi.WriteLine("SXC_WIASetCurXYRes", res);
            if (!TraceError(res))
            {
                throw new CommonException("SXC_WIASetCurXYRes", "Can't set current X & Y resolution");
            }
        }

        public void GetOpticalXRes(out int val)
        {
            if (m_object == 0)
            {
                throw new EmptyWIAObjectException();
            }
            AddLog("Getting optical X resolution...");
            int res = Wia_Def.SXC_WIAGetOpticalXRes(m_object, out val);
            Debuggi.WriteLine("SXC_WIAGetOpticalXRes", res);            
            if (!TraceError(res))
            {
                throw new CommonException("SXC_WIAGetOpticalXRes", "Can't retrieve optical X resolution");
            }
        }

        public void GetOpticalYRes(out int val)
        {
            if (m_object == 0)
            {
                throw new EmptyWIAObjectException();
            }
            AddLog("Getting optical Y resolution...");
            int res = Wia_Def.SXC_WIAGetOpticalYRes(m_object, out val);
            Debuggi.WriteLine("SXC_WIAGetOpticalYRes", res);
            if (!TraceError(res))
            {
                throw new CommonException("SXC_WIAGetOpticalYRes", "Can't retrieve optical Y resolution");
            }
        }

        public void GetMaxWH(out int w, out int h)
        {
            if (m_object == 0)
            {
                throw new EmptyWIAObjectException();
            }
            AddLog("Getting maximal width & height...");
            int res = Wia_Def.SXC_WIAGetMaxWH(m_object, out w, out h);
            Debuggi.WriteLine("SXC_WIAGetMaxWH", res);
            if (!TraceError(res))
            {
                throw new CommonException("SXC_WIAGetMaxWH", "Can't retrieve width & height");
            }
        }

        /// <summary>
        /// ref lets the native call fill the caller's struct in place.
        /// </summary>
        public void GetHandlingInfo(ref Wia_Def.WIA_Handling_Information pHandling)
        {
            if (m_object == 0)
            {
                throw new EmptyWIAObjectException();
            }
            AddLog("Getting handling information...");
            int res = Wia_Def.SXC_WIAGetHandlingInfo(m_object, ref pHandling);
            Debuggi.WriteLine("SXC_WIAGetHandlingInfo", res);
            if (!TraceError(res))
            {
                throw new CommonException("SXC_WIAGetHandlingInfo", "Can't retrieve handling information");
            }
        }

        public void SelectHandler(int mode)
        {
            if (m_object == 0)
            {
                throw new EmptyWIAObjectException();
            }
            AddLog("Selecting handler...");
            int res = Wia_Def.SXC_WIASelectHandler(m_object, mode);
            Debuggi.WriteLine("SXC_WIASelectHandler", res);
            if (!TraceError(res))
            {
                throw new CommonException("SXC_WIASelectHandler", "Can't selecting handler");
            }
        }

        /// <summary>
        /// The geometry is passed by ref as given; no field is checked against GetMaxWH here.
        /// </summary>
        public void SetScanGeometry(ref Wia_Def.WIA_Scan_Geometry pScanGeom)
        {
            if (m_object == 0)
            {
                throw new EmptyWIAObjectException();
            }
            AddLog("Setting scanning geometry...");
            int res = Wia_Def.SXC_WIASetScanGeometry(m_object, ref pScanGeom);
            Debuggi.WriteLine("SXC_WIASetScanGeometry", res);
            if (!TraceError(res))
            {
                throw new CommonException("SXC_WIASetScanGeometry", "Can't setting scanning geometry");
            }
        }
        /// <summary>
        /// Returns true only for WIA_OK, after logging a success line. For -1 to -4 it logs the
        /// matching text, e.g. -3 gives "WIA: Invalid Device Item". Any other code, such as 5 or
        /// -7, falls to default, logs an empty string and still returns false.
        /// </summary>
        bool TraceError(int hr)
        {
            if (hr == Wia_Def.WIA_OK)
            {
                AddLog("  >>> Operation Successful");
                return true;
            }
            String s = "";
            switch (hr)
            {
                case Wia_Def.WIA_ERR:
                    s = "WIA: Unknown Error";
                    break;
                case Wia_Def.WIA_ERR_NO_DEV_MAN:
                    s = "WIA: Invalid Device Name";
                    break;
                case Wia_Def.WIA_ERR_NO_DEV_ITEM:
                    s = "WIA: Invalid Device Item";
                    break;
                case Wia_Def.WIA_ERR_INVALID_ARG:
                    s = "WIA: Invalid Argument";
                    break;
                default:
                    break;
            }
            AddLog(s);
            return false;
        }



    }
}
