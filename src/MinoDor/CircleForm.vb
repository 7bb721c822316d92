' Lets the user build a circle from sampled machine X/Y positions, then record it as a circle or
' arc, move to its center, or zero the X/Y DROs at that center. Each sample or deletion changes
' the shared point list and calls CalcCircle, which refits the circle, stores the center and
' radius in fields, and enables only the buttons that fit the current point count. Save and
' restart handlers end with ClearCircle, which empties the list and returns the labels and buttons
' to their starting state.
Option Explicit On
Imports System.Drawing
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports Plugininterface

Namespace MinoDor
Public Class CircleForm
    Private PluginMain As UCCNCplugin
    Private MainForm As RalteNia_Form
    Public UC As Entry
    Private Sub AddToolTips(ByVal mainForm As RalteNia_Form)
        SubFormToolTips.Follow(ttMain, Me, mainForm)
        ttMain.SetToolTip(btnSample, "Add the current machine X/Y position to the list of points used to define the circle. Three or more points are needed.")
        ttMain.SetToolTip(btnDelPt, "Remove the last point in the list.")
        ttMain.SetToolTip(btnRestart, "Discard all sampled points and start again.")
        ttMain.SetToolTip(btnSaveCircle, "Record the calculated circle in the DXF/CSV data.")
        ttMain.SetToolTip(btnSaveArc, "Record an arc through the first three sampled points in the DXF/CSV data.")
        ttMain.SetToolTip(btnMoveCntr, "Move (G0) to the center of the calculated circle.")
        ttMain.SetToolTip(btnMoveToCenterZero, "Move to the center of the calculated circle and set the X and Y DROs to zero there.")
    End Sub
    ''' <summary>
    ''' Takes UC and PluginMain from the main form before building the controls, then starts with no
    ''' points, "N/A" results and every action button disabled until CalcCircle has a circle.
    ''' </summary>
    Public Sub New(ByVal ucamform As RalteNia_Form)
        UC = ucamform.UC
        PluginMain = ucamform.PluginMain
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        AddToolTips(ucamform)
        MainForm = ucamform
        lblPointCount.Text = "0"
        lblCenter.Text = "N/A"
        lblCurRad.Text = "N/A"
        lblDiameter.Text = "N/A"
        btnSaveCircle.Enabled = False
        btnSaveArc.Enabled = False
        btnMoveCntr.Enabled = False
        btnMoveToCenterZero.Enabled = False
    End Sub
    ''' <summary>
    ''' Sampled points in the order they were taken; the arc save uses the first three of them.
    ''' </summary>
    Dim pointlist As List(Of PointF) = New List(Of PointF)
    ''' <summary>
    ''' Last accepted sample, so that pressing Sample twice without moving adds no duplicate point.
    ''' </summary>
    Dim lastpoint As PointF = New PointF(0, 0)
    ''' <summary>
    ''' CenterPt and radius hold CalcCircle's latest result and are read by the save and move
    ''' handlers.
    ''' </summary>
    Dim CenterPt As PointF
    Dim radius As Double = 0
    Dim diameter As Single = 0

    Private Sub btnSample_Click(sender As System.Object, e As System.EventArgs) Handles btnSample.Click
        Dim newpoint As PointF = New PointF(CSng(UC.GetXpos), CSng(UC.GetYpos))
        ' With an empty list the first sample is always accepted, whatever lastpoint holds; after
        ' that only an exact repeat of the previous point is refused.
        If pointlist.Count = 0 OrElse newpoint <> lastpoint Then
            pointlist.Add(newpoint)
            lblPointCount.Text = pointlist.Count.ToString
            lastpoint = newpoint
            CalcCircle()
        End If

    End Sub
    Private Sub CalcCircle()
        ' Fewer than three points cannot define a circle, so the display is reset and every action
        ' is blocked.
        If pointlist.Count < 3 Then
            btnSaveCircle.Enabled = False
            btnSaveArc.Enabled = False
            btnMoveCntr.Enabled = False
            btnMoveToCenterZero.Enabled = False
            lblCenter.Text = "N/A"
            lblCurRad.Text = "N/A"
            lblDiameter.Text = "N/A"
            Exit Sub
        ElseIf pointlist.Count = 3 Then
            Try
                Geometry.Circles.CircThreePt(pointlist(0), pointlist(1), pointlist(2), CenterPt, radius)
                btnSaveArc.Enabled = True
                btnMoveCntr.Enabled = True
                btnMoveToCenterZero.Enabled = True
            Catch ex As Exception
                ' No circle fits these points (they lie on one line): nothing is shown or enabled.
                lblCenter.Text = "N/A"
                lblCurRad.Text = "N/A"
                lblDiameter.Text = "N/A"
                btnSaveCircle.Enabled = False
                btnSaveArc.Enabled = False
                btnMoveCntr.Enabled = False
                btnMoveToCenterZero.Enabled = False
                Exit Sub
            End Try
        ElseIf pointlist.Count > 3 Then
            Try
                Geometry.CircleFit.LeastSquareCircle(pointlist, CenterPt, radius)
                btnSaveArc.Enabled = False
            Catch ex As Exception
                ' No circle fits these points (they lie on one line): nothing is shown or enabled.
                lblCenter.Text = "N/A"
                lblCurRad.Text = "N/A"
                lblDiameter.Text = "N/A"
                btnSaveCircle.Enabled = False
                btnSaveArc.Enabled = False
                btnMoveCntr.Enabled = False
                btnMoveToCenterZero.Enabled = False
                Exit Sub
            End Try
        End If
        lblCenter.Text = "X: " & fn(CenterPt.X, 4) & " Y: " & fn(CenterPt.Y, 4)
        lblCurRad.Text = "R: " & fn(radius, 4)
        lblDiameter.Text = "D: " & fn(2 * radius, 4)
        btnSaveCircle.Enabled = True
        btnMoveCntr.Enabled = True
        btnMoveToCenterZero.Enabled = True
    End Sub

    Private Sub btnDelPt_Click(sender As System.Object, e As System.EventArgs) Handles btnDelPt.Click
        Try
            ' Deleting from an empty list does nothing; otherwise the circle is refitted from the
            ' remaining points.
            If pointlist.Count > 0 Then
                pointlist.RemoveAt(pointlist.Count - 1)
                lblPointCount.Text = pointlist.Count.ToString
                CalcCircle()
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnSaveCircle_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveCircle.Click
        ' Nothing is recorded without a positive radius, but the points are cleared afterwards
        ' either way, even when recording fails.
        If radius > 0 Then
            Try
                MainForm.RecCircleHere(CenterPt, Convert.ToDouble(radius))
            Catch ex As Exception
                RalteNiaMsgBox.Show("Call recCircle " & ex.ToString)
            End Try
        End If
        ClearCircle()
    End Sub

    ''' <summary>
    ''' btnMoveToCenterZero is also handled by btnSetZero_click, so one click on it runs both
    ''' handlers.
    ''' </summary>
    Private Sub btnMove_Click(sender As Object, e As System.EventArgs) Handles btnMoveCntr.Click, btnMoveToCenterZero.Click
        Dim G0Code As String = "G0 X" & CenterPt.X & " Y" & CenterPt.Y
        UC.Code(G0Code)
    End Sub

    Private Sub btnSetZero_click(sender As Object, e As System.EventArgs) Handles btnMoveToCenterZero.Click
        ' Setting each DRO to (current position - center) makes the center read zero. For example,
        ' at X 10 with center X 4, the DRO is set to 6, so the center position now reads 0.
        Dim movex As Double = UC.GetXpos - CenterPt.X
        Dim movey As Double = UC.GetYpos - CenterPt.Y

        UC.Setfield(True, movex, DRO_X_POS)
        UC.Validatefield(True, DRO_X_POS)
        UC.Setfield(True, movey, DRO_Y_POS)
        UC.Validatefield(True, DRO_Y_POS)
        ' The stored center is moved into the new coordinates, where it is the origin; this button
        ' stays off until CalcCircle runs again.
        CenterPt.X = 0
        CenterPt.Y = 0
        lblCenter.Text = "X: " & fn(CenterPt.X, 4) & " Y: " & fn(CenterPt.Y, 4)
        lblCurRad.Text = "R: " & fn(radius, 4)
        lblDiameter.Text = "D: " & fn(2 * radius, 4)
        btnMoveToCenterZero.Enabled = False
    End Sub

    Private Sub btnSaveArc_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveArc.Click
        If radius > 0 Then
            Try
                ' This button is enabled only when exactly three points exist, so indexes 0 to 2
                ' are the points the exact circle passed through.
                MainForm.RecArcHere(CenterPt, Convert.ToDouble(radius), pointlist(0), pointlist(1), pointlist(2))
            Catch ex As Exception
                RalteNiaMsgBox.Show("Call recCircle " & ex.ToString)
            End Try
        End If
        ClearCircle()
    End Sub

    Private Sub btnRestart_Click(sender As System.Object, e As System.EventArgs) Handles btnRestart.Click
        ClearCircle()
    End Sub
    ''' <summary>
    ''' Leaves CenterPt and radius at their old values, but every button that uses them is disabled
    ''' until a new fit succeeds.
    ''' </summary>
    Private Sub ClearCircle()
        pointlist.Clear()
        lblPointCount.Text = pointlist.Count.ToString
        btnSaveCircle.Enabled = False
        btnSaveArc.Enabled = False
        btnMoveToCenterZero.Enabled = False
        btnMoveCntr.Enabled = False
        lastpoint.X = 0
        lastpoint.Y = 0
        lblCenter.Text = "N/A"
        lblCurRad.Text = "N/A"
        lblDiameter.Text = "N/A"
    End Sub
End Class
End Namespace
