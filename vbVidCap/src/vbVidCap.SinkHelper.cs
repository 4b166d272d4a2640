namespace vbVidCap
{
	using System.Runtime.InteropServices;
	using Microsoft.Win32;

	#region __ezVidCap
	/// <summary>
	/// Summary for the __ezVidCap interface event Wrapper Class
	/// </summary>
	[ClassInterface(ClassInterfaceType.None)]
	[TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
	public sealed class __ezVidCap_SinkHelper : __ezVidCap
	{
		/// <summary> 
		/// Summary for Constructor
		/// </summary>
		internal __ezVidCap_SinkHelper()
		{
			// Every handler starts out null, so any event raised before a handler is attached is
			// dropped. m_dwCookie starts at 0 and holds whatever value is later stored in it.
			this.m_StatusMessageDelegate = null;
			this.m_ErrorMessageDelegate = null;
			this.m_CaptureYieldDelegate = null;
			this.m_FrameCallbackDelegate = null;
			this.m_VideoStreamCallbackDelegate = null;
			this.m_WaveStreamCallbackDelegate = null;
			this.m_PreRollCompleteDelegate = null;
			this.m_dwCookie = 0;
		}
		/// <summary> 
		/// Summary for StatusMessage
		/// </summary>
		/// <param name="StatCode"></param>
		/// <param name="StatString"></param>
		public void StatusMessage(int StatCode, string StatString)
		{
			// The null check keeps an event with no subscriber from throwing a
			// NullReferenceException. Such an exception would otherwise surface inside the COM
			// control that raised the event.
			if (m_StatusMessageDelegate != null)
			{
				m_StatusMessageDelegate(StatCode, StatString);
			}
		}

		/// <summary> 
		/// Summary for ErrorMessage
		/// </summary>
		/// <param name="ErrCode"></param>
		/// <param name="ErrString"></param>
		public void ErrorMessage(int ErrCode, string ErrString)
		{
			if (m_ErrorMessageDelegate != null)
			{
				m_ErrorMessageDelegate(ErrCode, ErrString);
			}
		}

		/// <summary> 
		/// Summary for CaptureYield
		/// </summary>
		public void CaptureYield()
		{
			if (m_CaptureYieldDelegate != null)
			{
				m_CaptureYieldDelegate();
			}
		}

		/// <summary> 
		/// Summary for FrameCallback
		/// </summary>
		/// <param name="lpVHdr"></param>
		public void FrameCallback(int lpVHdr)
		{
			if (m_FrameCallbackDelegate != null)
			{
				// lpVHdr arrives as a 32-bit int holding an address inside the control. It is
				// passed on unchanged, and the handler must treat it as a raw pointer, not as a
				// number.
				m_FrameCallbackDelegate(lpVHdr);
			}
		}

		/// <summary> 
		/// Summary for VideoStreamCallback
		/// </summary>
		/// <param name="lpVHdr"></param>
		public void VideoStreamCallback(int lpVHdr)
		{
			if (m_VideoStreamCallbackDelegate != null)
			{
				m_VideoStreamCallbackDelegate(lpVHdr);
			}
		}

		/// <summary> 
		/// Summary for WaveStreamCallback
		/// </summary>
		/// <param name="lpWHdr"></param>
		public void WaveStreamCallback(int lpWHdr)
		{
			if (m_WaveStreamCallbackDelegate != null)
			{
				// lpWHdr is a 32-bit address, just like lpVHdr. This method and the other six must
				// keep the names and signatures declared by __ezVidCap, because this class
				// implements that interface.
				m_WaveStreamCallbackDelegate(lpWHdr);
			}
		}

		/// <summary> 
		/// Summary for PreRollComplete
		/// </summary>
		public void PreRollComplete()
		{
			if (m_PreRollCompleteDelegate != null)
			{
				m_PreRollCompleteDelegate();
			}
		}

		//class variables
		/// <summary> 
		/// Summary for m_StatusMessageDelegate
		/// </summary>
		public __ezVidCap_StatusMessageEventHandler m_StatusMessageDelegate;
		/// <summary> 
		/// Summary for m_ErrorMessageDelegate
		/// </summary>
		public __ezVidCap_ErrorMessageEventHandler m_ErrorMessageDelegate;
		/// <summary> 
		/// Summary for m_CaptureYieldDelegate
		/// </summary>
		public __ezVidCap_CaptureYieldEventHandler m_CaptureYieldDelegate;
		/// <summary> 
		/// Summary for m_FrameCallbackDelegate
		/// </summary>
		public __ezVidCap_FrameCallbackEventHandler m_FrameCallbackDelegate;
		/// <summary> 
		/// Summary for m_VideoStreamCallbackDelegate
		/// </summary>
		public __ezVidCap_VideoStreamCallbackEventHandler m_VideoStreamCallbackDelegate;
		/// <summary> 
		/// Summary for m_WaveStreamCallbackDelegate
		/// </summary>
		public __ezVidCap_WaveStreamCallbackEventHandler m_WaveStreamCallbackDelegate;
		/// <summary> 
		/// Summary for m_PreRollCompleteDelegate
		/// </summary>
		public __ezVidCap_PreRollCompleteEventHandler m_PreRollCompleteDelegate;
		/// <summary> 
		/// Summary for m_dwCookie
		/// </summary>
		public int m_dwCookie;
		}
		#endregion
	}
