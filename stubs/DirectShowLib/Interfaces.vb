' Stand-in for DirectShowLib's interfaces: only the members that the program calls.

Public Enum WindowStyle
    Child = &H40000000
End Enum

Public Enum OABool
    [False] = 0
    [True] = -1
End Enum

''' <summary>
''' DirectShowLib's IBaseFilter has the IPersist, IMediaFilter and filter methods such as EnumPins;
''' this stub's is empty, a bare marker.
''' </summary>
<ComImport(), Guid("56a86895-0ad4-11ce-b03a-0020af0ba770"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
Public Interface IBaseFilter
End Interface

<ComImport(), Guid("56a868a9-0ad4-11ce-b03a-0020af0ba770"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
Public Interface IGraphBuilder
    <PreserveSig()> Function AddFilter(ByVal filter As IBaseFilter, <MarshalAs(UnmanagedType.LPWStr)> ByVal name As String) As Integer
End Interface

''' <summary>
''' In DirectShow the IFilterGraph and IGraphBuilder methods come first, so
''' AddSourceFilterForMoniker sits in a later vtable slot than here.
''' </summary>
<ComImport(), Guid("36b73882-c2c8-11cf-8b46-00805f6cef60"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
Public Interface IFilterGraph2
    Inherits IGraphBuilder
    <PreserveSig()> Function AddSourceFilterForMoniker(<MarshalAs(UnmanagedType.IUnknown)> ByVal moniker As Object, <MarshalAs(UnmanagedType.IUnknown)> ByVal ctx As Object,
                                                       <MarshalAs(UnmanagedType.LPWStr)> ByVal name As String, <Out()> ByRef filter As IBaseFilter) As Integer
End Interface

<ComImport(), Guid("93e5a4e0-2d50-11d2-abfa-00a0c9c6e38d"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
Public Interface ICaptureGraphBuilder2
    <PreserveSig()> Function SetFiltergraph(ByVal graph As IGraphBuilder) As Integer
    <PreserveSig()> Function RenderStream(ByVal category As Guid, ByVal type As Guid, <MarshalAs(UnmanagedType.IUnknown)> ByVal source As Object,
                                          ByVal compressor As IBaseFilter, ByVal renderer As IBaseFilter) As Integer
End Interface

<ComImport(), Guid("56a868b1-0ad4-11ce-b03a-0020af0ba770"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
Public Interface IMediaControl
    <PreserveSig()> Function Run() As Integer
    <PreserveSig()> Function Pause() As Integer
    <PreserveSig()> Function [Stop]() As Integer
End Interface

<ComImport(), Guid("56a868b5-0ad4-11ce-b03a-0020af0ba770"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
Public Interface IBasicVideo
    <PreserveSig()> Function get_VideoWidth(<Out()> ByRef width As Integer) As Integer
    <PreserveSig()> Function get_VideoHeight(<Out()> ByRef height As Integer) As Integer
    <PreserveSig()> Function GetCurrentImage(ByRef bufferSize As Integer, ByVal image As IntPtr) As Integer
End Interface

<ComImport(), Guid("56a868b4-0ad4-11ce-b03a-0020af0ba770"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
Public Interface IVideoWindow
    <PreserveSig()> Function put_Owner(ByVal owner As IntPtr) As Integer
    <PreserveSig()> Function put_WindowStyle(ByVal style As WindowStyle) As Integer
    <PreserveSig()> Function put_Visible(ByVal visible As OABool) As Integer
    <PreserveSig()> Function SetWindowPosition(ByVal left As Integer, ByVal top As Integer, ByVal width As Integer, ByVal height As Integer) As Integer
End Interface
