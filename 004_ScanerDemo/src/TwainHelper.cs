using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace ScanerDemo
{
	/// <summary>
	/// Twain_helper class, contains all functions.
	/// </summary>
	public class TwainHelper : ScanerCallbackManager, IDisposable
	{
		/// <summary>
		/// Handle returned by SXC_CreateTwainObject. 0 means there is no object, and every public
		/// operation checks it and throws EmptyTwainObjectException before calling the library.
		/// </summary>
		private int m_object;

		private System.Windows.Forms.TextBox m_log;

        private System.Windows.Forms.Form m_Parent;
        private Caller m_Caller;
        // Kept here for as long as the library may call it back.
        private Twain_Def.Get_Data_Func m_GetDataProc;

        /// <summary>
        /// With bInit false no TWAIN object is created, so m_object stays 0 and every operation
        /// throws until CreateTwainObject is called.
        /// </summary>
        private void InitTwainHelper(bool bInit)
        {
            this.m_Caller = new Caller(false);

            if (bInit == true)
            {
                this.m_Caller.CallDemoFunc(this.m_Parent, new Caller.DemoFunc(this.CreateTwainObject));
            }
        }

        /// <summary>
        /// This overload leaves m_log and m_Parent unset, so they reach Common.AppendToTextBox and
        /// Caller.CallDemoFunc as null.
        /// </summary>
        public TwainHelper(bool bInit)
        {
            this.InitTwainHelper(bInit);
        }

        public TwainHelper(bool bInit, System.Windows.Forms.Form parent,
            System.Windows.Forms.TextBox logWnd)
        {
            // Log and parent are assigned before InitTwainHelper because CreateTwainObject, run
            // from it, writes to m_log, and CallDemoFunc receives m_Parent.
            this.m_log = logWnd;
            this.m_Parent = parent;
            InitTwainHelper(bInit);
        }

		/// <summary>
		/// Destructor
		/// </summary>
		~TwainHelper()
		{
			// The finalizer goes through Dispose, so a native object that was never released
			// explicitly is deleted when the helper is collected.
			this.Dispose();
		}

		/// <summary>
		/// frees resources
		/// </summary>
		public void Dispose()
		{
			// Dispose can be repeated: once m_object is 0 the delete is skipped.
			if (m_object != 0)
			{
				this.DeleteTwainObject();
			}
			
			m_object = 0;

			// After an explicit Dispose the finalizer is not needed, so it is suppressed and will
			// not run Dispose a second time.
			GC.SuppressFinalize(this);
		}

		private void AddLog(string s) 
		{
			Common.AppendToTextBox(m_log, s);
		}

		/// <summary>
		/// The Select Source UI Function is called when you need to 
		/// select the scanner you want to use. This function calls a 
		/// dialog box that shows you a list of all the selectable 
		/// sources.
		/// </summary>
		public void SelectTwainSourceUI()
		{
			if (m_object == 0)
				throw new EmptyTwainObjectException();

			AddLog("Select source UI...");
			int ret = Twain_Def.SXC_SelectSourceGUI(m_object);
			Debuggi.WriteLine("SXC_SelectSourceGUI", ret);
			if (!TraceError(ret)) 
			{
				throw new CommonException("SXC_SelectSourceGUI", "Can't select source via UI");
			}
			AddLog("Source selected succesfuly!");
		}

		/// <summary>
		/// Registered with the library in CreateTwainObject with user data 0. It is called for each
		/// transfer, and a zero size or null pointer marks the end of the data and is not
		/// forwarded.
		/// </summary>
		private void CallbackFunc(int userData, IntPtr pData, int DataSize)
		{
			try
			{
				AddLog("Got data from scaner. DataSize is: " + DataSize.ToString());
				if (DataSize == 0 || pData == IntPtr.Zero)
				{
					AddLog("End of data transfer");
					return;
				}

				// Buffer pointer and size are passed on unchanged to ScanerMsg subscribers as
				// Operation_ScanComplete.
				this.DoSendScanerMsg(ScanerOperation.Operation_ScanComplete,
					userData, 0, pData, DataSize);
			}
			catch (Exception)
			{
				return;
			}
		}

		/// <summary>
		/// Create and Initiate TWAIN_SXC object
		/// </summary>
		public void CreateTwainObject()
		{
			// Creation runs in a fixed order: create the object, initialise TWAIN, then register
			// CallbackFunc. Each later step needs the handle from the first.
			String appKey = "Enter here real unlock key";
			String appCode = "Enter here real dev code";
			
			AddLog("Trying to create TWAIN object:");
			m_object = Twain_Def.SXC_CreateTwainObject(appKey, appCode);
			Debuggi.WriteLine("SXC_CreateTwainObject", m_object, false);

			// A zero handle means creation failed; m_object stays 0, so the helper remains in the
			// no-object state.
			if (m_object == 0)
			{
				AddLog("ERROR");
				throw new CommonException("SXC_CreateTwainObject", "Can't create TWAIN object");
			}
			AddLog("SUCCESS");

			//
			// Initiate Twain
			//
			AddLog("Initializing TWAIN library...");
			int ret = Twain_Def.SXC_InitTwain(m_object);
			Debuggi.WriteLine("SXC_InitTwain", ret, false);

			if (!TraceError(ret))
			{
				// The half-initialised object is deleted before throwing, which resets m_object to
				// 0. Later calls then throw EmptyTwainObjectException instead of using an object
				// whose init failed.
				DeleteTwainObject();
				throw new CommonException("SXC_InitTwain", "Can't initialize TWAIN object");
			}

			//
			// Set Callback function
			//
			ret = Twain_Def.SXC_SetProc(m_object, m_GetDataProc = new Twain_Def.Get_Data_Func(this.CallbackFunc), 0);
			// This result is only written to the debug output and is not passed to TraceError, so
			// a failed registration does not throw here.
			Debuggi.WriteLine("SXC_Proc", ret);
		}

		/// <summary>
		/// Delete TWAIN_SXC object
		/// </summary>
		public void DeleteTwainObject()
		{
			// Repeated calls do nothing once m_object is 0.
			if (m_object != 0)
			{
				int ret = Twain_Def.SXC_DeleteTwainObject(m_object);
				Debuggi.WriteLine("SXC_DeleteTwainObject", ret, false);
				// Zeroed whatever the delete returned, so even a failed delete leaves the helper
				// with no object.
				m_object = 0;
			}
		}

		/// <summary>
		/// Acquire data from scaner
		/// </summary>
		/// <param name="Parent">Handle to a parent form</param>
		/// <param name="bShowUI">Specify, whether to show UI or not</param>
		public void Scan(Form Parent, bool bShowUI)
		{
			if (m_object == 0)
				throw new EmptyTwainObjectException();
			
			AddLog("Start scaning using UI...");
			
			// Parent.Handle is the owner window for the source. With bShowUI true the source shows
			// its own dialog. This call returns only a status; page data arrives later through
			// CallbackFunc.
			int ret = Twain_Def.SXC_EnableSource(m_object, Parent.Handle, bShowUI);
			Debuggi.WriteLine("SXC_EnableSource", ret);
			if (!TraceError(ret))
			{
				throw new CommonException("SXC_EnableSource", "Can't Enable Source");
			}
		}

		public void OpenSource()
		{
			if (m_object == 0)
				throw new EmptyTwainObjectException();

			AddLog("Open Data Source...");
			int ret = Twain_Def.SXC_OpenSource(m_object);
			Debuggi.WriteLine("SXC_OpenSource", ret);
			
			if (!TraceError(ret))
			{
				throw new CommonException("SXC_OpenSource", "Can't open source");
			}
		}

		/// <summary>
		/// Check DS status, whether it is selected, opened and enabled
		/// </summary>
		public void GetDS_Status() 
		{
			if (m_object == 0)
				throw new EmptyTwainObjectException();

			// One variable is reused for all four queries, and each query overwrites it before it
			// is logged. A failed query throws, so the remaining checks are skipped.
			Boolean status = false;

			AddLog("Is Data Source Manager Opened?   ");
			int ret = Twain_Def.SXC_IsDSMOpened(m_object, ref status);
			Debuggi.WriteLine("SXC_IsDSMOpened", ret);

			if (!TraceError(ret)) 
			{
				throw new CommonException("SXC_IsDSMOpened", "Can't retrieve manager \"OPEN\" status");
			}
			AddLog(status?"Opened":"Not Opened");

			AddLog("Is Data Source selected?   ");
			ret = Twain_Def.SXC_IsDSSelected(m_object, ref status);
			Debuggi.WriteLine("SXC_IsDSSelected", ret);
			if (!TraceError(ret)) 
			{
				throw new CommonException("SXC_IsDSSelected", "Can't retrieve DS \"SELECT\" status");
			}
			AddLog(status?"Selected":"Not Selected");

			AddLog("Is Data Source Opened?   ");
			ret = Twain_Def.SXC_IsDSOpened(m_object, ref status);
			Debuggi.WriteLine("SXC_IsDSOpened", ret);
			if (!TraceError(ret)) 
			{
				throw new CommonException("SXC_IsDSOpened", "Can't retrieve DS \"OPEN\" status");
			}
			AddLog(status?"Opened":"Not Opened");

			AddLog("Is Data Source Enabled?   ");
			ret = Twain_Def.SXC_IsDSEnabled(m_object, ref status);
			Debuggi.WriteLine("SXC_IsDSEnabled", ret);
			if (!TraceError(ret)) 
			{
				throw new CommonException("SXC_IsDSEnabled", "Can't retrieve DS \"ENABLE\" status");
			}
			AddLog(status?"Enabled":"Not Enabled");
		}
		
		/// <summary>
		/// Select Default TWAIN data source
		/// </summary>
		public void SelectDefaultDS()
		{
			if (m_object == 0)
				throw new EmptyTwainObjectException();

			AddLog("Selecting default TWAIN data source...");

			int ret = Twain_Def.SXC_SelectDefaultSource(m_object);
			Debuggi.WriteLine("SXC_SelectDefaultSource", ret);
			if (!TraceError(ret)) 
			{
				throw new CommonException("SXC_SelectDefaultSource", "Can't select default TWAIN source");
			}
		}

		/// <summary>
		/// Retrieve the quantity of a list of available sources
		/// </summary>
		/// <param name="SrcNum">Receives number of sources </param>
		public void GetNumberOfSources(out int SrcNum)
		{
			if (m_object == 0)
				throw new EmptyTwainObjectException();

			AddLog("Number of sources...");

			int src_num;
			int ret = Twain_Def.SXC_GetNumberOfSources(m_object, out src_num);
			Debuggi.WriteLine("SXC_GetNumberOfSources", ret);
			if (!TraceError(ret)) 
			{
				throw new CommonException("SXC_GetNumberOfSources", "Can't retrieve a number of sources");
			}
			
			AddLog("Total number os TWAIN sources are: " + src_num.ToString());
			SrcNum = src_num;
		}

		/// <summary>
		/// Retieve an information about a list of available sources.
		/// </summary>
		/// <param name="SrcNum">Number of sources</param>
		/// <param name="pData">Pointer to identities of sources</param>
		public void GetSoucresInfo(int SrcNum, out Twain_Def.TW_IDENTITY_4[] pData)
		{
			if (m_object == 0)
				throw new EmptyTwainObjectException();

			AddLog("Getting data sources information...");
			
			// SrcNum is expected to come from GetNumberOfSources and must be at least 1, because
			// the record size is taken from identities[0].
			Twain_Def.TW_IDENTITY_4[]	identities = new Twain_Def.TW_IDENTITY_4[SrcNum];
			
			for (int i=0; i<SrcNum; ++i)
			{
				identities[i].Version = new Twain_Def.TW_VERSION_4();
			}

			// The library fills one unmanaged buffer with SrcNum records of Size bytes each, laid
			// out back to back. For example, with Size 100 and SrcNum 3 it allocates 300 bytes,
			// and records start at offsets 0, 100 and 200.
			int Size = System.Runtime.InteropServices.Marshal.SizeOf(identities[0]);
			IntPtr allData = Marshal.AllocHGlobal(Size * SrcNum);
			int ret = Twain_Def.SXC_GetSourcesInfo(m_object, SrcNum, allData);
			Debuggi.WriteLine("SXC_GetSourcesInfo", ret);

			long cur_data = allData.ToInt64();
			// Each record is copied into a managed struct, stepping the address by Size.
			for(int i=0; i<SrcNum; ++i)
			{
				IntPtr	dt = new IntPtr(cur_data);
				identities[i] = (Twain_Def.TW_IDENTITY_4)Marshal.PtrToStructure(
					dt, typeof(Twain_Def.TW_IDENTITY_4));
				cur_data += Size;
			}
			// The buffer is freed before the return code is checked, so it is released whether or
			// not the library call succeeded.
			Marshal.FreeHGlobal(allData);
			
			pData = identities;

			if (!TraceError(ret))
			{
				throw new CommonException("SXC_GetSourcesInfo", "Can't retrieve source information");
			}
		}

		/// <summary>
		/// Select Source from current source list by identity structure
		/// </summary>
		/// <param name="identity">TW_IDENTITY_4 stucture filled with information about single
		/// source</param>
		public void SelectSourceByID(ref Twain_Def.TW_IDENTITY_4 identity)
		{
			if (m_object == 0)
				throw new EmptyTwainObjectException();
			
			AddLog("Seelcting source by its identity...");

			// The identity is passed by reference, so the library reads the struct in place. It is
			// normally one of the entries returned by GetSoucresInfo.
			int ret = Twain_Def.SXC_SelectSourceByIdentity(m_object, ref identity);
			Debuggi.WriteLine("SXC_SelectSourceByIdentity", ret);
			if (!TraceError(ret))
			{
				throw new CommonException("SXC_SelectSourceByIdentity", "Can't select source by identity");
			}
		}

		/// <summary>
		/// Close current Source
		/// </summary>
		public void CloseDS()
		{
			if (m_object == 0)
				throw new EmptyTwainObjectException();
			
			AddLog("Closing current data source...");

			int ret = Twain_Def.SXC_CloseDS(m_object);
			Debuggi.WriteLine("SXC_CloseDS", ret);
			if (!TraceError(ret))
			{
				throw new CommonException("SXC_CloseDS", "Can't close surrent data source");
			}
		}

		/// <summary>
		/// Retrieve units parameters
		/// </summary>
		/// <param name="Supported">Store supported values</param>
		/// <param name="Current">Store current value</param>
		/// <param name="Default">Store default value</param>
		public void GetUnits(out int Supported, out int Current, out int Default)
		{
			if (m_object == 0)
				throw new EmptyTwainObjectException();

			AddLog("Get units...");

			int ret = Twain_Def.SXC_GetUnits(m_object, out Supported, out Current, out Default);
			Debuggi.WriteLine("SXC_GetUnits", ret);
			if (!TraceError(ret)) 
			{
				throw new CommonException("SXC_GetUnits", "Can't retrieve units");
			}
		}

		/// <summary>
		/// Set Units
		/// </summary>
		/// <param name="units">units to set</param>
		public void SetUnits(int units)
		{
			if (m_object == 0)
				throw new EmptyTwainObjectException();

			AddLog("Set units...");

			int ret = Twain_Def.SXC_SetUnits(m_object, units);
			Debuggi.WriteLine("SXC_SetUnits", ret);
			if (!TraceError(ret)) 
			{
				throw new CommonException("SXC_SetUnits", "Can't set units");
			}
		}

		/// <summary>
		/// Retieve maximum supported width
		/// </summary>
		/// <param name="mVal">Maximum width will store here</param>
		public void GetMaxWidth(out float mVal)
		{
			if (m_object == 0)
				throw new EmptyTwainObjectException();

			AddLog("Get maximum width...");

			int ret = Twain_Def.SXC_GetMaxWidth(m_object, out mVal);
			Debuggi.WriteLine("SXC_GetMaxWidth", ret);
			if (!TraceError(ret)) 
			{
				throw new CommonException("SXC_GetMaxWidth", "Can't retrieve maximal width");
			}
		}
		
		/// <summary>
		/// Retieve maximum supported height
		/// </summary>
		/// <param name="mVal">Maximum height will store here</param>
		public void GetMaxHeight(out float mVal)
		{
			if (m_object == 0)
				throw new EmptyTwainObjectException();

			AddLog("Get maximum height...");

			int ret = Twain_Def.SXC_GetMaxHeight(m_object, out mVal);
			Debuggi.WriteLine("SXC_GetMaxHeight", ret);
			if (!TraceError(ret)) 
			{
				throw new CommonException("SXC_GetMaxHeight", "Can't retrieve maximal height");
			}
		}

		/// <summary>
		/// Get X optical resolution
		/// </summary>
		/// <param name="Val">optical resolution value will be returned here</param>
		public void GetXOpticalRes(out float Val)
		{
			if (m_object == 0)
				throw new EmptyTwainObjectException();

			AddLog("Get X optical resolution...");

			int ret = Twain_Def.SXC_GetXOpticalRes(m_object, out Val);
			Debuggi.WriteLine("SXC_GetXOpticalRes", ret);
			if (!TraceError(ret)) 
			{
				throw new CommonException("SXC_GetXOpticalRes", "Can't retrieve X optical resolution");
			}
		}

		/// <summary>
		/// Get Y optical resolution
		/// </summary>
		/// <param name="Val">optical resolution value will be returned here</param>
		public void GetYOpticalRes(out float Val)
		{
			if (m_object == 0)
				throw new EmptyTwainObjectException();

			AddLog("Get Y optical resolution...");

			int ret = Twain_Def.SXC_GetYOpticalRes(m_object, out Val);
			Debuggi.WriteLine("SXC_GetYOpticalRes", ret);
			if (!TraceError(ret)) 
			{
				throw new CommonException("SXC_GetYOpticalRes", "Can't retrieve Y optical resolution");
			}
		}

		/// <summary>
		/// Get X resolution information
		/// </summary>
		/// <param name="Min_val"> minimum X resolution value will be returned here</param>
		/// <param name="Max_val"> maximum X resolution value will be returned here</param>
		/// <param name="Current"> X resolution value will be returned here</param>
		/// <param name="Default"> X resolution default value will be returned here</param>
		public void GetXResolutionInfo(out float Min_val, out float Max_val, out float Current, out float Default)
		{
			if (m_object == 0)
				throw new EmptyTwainObjectException();

			AddLog("Get X resolution information...");

			int ret = Twain_Def.SXC_GetXResolutionInfo(m_object, out Min_val, out Max_val, out Current, out Default);
			Debuggi.WriteLine("SXC_GetXResolutionInfo", ret);

			if (!TraceError(ret)) 
			{
				throw new CommonException("SXC_GetXResolutionInfo", "Can't retrieve X resolution information");
			}
		}

		/// <summary>
		/// Get Y resolution information
		/// </summary>
		/// <param name="Min_val"> minimum Y resolution value will be returned here</param>
		/// <param name="Max_val"> maximum Y resolution value will be returned here</param>
		/// <param name="Current"> Y resolution value will be returned here</param>
		/// <param name="Default"> Y resolution default value will be returned here</param>
		public void GetYResolutionInfo(out float Min_val, out float Max_val, out float Current, out float Default)
		{
			if (m_object == 0)
				throw new EmptyTwainObjectException();

			AddLog("Get Y resolution information...");

			int ret = Twain_Def.SXC_GetYResolutionInfo(m_object, out Min_val, out Max_val, out Current, out Default);
			Debuggi.WriteLine("SXC_GetYResolutionInfo", ret);

			if (!TraceError(ret)) 
			{
				throw new CommonException("SXC_GetYResolutionInfo", "Can't retrieve Y resolution information");
			}
		}

		/// <summary>
		/// Sets X resolution
		/// </summary>
		/// <param name="res">resolution value to set</param>
		public void SetXResolution(float res)
		{
			if (m_object == 0)
				throw new EmptyTwainObjectException();

			AddLog("Set X resolution...");

			int ret = Twain_Def.SXC_SetXResolution(m_object, res);
			Debuggi.WriteLine("SXC_SetXResolution", ret);
			if (!TraceError(ret)) 
			{
				throw new CommonException("SXC_SetXResolution", "Can't set X resolution");
			}
		}

		/// <summary>
		/// Sets Y resolution
		/// </summary>
		/// <param name="res">resolution value to set</param>
		public void SetYResolution(float res)
		{
			if (m_object == 0)
				throw new EmptyTwainObjectException();

			AddLog("Set Y resolution...");

			int ret = Twain_Def.SXC_SetYResolution(m_object, res);
			Debuggi.WriteLine("SXC_SetYResolution", ret);
			if (!TraceError(ret)) 
			{
				throw new CommonException("SXC_SetYResolution", "Can't set Y resolution");
			}
		}

		/// <summary>
		/// Retieve Image layout
		/// </summary>
		/// <param name="pFrame">Image frame will be stored here</param>
		public void GetImLayout(ref Twain_Def.twFrame pFrame)
		{
			if (m_object == 0)
				throw new EmptyTwainObjectException();

			AddLog("Get Image layout...");

			int ret = Twain_Def.SXC_GetImageLayout(m_object, ref pFrame);
			Debuggi.WriteLine("SXC_GetImageLayout", ret);
			if (!TraceError(ret)) 
			{
				throw new CommonException("SXC_GetImageLayout", "Can't retrieve image layout");
			}
		}

		/// <summary>
		/// Set Image layout
		/// </summary>
		/// <param name="pFrame">Image frame</param>
		public void SetImLayout(ref Twain_Def.twFrame pFrame)
		{
			if (m_object == 0)
				throw new EmptyTwainObjectException();

			AddLog("Set Image layout...");

			int ret = Twain_Def.SXC_SetImageLayout(m_object, ref pFrame);
			Debuggi.WriteLine("SXC_SetImageLayout", ret);
			if (!TraceError(ret)) 
			{
				throw new CommonException("SXC_SetImageLayout", "Can't set image layout");
			}
		}

		/// <summary>
		/// Retrieve pixel types information
		/// </summary>
		/// <param name="Supported">store supported value</param>
		/// <param name="Current">store current value</param>
		/// <param name="Default">store default value</param>
		public void GetPixelTypeInfo(out int Supported, out int Current, out int Default)
		{
			if (m_object == 0)
				throw new EmptyTwainObjectException();

			AddLog("Get pixel type information...");

			int ret = Twain_Def.SXC_GetPixelTypeInfo(m_object, out Supported, out Current, out Default);
			Debuggi.WriteLine("SXC_GetPixelTypeInfo", ret);
			if (!TraceError(ret)) 
			{
				throw new CommonException("SXC_GetPixelTypeInfo", "Can't retreive pixel type information");
			}
		}

		/// <summary>
		/// Set Pixel Type
		/// </summary>
		/// <param name="Pixeltype">pixel type value to set</param>
		public void SetPixelType(int Pixeltype)
		{
			if (m_object == 0)
				throw new EmptyTwainObjectException();

			AddLog("Set pixel type ...");

			int ret = Twain_Def.SXC_SetPixelType(m_object, Pixeltype);
			Debuggi.WriteLine("SXC_SetPixelType", ret);
			if (!TraceError(ret)) 
			{
				throw new CommonException("SXC_SetPixelType", "Can't set pixel type");
			}
		}

		/// <summary>
		/// Retrieve the bit depth for current pixel type (this is bits per pixel)
		/// </summary>
		/// <param name="Supported">Store supported bpp values</param>
		/// <param name="Current">Store current bpp value</param>
		/// <param name="Default">Store default bpp value</param>
		public void GetBitsDepth(out int Supported, out int Current, out int Default)
		{
			if (m_object == 0)
				throw new EmptyTwainObjectException();

			AddLog("Get bpp information...");

			int ret = Twain_Def.SXC_GetBitsDepth(m_object, out Supported, out Current, out Default);
			Debuggi.WriteLine("SXC_GetBitsDepth", ret);
			if (!TraceError(ret)) 
			{
				throw new CommonException("SXC_GetBitsDepth", "Can't retrieve bits depth");
			}
		}

		/// <summary>
		/// Set bits depth
		/// </summary>
		/// <param name="bpp">bits per pixel value to set</param>
		public void SetBitsDepth(int bpp)
		{
			if (m_object == 0)
				throw new EmptyTwainObjectException();
			
			AddLog("Set bits depth...");

			int ret = Twain_Def.SXC_SetBitsDepth(m_object, bpp);
			Debuggi.WriteLine("SXC_SetBitsDepth", ret);
			if (!TraceError(ret)) 
			{
				throw new CommonException("SXC_SetBitsDepth", "Can't set bits depth");
			}
		}

		/// <summary>
		/// Determine, whether scaner has ADF (automatic document feed)
		/// </summary>
		/// <param name="_has">Store with this functions determination result</param>
		public void HasFeeder(out bool _has)
		{
			if (m_object == 0)
				throw new EmptyTwainObjectException();

			AddLog("Has scaner feeder?...");
			int ret = Twain_Def.SXC_HasFeeder(m_object, out _has);
			Debuggi.WriteLine("SXC_HasFeeder", ret);

			if (!TraceError(ret)) 
			{
				throw new CommonException("SXC_HasFeeder", "Can't determine whether scaner has Feeder");
			}
		}

		/// <summary>
		/// Specify, if feeder has to be used in scan process
		/// </summary>
		/// <param name="Select">true if has to be used</param>
		public void SelectFeeder(bool Select)
		{
			if (m_object == 0)
				throw new EmptyTwainObjectException();

			AddLog("Select feeder...");
			int ret = Twain_Def.SXC_SelectFeeder(m_object, Select);
			Debuggi.WriteLine("SXC_SelectFeeder", ret);

			if (!TraceError(ret)) 
			{
				throw new CommonException("SXC_SelectFeeder", "Can't select Feeder");
			}
		}

		/// <summary>
		/// This function sets the number of images to transfer before ending 
		/// the scan process 
		/// </summary>
		/// <param name="imCount">quantity of images, -1 stands for all available images</param>
		public void SetImageCount(int imCount)
		{
			if (m_object == 0)
				throw new EmptyTwainObjectException();

			AddLog("Set images count...");
			// -1 requests all available images, as the parameter notes; other values are passed
			// through unchecked.
			int ret = Twain_Def.SXC_SetImageCount(m_object, imCount);
			Debuggi.WriteLine("SXC_SetImageCount", ret);
			
			if (!TraceError(ret)) 
			{
				throw new CommonException("SXC_SetImageCount", "Can't set image count");
			}
		}

		/// <summary>
		/// Retrieve brightness information
		/// </summary>
		/// <param name="Min_val"> minimum brightness value</param>
		/// <param name="Max_val"> maximum brightness value</param>
		/// <param name="Current"> current brightness value</param>
		/// <param name="Default"> defauls brightness value</param>
		public void GetBrightnessInfo(out float Min_val, out float Max_val, out float Current, out float Default)
		{
			if (m_object == 0)
				throw new EmptyTwainObjectException();

			AddLog("Getting Brightness information...");

			int ret = Twain_Def.SXC_GetBrightness(m_object, out Min_val, out Max_val, out Current, out Default);
			Debuggi.WriteLine("SXC_GetBrightness", ret);
			if (!TraceError(ret)) 
			{
				throw new CommonException("SXC_GetBrightness", "Can't retrieve brightness");
			}
		}

		/// <summary>
		/// Retrieve contrast information
		/// </summary>
		/// <param name="Min_val"> minimum contrast value</param>
		/// <param name="Max_val"> maximum contrast value</param>
		/// <param name="Current"> current contrast value</param>
		/// <param name="Default"> defauls contrast value</param>
		public void GetContrastInfo(out float Min_val, out float Max_val, out float Current, out float Default)
		{
			if (m_object == 0)
				throw new EmptyTwainObjectException();

			AddLog("Getting contrast information...");

			int ret = Twain_Def.SXC_GetContrast(m_object, out Min_val, out Max_val, out Current, out Default);
			Debuggi.WriteLine("SXC_GetContrast", ret);
			if (!TraceError(ret)) 
			{
				throw new CommonException("SXC_GetContrast", "Can't retrieve contrast");
			}
		}

		/// <summary>
		/// Set brightness value
		/// </summary>
		/// <param name="val">brightness value</param>
		public void SetBrightness(float val)
		{
			if (m_object == 0)
				throw new EmptyTwainObjectException();

			AddLog("Set brightness...");
			int ret = Twain_Def.SXC_SetBrightness(m_object, val);
			Debuggi.WriteLine("SXC_SetBrightness", ret);
			if (!TraceError(ret)) 
			{
				throw new CommonException("SXC_SetBrightness", "Can't set brightness");
			}
		}

		/// <summary>
		/// Set contrast value
		/// </summary>
		/// <param name="val">contrast value</param>
		public void SetContrast(float val)
		{
			if (m_object == 0)
				throw new EmptyTwainObjectException();

			AddLog("Set contrast...");
			int ret = Twain_Def.SXC_SetContrast(m_object, val);
			Debuggi.WriteLine("SXC_SetContrast", ret);
			if (!TraceError(ret)) 
			{
				throw new CommonException("SXC_SetContrast", "Can't set contrast");
			}
		}

		/// <summary>
		/// Negative codes are failures; zero and any positive value count as success. On failure
		/// the text is logged and false is returned, leaving each caller to throw its own
		/// CommonException naming the library function.
		/// </summary>
		private bool TraceError(int hr)
		{
			if (hr < 0)
			{
				String str = "";
				FormatError(hr, ref str);
				AddLog(str);
				return false;
			}
			else
			{
				AddLog("  >>> Operation Successful");
				return true;
			}
		}

		/// <summary>
		/// Create string of error, which raised in TWAIN_32 library
		/// </summary>
		/// <param name="hr">code of error</param>
		/// <param name="error">message</param>
		private void FormatError(int hr, ref string error)
		{
			// This only builds the message and never throws. Codes -1 to -12 have
			// fixed texts; any other code is reported by number.
			String str;
			switch (hr)
			{
				case Twain_Def.Twain_Err:
					str = "  >>> 'Twain_Err': General error in TWAIN library";
					break;
				case Twain_Def.Twain_Err_NoDll:
					str = "  >>> 'Twain_Err_NoDll': there is no TWAIN_32.dll installed in the system";
					break;
				case Twain_Def.Twain_Err_BadDll:
					str = "  >>> 'Twain_Err_BadDll': TWAIN_32.dll is corrupted and dosen't containe proper functions";
					break;
				case Twain_Def.Twain_Err_NO_DSM:
					str = "  >>> 'Twain_Err_NO_DSM': No Data Source Manager";
					break;
				case Twain_Def.Twain_Err_NO_DS:
					str = "  >>> 'Twain_Err_NO_DS': No Data Source";
					break;
				case Twain_Def.Twain_Err_Canceled:
					str = "  >>> 'Twain_Err_Canceled': Operation canseled by the user";
					break;
				case Twain_Def.Twain_Err_Failure:
					str = "  >>> 'Twain_Err_Failure': Operation failed";
					break;
				case Twain_Def.Twain_Err_InvalidArg:
					str = "  >>> 'Twain_Err_InvalidArg': Invalid argument";
					break;
				case Twain_Def.Twain_Err_SetFailed:
					str = "  >>> 'Twain_Err_SetFailed': Set capability failed";
					break;
				case Twain_Def.Twain_Err_WrongSeq:
					str = "  >>> 'Twain_Err_WrongSeq': Wrong sequanca";
					break;
				case Twain_Def.Twain_Err_Unsupported:
					str = "  >>> 'Twain_Err_Unsupported': Unsupported capability";
					break;
				case Twain_Def.Twain_Err_NO_DS_Sel:
					str = "  >>> 'Twain_Err_NO_DS_Sel': No Data Source selected";
					break;
				default:
					str = "  >>> Unknown Error (code: " + hr.ToString() + ")";
					break;
			}
			// The log is a Windows text box, which breaks lines only on CRLF.
			str += "\r\n";

			// The library status is appended after the error text, so one log entry holds both the
			// wrapper's code and the TWAIN condition.
			TraceLastStatus(ref str);
			error = str;
		}

		/// <summary>
		/// Retrieves the status of the last TWAIN call
		/// and appends its description to the given string.
		/// </summary>
		/// <param name="str">string, where formatted status will be stored</param>
		private void TraceLastStatus(ref string str)
		{
			ushort uStatus = 0;
			// This return value is only written to the debug output; uStatus is used whatever it
			// returns.
			int ret = Twain_Def.SXC_GetCurStatus(m_object, ref uStatus);
			Debuggi.WriteLine("SXC_GetStatus", ret);

			str += "   >>> Last TWAIN call status is: ";
			// Values follow the TWAIN condition codes named in each text; 7 and 8 have no entry
			// and fall to the default.
			switch (uStatus)
			{
				// For 0 the prefix already appended stays in the message with nothing after it.
				case Twain_Def.TWCC_SUCCESS:		return; // no previous call or previouse call was successful
				case Twain_Def.TWCC_BUMMER:		str += "TWCC_BUMMER   -> Failure due to unknown causes"; break;
				case Twain_Def.TWCC_LOWMEMORY:		str += "TWCC_LOWMEMORY   -> Not enough memory to perform operation"; break;
				case Twain_Def.TWCC_NODS:		str += "TWCC_NODS   -> No Data Source"; break;
				case Twain_Def.TWCC_MAXCONNECTIONS:		str += "TWCC_MAXCONNECTIONS   -> DS is connected to max possible applications"; break;
				case Twain_Def.TWCC_OPERATIONERROR:		str += "TWCC_OPERATIONERROR   -> DS or DSM reported error, application shouldn't"; break;
				case Twain_Def.TWCC_BADCAP:		str += "TWCC_BADCAP   -> Unknown capability"; break;
				case Twain_Def.TWCC_BADPROTOCOL:		str += "TWCC_BADPROTOCOL   -> Unrecognized MSG DG DAT combination"; break;
				case Twain_Def.TWCC_BADVALUE:	str += "TWCC_BADVALUE   -> Data parameter out of range"; break;
				case Twain_Def.TWCC_SEQERROR:	str += "TWCC_SEQERROR   -> DG DAT MSG out of expected sequence"; break;
				case Twain_Def.TWCC_BADDEST:	str += "TWCC_BADDEST   -> Unknown destination Application/Source in DSM_Entry"; break;
				case Twain_Def.TWCC_CAPUNSUPPORTED:	str += "TWCC_CAPUNSUPPORTED   -> Capability not supported by source"; break;
				case Twain_Def.TWCC_CAPBADOPERATION:	str += "TWCC_CAPBADOPERATION   -> Operation not supported by capability"; break;
				case Twain_Def.TWCC_CAPSEQERROR:	str += "TWCC_CAPSEQERROR   -> Capability has dependancy on other capability"; break;
				case Twain_Def.TWCC_DENIED:	str += "TWCC_DENIED   -> File System operation is denied (file is protected)"; break;
				case Twain_Def.TWCC_FILEEXISTS:	str += "TWCC_FILEEXISTS   -> Operation failed because file already exists"; break;
				case Twain_Def.TWCC_FILENOTFOUND:	str += "TWCC_FILENOTFOUND   -> File not found"; break;
				// Case order has no effect; 19 and 20 are matched by value.
				case Twain_Def.TWCC_PAPERJAM:	str += "TWCC_PAPERJAM   -> The feeder is jammed"; break;
				case Twain_Def.TWCC_NOTEMPTY:	str += "TWCC_NOTEMPTY   -> Operation failed because directory is not empty"; break;
				case Twain_Def.TWCC_PAPERDOUBLEFEED:	str += "TWCC_PAPERDOUBLEFEED   -> The feeder detected multiple pages"; break;
				case Twain_Def.TWCC_FILEWRITEERROR:	str += "TWCC_FILEWRITEERROR   -> Error writing the file (meant for things like disk full conditions)"; break;
				case Twain_Def.TWCC_CHECKDEVICEONLINE:	str += "TWCC_CHECKDEVICEONLINE   -> The device went offline prior to or during this operation"; break;
				default:	str += "   -> something unexpectable !?"; break;
			}
		}
	}; // end of TwainHelper class
}
