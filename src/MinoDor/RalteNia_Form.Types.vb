' Declares the data shapes shared by the form's partial class: structures for auto-tune inputs,
' HSV patch statistics and per-frame display and detection settings, plus enums for jog mode and
' offset. A button subclass draws a rotated caption over its normal face. Two modules hold plugin
' folder paths built from the application startup path, and the names of the defaults files for
' each unit system. ViewerDefaultsFile reads DefaultsUnits, so that field must be set first or the
' inch file is chosen.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Xml
Imports Emgu.CV
Imports Emgu.CV.CvEnum
Imports Emgu.CV.Structure
Imports Emgu.CV.UI
Imports Emgu.CV.Util

Namespace MinoDor
Partial Public Class RalteNia_Form
    Inherits Form
    Implements IFormSerialiserAliases

    ''' <summary>
    ''' Groups the current blur, Canny and HSV range values with the line-detection parameters, so
    ''' they can be passed together as one value.
    ''' </summary>
    Private Structure AutoTuneInput
        Dim HsvMode As Boolean
        Dim Thickness As Integer
        Dim Rho As Double
        Dim ThetaDivisor As Double
        Dim CurBlur As Integer
        Dim CurCannyLow As Integer
        Dim CurCannyHigh As Integer
        Dim CurHLow As Integer
        Dim CurHHigh As Integer
        Dim CurSLow As Integer
        Dim CurSHigh As Integer
        Dim CurVLow As Integer
        Dim CurVHigh As Integer
    End Structure
    ''' <summary>
    ''' Holds the mean and standard deviation of each HSV channel over a patch of pixels.
    ''' </summary>
    Private Structure HsvPatchStats
        Dim MeanH As Double
        Dim MeanS As Double
        Dim MeanV As Double
        Dim HStd As Double
        Dim SStd As Double
        Dim VStd As Double
    End Structure

    Private Structure CurrentDate
        Dim Day As String
        Dim Month As String
        Dim Year As String
    End Structure

    ''' <summary>
    ''' Collects overlay colours, feature on/off flags and numeric detection parameters. Because it
    ''' is a Structure, each assignment copies every field, so a stored copy does not change when
    ''' the live values change.
    ''' </summary>
    Public Structure FrameSettings
        Public LineColor As Color
        Public TargetColor As Color
        Public MoveVectorColor As Color
        Public CrosshairColor As Color
        Public DROOverlayColor As Color
        Public PidTimerEnabled As Boolean
        Public HsvModeOn As Boolean
        Public RoundMaskOn As Boolean
        Public RectMaskOn As Boolean
        Public LineDetectOn As Boolean
        Public AdvancedAdjustOn As Boolean
        Public MaskedOn As Boolean
        Public IntersectionsOn As Boolean
        Public PidModeOn As Boolean
        Public PidCenterModeOn As Boolean
        Public AngVelModeOn As Boolean
        Public ContourDetectOn As Boolean
        Public CircleDetectOn As Boolean
        Public CrosshairsOn As Boolean
        Public OverlayDROOn As Boolean
        Public MultiViewOn As Boolean
        Public ViewCaptureOn As Boolean
        Public ViewMaskedOn As Boolean
        Public ViewGrayBlurOn As Boolean
        Public ViewHSVOrigOn As Boolean
        Public ViewHSVThreshOn As Boolean
        Public ViewCannyOn As Boolean
        Public ViewCompOutputOn As Boolean
        Public AutoStopTargetOn As Boolean
        Public BlurVal As Integer
        Public MaskHeightRadVal As Double
        Public RecMaskWidthVal As Double
        Public DeltaMaskAngleVal As Double
        Public CannyLowVal As Double
        Public CannyHighVal As Double
        Public CannyThicknessVal As Integer
        Public RhoVal As Double
        Public ThetaVal As Double
        Public LineThresholdVal As Integer
        Public LineMinVal As Double
        Public LineGapVal As Double
        Public LineDistThresVal As Double
        Public AngleThresVal As Double
        Public ColinearityVal As Double
        Public CircleThreshVal As Double
        Public LineWidthVal As Integer
        Public CircleRadiusVal As Integer
        Public CrosshairCirclesVal As Integer
        Public HLow As Double
        Public HHigh As Double
        Public SLow As Double
        Public SHigh As Double
        Public VLow As Double
        Public VHigh As Double
    End Structure

    ''' <summary>
    ''' Underlying values follow declaration order from zero, so JogCont is 0 and MPGMulti is 4;
    ''' reordering the members changes any stored integers.
    ''' </summary>
    Private Enum JogMode As Integer
        JogCont
        JogStep
        MPGCont
        MPGSingle
        MPGMulti
    End Enum

    Public Enum Offset As Integer
        None
        Camera
        Spindle
    End Enum

End Class

''' <summary>
''' Button that draws StripText turned 90 degrees on top of the base rendering, for narrow vertical
''' strips.
''' </summary>
Friend Class SideStripButton
    Inherits Button

    Private mStripText As String = ""

#Region "Overrides"

    Protected Overrides Sub OnPaint(pevent As PaintEventArgs)
        MyBase.OnPaint(pevent)
        ' With no strip text, only the base button painting is shown.
        If String.IsNullOrEmpty(Me.StripText) Then Return
        With pevent.Graphics
            Using sf As New StringFormat With {
          .Alignment = StringAlignment.Center,
          .LineAlignment = StringAlignment.Center
      }
                Using sb As New SolidBrush(Me.ForeColor)
                    ' Moving the origin to the centre before rotating lets the centred
                    ' StringFormat lay the text around the middle. For a 30x120 button the origin
                    ' is (15,60), and the text runs top to bottom through it.
                    .TranslateTransform(Me.Width / 2, Me.Height / 2)
                    .RotateTransform(90)
                    .DrawString(Me.StripText, Me.Font, sb, 0, 0, sf)
                    ' Restores the identity transform so anything painted afterwards on this
                    ' Graphics is not rotated.
                    .ResetTransform()
                End Using
            End Using
        End With
    End Sub

#End Region

#Region "Properties"

    Public Property StripText As String
        Get
            Return Me.mStripText
        End Get
        Set(ByVal value As String)
            Me.mStripText = value
            ' Invalidating here makes a changed caption appear on the next paint without waiting
            ' for another redraw trigger.
            Me.Invalidate()
        End Set
    End Property

#End Region

End Class

Public Module Paths
    Friend url As String = "http://selvivia.com/Downloads/VersionCheck/MinoDorVersion.txt"
    Friend imagefolder As String = Application.StartupPath + "\plugins\minodor\images\"
    ''' <summary>
    ''' Module fields are initialised once, in declaration order, so the settings, defaults, input
    ''' and output paths below are fixed from this value. Reassigning it later does not update them.
    ''' </summary>
    Friend pathPluginDir As String = Application.StartupPath + "\plugins\MinoDor\"
    Friend pathXMLSettings As String = pathPluginDir + "Settings\"
    Friend pathXMLDefaults As String = pathXMLSettings + "Defaults\"
    Friend pathInputs As String = pathPluginDir + "input\"
    Friend pathOutputs As String = pathPluginDir + "output\"
End Module

Friend Module PluginDefaultNames
    Friend Const DEFAULTS_INCH As String = "MinoDor-defaults-in.xml"
    Friend Const DEFAULTS_MM As String = "MinoDor-defaults-mm.xml"
    Friend Const DEFAULTS_VIEWER_INCH As String = "MinoDorViewer-defaults-in.xml"
    Friend Const DEFAULTS_VIEWER_MM As String = "MinoDorViewer-defaults-mm.xml"

    ''' <summary>
    ''' Starts empty, so until it is set ViewerDefaultsFile returns the inch viewer file.
    ''' </summary>
    Friend DefaultsUnits As String = ""

    Friend ReadOnly MachineSpecificControls() As String =
      {"cbCamIndex"}

    Friend Function ViewerDefaultsFile() As String
        ' Only the exact value "mm" selects the millimetre file. For example, "mm" returns
        ' MinoDorViewer-defaults-mm.xml, while "" or "in" returns MinoDorViewer-defaults-in.xml.
        Return If(DefaultsUnits <> "mm", DEFAULTS_VIEWER_INCH, DEFAULTS_VIEWER_MM)
    End Function
End Module

End Namespace
