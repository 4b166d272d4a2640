/*
 * Declares the COM-imported interfaces through which managed code drives a video capture control
 * and hears back from it. _ezVidCap carries the commands: property dialogs that report success as
 * bool, capture-file allocation and saving, single-frame and streamed capture with end and abort,
 * and driver enumeration. __ezVidCap is a dispatch-only outgoing interface whose seven members are
 * implemented by __ezVidCap_SinkHelper, which forwards each call to its matching delegate field
 * only when that field is non-null. ICapCallBack lists callback procedures that take handles and
 * header values as 32-bit ints. None of these methods has a managed body; the runtime routes every
 * call to the COM object.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

namespace vbVidCap
{
	#region _ezVidCap

	/// <summary>
	/// Summary for the ICapCallBack interface to implement
	/// </summary>	
	[Guid("a723f6e4-a3f6-11d2-905c-008029e9b3a6")]
	[TypeLibType(4288)]
[ComImport()]
	public interface ICapCallBack
	{
	
		/// <summary>
		/// Takes a window handle, a message code and a third value passed as int under the name
		/// LPCSTR, and hands an int result back to the caller; COM binds these by position and
		/// DispId, so reordering or retyping parameters breaks the call.
		/// </summary>
		[DispId(1610809344)]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
int StatusProc([In] int hWnd, [In] int iMsg, [In] int LPCSTR);
    
		/// <summary>
		/// Same three-int shape as StatusProc, but under its own DispId, so the two cannot be
		/// swapped by renaming alone.
		/// </summary>
		[DispId(1610809345)]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
int ErrorProc([In] int hWnd, [In] int iMsg, [In] int LPCSTR);
    
		/// <summary>
		/// Takes only the window handle.
		/// </summary>
		[DispId(1610809346)]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
int YieldProc([In] int hWnd);
    
		/// <summary>
		/// The header arrives as a plain int with no marshalling; FrameCallback on __ezVidCap
		/// carries a parameter of the same name and type.
		/// </summary>
		[DispId(1610809347)]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
int FrameProc([In] int hWnd, [In] int lpVHdr);
    
		/// <summary>
		/// Same shape as FrameProc under its own DispId.
		/// </summary>
		[DispId(1610809348)]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
int VideoStreamProc([In] int hWnd, [In] int lpVHdr);
    
		/// <summary>
		/// Same shape as VideoStreamProc, but for a wave header.
		/// </summary>
		[DispId(1610809349)]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
int WaveStreamProc([In] int hWnd, [In] int lpWaveHdr);
    
		/// <summary>
		/// Unlike the other members of this interface, it takes no arguments and returns nothing.
		/// </summary>
		[DispId(1610809350)]
[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
void CapControlProc();
	}

	/// <summary>
	/// Summary for the __ezVidCap interface to implement
	/// </summary>	
	[Guid("a723f6ec-a3f6-11d2-905c-008029e9b3a6")]
	[TypeLibType(4240)]
	[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
[ComImport()]
	public interface __ezVidCap
	{
	
		/// <summary>
		/// Because the interface is IDispatch-only, the control reaches this method through Invoke
		/// by DispId 1, so the DispId, not the method name, must match the control's event
		/// numbering. The sink helper passes StatCode and the BSTR-marshalled StatString unchanged
		/// to m_StatusMessageDelegate, or drops the call if no delegate is set.
		/// </summary>
		[DispId(1)]
[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig, MethodCodeType = MethodCodeType.Runtime)]
void StatusMessage([In] int StatCode, [In, 
			MarshalAs(UnmanagedType.BStr)] string StatString);
    
		/// <summary>
		/// DispId 2; routed by the sink helper to m_ErrorMessageDelegate with the code and BSTR
		/// text unchanged, and ignored when that delegate is null.
		/// </summary>
		[DispId(2)]
[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig, MethodCodeType = MethodCodeType.Runtime)]
void ErrorMessage([In] int ErrCode, [In, 
			MarshalAs(UnmanagedType.BStr)] string ErrString);
    
		/// <summary>
		/// DispId 3; carries no data, so a handler learns only that the event fired.
		/// </summary>
		[DispId(3)]
[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig, MethodCodeType = MethodCodeType.Runtime)]
void CaptureYield();
    
		/// <summary>
		/// DispId 4; the header value is passed through to m_FrameCallbackDelegate as the same int.
		/// </summary>
		[DispId(4)]
[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig, MethodCodeType = MethodCodeType.Runtime)]
void FrameCallback([In] int lpVHdr);
    
		/// <summary>
		/// DispId 5; forwarded to m_VideoStreamCallbackDelegate with the int unchanged.
		/// </summary>
		[DispId(5)]
[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig, MethodCodeType = MethodCodeType.Runtime)]
void VideoStreamCallback([In] int lpVHdr);
    
		/// <summary>
		/// DispId 6; forwarded to m_WaveStreamCallbackDelegate with the int unchanged.
		/// </summary>
		[DispId(6)]
[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig, MethodCodeType = MethodCodeType.Runtime)]
void WaveStreamCallback([In] int lpWHdr);
    
		/// <summary>
		/// DispId 7, the last event; like CaptureYield it carries no arguments.
		/// </summary>
		[DispId(7)]
[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig, MethodCodeType = MethodCodeType.Runtime)]
void PreRollComplete();
	}

	/// <summary>
	/// Summary for the _ezVidCap interface to implement
	/// </summary>	
	[Guid("a723f6e6-a3f6-11d2-905c-008029e9b3a6")]
	[TypeLibType(4304)]
[ComImport()]
public interface _ezVidCap
{


    /// <summary>
    /// Bound by the negative DispId -552 rather than by a positive number like the other members,
    /// so the ID must stay exactly as declared for the control to answer the call.
    /// </summary>
    [DispId(-552)]
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
void About();
    
		/// <summary> 
		/// Summary for ShowDlgAudioFormat
		/// </summary>
	[DispId(1610809382)]
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
bool ShowDlgAudioFormat();
    
		/// <summary> 
		/// Summary for ShowDlgCompressionOptions
		/// </summary>
	[DispId(1610809383)]
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
bool ShowDlgCompressionOptions();
    
		/// <summary> 
		/// Summary for ShowDlgVideoDisplay
		/// </summary>
	[DispId(1610809384)]
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
bool ShowDlgVideoDisplay();
    
		/// <summary> 
		/// Summary for ShowDlgVideoFormat
		/// </summary>
	[DispId(1610809385)]
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
bool ShowDlgVideoFormat();
    
		/// <summary> 
		/// Summary for ShowDlgVideoSource
		/// </summary>
	[DispId(1610809386)]
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
bool ShowDlgVideoSource();
    
		/// <summary> 
		/// Summary for DiskSpace
		/// </summary>
	[DispId(1610809387)]
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
int DiskSpace();
    
		/// <summary> 
		/// Summary for AllocCapFile
		/// </summary>
		/// <param name="bytes"></param>
	[DispId(1610809388)]
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
bool AllocCapFile([In] int bytes);
    
		/// <summary> 
		/// Summary for SaveAs
		/// </summary>
		/// <param name="FileName"></param>
	[DispId(1610809389)]
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
bool SaveAs([In, MarshalAs(UnmanagedType.BStr)] string FileName);
    
		/// <summary> 
		/// Summary for LoadPalette
		/// </summary>
		/// <param name="palFile"></param>
	[DispId(1610809390)]
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
bool LoadPalette([In, MarshalAs(UnmanagedType.BStr)] string palFile);
    
		/// <summary> 
		/// Summary for SavePalette
		/// </summary>
		/// <param name="palFile"></param>
	[DispId(1610809391)]
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
bool SavePalette([In, MarshalAs(UnmanagedType.BStr)] string palFile);
    
		/// <summary> 
		/// Summary for SaveDIB
		/// </summary>
		/// <param name="FileName"></param>
	[DispId(1610809392)]
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
bool SaveDIB([In, MarshalAs(UnmanagedType.BStr)] string FileName);
    
		/// <summary> 
		/// Summary for EditCopy
		/// </summary>
	[DispId(1610809393)]
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
bool EditCopy();
    
		/// <summary> 
		/// Summary for CapSingleFrame
		/// </summary>
	[DispId(1610809394)]
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
bool CapSingleFrame();
    
		/// <summary> 
		/// Summary for CaptureVideo
		/// </summary>
	[DispId(1610809395)]
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
bool CaptureVideo();
    
		/// <summary> 
		/// Summary for StreamNoFile
		/// </summary>
	[DispId(1610809396)]
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
bool StreamNoFile();
    
		/// <summary> 
		/// Summary for CaptureEnd
		/// </summary>
	[DispId(1610809397)]
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
bool CaptureEnd();
    
		/// <summary> 
		/// Summary for CaptureAbort
		/// </summary>
	[DispId(1610809398)]
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
bool CaptureAbort();
    
		/// <summary> 
		/// Summary for PreciseCaptureStart
		/// </summary>
	[DispId(1610809399)]
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
void PreciseCaptureStart();
    
		/// <summary> 
		/// Summary for PreciseCaptureCancel
		/// </summary>
	[DispId(1610809400)]
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
void PreciseCaptureCancel();
    
		/// <summary> 
		/// Summary for PreciseCaptureEnd
		/// </summary>
	[DispId(1610809401)]
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
void PreciseCaptureEnd();
    
		/// <summary> 
		/// Summary for NumCapDevs
		/// </summary>
	[DispId(1610809402)]
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
int NumCapDevs();
    
		/// <summary> 
		/// Summary for GetDriverName
		/// </summary>
		/// <param name="Index"></param>
	[DispId(1610809403)]
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
[return: MarshalAs(UnmanagedType.BStr)]
	string GetDriverName([In]
 		int Index = -1);
    
		/// <summary> 
		/// Summary for GetDriverVersion
		/// </summary>
		/// <param name="Index"></param>
	[DispId(1610809404)]
	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
[return: MarshalAs(UnmanagedType.BStr)]
	string GetDriverVersion([In]
 		int Index = -1);
	}

	#endregion
}
