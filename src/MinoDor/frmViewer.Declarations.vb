' Holds the viewer form's disposal override, shared OpenGL vertex-array holders for model,
' perimeter, grid, point cloud and DXF geometry, and a table mapping older control names to
' current ones. The holders are Shared, so every instance of this form sees the same objects.
Option Explicit On
Imports System.Drawing.Imaging
Imports Emgu.CV
Imports Emgu.CV.CvEnum
Imports Emgu.CV.Structure
Imports OpenTK.Graphics.OpenGL
Imports OpenTK
Imports System.Math
Imports System.Drawing.Drawing2D
Imports CraftyViewer.DrawGL

Namespace MinoDor
Partial Public Class frmViewer
    Inherits System.Windows.Forms.Form
    Implements IFormSerialiserAliases

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Owned components are released only on an explicit Dispose call, not from the finalizer
        ' path; the base class still runs in both cases.
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer

#Region "Declarations Viewport"
    ''' <summary>
    ''' Each single holder starts as Nothing until assigned elsewhere, so readers must check it
    ''' first.
    ''' </summary>
    Friend Shared modelVAO As Draw_GL.VAO_TRIANGLES = Nothing
    Public Shared perimeterVAO As Draw_GL.VAO_PERIMETER = Nothing
    Friend Shared gridVAO As Draw_GL.VAO_GRID = Nothing
    Friend Shared pcloudVAO As Draw_GL.VAO_PCLOUD = Nothing

    ''' <summary>
    ''' The lists are created when the type loads and are never Nothing here.
    ''' </summary>
    Friend Shared modelVAOList As New List(Of Draw_GL.VAO_TRIANGLES)
    Public Shared perimeterVAOList As New List(Of Draw_GL.VAO_PERIMETER)
    Friend Shared gridVAOList As New List(Of Draw_GL.VAO_GRID)
    Friend Shared pcloudVAOList As New List(Of Draw_GL.VAO_PCLOUD)

    Friend Shared DXFVAOList As New List(Of Draw_GL.VAO_DXF)
#End Region

#Region "Auto Serializer Aliases"
    ''' <summary>
    ''' Ordinal comparison makes lookups case-sensitive; several old names, such as "Panel1",
    ''' "pnlFileInfo" and "Panel3", map to the same "pnlDro".
    ''' </summary>
    Private Shared ReadOnly OldSettingsNames As New Dictionary(Of String, String)(StringComparer.Ordinal) From {
        {"DataGridView1", "dgvLayers"},
        {"GroupBox1", "gbShowPointCloudAs"},
        {"GroupBox2", "gbGridSettings"},
        {"GroupBox3", "gbDisplaySettings"},
        {"GroupBox4", "gbDxfDisplay"},
        {"GroupBox5", "gbPointCloudDisplay"},
        {"Panel1", "pnlDro"},
        {"pnlFileInfo", "pnlDro"},
        {"splInfoPanel", "splDroPanel"},
        {"Panel2", "pnlLayersSettings"},
        {"Panel3", "pnlDro"},
        {"Panel4", "pnlViewport"},
        {"StatusStrip1", "ssInfo"},
        {"ToolStrip1", "tsMain"}}

#End Region

End Class
End Namespace
