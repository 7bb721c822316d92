' Declares contracts for 3D objects that take pointer-ray mouse events and report a distance to
' the pointer, for objects that draw themselves, and a list of selection tool modes.
Namespace CraftyViewer.GUI
Public Interface IClickable3D
    Sub MouseDown(ByVal pointer As MyGeometry.Ray)
    Sub MouseUp(ByVal pointer As MyGeometry.Ray)
    Sub MouseMove(ByVal pointer As MyGeometry.Ray)
    Sub MouseHover()
    Function DistanceToObject(ByVal pointer As MyGeometry.Ray) As Single

End Interface

Public Interface IOpenGLDrawable
    Sub Draw()
End Interface
End Namespace

Namespace CraftyViewer.Selection
Public Enum SelectionTool
    None
    BoxSelect
    ZoomBox
    DrawLine
End Enum
End Namespace
