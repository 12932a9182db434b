' Stand-in for DirectShowLib's devices and GUIDs: there is no DirectShow and no camera here.
' The video input devices are the picture files in the folder that CAMERA_DIR names.

Public Class DsDevice
    Private ReadOnly _path As String

    Private Sub New(ByVal path As String)
        _path = path
    End Sub

    ''' <summary>The file's name without its extension.</summary>
    Public ReadOnly Property Name As String
        Get
            Return IO.Path.GetFileNameWithoutExtension(_path)
        End Get
    End Property

    ''' <summary>The device's moniker: here the path of its picture.</summary>
    Public ReadOnly Property Mon As Object
        Get
            Return _path
        End Get
    End Property

    ''' <summary>One device a picture file in CAMERA_DIR, sorted by name; none when it is unset.</summary>
    Public Shared Function GetDevicesOfCat(ByVal category As Guid) As DsDevice()
        Dim folder As String = Environment.GetEnvironmentVariable("CAMERA_DIR")
        If category <> FilterCategory.VideoInputDevice OrElse String.IsNullOrEmpty(folder) Then Return New DsDevice() {}
        Dim pictures As New List(Of String)
        For Each file As String In IO.Directory.GetFiles(folder)
            Select Case IO.Path.GetExtension(file).ToLowerInvariant()
                Case ".bmp", ".gif", ".jpg", ".jpeg", ".png"
                    pictures.Add(file)
            End Select
        Next
        pictures.Sort(StringComparer.Ordinal)
        Return pictures.ConvertAll(Function(p) New DsDevice(p)).ToArray()
    End Function
End Class

Public NotInheritable Class FilterCategory
    Public Shared ReadOnly VideoInputDevice As New Guid("860bb310-5d01-11d0-bd3b-00a0c911ce86")
End Class

Public NotInheritable Class PinCategory
    Public Shared ReadOnly Preview As New Guid("fb6c4282-0353-11d1-905f-0000c0cc16ba")
End Class

Public NotInheritable Class MediaType
    Public Shared ReadOnly Video As New Guid("73646976-0000-0010-8000-00aa00389b71")
End Class
