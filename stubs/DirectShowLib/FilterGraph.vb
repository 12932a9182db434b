' Stand-in for DirectShow's filter graph, capture graph builder, camera source and video renderer.
' A source filter's frame is its device's picture; the video window shows it in its owner window.
Imports System.Drawing.Imaging
Imports System.Windows.Forms

''' <summary>Makes a FilterGraph a COM object to the run-time, as DirectShow's is.</summary>
<ComImport(), Guid("e436ebb3-524f-11ce-9f53-0020af0ba770")>
Public Class FilterGraphComObject
End Class

Public Class FilterGraph
    Inherits FilterGraphComObject

    Shared Sub New()
        ExtensibleClassFactory.RegisterObjectCreationCallback(AddressOf Create)
    End Sub

    Private Shared Function Create(ByVal outer As IntPtr) As IntPtr
        Return Marshal.GetIUnknownForObject(New Graph())
    End Function
End Class

Public Class CaptureGraphBuilder2
    Implements ICaptureGraphBuilder2

    Private graph As IGraphBuilder

    Public Function SetFiltergraph(ByVal graph As IGraphBuilder) As Integer Implements ICaptureGraphBuilder2.SetFiltergraph
        Me.graph = graph
        Return 0
    End Function

    ''' <summary>Puts a video renderer behind the source's preview stream.</summary>
    Public Function RenderStream(ByVal category As Guid, ByVal type As Guid, ByVal source As Object,
                                 ByVal compressor As IBaseFilter, ByVal renderer As IBaseFilter) As Integer Implements ICaptureGraphBuilder2.RenderStream
        ' DirectShow's RenderStream also renders other pin categories and media types; this stub
        ' returns E_FAIL for all but a video preview from its own source filter.
        If category <> PinCategory.Preview OrElse type <> MediaType.Video OrElse Not TypeOf source Is SourceFilter Then Return E_FAIL
        Return graph.AddFilter(New VideoRenderer(CType(source, SourceFilter)), "Video Renderer")
    End Function

    Friend Const E_FAIL As Integer = &H80004005
End Class

Friend Class SourceFilter
    Implements IBaseFilter

    Friend ReadOnly Picture As Bitmap

    Friend Sub New(ByVal picture As Bitmap)
        Me.Picture = picture
    End Sub
End Class

Friend Class VideoRenderer
    Implements IBaseFilter

    Friend ReadOnly Source As SourceFilter

    Friend Sub New(ByVal source As SourceFilter)
        Me.Source = source
    End Sub
End Class

Friend Class Graph
    Implements IFilterGraph2, IMediaControl, IBasicVideo, IVideoWindow

    Private frame As Bitmap
    Private stopped As Boolean = True
    Private visible As Boolean
    Private ReadOnly window As New PictureBox With {.SizeMode = PictureBoxSizeMode.StretchImage, .Visible = False}

    Private Function UpdateWindow() As Integer
        window.Image = frame
        window.Visible = visible AndAlso Not stopped AndAlso frame IsNot Nothing
        Return 0
    End Function

    Public Function AddSourceFilterForMoniker(ByVal moniker As Object, ByVal ctx As Object, ByVal name As String, ByRef filter As IBaseFilter) As Integer Implements IFilterGraph2.AddSourceFilterForMoniker
        ' DirectShow also adds the new source filter to the graph; this stub only builds it from
        ' the picture at the moniker's path.
        filter = New SourceFilter(New Bitmap(CStr(moniker)))
        Return 0
    End Function

    Public Function AddFilter(ByVal filter As IBaseFilter, ByVal name As String) As Integer Implements IGraphBuilder.AddFilter
        If TypeOf filter Is VideoRenderer Then frame = CType(filter, VideoRenderer).Source.Picture
        Return UpdateWindow()
    End Function

    Public Function Run() As Integer Implements IMediaControl.Run
        stopped = False
        Return UpdateWindow()
    End Function

    Public Function Pause() As Integer Implements IMediaControl.Pause
        stopped = False
        Return UpdateWindow()
    End Function

    Public Function [Stop]() As Integer Implements IMediaControl.Stop
        stopped = True
        Return UpdateWindow()
    End Function

    Public Function get_VideoWidth(ByRef width As Integer) As Integer Implements IBasicVideo.get_VideoWidth
        width = frame.Width
        Return 0
    End Function

    Public Function get_VideoHeight(ByRef height As Integer) As Integer Implements IBasicVideo.get_VideoHeight
        height = frame.Height
        Return 0
    End Function

    ''' <summary>
    ''' A packed DIB: BITMAPINFOHEADER, then 32-bit pixels (blue, green, red, 255), rows bottom-up. DirectShow
    ''' leaves the fourth byte unused; libgdiplus saves it as alpha, so it is 255 here.
    ''' </summary>
    Public Function GetCurrentImage(ByRef bufferSize As Integer, ByVal image As IntPtr) As Integer Implements IBasicVideo.GetCurrentImage
        Dim w As Integer = frame.Width, h As Integer = frame.Height
        If image = IntPtr.Zero Then
            bufferSize = 40 + w * h * 4
            Return 0
        End If
        If bufferSize < 40 + w * h * 4 Then Return &H8007000E ' E_OUTOFMEMORY
        Dim header() As Integer = {40, w, h, &H200001, 0, w * h * 4, 0, 0, 0, 0} ' planes 1, 32 bits, BI_RGB
        Marshal.Copy(header, 0, image, header.Length)
        Dim data As BitmapData = frame.LockBits(New Rectangle(0, 0, w, h), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)
        Dim row(w * 4 - 1) As Byte
        For y As Integer = 0 To h - 1
            Marshal.Copy(data.Scan0 + y * data.Stride, row, 0, row.Length)
            For x As Integer = 3 To row.Length - 1 Step 4
                row(x) = 255
            Next
            Marshal.Copy(row, 0, image + 40 + (h - 1 - y) * w * 4, row.Length)
        Next
        frame.UnlockBits(data)
        Return 0
    End Function

    Public Function put_Owner(ByVal owner As IntPtr) As Integer Implements IVideoWindow.put_Owner
        ' DirectShow accepts any window handle as owner; here the handle must belong to a Windows
        ' Forms control, since Control.FromHandle gives Nothing otherwise and the Add then throws.
        Control.FromHandle(owner).Controls.Add(window)
        Return 0
    End Function

    ''' <summary>The window is always a child of its owner here.</summary>
    Public Function put_WindowStyle(ByVal style As WindowStyle) As Integer Implements IVideoWindow.put_WindowStyle
        Return 0
    End Function

    Public Function put_Visible(ByVal visible As OABool) As Integer Implements IVideoWindow.put_Visible
        Me.visible = (visible = OABool.True)
        Return UpdateWindow()
    End Function

    Public Function SetWindowPosition(ByVal left As Integer, ByVal top As Integer, ByVal width As Integer, ByVal height As Integer) As Integer Implements IVideoWindow.SetWindowPosition
        window.SetBounds(left, top, width, height)
        Return 0
    End Function
End Class
