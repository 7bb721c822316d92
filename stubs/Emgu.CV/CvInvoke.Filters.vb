' Stand-in for Emgu.CV's CvInvoke (part 1): colour conversion, blur, derivatives, thresholds,
' resizing, pyramids, morphology and pixel statistics, computed in managed code.
Imports Emgu.CV.CvEnum
Imports Emgu.CV.Structure

Namespace Emgu.CV
    Partial Public Class CvInvoke

        ''' <summary>Kept for callers; everything runs on the CPU anyway.</summary>
        Public Shared Property UseOpenCL As Boolean

        Friend Shared Function M(a As Object) As Mat
            If a Is Nothing Then Return Nothing
            Dim r = TryCast(a, Mat)
            ' Only a Mat is accepted; the real CvInvoke also takes Image, UMat and other input
            ' arrays, which throw here.
            If r Is Nothing Then Throw New NotSupportedException("This stand-in takes a Mat here, not " & a.GetType().Name & ".")
            Return r
        End Function

        Private Shared Sub NeedData(a As Mat)
            If a Is Nothing OrElse a.Rows = 0 OrElse a.Cols = 0 Then Throw New ArgumentException("The input image is empty.")
        End Sub

        Public Shared Sub CvtColor(src As IInputArray, dst As IOutputArray, code As ColorConversion, Optional dstCn As Integer = 0)
            Dim s = M(src) : NeedData(s)
            If s.NumberOfChannels <> 3 Then Throw New ArgumentException("CvtColor expects a 3-channel BGR image.")
            Dim b = s.GetBytes(), n = s.Rows * s.Cols
            ' Only Bgr2Gray and Bgr2Hsv are handled and dstCn is never read, while OpenCV supports
            ' many more conversion codes.
            Select Case code
                Case ColorConversion.Bgr2Gray
                    Dim g(n - 1) As Byte
                    For i = 0 To n - 1
                        g(i) = CByte((b(3 * i) * 1868 + b(3 * i + 1) * 9617 + b(3 * i + 2) * 4899 + 8192) >> 14)
                    Next
                    M(dst).PutBytes(s.Rows, s.Cols, 1, g)
                Case ColorConversion.Bgr2Hsv
                    ' H is degrees / 2 (0..179), S and V 0..255.
                    Dim o(3 * n - 1) As Byte
                    For i = 0 To n - 1
                        Dim bl As Integer = b(3 * i), gr As Integer = b(3 * i + 1), rd As Integer = b(3 * i + 2)
                        Dim v = Math.Max(bl, Math.Max(gr, rd)), diff = v - Math.Min(bl, Math.Min(gr, rd))
                        Dim h As Double = 0
                        If diff > 0 Then
                            If v = rd Then
                                h = 60.0 * (gr - bl) / diff
                            ElseIf v = gr Then
                                h = 120.0 + 60.0 * (bl - rd) / diff
                            Else
                                h = 240.0 + 60.0 * (rd - gr) / diff
                            End If
                            If h < 0 Then h += 360.0
                        End If
                        Dim hh = CInt(Math.Round(h / 2)) : If hh >= 180 Then hh -= 180
                        o(3 * i) = CByte(hh)
                        o(3 * i + 1) = If(v = 0, CByte(0), CByte(Math.Round(diff * 255.0 / v)))
                        o(3 * i + 2) = CByte(v)
                    Next
                    M(dst).PutBytes(s.Rows, s.Cols, 3, o)
                Case Else
                    Throw New NotSupportedException("Colour conversion " & code.ToString())
            End Select
        End Sub

        ''' <summary>Index of a pixel outside 0..n-1 under the border rule.</summary>
        Friend Shared Function BorderIndex(i As Integer, n As Integer, border As BorderType) As Integer
            If border = BorderType.Replicate Then Return Math.Max(0, Math.Min(n - 1, i))
            If n = 1 Then Return 0
            ' Every border type other than Replicate, including Constant, Reflect and Wrap, gets
            ' Reflect101 mirroring here, whereas OpenCV gives each its own rule.
            Do While i < 0 OrElse i >= n
                If i < 0 Then i = -i Else i = 2 * n - 2 - i
            Loop
            Return i
        End Function

        ''' <summary>Separable correlation of an interleaved w x h x ch image.</summary>
        Friend Shared Function SepFilter(src As Single(), w As Integer, h As Integer, ch As Integer,
                                         kx As Single(), ky As Single(), border As BorderType) As Single()
            Dim rx = kx.Length \ 2, ry = ky.Length \ 2
            Dim xi(w + kx.Length - 2) As Integer
            For i = 0 To xi.Length - 1 : xi(i) = BorderIndex(i - rx, w, border) * ch : Next
            Dim tmp(src.Length - 1) As Single
            For y = 0 To h - 1
                Dim row = y * w * ch
                For x = 0 To w - 1
                    For c = 0 To ch - 1
                        Dim s As Single = 0
                        For k = 0 To kx.Length - 1
                            s += kx(k) * src(row + xi(x + k) + c)
                        Next
                        tmp(row + x * ch + c) = s
                    Next
                Next
            Next
            Dim out(src.Length - 1) As Single, rowLen = w * ch
            For y = 0 To h - 1
                Dim o = y * rowLen
                For k = 0 To ky.Length - 1
                    Dim wk = ky(k)
                    If wk = 0 Then Continue For
                    Dim r = BorderIndex(y + k - ry, h, border) * rowLen
                    For i = 0 To rowLen - 1
                        out(o + i) += wk * tmp(r + i)
                    Next
                Next
            Next
            Return out
        End Function

        Private Shared Function GaussKernel(k As Integer, sigma As Double) As Single()
            If sigma <= 0 Then sigma = 0.3 * ((k - 1) * 0.5 - 1) + 0.8
            Dim g(k - 1) As Single, sum As Double = 0, r = k \ 2
            For i = 0 To k - 1
                sum += Math.Exp(-((i - r) ^ 2) / (2 * sigma * sigma))
            Next
            For i = 0 To k - 1
                g(i) = CSng(Math.Exp(-((i - r) ^ 2) / (2 * sigma * sigma)) / sum)
            Next
            Return g
        End Function

        Public Shared Sub GaussianBlur(src As IInputArray, dst As IOutputArray, ksize As Size, sigmaX As Double,
                                       Optional sigmaY As Double = 0, Optional borderType As BorderType = BorderType.Reflect101)
            Dim s = M(src) : NeedData(s)
            If sigmaY <= 0 Then sigmaY = sigmaX
            Dim kw = ksize.Width, kh = ksize.Height
            ' A kernel derived from sigma spans about six sigma for every depth; OpenCV uses that
            ' span only for 8-bit images and about eight sigma for other depths.
            If kw <= 0 Then kw = CInt(Math.Round(sigmaX * 6 + 1)) Or 1
            If kh <= 0 Then kh = CInt(Math.Round(sigmaY * 6 + 1)) Or 1
            If kw Mod 2 = 0 OrElse kh Mod 2 = 0 Then Throw New ArgumentException("The kernel size must be odd.")
            Dim r = SepFilter(s.GetSingles(), s.Cols, s.Rows, s.NumberOfChannels, GaussKernel(kw, sigmaX), GaussKernel(kh, sigmaY), borderType)
            M(dst).PutSingles(s.Rows, s.Cols, s.NumberOfChannels, s.Depth, r)
        End Sub

        Private Shared Function DerivKernel(order As Integer) As Single()
            Select Case order
                Case 0 : Return {1, 2, 1}
                Case 1 : Return {-1, 0, 1}
                Case 2 : Return {1, -2, 1}
            End Select
            Throw New NotSupportedException("Derivative order " & order)
        End Function

        ''' <summary>3x3 Sobel derivative; output depth <paramref name="ddepth"/> (8U saturates).</summary>
        Public Shared Sub Sobel(src As IInputArray, dst As IOutputArray, ddepth As DepthType, xorder As Integer, yorder As Integer,
                                Optional kSize As Integer = 3)
            Dim s = M(src) : NeedData(s)
            ' OpenCV's Sobel also accepts kernel sizes 1, 5 and 7 and the Scharr case, and takes
            ' scale and delta arguments, none of which exist in this stub.
            If kSize <> 3 Then Throw New NotSupportedException("Only 3x3 Sobel kernels are provided.")
            Dim r = SepFilter(s.GetSingles(), s.Cols, s.Rows, s.NumberOfChannels, DerivKernel(xorder), DerivKernel(yorder), BorderType.Reflect101)
            M(dst).PutSingles(s.Rows, s.Cols, s.NumberOfChannels, ddepth, r)
        End Sub

        Public Shared Sub CartToPolar(x As IInputArray, y As IInputArray, magnitude As IOutputArray, angle As IOutputArray,
                                      Optional angleInDegrees As Boolean = False)
            Dim mx = M(x), my = M(y) : NeedData(mx)
            Dim a = mx.GetSingles(), b = my.GetSingles()
            If a.Length <> b.Length Then Throw New ArgumentException("x and y differ in size.")
            Dim mag(a.Length - 1) As Single, ang(a.Length - 1) As Single
            For i = 0 To a.Length - 1
                mag(i) = CSng(Math.Sqrt(a(i) * CDbl(a(i)) + b(i) * CDbl(b(i))))
                Dim t = Math.Atan2(b(i), a(i)) : If t < 0 Then t += 2 * Math.PI
                ang(i) = CSng(If(angleInDegrees, t * 180 / Math.PI, t))
            Next
            M(magnitude).PutSingles(mx.Rows, mx.Cols, mx.NumberOfChannels, DepthType.Cv32F, mag)
            If angle IsNot Nothing Then M(angle).PutSingles(mx.Rows, mx.Cols, mx.NumberOfChannels, DepthType.Cv32F, ang)
        End Sub

        Public Shared Function CountNonZero(arr As IInputArray) As Integer
            Dim s = M(arr)
            If s.NumberOfChannels <> 1 Then Throw New ArgumentException("CountNonZero needs a single-channel image.")
            Dim n = 0
            If s.Depth = DepthType.Cv8U Then
                For Each v In s.GetRaw() : If v <> 0 Then n += 1
                Next
            Else
                For Each v In s.GetSingles() : If v <> 0 Then n += 1
                Next
            End If
            Return n
        End Function

        Public Shared Sub Resize(src As IInputArray, dst As IOutputArray, dsize As Size, Optional fx As Double = 0, Optional fy As Double = 0,
                                 Optional interpolation As Inter = Inter.Linear)
            Dim s = M(src) : NeedData(s)
            Dim w = dsize.Width, h = dsize.Height
            If w <= 0 OrElse h <= 0 Then w = CInt(Math.Round(s.Cols * fx)) : h = CInt(Math.Round(s.Rows * fy))
            If w <= 0 OrElse h <= 0 Then Throw New ArgumentException("No output size.")
            Dim ch = s.NumberOfChannels, a = s.GetSingles(), o(w * h * ch - 1) As Single
            Dim sx = s.Cols / CDbl(w), sy = s.Rows / CDbl(h)
            For y = 0 To h - 1
                For x = 0 To w - 1
                    For c = 0 To ch - 1
                        Dim v As Double
                        ' Every interpolation other than Nearest, such as Cubic, Area or Lanczos4,
                        ' falls back to bilinear in this stub, unlike OpenCV.
                        If interpolation = Inter.Nearest Then
                            Dim xs = Math.Min(s.Cols - 1, CInt(Math.Floor(x * sx))), ys = Math.Min(s.Rows - 1, CInt(Math.Floor(y * sy)))
                            v = a((ys * s.Cols + xs) * ch + c)
                        Else
                            Dim fxs = Math.Max(0, Math.Min(s.Cols - 1, (x + 0.5) * sx - 0.5))
                            Dim fys = Math.Max(0, Math.Min(s.Rows - 1, (y + 0.5) * sy - 0.5))
                            Dim x0 = CInt(Math.Floor(fxs)), y0 = CInt(Math.Floor(fys))
                            Dim x1 = Math.Min(x0 + 1, s.Cols - 1), y1 = Math.Min(y0 + 1, s.Rows - 1)
                            Dim tx = fxs - x0, ty = fys - y0
                            v = (a((y0 * s.Cols + x0) * ch + c) * (1 - tx) + a((y0 * s.Cols + x1) * ch + c) * tx) * (1 - ty) +
                                (a((y1 * s.Cols + x0) * ch + c) * (1 - tx) + a((y1 * s.Cols + x1) * ch + c) * tx) * ty
                        End If
                        o((y * w + x) * ch + c) = CSng(v)
                    Next
                Next
            Next
            M(dst).PutSingles(h, w, ch, s.Depth, o)
        End Sub

        ''' <summary>Mean per channel over the pixels where <paramref name="mask"/> is non-zero.</summary>
        Public Shared Function Mean(src As IInputArray, Optional mask As IInputArray = Nothing) As MCvScalar
            Dim s = M(src) : NeedData(s)
            Dim ch = s.NumberOfChannels, a = s.GetSingles(), n = s.Rows * s.Cols
            Dim mk As Byte() = Nothing
            If mask IsNot Nothing Then
                Dim mm = M(mask)
                If mm.Rows <> s.Rows OrElse mm.Cols <> s.Cols OrElse mm.NumberOfChannels <> 1 Then Throw New ArgumentException("The mask does not fit the image.")
                mk = mm.GetBytes()
            End If
            Dim sum(3) As Double, cnt = 0
            For i = 0 To n - 1
                If mk IsNot Nothing AndAlso mk(i) = 0 Then Continue For
                cnt += 1
                For c = 0 To ch - 1 : sum(c) += a(i * ch + c) : Next
            Next
            If cnt = 0 Then Return New MCvScalar(0)
            Return New MCvScalar(sum(0) / cnt, sum(1) / cnt, sum(2) / cnt, sum(3) / cnt)
        End Function

        Public Shared Sub AbsDiff(src1 As IInputArray, src2 As IInputArray, dst As IOutputArray)
            Dim a = M(src1), b = M(src2) : NeedData(a)
            If a.Rows <> b.Rows OrElse a.Cols <> b.Cols OrElse a.NumberOfChannels <> b.NumberOfChannels Then Throw New ArgumentException("The images differ in size.")
            Dim x = a.GetSingles(), y = b.GetSingles(), o(x.Length - 1) As Single
            For i = 0 To x.Length - 1 : o(i) = Math.Abs(x(i) - y(i)) : Next
            M(dst).PutSingles(a.Rows, a.Cols, a.NumberOfChannels, a.Depth, o)
        End Sub

        ''' <summary>255 where every channel lies within [lower, upper] (inclusive), else 0.</summary>
        Public Shared Sub InRange(src As IInputArray, lower As IInputArray, upper As IInputArray, dst As IOutputArray)
            Dim s = M(src) : NeedData(s)
            ' The bounds must be ScalarArray values; OpenCV's InRange also takes per-pixel bound
            ' arrays, which fail this cast.
            Dim lo = DirectCast(lower, ScalarArray).Value, hi = DirectCast(upper, ScalarArray).Value
            Dim ch = s.NumberOfChannels, a = s.GetSingles(), n = s.Rows * s.Cols, o(n - 1) As Byte
            For i = 0 To n - 1
                Dim inside = True
                For c = 0 To ch - 1
                    Dim v = a(i * ch + c)
                    If v < lo.Item(c) OrElse v > hi.Item(c) Then inside = False : Exit For
                Next
                If inside Then o(i) = 255
            Next
            M(dst).PutBytes(s.Rows, s.Cols, 1, o)
        End Sub

        ''' <summary>Binary threshold (value &gt; t gives maxValue); with Otsu, t comes from the histogram.</summary>
        Public Shared Function Threshold(src As IInputArray, dst As IOutputArray, thresh As Double, maxValue As Double,
                                         thresholdType As ThresholdType) As Double
            Dim s = M(src) : NeedData(s)
            ' Only Binary, alone or combined with Otsu, is handled; BinaryInv, Trunc, ToZero and
            ' Triangle, which OpenCV supports, throw here.
            If (thresholdType And Not ThresholdType.Otsu) <> ThresholdType.Binary Then Throw New NotSupportedException(thresholdType.ToString())
            Dim b = s.GetBytes()
            If (thresholdType And ThresholdType.Otsu) <> 0 Then
                If s.NumberOfChannels <> 1 OrElse s.Depth <> DepthType.Cv8U Then Throw New ArgumentException("Otsu needs an 8-bit single-channel image.")
                Dim hist(255) As Double
                For Each v In b : hist(v) += 1 : Next
                Dim total As Double = b.Length, mu As Double = 0
                For i = 0 To 255 : mu += i * hist(i) / total : Next
                Dim q1 As Double = 0, sum1 As Double = 0, best As Double = -1
                thresh = 0
                For i = 0 To 255
                    q1 += hist(i) / total : sum1 += i * hist(i) / total
                    If q1 < 0.0000001 OrElse q1 > 0.9999999 Then Continue For
                    Dim mu1 = sum1 / q1, mu2 = (mu - sum1) / (1 - q1)
                    Dim between = q1 * (1 - q1) * (mu1 - mu2) ^ 2
                    If between > best Then best = between : thresh = i
                Next
            End If
            Dim mx = Mat.Sat(CSng(maxValue))
            Dim o(b.Length - 1) As Byte
            For i = 0 To b.Length - 1 : If b(i) > thresh Then o(i) = mx
            Next
            M(dst).PutBytes(s.Rows, s.Cols, s.NumberOfChannels, o)
            Return thresh
        End Function

        Private Shared ReadOnly Pyr5 As Single() = {1 / 16.0F, 4 / 16.0F, 6 / 16.0F, 4 / 16.0F, 1 / 16.0F}

        ''' <summary>5x5 Gaussian, then every second pixel: size ((w+1)/2, (h+1)/2).</summary>
        Public Shared Sub PyrDown(src As IInputArray, dst As IOutputArray, Optional borderType As BorderType = BorderType.Reflect101)
            Dim s = M(src) : NeedData(s)
            Dim ch = s.NumberOfChannels, w = s.Cols, h = s.Rows
            Dim f = SepFilter(s.GetSingles(), w, h, ch, Pyr5, Pyr5, borderType)
            Dim w2 = (w + 1) \ 2, h2 = (h + 1) \ 2, o(w2 * h2 * ch - 1) As Single
            For y = 0 To h2 - 1
                For x = 0 To w2 - 1
                    For c = 0 To ch - 1 : o((y * w2 + x) * ch + c) = f((2 * y * w + 2 * x) * ch + c) : Next
                Next
            Next
            M(dst).PutSingles(h2, w2, ch, s.Depth, o)
        End Sub

        ''' <summary>Doubles the size: pixels spread on even positions, then the 5x5 Gaussian times 4.</summary>
        Public Shared Sub PyrUp(src As IInputArray, dst As IOutputArray, Optional borderType As BorderType = BorderType.Reflect101)
            Dim s = M(src) : NeedData(s)
            Dim ch = s.NumberOfChannels, w = s.Cols, h = s.Rows, a = s.GetSingles()
            Dim w2 = 2 * w, h2 = 2 * h, up(w2 * h2 * ch - 1) As Single
            For y = 0 To h - 1
                For x = 0 To w - 1
                    For c = 0 To ch - 1 : up((2 * y * w2 + 2 * x) * ch + c) = a((y * w + x) * ch + c) : Next
                Next
            Next
            Dim k2 = Array.ConvertAll(Pyr5, Function(v) v * 2)
            M(dst).PutSingles(h2, w2, ch, s.Depth, SepFilter(up, w2, h2, ch, k2, k2, borderType))
        End Sub

        Public Shared Sub Dilate(src As IInputArray, dst As IOutputArray, element As IInputArray, anchor As Point, iterations As Integer,
                                 borderType As BorderType, borderValue As MCvScalar)
            ' borderValue is never passed on to Morph, so it has no effect even with a Constant
            ' border, unlike OpenCV, which pads the image with that value.
            Morph(src, dst, element, anchor, iterations, borderType, True)
        End Sub

        Public Shared Sub Erode(src As IInputArray, dst As IOutputArray, element As IInputArray, anchor As Point, iterations As Integer,
                                borderType As BorderType, borderValue As MCvScalar)
            ' borderValue is dropped here as in Dilate, so Erode also ignores it.
            Morph(src, dst, element, anchor, iterations, borderType, False)
        End Sub

        ''' <summary>Max (dilate) or min (erode) over the element; Nothing = 3x3 rectangle.</summary>
        Private Shared Sub Morph(src As IInputArray, dst As IOutputArray, element As IInputArray, anchor As Point, iterations As Integer,
                                 border As BorderType, dilate As Boolean)
            Dim s = M(src) : NeedData(s)
            Dim ew = 3, eh = 3, shape As Byte() = {1, 1, 1, 1, 1, 1, 1, 1, 1}
            If element IsNot Nothing Then
                Dim e = M(element) : ew = e.Cols : eh = e.Rows : shape = e.GetBytes()
            End If
            Dim ax = If(anchor.X < 0, ew \ 2, anchor.X), ay = If(anchor.Y < 0, eh \ 2, anchor.Y)
            Dim offs As New List(Of Point)
            For j = 0 To eh - 1
                For i = 0 To ew - 1
                    If shape(j * ew + i) <> 0 Then offs.Add(New Point(i - ax, j - ay))
                Next
            Next
            Dim ch = s.NumberOfChannels, w = s.Cols, h = s.Rows, a = s.GetSingles()
            ' An iterations value of zero or below still runs one pass in this stub, whereas
            ' OpenCV then just copies the source to the destination.
            For it = 1 To Math.Max(1, iterations)
                Dim o(a.Length - 1) As Single
                For y = 0 To h - 1
                    For x = 0 To w - 1
                        For c = 0 To ch - 1
                            Dim best = If(dilate, Single.MinValue, Single.MaxValue)
                            For Each d In offs
                                Dim v = a((BorderIndex(y + d.Y, h, border) * w + BorderIndex(x + d.X, w, border)) * ch + c)
                                If dilate Then best = Math.Max(best, v) Else best = Math.Min(best, v)
                            Next
                            o((y * w + x) * ch + c) = best
                        Next
                    Next
                Next
                a = o
            Next
            M(dst).PutSingles(h, w, ch, s.Depth, a)
        End Sub
    End Class
End Namespace
