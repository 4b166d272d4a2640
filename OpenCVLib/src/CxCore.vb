Imports System.Runtime.InteropServices

Partial Public Module CxCore
    Public Sub cvConvert(ByVal src As IntPtr, ByVal dst As IntPtr)
        ' A scale of 1 and a shift of 0 leave the values unchanged, so src is only copied into
        ' dst's element type.
        cvConvertScale(src, dst, 1, 0)
    End Sub

    'CvScalar cvRGB( double r, double g CV_DEFAULT(0), double b CV_DEFAULT(0), double a CV_DEFAULT(0));
    Public Function CV_RGB(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer) As CvScalar
        ' OpenCV orders colour channels as blue, green, red, so r goes last of the three. The
        ' fourth channel is left at 0.
        Return New CvScalar(b, g, r, 0)
    End Function

    'void cvEllipseBox( CvArr* img, CvBox2D box, CvScalar color, int thickness CV_DEFAULT(1),
    '                   int line_type CV_DEFAULT(8), int shift CV_DEFAULT(0) );
    Public Sub cvEllipseBox(ByVal img As IntPtr, ByVal box As CvBox2D, ByVal color As CvScalar, _
                           ByVal thickness As Integer, ByVal line_type As Integer, _
                           ByVal shift As Integer)
        Dim axes As New CvSize
        ' Axes are half-lengths, taken crosswise from the box: a 40 by 20 box gives axes width 10
        ' and height 20, each rounded to an integer by cvRound.
        axes.width = cvRound(box.size.height / 2.0F)
        axes.height = cvRound(box.size.width / 2.0F)

        ' The box angle is already in the degrees cvEllipse expects. Start 0 and end 360 draw the
        ' whole outline.
        cvEllipse(img, cvPointFrom32f(box.center), axes, _
                  box.angle, 0, 360, _
                  color, thickness, line_type, shift)
    End Sub


    '///////////////////////// Data structures ///////////////


    ' Struct CvFont 
    <StructLayout(LayoutKind.Sequential, Pack:=4)> _
    Public Structure CvFont
        ''' <summary>
        ''' Field order, types and 4-byte packing must mirror the native struct, since reordering or
        ''' retyping a field shifts every later offset.
        ''' </summary>
        Dim font_face As Integer
        Dim ascii As IntPtr         ' const int** [256] font data for clear ascii characters (i.e. charcters with codes from 0 to 127 */
        Dim greek As IntPtr         ' const int**, font data for greek characters (if available) */
        Dim cyrillic As IntPtr      ' const int**, font data for cyrillic characters (if available) */
        Dim hscale As Single
        Dim vscale As Single
        Dim shear As Single        '/* slope coefficient: 0 - normal, >0 - italic */
        Dim thickness As Integer    '/* letters thickness */
        Dim dx As Single           '/* horizontal interval between letters */
        Dim line_type As Integer    '/* letters line type */
    End Structure

    ' Struct CvGraphScanner;
    <StructLayout(LayoutKind.Sequential, Pack:=4)> _
    Public Structure CvGraphScanner
        Dim vtx As IntPtr            '/* current vertex */
        Dim dst As IntPtr            '/* current dst vertex */
        Dim edge As IntPtr           '/* current edge */

        Dim graph As IntPtr           '/* the graph */
        Dim stack As IntPtr           '/* the graph vertex stack */
        Dim index As Integer          '/* the lower bound of certainly visited vertices */
        Dim mask As Integer           '/* event mask */
    End Structure

    ''' <summary>
    ''' The same layout rule applies here: fields must keep the native order and types.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=4)> _
    Public Structure CvTreeNodeIterator
        Dim node As IntPtr
        Dim level As Integer
        Dim max_level As Integer
    End Structure

    ' Struct CvNArrayIterator
    <StructLayout(LayoutKind.Sequential, Pack:=4)> _
    Public Structure CvNArrayIterator
        Dim count As Integer        '/* number of updates of notIndex */
        Dim dims As Integer         '/* size of iterated array (<=CV_MAX_DIM) */
        Dim size As CvSize          '/* common size of arrays (except for the last dimension) */
        '/* pointers to the array slices */
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Dim ptr() As IntPtr
        '/* for internal use */
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=32)> Dim stack() As Integer
        '/* pointers to the headers of corresponding arrays */
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Dim hdr() As IntPtr

        ''' <summary>
        ''' Array fields start as Nothing in a new structure. ReDim n makes n+1 elements, giving 10,
        ''' 32 and 10 to match each SizeConst, so call this before passing the structure to native
        ''' code.
        ''' </summary>
        Public Sub Initialize()
            ReDim ptr(9)
            ReDim stack(31)
            ReDim hdr(9)
        End Sub
    End Structure

    '/** scales and shifts array elements */
    '   CVAPI(void)  cvConvertScale( const CvArr* src, CvArr* dst,
    '                                   double scale CV_DEFAULT(1), double shift CV_DEFAULT(0) );
    <DllImport(CXCORE, EntryPoint:="cvConvertScale", CharSet:=CharSet.Ansi, CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub cvConvertScale(ByVal src As IntPtr, ByVal dst As IntPtr, _
                              ByVal scale As Double, ByVal shift As Double)
    End Sub

    ' Draws simple or thick elliptic arc or fills ellipse sector.
    ' The arc is clipped by ROI rectangle.A piecewise-linear
    '   approximation is used for antialiased arcs and thick arcs.All the angles are given in degrees.
    '  CVAPI(void) cvEllipse(CvArr * img, CvPoint center, CvSize axes, double angle,
    '    double start_angle, double end_angle, CvScalar color, int thickness CV_DEFAULT((int)1),
    '   int line_type CV_DEFAULT(8), int shift CV_DEFAULT(0))
    <DllImport(CXCORE, EntryPoint:="cvEllipse", CharSet:=CharSet.Ansi, CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub cvEllipse(ByVal img As IntPtr, ByVal center As CvPoint, _
                                  ByVal axes As CvSize, ByVal angle As Double, _
                                  ByVal start_angle As Double, ByVal end_angle As Double, _
                                  ByVal color As CvScalar, ByVal thickness As Integer, _
                                  ByVal line_type As Integer, ByVal shift As Integer)
    End Sub

End Module
