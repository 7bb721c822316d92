' Hand-written in the form Visual Studio generates from Resources.resx (keep the two in step).
' The root namespace is empty, so the resources are embedded as "Resources.resources"
' (src/Resources.targets); reachable as My.Resources.X and My.Resources.Resources.X.
Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property show() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("show", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property hide() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("hide", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property delete() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("delete", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property clrsquare() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("clrsquare", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DisplayOpts() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DisplayOpts", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OpenFolder() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OpenFolder", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ViewFront() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ViewFront", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ViewTop() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ViewTop", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ViewRight() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ViewRight", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ViewIso() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ViewIso", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property viewfit_161() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("viewfit_161", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property savefile_16() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("savefile_16", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property joggingman_stop() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("joggingman_stop", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property joggingman_go() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("joggingman_go", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property viewrotate_32() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("viewrotate_32", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property stopplayer_32() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("stopplayer_32", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property startplayer_32() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("startplayer_32", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property website_32() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("website_32", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property help_32() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("help_32", resourceCulture)
                Return CType(obj, Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
