' Declares the caption labels for the form's multi-view controls as fields of this partial form
' class. WithEvents lets Handles clauses in the class bind to their events.
Imports Emgu.CV.CvEnum
Imports DirectShowLib
Imports System.Data.SqlClient
Imports System.Runtime
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Xml.Serialization

Namespace MinoDor
Partial Public Class RalteNia_Form
    Inherits System.Windows.Forms.Form
    Implements IFormSerialiserAliases


#Region "Multi-View Controls"

    ''' <summary>
    ''' Declared only here; each field stays Nothing until it is created and added to the form's
    ''' controls.
    ''' </summary>
    Private WithEvents lblRunStopHint As System.Windows.Forms.Label
    Private WithEvents lblCoLinearThreshold As System.Windows.Forms.Label
    Private WithEvents lblLineMaxGap As System.Windows.Forms.Label
    Private WithEvents lblAngleThreshold As System.Windows.Forms.Label
    Private WithEvents lblLineMinLength As System.Windows.Forms.Label
    Private WithEvents lblDistThreshold As System.Windows.Forms.Label
    Private WithEvents lblLineThreshold As System.Windows.Forms.Label
    ''' <summary>
    ''' Named after Canny high/low and Hough theta settings, like the labels around them.
    ''' </summary>
    Private WithEvents lblCannyHigh As System.Windows.Forms.Label
    Private WithEvents lblCannyLow As System.Windows.Forms.Label
    Private WithEvents lblHoughTheta As System.Windows.Forms.Label
    Private WithEvents labelrho As System.Windows.Forms.Label
#End Region

End Class
End Namespace
