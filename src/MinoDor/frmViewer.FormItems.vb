' Declares control fields of the viewer form, marked WithEvents so handlers in other parts of the
' partial class can attach through Handles clauses.
Imports System.Threading
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Xml.Serialization
Imports OpenTK.Graphics.OpenGL
Imports OpenTK.Input
Imports OpenTK
Imports Plugininterface


Namespace MinoDor
Partial Public Class frmViewer
    Inherits System.Windows.Forms.Form

#Region "Initialize Form items and Variables"

    ''' <summary>
    ''' A Forms timer raises Tick on the UI thread.
    ''' </summary>
    Private WithEvents DrawTimer As System.Windows.Forms.Timer

#End Region

    Public WithEvents frmview_comboxLayer As System.Windows.Forms.ComboBox
    Public WithEvents lblActiveLayer As System.Windows.Forms.Label
End Class
End Namespace
