' Extends Vector3 with an isProbed flag; CreateGrid points carry False, and Heatmap splits its
' vertex output on this flag.
Imports OpenTK
Imports CraftyViewer.STL_Tools
Namespace CraftyViewer.STL_Tools
Public Class HmapPoint

    Inherits Vector3
    Public Property isProbed As Boolean = False
    Sub New(Optional ByVal xVal As Single = 0, Optional ByVal yVal As Single = 0, Optional ByVal zVal As Single = 0, Optional ByVal Probed As Boolean = False)
        MyBase.New(0, 0, 0)
        MyBase.X = xVal
        MyBase.y = yVal
        MyBase.z = zVal
        isProbed = Probed
    End Sub

End Class
End namespace
