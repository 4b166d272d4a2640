/*
 * Wraps a native ActiveX video capture control so managed code can drive it through COM. The
 * runtime creates the native object from the class GUID and forwards each extern call to the
 * matching member of the listed interfaces. The members open settings dialogs, manage capture
 * files, palettes and frame images, start and stop capture, list capture drivers, and receive the
 * callback procedures. ComSourceInterfaces names the event interface that managed handlers sink.
 * ClassInterfaceType.None generates no class interface, so callers bind through the listed
 * interfaces.
 */
namespace vbVidCap
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// COM coclass for the capture control; every member is implemented natively and reached
    /// through the interfaces listed, so signatures and DispIds must stay in step with the type
    /// library or late-bound calls land on the wrong member.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FControl), Guid("A723F6E7-A3F6-11D2-905C-008029E9B3A6"), ComSourceInterfaces("vbVidCap.__ezVidCap\0\0"), ClassInterface(ClassInterfaceType.None)]
    public partial class ezVidCapClass : _ezVidCap, ezVidCap, __ezVidCap_Event, ICapCallBack
    {
        /// <summary>
        /// DispId -552 is the standard OLE dispatch id for an About box, so containers can find it
        /// without knowing this type.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(-552)]
        public virtual extern void About();
        /// <summary>
        /// Because PreserveSig is not set, a failing HRESULT from the native call surfaces as a
        /// COMException. A false return is an ordinary value passed back from the control.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030026)]
        public virtual extern bool ShowDlgAudioFormat();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030027)]
        public virtual extern bool ShowDlgCompressionOptions();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030028)]
        public virtual extern bool ShowDlgVideoDisplay();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030029)]
        public virtual extern bool ShowDlgVideoFormat();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003002a)]
        public virtual extern bool ShowDlgVideoSource();
        /// <summary>
        /// The result is a 32-bit signed int, so any amount the control reports must fit within
        /// int.MaxValue.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003002b)]
        public virtual extern int DiskSpace();
        /// <summary>
        /// The size travels as a 32-bit signed int, so a request above int.MaxValue bytes cannot be
        /// expressed through this member.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003002c)]
        public virtual extern bool AllocCapFile([In] int bytes);
        /// <summary>
        /// The path is marshaled as a BSTR for the duration of the call, and the interop layer
        /// frees that copy afterwards.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003002d)]
        public virtual extern bool SaveAs([In, MarshalAs(UnmanagedType.BStr)] string FileName);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003002e)]
        public virtual extern bool LoadPalette([In, MarshalAs(UnmanagedType.BStr)] string palFile);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003002f)]
        public virtual extern bool SavePalette([In, MarshalAs(UnmanagedType.BStr)] string palFile);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030030)]
        public virtual extern bool SaveDIB([In, MarshalAs(UnmanagedType.BStr)] string FileName);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030031)]
        public virtual extern bool EditCopy();
        /// <summary>
        /// Each capture member is a separate dispatch entry, so reordering these declarations
        /// leaves them bound to their own DispIds.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030032)]
        public virtual extern bool CapSingleFrame();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030033)]
        public virtual extern bool CaptureVideo();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030034)]
        public virtual extern bool StreamNoFile();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030035)]
        public virtual extern bool CaptureEnd();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030036)]
        public virtual extern bool CaptureAbort();
        /// <summary>
        /// These three members return void, so the caller gets no success flag from them, unlike
        /// the bool-returning capture members.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030037)]
        public virtual extern void PreciseCaptureStart();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030038)]
        public virtual extern void PreciseCaptureCancel();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030039)]
        public virtual extern void PreciseCaptureEnd();
        /// <summary>
        /// The count returned here is the natural bound when passing an Index to GetDriverName or
        /// GetDriverVersion.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003003a)]
        public virtual extern int NumCapDevs();
        /// <summary>
        /// Omitting Index passes -1. How the control interprets that value is decided natively. The
        /// returned BSTR is converted to a managed string by the interop layer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003003b)][return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetDriverName([In] int Index = -1);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003003c)][return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetDriverVersion([In] int Index = -1);
        /// <summary>
        /// Callback members carry handles and pointers as 32-bit ints, so they only round-trip
        /// correctly in a 32-bit process; widening them breaks the native layout.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int StatusProc([In] int hWnd, [In] int iMsg, [In] int LPCSTR);
        /// <summary>
        /// The callback members carry no DispId, so they are bound through ICapCallBack's slot
        /// order rather than through dispatch ids.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int ErrorProc([In] int hWnd, [In] int iMsg, [In] int LPCSTR);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int YieldProc([In] int hWnd);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int FrameProc([In] int hWnd, [In] int lpVHdr);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int VideoStreamProc([In] int hWnd, [In] int lpVHdr);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int WaveStreamProc([In] int hWnd, [In] int lpWaveHdr);
        /// <summary>
        /// This member takes no arguments and returns nothing, unlike the other callback
        /// procedures, which all return an int.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void CapControlProc();
    }
}
