using System;
using System.Runtime.InteropServices;

namespace vbVidCap
{
	#region Related declarations
	#region Enumerators

	/// <summary>
	/// Summary for CANCEL_KEY
	/// </summary>
	[Guid("a723f6ea-a3f6-11d2-905c-008029e9b3a6")]
	public enum CANCEL_KEY
	{
		/// <summary>
		/// The values match the standard Windows virtual-key codes (Backspace 8, Tab 9, Enter 13,
		/// Escape 27, arrows 37 to 40), so each member maps one-to-one onto a key the control can
		/// treat as the cancel key. KEY_NONE (0) means no key.
		/// </summary>
		KEY_NONE = 0,
		KEY_BACK = 8,
		KEY_TAB = 9,
		KEY_RETURN = 13,
		KEY_SHIFT = 16,
		KEY_CONTROL = 17,
		KEY_PAUSE = 19,
		KEY_CAPITAL = 20,
		KEY_ESCAPE = 27,
		KEY_SPACE = 32,
		KEY_END = 35,
		KEY_HOME = 36,
		KEY_LEFT = 37,
		KEY_UP = 38,
		KEY_RIGHT = 39,
		KEY_DOWN = 40,
		KEY_INSERT = 45,
		KEY_DELETE = 46,
	}

	/// <summary>
	/// Summary for CAPSTREAMMASTER
	/// </summary>
	[Guid("a723f6eb-a3f6-11d2-905c-008029e9b3a6")]
	public enum CAPSTREAMMASTER
	{
		/// <summary>
		/// Only these two values cross COM. Renumbering them changes the meaning the control sees.
		/// </summary>
		CAP_AVSTREAMMASTER_AUDIO = 0,
		CAP_AVSTREAMMASTER_NONE = 1,
	}

	/// <summary>
	/// Summary for DRIVERINDEXES
	/// </summary>
	[Guid("a723f6e9-a3f6-11d2-905c-008029e9b3a6")]
	public enum DRIVERINDEXES
	{
		/// <summary>
		/// VFW_DEFAULT is 0 and VFW_INDEX_n equals n. The enum can therefore be cast directly to an
		/// integer driver index, from 0 to 9.
		/// </summary>
		VFW_DEFAULT = 0,
		VFW_INDEX_1 = 1,
		VFW_INDEX_2 = 2,
		VFW_INDEX_3 = 3,
		VFW_INDEX_4 = 4,
		VFW_INDEX_5 = 5,
		VFW_INDEX_6 = 6,
		VFW_INDEX_7 = 7,
		VFW_INDEX_8 = 8,
		VFW_INDEX_9 = 9,
	}

	/// <summary>
	/// Summary for VBCAPBORDERSTYLES
	/// </summary>
	[Guid("a723f6e8-a3f6-11d2-905c-008029e9b3a6")]
	public enum VBCAPBORDERSTYLES
	{
		/// <summary>
		/// SingleLine is listed before None, but only the numeric values matter to the control.
		/// </summary>
		SingleLine = 1,
		None = 0,
	}
	#endregion

	#region Delegates

	/// <summary>
	/// Summary for __ezVidCap_CaptureYieldEventHandler
	/// </summary>
	[ComVisible(false)]
	public delegate void __ezVidCap_CaptureYieldEventHandler();

	/// <summary>
	/// Summary for __ezVidCap_ErrorMessageEventHandler
	/// </summary>
	[ComVisible(false)]
	public delegate void __ezVidCap_ErrorMessageEventHandler([In] int ErrCode, [In, MarshalAs(UnmanagedType.BStr)] string ErrString);

	/// <summary>
	/// Summary for __ezVidCap_FrameCallbackEventHandler
	/// </summary>
	[ComVisible(false)]
	public delegate void __ezVidCap_FrameCallbackEventHandler([In] int lpVHdr);

	/// <summary>
	/// Summary for __ezVidCap_PreRollCompleteEventHandler
	/// </summary>
	[ComVisible(false)]
	public delegate void __ezVidCap_PreRollCompleteEventHandler();

	/// <summary>
	/// Summary for __ezVidCap_StatusMessageEventHandler
	/// </summary>
	[ComVisible(false)]
	public delegate void __ezVidCap_StatusMessageEventHandler([In] int StatCode, [In, MarshalAs(UnmanagedType.BStr)] string StatString);

	/// <summary>
	/// Summary for __ezVidCap_VideoStreamCallbackEventHandler
	/// </summary>
	[ComVisible(false)]
	public delegate void __ezVidCap_VideoStreamCallbackEventHandler([In] int lpVHdr);

	/// <summary>
	/// Summary for __ezVidCap_WaveStreamCallbackEventHandler
	/// </summary>
	[ComVisible(false)]
	public delegate void __ezVidCap_WaveStreamCallbackEventHandler([In] int lpWHdr);
	#endregion
	#endregion
}
