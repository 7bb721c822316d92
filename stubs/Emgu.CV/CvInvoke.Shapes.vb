' Stand-in for Emgu.CV's CvInvoke (part 2): Canny edges, probabilistic Hough line segments,
' connected components, contour tracing (border following), contour area and moments.
Imports Emgu.CV.CvEnum
Imports Emgu.CV.Structure
Imports Emgu.CV.Util

Namespace Emgu.CV
    Partial Public Class CvInvoke

        Private Shared Function Gray8(image As IInputArray) As Mat
            Dim s = M(image) : NeedData(s)
            If s.NumberOfChannels <> 1 OrElse s.Depth <> DepthType.Cv8U Then Throw New ArgumentException("An 8-bit single-channel image is needed.")
            Return s
        End Function

        ''' <summary>
        ''' Canny: 3x3 Sobel (replicated border), L1 or L2 magnitude, non-maximum suppression in four
        ''' directions, then hysteresis from pixels above the high threshold. Output 0/255.
        ''' </summary>
        Public Shared Sub Canny(image As IInputArray, edges As IOutputArray, threshold1 As Double, threshold2 As Double,
                                Optional apertureSize As Integer = 3, Optional l2Gradient As Boolean = False)
            Dim s = Gray8(image)
            ' Apertures other than 3 throw NotSupportedException in this stub, while OpenCV's
            ' Canny also accepts apertures of 5 and 7.
            If apertureSize <> 3 Then Throw New NotSupportedException("Only aperture 3 is provided.")
            Dim w = s.Cols, h = s.Rows, a = s.GetSingles()
            Dim dx = SepFilter(a, w, h, 1, {-1, 0, 1}, {1, 2, 1}, BorderType.Replicate)
            Dim dy = SepFilter(a, w, h, 1, {1, 2, 1}, {-1, 0, 1}, BorderType.Replicate)
            Dim lo = Math.Min(threshold1, threshold2), hi = Math.Max(threshold1, threshold2)
            Dim mag(w * h - 1) As Single
            For i = 0 To mag.Length - 1
                mag(i) = If(l2Gradient, CSng(Math.Sqrt(dx(i) * CDbl(dx(i)) + dy(i) * CDbl(dy(i)))), Math.Abs(dx(i)) + Math.Abs(dy(i)))
            Next
            Dim mg = Function(x As Integer, y As Integer) If(x < 0 OrElse y < 0 OrElse x >= w OrElse y >= h, 0.0F, mag(y * w + x))
            Dim state(w * h - 1) As Byte, stack As New Stack(Of Integer)
            For y = 0 To h - 1
                For x = 0 To w - 1
                    Dim i = y * w + x, m = mag(i)
                    If m <= lo Then Continue For
                    Dim ax = Math.Abs(dx(i)), ay = Math.Abs(dy(i)), isMax As Boolean
                    If ay <= ax * 0.41421356 Then
                        isMax = m > mg(x - 1, y) AndAlso m >= mg(x + 1, y)
                    ElseIf ay > ax * 2.41421356 Then
                        isMax = m > mg(x, y - 1) AndAlso m >= mg(x, y + 1)
                    Else
                        Dim sg = If((dx(i) < 0) = (dy(i) < 0), 1, -1)
                        isMax = m > mg(x - sg, y - 1) AndAlso m > mg(x + sg, y + 1)
                    End If
                    If Not isMax Then Continue For
                    If m > hi Then state(i) = 2 : stack.Push(i) Else state(i) = 1
                Next
            Next
            Do While stack.Count > 0
                Dim i = stack.Pop(), x = i Mod w, y = i \ w
                For yy = Math.Max(0, y - 1) To Math.Min(h - 1, y + 1)
                    For xx = Math.Max(0, x - 1) To Math.Min(w - 1, x + 1)
                        Dim j = yy * w + xx
                        If state(j) = 1 Then state(j) = 2 : stack.Push(j)
                    Next
                Next
            Loop
            Dim o(w * h - 1) As Byte
            For i = 0 To o.Length - 1 : If state(i) = 2 Then o(i) = 255
            Next
            M(edges).PutBytes(h, w, 1, o)
        End Sub

        ''' <summary>
        ''' Progressive probabilistic Hough transform: edge points vote in random order (fixed seed);
        ''' when a cell reaches <paramref name="threshold"/>, the line is walked both ways through gaps
        ''' up to <paramref name="maxGap"/>, its points are removed, and it is kept if long enough.
        ''' </summary>
        Public Shared Function HoughLinesP(image As IInputArray, rho As Double, theta As Double, threshold As Integer,
                                           Optional minLineLength As Double = 0, Optional maxGap As Double = 0) As LineSegment2D()
            Dim s = Gray8(image)
            Dim w = s.Cols, h = s.Rows, b = s.GetBytes()
            Dim numAngle = Math.Max(1, CInt(Math.Round(Math.PI / theta)))
            Dim numRho = CInt(Math.Round(((w + h) * 2 + 1) / rho)), half = (numRho - 1) \ 2
            Dim cosT(numAngle - 1) As Double, sinT(numAngle - 1) As Double
            For n = 0 To numAngle - 1
                cosT(n) = Math.Cos(n * theta) / rho : sinT(n) = Math.Sin(n * theta) / rho
            Next
            Dim acc(numAngle * numRho - 1) As Integer
            Dim mask(w * h - 1) As Boolean, pts As New List(Of Integer)
            For i = 0 To b.Length - 1
                If b(i) <> 0 Then mask(i) = True : pts.Add(i)
            Next
            Dim rnd As New Random(4242)
            For i = pts.Count - 1 To 1 Step -1
                Dim j = rnd.Next(i + 1), t = pts(i) : pts(i) = pts(j) : pts(j) = t
            Next
            Dim vote = Sub(x As Integer, y As Integer, d As Integer)
                           For n = 0 To numAngle - 1
                               Dim r = CInt(Math.Round(x * cosT(n) + y * sinT(n))) + half
                               If r >= 0 AndAlso r < numRho Then acc(n * numRho + r) += d
                           Next
                       End Sub
            Dim lines As New List(Of LineSegment2D)
            For Each p In pts
                If Not mask(p) Then Continue For
                Dim x0 = p Mod w, y0 = p \ w
                Dim best = 0, bestN = -1
                For n = 0 To numAngle - 1
                    Dim r = CInt(Math.Round(x0 * cosT(n) + y0 * sinT(n))) + half
                    If r < 0 OrElse r >= numRho Then Continue For
                    Dim k = n * numRho + r
                    acc(k) += 1
                    If acc(k) > best Then best = acc(k) : bestN = n
                Next
                If best < threshold Then Continue For
                ' Walk along the line (direction perpendicular to the normal), major axis in unit steps.
                Dim la = -sinT(bestN), lb = cosT(bestN), sx, sy As Double
                If Math.Abs(la) > Math.Abs(lb) Then
                    sx = Math.Sign(la) : sy = lb / Math.Abs(la)
                Else
                    sy = Math.Sign(lb) : sx = la / Math.Abs(lb)
                End If
                Dim ends(1) As Point
                For k = 0 To 1
                    Dim dirX = If(k = 0, sx, -sx), dirY = If(k = 0, sy, -sy), cx As Double = x0, cy As Double = y0, gap = 0
                    ends(k) = New Point(x0, y0)
                    Do
                        Dim ix = CInt(Math.Floor(cx + 0.5)), iy = CInt(Math.Floor(cy + 0.5))
                        If ix < 0 OrElse iy < 0 OrElse ix >= w OrElse iy >= h Then Exit Do
                        If mask(iy * w + ix) Then
                            gap = 0 : ends(k) = New Point(ix, iy)
                        Else
                            gap += 1
                            If gap > maxGap Then Exit Do
                        End If
                        cx += dirX : cy += dirY
                    Loop
                Next
                Dim good = Math.Abs(ends(1).X - ends(0).X) >= minLineLength OrElse Math.Abs(ends(1).Y - ends(0).Y) >= minLineLength
                For k = 0 To 1
                    Dim dirX = If(k = 0, sx, -sx), dirY = If(k = 0, sy, -sy), cx As Double = x0, cy As Double = y0
                    Do
                        Dim ix = CInt(Math.Floor(cx + 0.5)), iy = CInt(Math.Floor(cy + 0.5))
                        If ix < 0 OrElse iy < 0 OrElse ix >= w OrElse iy >= h Then Exit Do
                        Dim q = iy * w + ix
                        If mask(q) Then
                            If good Then vote(ix, iy, -1)
                            mask(q) = False
                        End If
                        If ix = ends(k).X AndAlso iy = ends(k).Y Then Exit Do
                        cx += dirX : cy += dirY
                    Loop
                Next
                If good Then lines.Add(New LineSegment2D(ends(0), ends(1)))
            Next
            Return lines.ToArray()
        End Function

        ''' <summary>
        ''' Labels the non-zero pixels in 8-connected (or 4-connected) components. Label 0 is the
        ''' background. stats: Int32 count x 5 (left, top, width, height, area); centroids: Double count x 2.
        ''' Returns the label count including the background.
        ''' </summary>
        Public Shared Function ConnectedComponentsWithStats(image As IInputArray, labels As IOutputArray, stats As IOutputArray,
                                                            centroids As IOutputArray,
                                                            Optional connectivity As LineType = LineType.EightConnected,
                                                            Optional labelType As DepthType = DepthType.Cv32S) As Integer
            Dim s = Gray8(image)
            Dim w = s.Cols, h = s.Rows, b = s.GetBytes()
            Dim lab(w * h - 1) As Integer, queue(w * h - 1) As Integer
            Dim st As New List(Of Integer()), cen As New List(Of Double())
            ' Every connectivity value other than 4 gives 8-connectivity in this stub, while
            ' OpenCV accepts only 4 or 8 and fails on any other value.
            Dim eight = CInt(connectivity) <> 4
            ' Background first: label 0.
            Dim bg = {Integer.MaxValue, Integer.MaxValue, -1, -1, 0}, bsx As Double = 0, bsy As Double = 0
            For i = 0 To b.Length - 1
                If b(i) = 0 Then
                    Dim x = i Mod w, y = i \ w
                    bg(0) = Math.Min(bg(0), x) : bg(1) = Math.Min(bg(1), y) : bg(2) = Math.Max(bg(2), x) : bg(3) = Math.Max(bg(3), y)
                    bg(4) += 1 : bsx += x : bsy += y
                End If
            Next
            st.Add(bg) : cen.Add({bsx, bsy})
            For i = 0 To b.Length - 1
                If b(i) = 0 OrElse lab(i) <> 0 Then Continue For
                Dim label = st.Count, head = 0, tail = 0
                Dim c = {Integer.MaxValue, Integer.MaxValue, -1, -1, 0}, sx As Double = 0, sy As Double = 0
                lab(i) = label : queue(tail) = i : tail += 1
                Do While head < tail
                    Dim p = queue(head) : head += 1
                    Dim x = p Mod w, y = p \ w
                    c(0) = Math.Min(c(0), x) : c(1) = Math.Min(c(1), y) : c(2) = Math.Max(c(2), x) : c(3) = Math.Max(c(3), y)
                    c(4) += 1 : sx += x : sy += y
                    For yy = Math.Max(0, y - 1) To Math.Min(h - 1, y + 1)
                        For xx = Math.Max(0, x - 1) To Math.Min(w - 1, x + 1)
                            If Not eight AndAlso xx <> x AndAlso yy <> y Then Continue For
                            Dim q = yy * w + xx
                            If b(q) <> 0 AndAlso lab(q) = 0 Then lab(q) = label : queue(tail) = q : tail += 1
                        Next
                    Next
                Loop
                st.Add(c) : cen.Add({sx, sy})
            Next
            Dim n = st.Count, sd(n * 5 - 1) As Integer, cd(n * 2 - 1) As Double
            For k = 0 To n - 1
                Dim c = st(k)
                If c(4) = 0 Then c = {0, 0, -1, -1, 0}
                sd(k * 5) = c(0) : sd(k * 5 + 1) = c(1) : sd(k * 5 + 2) = c(2) - c(0) + 1 : sd(k * 5 + 3) = c(3) - c(1) + 1 : sd(k * 5 + 4) = c(4)
                If c(4) > 0 Then cd(k * 2) = cen(k)(0) / c(4) : cd(k * 2 + 1) = cen(k)(1) / c(4)
            Next
            ' Labels are always written as Int32 here, so labelType is ignored, while OpenCV also
            ' accepts a 16-bit unsigned label type.
            M(labels).PutInts(h, w, 1, lab)
            M(stats).PutInts(n, 5, 1, sd)
            M(centroids).PutDoubles(n, 2, 1, cd)
            Return n
        End Function

        ''' <summary>
        ''' Traces the borders of the non-zero regions (Suzuki-Abe border following on a copy with a
        ''' zero frame). List gives every border without nesting; Tree also fills the hierarchy
        ''' (Int32 1 x N x 4: next, previous, first child, parent; -1 for none). The source is kept.
        ''' </summary>
        Public Shared Sub FindContours(image As IInputOutputArray, contours As IOutputArray, hierarchy As IOutputArray,
                                       mode As RetrType, method As ChainApproxMethod)
            Dim s = Gray8(image)
            Dim w = s.Cols, h = s.Rows, b = s.GetBytes(), W2 = w + 2
            Dim f((w + 2) * (h + 2) - 1) As Integer
            For y = 0 To h - 1
                For x = 0 To w - 1
                    If b(y * w + x) <> 0 Then f((y + 1) * W2 + x + 1) = 1
                Next
            Next
            Dim off = {1, 1 - W2, -W2, -1 - W2, -1, -1 + W2, W2, 1 + W2} ' E, NE, N, NW, W, SW, S, SE (counter-clockwise)
            Dim dirOf = Function(delta As Integer) Array.IndexOf(off, delta)
            Dim isHole As New List(Of Boolean) From {False, True}   ' index = NBD; 1 is the frame
            Dim parentOf As New List(Of Integer) From {0, 0}
            Dim found As New List(Of List(Of Integer))
            Dim nbd = 1
            For y = 1 To h
                Dim lnbd = 1
                For x = 1 To w
                    Dim p = y * W2 + x, v = f(p)
                    If v = 0 Then Continue For
                    Dim from = -1, hole = False
                    If v = 1 AndAlso f(p - 1) = 0 Then
                        from = p - 1
                    ElseIf v >= 1 AndAlso f(p + 1) = 0 Then
                        from = p + 1 : hole = True
                        If v > 1 Then lnbd = v
                    End If
                    If from >= 0 Then
                        nbd += 1
                        isHole.Add(hole)
                        parentOf.Add(If(hole = isHole(lnbd), parentOf(lnbd), lnbd))
                        Dim pts As New List(Of Integer) From {p}
                        Dim d0 = dirOf(from - p), p1 = -1
                        For k = 0 To 7
                            Dim q = p + off((d0 - k + 8) Mod 8)
                            If f(q) <> 0 Then p1 = q : Exit For
                        Next
                        If p1 < 0 Then
                            f(p) = -nbd
                        Else
                            Dim p2 = p1, p3 = p, p4 = 0
                            Do
                                Dim d = dirOf(p2 - p3), eastZero = False
                                For k = 1 To 8
                                    Dim dd = (d + k) Mod 8, q = p3 + off(dd)
                                    If f(q) <> 0 Then p4 = q : Exit For
                                    If dd = 0 Then eastZero = True
                                Next
                                If eastZero Then
                                    f(p3) = -nbd
                                ElseIf f(p3) = 1 Then
                                    f(p3) = nbd
                                End If
                                If p4 = p AndAlso p3 = p1 Then Exit Do
                                p2 = p3 : p3 = p4 : pts.Add(p3)
                            Loop
                        End If
                        found.Add(pts)
                    End If
                    If f(p) <> 1 Then lnbd = Math.Abs(f(p))
                Next
            Next

            Dim vv = DirectCast(contours, VectorOfVectorOfPoint)
            vv.Items.Clear()
            For Each c In found
                Dim pts = c.ConvertAll(Function(q) New Point(q Mod W2 - 1, q \ W2 - 1))
                If method = ChainApproxMethod.ChainApproxSimple AndAlso pts.Count > 2 Then
                    Dim kept As New List(Of Point), n = pts.Count
                    For i = 0 To n - 1
                        Dim a = pts((i + n - 1) Mod n), m = pts(i), z = pts((i + 1) Mod n)
                        If m.X - a.X <> z.X - m.X OrElse m.Y - a.Y <> z.Y - m.Y Then kept.Add(m)
                    Next
                    If kept.Count > 0 Then pts = kept
                End If
                vv.Items.Add(New VectorOfPoint(pts.ToArray()))
            Next

            If hierarchy IsNot Nothing Then
                Dim n = found.Count, hd(n * 4 - 1) As Integer
                For i = 0 To hd.Length - 1 : hd(i) = -1 : Next
                Dim lastChild(n) As Integer   ' index parent+1 (0 = top level)
                For i = 0 To n : lastChild(i) = -1 : Next
                For i = 0 To n - 1
                    Dim par = If(mode = RetrType.Tree AndAlso parentOf(i + 2) >= 2, parentOf(i + 2) - 2, -1)
                    hd(i * 4 + 3) = par
                    Dim prev = lastChild(par + 1)
                    If prev >= 0 Then
                        hd(prev * 4) = i : hd(i * 4 + 1) = prev
                    ElseIf par >= 0 Then
                        hd(par * 4 + 2) = i
                    End If
                    lastChild(par + 1) = i
                Next
                Dim hm = M(hierarchy)
                If n = 0 Then hm.Dispose() Else hm.PutInts(1, n, 4, hd)
            End If
        End Sub

        Private Shared Function PointsOf(contour As IInputArray) As List(Of Point)
            Dim v = TryCast(contour, VectorOfPoint)
            ' Only a VectorOfPoint is accepted in this stub, while OpenCV's contourArea and
            ' moments also take a Mat of points, and moments also takes a raster image.
            If v Is Nothing Then Throw New NotSupportedException("This stand-in takes a VectorOfPoint here.")
            Return v.Points
        End Function

        ''' <summary>Polygon area by the shoelace formula (absolute unless oriented).</summary>
        Public Shared Function ContourArea(contour As IInputArray, Optional oriented As Boolean = False) As Double
            Dim p = PointsOf(contour), a As Double = 0
            For i = 0 To p.Count - 1
                Dim q = p((i + 1) Mod p.Count)
                a += CDbl(p(i).X) * q.Y - CDbl(q.X) * p(i).Y
            Next
            a /= 2
            Return If(oriented, a, Math.Abs(a))
        End Function

        ''' <summary>Area moments of the polygon (Green's theorem), sign-normalised so M00 &gt;= 0.</summary>
        Public Shared Function Moments(arr As IInputArray, Optional binaryImage As Boolean = False) As Moments
            Dim p = PointsOf(arr), m00 As Double = 0, m10 As Double = 0, m01 As Double = 0
            For i = 0 To p.Count - 1
                Dim a = p(i), b = p((i + 1) Mod p.Count)
                Dim cr = CDbl(a.X) * b.Y - CDbl(b.X) * a.Y
                m00 += cr : m10 += cr * (a.X + b.X) : m01 += cr * (a.Y + b.Y)
            Next
            m00 /= 2 : m10 /= 6 : m01 /= 6
            If m00 < 0 Then m00 = -m00 : m10 = -m10 : m01 = -m01
            ' Only M00, M10 and M01 are filled in this stub and binaryImage is ignored, while
            ' OpenCV also computes the second and third order spatial, central and normalised
            ' moments.
            Return New Moments With {.M00 = m00, .M10 = m10, .M01 = m01}
        End Function
    End Class
End Namespace
