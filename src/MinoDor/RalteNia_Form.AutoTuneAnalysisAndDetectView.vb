' Analysis helpers for the form's Auto Tune feature and the layout code for its Detect tab. The
' analysis steps score an edge image, estimate camera noise from frame pairs, fit an HSV range
' around the color at the image center, and pick Canny and line detector thresholds by sweeping
' candidate values. Their results go into an AutoTuneResult, which ApplyAutoTune pushes into the
' controls through TuneNud and TuneRange; those collect a text line and an undo action per change,
' and the undo list runs on "No" or is kept in _lastAutoTuneUndo. The layout part builds the
' toolbar, shows or hides controls from the checkboxes, and sizes group boxes to their visible
' children.
Imports System.Runtime.InteropServices
Imports Emgu.CV.Structure
Imports System.Drawing.Imaging
Imports Emgu.CV
Imports Emgu.CV.CvEnum
Imports Emgu.Util

Namespace MinoDor
Partial Public Class RalteNia_Form
    Inherits System.Windows.Forms.Form
    Implements IFormSerialiserAliases

    ''' <summary>
    ''' Blurs with a 3x3 Gaussian before Sobel so single-pixel noise adds less to the gradient; grad
    ''' receives the 32-bit float magnitude sqrt(dx²+dy²) and the angle is thrown away, while the
    ''' caller owns grad and the temporaries are disposed here.
    ''' </summary>
    Private Shared Sub GradientMagnitude(ByVal gray As Mat, ByVal grad As Mat)
        Using sm As New Mat, dx As New Mat, dy As New Mat, ang As New Mat
            CvInvoke.GaussianBlur(gray, sm, New Size(3, 3), 0)
            CvInvoke.Sobel(sm, dx, DepthType.Cv32F, 1, 0, 3)
            CvInvoke.Sobel(sm, dy, DepthType.Cv32F, 0, 1, 3)
            CvInvoke.CartToPolar(dx, dy, grad, ang)
        End Using
    End Sub

    ''' <summary>
    ''' Returns a score from 0 up to but below 1: the share of edge pixels in large connected
    ''' pieces, times a saturating function of the mean gradient under the edges.
    ''' </summary>
    Private Shared Function EdgeQuality(ByVal edges As Mat, ByVal grad As Mat) As Double
        ' Too few edges scores zero: for 640x480 the limit is 307200 x 0.0005 = 153.6, so fewer
        ' than 154 edge pixels return 0.
        If CvInvoke.CountNonZero(edges) < edges.Width * edges.Height * 0.0005 Then Return 0.0

        Dim usedEdges As Mat = edges
        Dim edgesResized As Mat = Nothing
        ' Edges may come at another size than grad; nearest-neighbour resizing keeps the mask
        ' binary, and only this created copy is disposed in Finally, never the caller's edges.
        If Not edges.Size = grad.Size Then
            edgesResized = New Mat()
            CvInvoke.Resize(edges, edgesResized, grad.Size, 0, 0, Inter.Nearest)
            usedEdges = edgesResized
        End If
        Try
            Dim continuity As Double
            Using labels As New Mat, stats As New Mat, centroids As New Mat
                ' Label 0 is the background; stats holds five 32-bit integers per label (left,
                ' top, width, height, area), so a label's area sits at index i*5+4.
                Dim count As Integer = CvInvoke.ConnectedComponentsWithStats(usedEdges, labels, stats, centroids, LineType.EightConnected, DepthType.Cv32S)
                Dim statsData As Integer() = New Integer((count * 5) - 1) {}
                Marshal.Copy(stats.DataPointer, statsData, 0, statsData.Length)
                Dim bigComponent As Integer = 0
                For i As Integer = 1 To count - 1
                    bigComponent = Math.Max(bigComponent, statsData(i * 5 + 4))
                Next
                Dim significant As Integer = 0
                ' Pieces at least 20% of the largest count as significant. Example: areas 1000,
                ' 300 and 150 give a cut of 200, so 1300 of 1450 edge pixels count and continuity
                ' is about 0.90.
                For i As Integer = 1 To count - 1
                    If statsData(i * 5 + 4) >= 0.2 * bigComponent Then significant += statsData(i * 5 + 4)
                Next
                Dim edgeCount As Integer = CvInvoke.CountNonZero(usedEdges)
                ' Guards the division, e.g. when nearest-neighbour resizing drops every edge
                ' pixel.
                If edgeCount = 0 Then Return 0.0
                continuity = Math.Min(1.0, significant / CDbl(edgeCount))
            End Using

            ' meanGrad/(meanGrad+60) is 0.5 at 60 and 0.75 at 180, growing toward 1; continuity
            ' 0.9 with meanGrad 120 gives 0.9 x 0.667 = 0.6.
            Dim meanGrad As Double = CvInvoke.Mean(grad, usedEdges).V0
            Return continuity * (meanGrad / (meanGrad + 60.0))
        Finally
            If edgesResized IsNot Nothing Then edgesResized.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' For each consecutive frame pair, the median of the gray absolute difference becomes a noise
    ''' sigma: dividing by 0.6745 turns a median deviation into sigma, and by sqrt(2) because a
    ''' difference of two noisy frames has sqrt(2) times one frame's sigma. The smallest value over
    ''' all pairs is kept, so the pair with least motion wins; with fewer than two frames the loop
    ''' is skipped and 0 is returned.
    ''' </summary>
    Private Shared Function EstimateNoiseSigma(ByVal frames As List(Of Mat)) As Double
        Dim sigma As Double = Double.MaxValue
        For i As Integer = 0 To frames.Count - 2
            Using g1 As New Mat, g2 As New Mat, diff As New Mat
                CvInvoke.CvtColor(frames(i), g1, ColorConversion.Bgr2Gray, 0)
                CvInvoke.CvtColor(frames(i + 1), g2, ColorConversion.Bgr2Gray, 0)
                CvInvoke.AbsDiff(g1, g2, diff)

                ' The byte copy reads rows*cols bytes, so it relies on diff being one contiguous
                ' 8-bit channel.
                Dim n As Integer = diff.Rows * diff.Cols
                Dim buf(n - 1) As Byte
                Marshal.Copy(diff.DataPointer, buf, 0, n)
                Dim hist(255) As Integer
                For Each v In buf
                    hist(v) += 1
                Next
                ' The median is the first level where the running count reaches half of n.
                ' Example: n=100 with 30 zeros and 25 ones reaches 55 at level 1, so med=1 and
                ' sigma = 1/(0.6745 x 1.414) ≈ 1.05.
                Dim running As Integer = 0, med As Integer = 0
                For level As Integer = 0 To 255
                    running += hist(level)
                    If running * 2 >= n Then
                        med = level
                        Exit For
                    End If
                Next

                sigma = Math.Min(sigma, med / (0.6745 * Math.Sqrt(2)))
            End Using
        Next
        If sigma = Double.MaxValue Then sigma = 0.0
        Return sigma
    End Function

    ''' <summary>Fits an HSV range to the color at the center of the image.</summary>
    Private Shared Sub FitHsvRange(ByVal hsv As Mat, ByVal w As Integer, ByVal h As Integer,
                                   ByVal r As AutoTuneResult, Optional ByVal addNotes As Boolean = True)
        ' Square patch of one eighth of the shorter side, at least 8 pixels, centered; 640x480
        ' gives a 60-pixel side.
        Dim side As Integer = Math.Max(8, Math.Min(w, h) \ 8)
        Dim roi As New Rectangle((w - side) \ 2, (h - side) \ 2, side, side)
        Dim pixelCount As Integer = side * side
        Dim buf((pixelCount * 3) - 1) As Byte
        ' Clone gives a contiguous copy of the ROI, whose rows are strided inside the parent
        ' image, so the flat 3-byte-per-pixel copy lines up.
        Using roiMat As New Mat(hsv, roi), roiCopy As Mat = roiMat.Clone()
            Marshal.Copy(roiCopy.DataPointer, buf, 0, buf.Length)
        End Using

        ' Seed square of side\8 pixels, at least 3, in the middle of the patch; side 60 gives core
        ' 7, start 26 and 49 seed pixels.
        Dim core As Integer = Math.Max(3, side \ 8)
        Dim start As Integer = (side - core) \ 2
        Dim centerMask(pixelCount - 1) As Boolean
        Dim centerCount As Integer = 0
        For y As Integer = start To start + core - 1
            For x As Integer = start To start + core - 1
                centerMask(y * side + x) = True
                centerCount += 1
            Next
        Next
        Dim stats As HsvPatchStats = PatchStats(buf, centerMask)

        ' Grow the patch to the pixels that look like the center
        Dim similar(pixelCount - 1) As Boolean
        Dim similarCount As Integer = 0
        For i As Integer = 0 To pixelCount - 1
            ' Hue runs 0 to 179 around a circle, so the distance takes the shorter way round: seed
            ' 175 and pixel 3 give 172, then min(172, 8) = 8.
            Dim hueDist As Double = Math.Abs(buf(i * 3) - stats.MeanH)
            hueDist = Math.Min(hueDist, 180.0 - hueDist)
            ' Near-gray seeds (mean S below 40) skip the hue test, since hue says little there; S
            ' and V must each lie within 70 of the seed means.
            If (stats.MeanS < 40.0 OrElse hueDist <= 20.0) AndAlso
               Math.Abs(buf(i * 3 + 1) - stats.MeanS) <= 70.0 AndAlso
               Math.Abs(buf(i * 3 + 2) - stats.MeanV) <= 70.0 Then
                similar(i) = True
                similarCount += 1
            End If
        Next
        ' The grown region replaces the seed statistics only if it has at least three times as
        ' many pixels; for a 49-pixel seed that needs 147.
        If similarCount >= centerCount * 3 Then
            stats = PatchStats(buf, similar)
        End If

        Dim meanH As Double = stats.MeanH
        Dim meanS As Double = stats.MeanS
        Dim meanV As Double = stats.MeanV
        Dim hStd As Double = stats.HStd
        Dim sStd As Double = stats.SStd
        Dim vStd As Double = stats.VStd
        r.FitMeanH = meanH
        r.FitMeanS = meanS
        r.FitMeanV = meanV
        ' Half-widths are 2.5 standard deviations clamped per channel: hue 8 to 35, S 30 to 110, V
        ' 35 to 110; a hue std of 2 gives 5, raised to 8.
        r.FitHHalf = Math.Max(8.0, Math.Min(2.5 * hStd, 35.0))
        r.FitSHalf = Math.Max(30.0, Math.Min(2.5 * sStd, 110.0))
        r.FitVHalf = Math.Max(35.0, Math.Min(2.5 * vStd, 110.0))
        r.FitHueIgnored = meanS < 40.0
        If addNotes Then
            If r.FitHueIgnored Then
                r.Notes.Add("Center of the image is nearly gray, so hue is ignored (full hue range).")
            ElseIf meanH - r.FitHHalf < 0.0 OrElse meanH + r.FitHHalf > 179.0 Then
                r.Notes.Add("The color's hue is near the red wrap-around, so the hue range was cut at the end of the scale.")
            End If
        End If
        ' Scale 1.0 turns the fit straight into ranges; the fitted means and half-widths stay in
        ' r, so the ranges can be rebuilt at other scales.
        SetHsvRange(r, 1.0)
        r.HsvTuned = True
    End Sub

    ''' <summary>
    ''' Means and spreads of the selected HSV pixels. The hue is averaged as an angle on a
    ''' circle, so hues on both sides of the red wrap-around average to red.
    ''' </summary>
    Private Shared Function PatchStats(ByVal buf As Byte(), ByVal selected As Boolean()) As HsvPatchStats
        ' 8-bit hue 0 to 179 stands for 0 to 358 degrees, so it is doubled before converting to
        ' radians. Hues 2 and 178 (4° and 356°) average to angle 0 and MeanH 0, not 90.
        Dim sumSin, sumCos, sumS, sumV, sumS2, sumV2 As Double
        Dim n As Integer = 0
        For i As Integer = 0 To selected.Length - 1
            If selected(i) Then
                n += 1
                Dim angle As Double = buf(i * 3) * 2 * Math.PI / 180.0
                sumSin += Math.Sin(angle)
                sumCos += Math.Cos(angle)
                Dim s As Double = buf(i * 3 + 1)
                Dim v As Double = buf(i * 3 + 2)
                sumS += s
                sumS2 += s * s
                sumV += v
                sumV2 += v * v
            End If
        Next
        Dim stats As New HsvPatchStats()
        ' An empty selection returns all-zero statistics.
        If n = 0 Then Return stats

        Dim meanAngle As Double = Math.Atan2(sumSin, sumCos)
        If meanAngle < 0.0 Then meanAngle += 2 * Math.PI
        stats.MeanH = meanAngle * 180.0 / Math.PI / 2.0
        ' The resultant length R lies from 0 to 1; sqrt(-2 ln R) is the circular standard
        ' deviation in radians, turned back into hue units. R at or above 0.9999 gives 0, so
        ' rounding cannot make the log positive.
        Dim resultant As Double = Math.Sqrt(sumSin * sumSin + sumCos * sumCos) / n
        stats.HStd = If(resultant >= 0.9999, 0.0,
                        Math.Sqrt(-2.0 * Math.Log(resultant)) * 180.0 / Math.PI / 2.0)
        stats.MeanS = sumS / n
        stats.MeanV = sumV / n
        ' Variance is mean of squares minus squared mean, clamped at zero because rounding can
        ' make it slightly negative.
        stats.SStd = Math.Sqrt(Math.Max(0.0, sumS2 / n - stats.MeanS * stats.MeanS))
        stats.VStd = Math.Sqrt(Math.Max(0.0, sumV2 / n - stats.MeanV * stats.MeanV))
        Return stats
    End Function

    Private Shared Sub FitHsvRangeBlurred(ByVal frame As Mat, ByVal w As Integer, ByVal h As Integer, ByVal blur As Integer, ByVal r As AutoTuneResult, ByVal addNotes As Boolean)
        ' GaussianBlur needs an odd kernel, so an even size goes up by one (4 becomes 5); 0 or
        ' less skips blurring, and the blur acts on all three HSV channels, hue included.
        If blur > 0 AndAlso blur Mod 2 = 0 Then blur += 1
        Using hsv As New Mat
            CvInvoke.CvtColor(frame, hsv, ColorConversion.Bgr2Hsv, 0)
            If blur > 0 Then CvInvoke.GaussianBlur(hsv, hsv, New Size(blur, blur), 0)
            FitHsvRange(hsv, w, h, r, addNotes)
        End Using
    End Sub

    ''' <summary>Turns the fitted HSV means and half-widths, scaled, into slider ranges.</summary>
    Private Shared Sub SetHsvRange(ByVal r As AutoTuneResult, ByVal scale As Double)
        ' Scaled half-widths are capped (hue 70, S and V 127), then the ranges are clamped to
        ' 0–179 or 0–255. Example: mean hue 10 with half-width 20 gives 0 to 30.
        Dim hHalf As Double = Math.Min(r.FitHHalf * scale, 70.0)
        Dim sHalf As Double = Math.Min(r.FitSHalf * scale, 127.0)
        Dim vHalf As Double = Math.Min(r.FitVHalf * scale, 127.0)
        If r.FitHueIgnored Then
            r.HLow = 0
            r.HHigh = 179
        Else
            r.HLow = CInt(Math.Max(0.0, Math.Round(r.FitMeanH - hHalf)))
            r.HHigh = CInt(Math.Min(179.0, Math.Round(r.FitMeanH + hHalf)))
        End If
        r.SLow = CInt(Math.Max(0.0, Math.Round(r.FitMeanS - sHalf)))
        r.SHigh = CInt(Math.Min(255.0, Math.Round(r.FitMeanS + sHalf)))
        r.VLow = CInt(Math.Max(0.0, Math.Round(r.FitMeanV - vHalf)))
        r.VHigh = CInt(Math.Min(255.0, Math.Round(r.FitMeanV + vHalf)))
    End Sub

    ''' <summary>Sets the Canny edge detector's settings for the image specified.</summary>
    Private Shared Sub TuneCanny(ByVal smooth As Mat, ByVal r As AutoTuneResult)
        ' Sweeps high thresholds 10 to 300 in steps of 10 (30 runs), each with low = high\2,
        ' recording the edge pixel count of each.
        Dim thresholds As New List(Of Integer)
        Dim countsList As New List(Of Integer)
        Dim maxCount As Integer = 0
        Dim h As Integer = 10
        Do While h <= 300
            Using canny As New Mat
                CvInvoke.Canny(smooth, canny, Math.Max(1, h \ 2), h, 3)
                Dim count As Integer = CvInvoke.CountNonZero(canny)
                thresholds.Add(h)
                countsList.Add(count)
                maxCount = Math.Max(maxCount, count)
            End Using
            h += 10
        Loop
        ' Same 0.05% edge-pixel floor as EdgeQuality; with no usable edges the Canny settings and
        ' CannyTuned stay untouched.
        If maxCount < smooth.Width * smooth.Height * 0.0005 Then
            r.Notes.Add("Almost no edges were found, so Canny was left alone. " &
                        "Check the lighting, the HSV range, or that the part is in view.")
            Return
        End If
        Dim high As Integer = thresholds(0)
        ' Keeps the last, highest threshold whose count is still at least 90% of the maximum, then
        ' uses 70% of it. Example: max 5000 and threshold 40 the last one at 4500 or more give
        ' CannyHigh 28 and CannyLow 14.
        For b As Integer = 0 To thresholds.Count - 1
            If countsList(b) >= maxCount * 0.9 Then high = thresholds(b)
        Next
        r.CannyHigh = Math.Max(10, CInt(high * 0.7))
        r.CannyLow = Math.Max(1, r.CannyHigh \ 2)
        r.CannyTuned = True
    End Sub

    ''' <summary>Sets the line detector's settings for the image specified.</summary>
    Private Shared Sub TuneHough(ByVal edges As Mat, ByVal m As Integer, ByVal inp As AutoTuneInput, ByVal r As AutoTuneResult)
        ' Lengths scale with m and are clamped to 1–300: m=480 gives LineMin 38, LineGap 10 and
        ' LineDist 48; Colinearity copies LineDist.
        r.LineMin = Math.Max(1, Math.Min(300, CInt(0.08 * m)))
        r.LineGap = Math.Max(1, Math.Min(300, CInt(0.02 * m)))
        r.LineDist = Math.Max(1, Math.Min(300, CInt(0.1 * m)))
        r.Colinearity = r.LineDist
        ' Angle step is pi divided by ThetaDivisor, the divisor being at least 1.
        Dim theta As Double = Math.PI / Math.Max(1.0, inp.ThetaDivisor)

        ' Find the least sensitive threshold that still finds at least 3 lines
        Dim threshold As Integer = -1
        Dim lineCount As Integer = 0
        Dim countAt10 As Integer = 0
        ' Candidates rise, and every run reaching three lines overwrites the choice, so the last
        ' (highest) such threshold wins even if a middle one fell short.
        Dim candidates As Integer() = {10, 15, 20, 30, 40, 60, 80, 120, 160}
        For Each t As Integer In candidates
            Dim lines() As LineSegment2D = CvInvoke.HoughLinesP(edges, inp.Rho, theta, t,
                                                                r.LineMin, r.LineGap)
            If t = 10 Then countAt10 = lines.Length
            If lines.Length >= 3 Then
                threshold = t
                lineCount = lines.Length
            End If
        Next
        ' With no candidate reaching three lines, the most sensitive setting and its line count
        ' are used.
        If threshold < 0 Then
            threshold = 10
            lineCount = countAt10
            r.Notes.Add("Only " & countAt10 & " line segment(s) were found even at the most " &
                         "sensitive setting.")
        End If
        r.RawLineCount = lineCount
        ' 75% of the chosen threshold, at least 5; 40 gives 30 and 10 gives 8, as CInt rounds 7.5
        ' to the even 8.
        r.LineThreshold = Math.Max(5, CInt(threshold * 0.75))
        r.HoughTuned = True
    End Sub

    ''' <summary>Applies the computed Auto Tune results to the UI.</summary>
    Private Sub ApplyAutoTune(ByVal r As AutoTuneResult)
        ' The button is restored before anything else, so it is back on after a failure too.
        btnAutoTune.Enabled = True
        btnAutoTune.Text = "Auto Tune"

        If r.ErrorMessage IsNot Nothing Then
            Using New Centered_MessageBox(Me)
                RalteNiaMsgBox.Show(Me, "Auto Tune failed: " & r.ErrorMessage)
            End Using
            Return
        End If

        ' Apply changes and record the undo actions.
        Dim changes As New List(Of String)
        Dim undo As New List(Of Action)
        ' Blur is always applied; the other groups only when their Tuned flag is set. Changes and
        ' undo actions are recorded in application order.
        TuneNud(nudBlur, "Blur", r.Blur, changes, undo)
        If r.CannyTuned Then
            TuneNud(nudCannyLow, "Canny low", r.CannyLow, changes, undo)
            TuneNud(nudCannyHigh, "Canny high", r.CannyHigh, changes, undo)
        End If
        If r.HsvTuned Then
            TuneRange(Me.trackbar_H, "Hue", r.HLow, r.HHigh, changes, undo)
            TuneRange(Me.trackbar_S, "Saturation", r.SLow, r.SHigh, changes, undo)
            TuneRange(Me.trackbar_V, "Value", r.VLow, r.VHigh, changes, undo)
        End If
        If r.HoughTuned Then
            TuneNud(nudLineThreshold, "Line threshold", r.LineThreshold, changes, undo)
            TuneNud(nudLineMin, "Min line length", r.LineMin, changes, undo)
            TuneNud(nudLineGap, "Max line gap", r.LineGap, changes, undo)
            TuneNud(nudLineDistThres, "Merge distance", r.LineDist, changes, undo)
            TuneNud(nudColinearity, "Colinearity", r.Colinearity, changes, undo)
            ' The tuned line values only act in custom mode, so it is switched on, with an undo
            ' entry that switches it off again.
            If Not cbAdvancedAdjust.Checked Then
                cbAdvancedAdjust.Checked = True
                undo.Add(Sub()
                             cbAdvancedAdjust.Checked = False
                         End Sub)
                changes.Add("'Use custom line detection settings' turned ON " &
                            "(the tuned line values only apply in that mode)")
            End If
        End If

        Dim sb As New System.Text.StringBuilder()
        sb.AppendLine("Camera noise estimate: " & r.NoiseSigma.ToString("0.0") & " gray levels")
        ' Quality scores run 0 to 1 and are shown as 0 to 100 via CInt rounding.
        sb.AppendLine("Edge quality (0-100, higher = crisper, more continuous edge): " &
                      CInt(r.EdgeQualityBefore * 100) & " -> " &
                      CInt(r.EdgeQualityAfter * 100))
        If r.HoughTuned Then
            sb.AppendLine("Raw line segments found with the new settings: " & r.RawLineCount)
        End If

        ' Describe the changes made
        sb.AppendLine()
        If changes.Count = 0 Then
            sb.AppendLine("No settings needed to change.")
        Else
            For Each c As String In changes
                sb.AppendLine(c)
            Next
        End If
        If r.Notes.Count > 0 Then
            sb.AppendLine()
            For Each n As String In r.Notes
                sb.AppendLine("Note: " & n)
            Next
        End If

        ' With nothing changed, an information box is shown with no Yes/No and no undo list kept.
        If changes.Count = 0 Then
            Using New Centered_MessageBox(Me)
                RalteNiaMsgBox.Show(Me, sb.ToString(), "Auto Tune")
            End Using
            Return
        End If
        sb.AppendLine()
        sb.Append("Keep these settings?")
        Dim choice As Windows.Forms.DialogResult
        Using New Centered_MessageBox(Me)
            choice = RalteNiaMsgBox.Show(Me, sb.ToString(), "Auto Tune", MessageBoxButtons.YesNo)
        End Using
        ' "No" runs every undo action, restoring each control's earlier value; "Yes" stores the
        ' list, replacing any earlier one, and enables the undo button.
        If choice = DialogResult.No Then
            For Each u As Action In undo
                u()
            Next
            Return
        End If
        _lastAutoTuneUndo = undo
        btnAutoTuneUndo.Enabled = True
    End Sub

    ''' <summary>Sets the numeric up down, "nud", to the value clamped to its range and records the change and its undo.</summary>
    Private Shared Sub TuneNud(ByVal nud As NumericUpDown, ByVal label As String,
                               ByVal value As Integer, ByVal changes As List(Of String),
                               ByVal undo As List(Of Action))
        ' The value is clamped to the control's Minimum–Maximum; if it equals the current value
        ' nothing is recorded, and the undo closure captures the old value.
        Dim lo As Decimal = nud.Minimum
        Dim hi As Decimal = nud.Maximum
        Dim v As Decimal = Math.Max(lo, Math.Min(hi, CDec(value)))
        Dim old As Decimal = nud.Value
        If v = old Then Return
        nud.Value = v
        changes.Add(label & ": " & old & " -> " & v)
        undo.Add(Sub() nud.Value = old)
    End Sub

    ''' <summary>Sets the left and right values of a DoubleTrackBar, "tb", and records the change and its undo.</summary>
    Private Shared Sub TuneRange(ByVal tb As DoubleTrackBar, ByVal label As String,
                                 ByVal lo As Integer, ByVal hi As Integer,
                                 ByVal changes As List(Of String), ByVal undo As List(Of Action))
        ' Compares after SetTrackBarRange, so a request clamped back to the current values counts
        ' as no change.
        Dim oldLeft As Integer = tb.ValueLeft
        Dim oldRight As Integer = tb.ValueRight
        SetTrackBarRange(tb, lo, hi)
        If tb.ValueLeft = oldLeft AndAlso tb.ValueRight = oldRight Then Return
        changes.Add(label & ": " & oldLeft & "-" & oldRight & " -> " &
                    tb.ValueLeft & "-" & tb.ValueRight)
        undo.Add(Sub() SetTrackBarRange(tb, oldLeft, oldRight))
    End Sub

    ''' <summary>
    ''' Simultaneously sets the high and the low value of a <see cref="DoubleTrackBar" />,
    ''' <paramref name="tb"/>.
    ''' The values are clamped to the range of <paramref name="tb"/>.
    ''' This is used by the undo function of Auto Tuning.
    ''' </summary>
    Friend Shared Sub SetTrackBarRange(ByVal tb As DoubleTrackBar, ByVal lo As Integer,
                                       ByVal hi As Integer)
        ' Both ends are clamped to the bar's range, and an inverted pair collapses to hi.
        lo = Math.Max(tb.Minimum, Math.Min(tb.Maximum, lo))
        hi = Math.Max(tb.Minimum, Math.Min(tb.Maximum, hi))
        If lo > hi Then lo = hi
        ' Update order keeps left at or below right throughout: from 10–20 to 50–60, right is set
        ' to 60 before left becomes 50; otherwise left moves first.
        If lo > tb.ValueRight Then
            tb.ValueRight = hi
            tb.ValueLeft = lo
        Else
            tb.ValueLeft = lo
            tb.ValueRight = hi
        End If
    End Sub

    ''' <summary>
    ''' Declared WithEvents so the Handles clause below can attach to it once it is created.
    ''' </summary>
    Private WithEvents cbShowAdvanced As CheckBox

    ''' <summary>
    ''' Builds two rows stacked top-down and docked at the top of tab_Detect; cbShowAdvanced is
    ''' created here, so UpdateDetectView does nothing until this has run.
    ''' </summary>
    Private Sub AddDetectToolbar()
        Dim strip As New FlowLayoutPanel With {
                 .Name = "pnlDetectToolbar",
                 .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink,
                 .FlowDirection = FlowDirection.TopDown, .WrapContents = False,
                 .Margin = New Padding(0)}
        Dim rowTop As FlowLayoutPanel = NewToolbarRow("flpDetectToolbarTop")
        Dim rowChecks As FlowLayoutPanel = NewToolbarRow("flpDetectToolbarChecks")

        cbShowAdvanced = New CheckBox With {
            .Name = "cbShowAdvanced", .Text = "Advanced settings",
            .AutoSize = True, .Margin = New Padding(12, 3, 4, 3)}

        lblLineMode = New Label With {
        .Name = "lblLineMode", .AutoSize = True, .Margin = New Padding(12, 10, 4, 4)}

        cbHsvCheckBox.Text = "Use HSV color for edges and detections"
        cbHsvCheckBox.Margin = New Padding(0, 3, 4, 3)

        rowTop.Controls.Add(CreateAutoTuneButton())
        rowTop.Controls.Add(CreateAutoTuneUndoButton())
        rowTop.Controls.Add(lblLineMode)

        rowChecks.Controls.Add(cbHsvCheckBox)
        rowChecks.Controls.Add(cbShowAdvanced)

        strip.Controls.Add(rowTop)
        strip.Controls.Add(rowChecks)
        strip.Dock = DockStyle.Top
        Me.tab_Detect.Controls.Add(strip)

        ' Copies the new checkbox's font so both checkboxes match.
        cbHsvCheckBox.Font = cbShowAdvanced.Font

        ' gbCamera's height is fitted to its lowest child plus 6 pixels.
        Dim barBottom As Integer = 0
        For Each c As Control In Me.gbCamera.Controls
            barBottom = Math.Max(barBottom, c.Bottom)
        Next
        Me.gbCamera.Height = barBottom + 6


        Me.cbAdvancedAdjust.Text = "Use custom line" & vbCrLf &
                                   "detection settings"
        AddHandler cbHsvCheckBox.CheckedChanged, AddressOf DetectViewInputChanged
        AddHandler cbCircleDetect.CheckedChanged, AddressOf DetectViewInputChanged

        UpdateDetectView()
        FitStaticGroupBoxes()
    End Sub
    ''' <summary>
    ''' One toolbar row: left to right, no wrapping, no margin.
    ''' </summary>
    Private Shared Function NewToolbarRow(ByVal name As String) As FlowLayoutPanel
        Return New FlowLayoutPanel With {
            .Name = name,
            .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink,
            .FlowDirection = FlowDirection.LeftToRight, .WrapContents = False,
            .Margin = New Padding(0)}
    End Function

    Private Sub cbShowAdvanced_CheckedChanged(ByVal sender As Object,
                                              ByVal e As System.EventArgs) _
            Handles cbShowAdvanced.CheckedChanged
        UpdateDetectView()
    End Sub

    Private Sub DetectViewInputChanged(ByVal sender As Object, ByVal e As EventArgs)
        UpdateDetectView()
    End Sub

    Friend Sub UpdateDetectView()
        ' Guard for calls made before AddDetectToolbar has created the checkbox.
        If cbShowAdvanced Is Nothing Then Return
        Dim adv As Boolean = cbShowAdvanced.Checked

        gbColorDetectionAdjust.Visible = cbHsvCheckBox.Checked
        nudCannyThickness.Visible = adv
        lblThickenEdge.Visible = adv
        ' Circle controls show in advanced mode or whenever circle detection is on.
        Dim circleAdv As Boolean = adv OrElse cbCircleDetect.Checked
        nudCircleThresh.Visible = circleAdv
        circleLabel.Visible = circleAdv
        cbAdvancedAdjust.Visible = adv
        gbAdvancedAdjusments.Visible = adv
        gbAdvancedAdjusments.Enabled = True

        ' The box stays enabled while its children follow the custom-mode checkbox.
        For Each c As Control In gbAdvancedAdjusments.Controls
            c.Enabled = cbAdvancedAdjust.Checked
        Next
        lblLineMode.Text = If(cbAdvancedAdjust.Checked, "Line detection: custom settings",
                              "Line detection: built-in defaults")

        ' ========== fit the detect tab's group boxes to their visible controls ==========
        FitGroupBox(gbColorDetectionAdjust)
        ' FitGroupBox measures children whether visible or not, so controls hidden here are passed
        ' in to leave them out of the size.
        Dim hidden As New List(Of Control)
        If Not adv Then hidden.AddRange(New Control() {nudCannyThickness, lblThickenEdge,
                                                       cbAdvancedAdjust})
        If Not circleAdv Then hidden.AddRange(New Control() {nudCircleThresh, circleLabel})
        FitGroupBox(gbDetectorAdjustor, hidden)

        FitGroupBox(gbAdvancedAdjusments)
        RefitTabWindow(tab_Detect)
    End Sub


    Private Sub FitStaticGroupBoxes()
        FitGroupBox(Me.gbPIDGain)
        FitGroupBox(Me.gbPIDEnable)
        FitGroupBox(Me.gbSpindleOffset)
        FitGroupBox(Me.gbOffsetCal)
        FitGroupBox(Me.gbDefaults)
    End Sub


    ''' <summary>
    ''' Sizes the box to the furthest right and bottom child not in hidden, plus 10 and 8 pixels;
    ''' with no counted children it becomes 10x8. AutoSize is turned off so the size holds.
    ''' </summary>
    Friend Shared Sub FitGroupBox(ByVal gb As GroupBox,
                                  Optional ByVal hidden As IEnumerable(Of Control) = Nothing)
        Dim w As Integer = 0
        Dim h As Integer = 0
        For Each c As Control In gb.Controls
            If hidden Is Nothing OrElse Not hidden.Contains(c) Then
                w = Math.Max(w, c.Right)
                h = Math.Max(h, c.Bottom)
            End If
        Next
        gb.AutoSize = False
        gb.Size = New Size(w + 10, h + 8)
    End Sub

    ''' <summary>
    ''' Reads a stored integer ARGB color per overlay button from the element whose Name matches; a
    ''' missing file returns at once, and on any failure the current colors stay.
    ''' </summary>
    Private Sub RestoreOverlayColorsFromXml(ByVal xmlPath As String)
        Try
            If Not System.IO.File.Exists(xmlPath) Then Return
            Dim doc As New System.Xml.XmlDocument()
            ' No resolver, so Load does not fetch external DTDs or entities.
            doc.XmlResolver = Nothing
            doc.Load(xmlPath)
            Dim buttons() As Button = {btnLineColor, btnTargetColor, btnMoveVectorColor}
            For Each b As Button In buttons
                Dim node As System.Xml.XmlNode =
                    doc.SelectSingleNode("//Control[@Name='" & b.Name & "']/Color")
                Dim argb As Integer
                If node IsNot Nothing AndAlso Integer.TryParse(node.InnerText, argb) Then
                    b.BackColor = Color.FromArgb(argb)
                End If
            Next
        Catch ex As Exception
            ' leave the default colors on any failure
        End Try
    End Sub

    ''' <summary>Retires the sub tab strip by collapsing the second panel of spltcontMainTab.</summary>
    Private Sub RetireSubTabStrip()
        ' The minimum size is set to 0 before collapsing the panel.
        spltcontMainTab.Panel2MinSize = 0
        spltcontMainTab.Panel2Collapsed = True
    End Sub

End Class
End Namespace
