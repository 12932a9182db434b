Imports DirectShowLib

''' <summary>
''' The camera chosen in frmSelect and the DirectShow graph that shows its preview.
''' </summary>
Module ds

    ''' <summary>The index of the chosen video input device; below 0 until one is chosen.</summary>
    Public camera_num As Integer = -1

    Public comGraph As IFilterGraph2

    ''' <summary>Builds the capture graph for device camera_num and renders its preview stream.</summary>
    Public Sub SetupGraph()
        Dim device As DsDevice = DsDevice.GetDevicesOfCat(FilterCategory.VideoInputDevice)(camera_num)
        Dim source As IBaseFilter = Nothing

        comGraph = CType(New FilterGraph(), IFilterGraph2)
        Dim capGraph As ICaptureGraphBuilder2 = CType(New CaptureGraphBuilder2(), ICaptureGraphBuilder2)
        capGraph.SetFiltergraph(comGraph)
        comGraph.AddSourceFilterForMoniker(device.Mon, Nothing, device.Name, source)
        capGraph.RenderStream(PinCategory.Preview, MediaType.Video, source, Nothing, Nothing)
    End Sub

    ''' <summary>Puts the graph's video window into the window with this handle.</summary>
    Public Sub SetupVideoWindow(ByVal handle As IntPtr)
        Dim videoWindow As IVideoWindow = CType(comGraph, IVideoWindow)
        videoWindow.put_Owner(handle)
        videoWindow.put_WindowStyle(WindowStyle.Child)
        videoWindow.SetWindowPosition(0, 0, 640, 480)
        videoWindow.put_Visible(OABool.True)
    End Sub

End Module
