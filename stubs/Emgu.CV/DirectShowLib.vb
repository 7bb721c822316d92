' Stand-in for DirectShowLib's device enumeration (DsDevice, FilterCategory): the video input
' devices are the image files of the camera folder (see VideoCapture.vb), named by file name
' without extension, in the same order VideoCapture numbers them.
Namespace DirectShowLib
    Public NotInheritable Class FilterCategory
        Public Shared ReadOnly VideoInputDevice As New Guid("5f0c3a8e-6b1d-4e27-9c4a-1d2e3f405162")
    End Class

    Public Class DsDevice
        Private ReadOnly _name As String

        Private Sub New(name As String)
            _name = name
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property

        ''' <summary>The devices of a category; only video input devices exist here (none when the folder is empty).</summary>
        Public Shared Function GetDevicesOfCat(category As Guid) As DsDevice()
            If category <> FilterCategory.VideoInputDevice Then Return New DsDevice() {}
            Return Emgu.CV.CameraFiles.List().Select(Function(f) New DsDevice(IO.Path.GetFileNameWithoutExtension(f))).ToArray()
        End Function
    End Class
End Namespace
