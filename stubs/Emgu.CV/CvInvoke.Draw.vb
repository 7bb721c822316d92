' Stand-in for Emgu.CV's CvInvoke (part 3): drawing lines, circles, arrows, polylines, contours
' and text into an 8-bit image, done with System.Drawing on a copy that is written back.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Text
Imports System.Runtime.InteropServices
Imports Emgu.CV.CvEnum
Imports Emgu.CV.Structure
Imports Emgu.CV.Util

Namespace Emgu.CV
    Partial Public Class CvInvoke

        ''' <summary>Copies an 8-bit Mat (1, 3 or 4 channels) into a 24-bit BGR bitmap.</summary>
        Friend Shared Function ToBitmap(m As Mat) As Bitmap
            Dim w = m.Cols, h = m.Rows, ch = m.NumberOfChannels, data = m.GetBytes()
            Dim bmp As New Bitmap(w, h, PixelFormat.Format24bppRgb)
            Dim bd = bmp.LockBits(New Rectangle(0, 0, w, h), ImageLockMode.WriteOnly, PixelFormat.Format24bppRgb)
            Dim row(w * 3 - 1) As Byte
            For y = 0 To h - 1
                For x = 0 To w - 1
                    Dim i = (y * w + x) * ch
                    If ch >= 3 Then
                        row(3 * x) = data(i) : row(3 * x + 1) = data(i + 1) : row(3 * x + 2) = data(i + 2)
                    Else
                        row(3 * x) = data(i) : row(3 * x + 1) = data(i) : row(3 * x + 2) = data(i)
                    End If
                Next
                Marshal.Copy(row, 0, bd.Scan0 + y * bd.Stride, row.Length)
            Next
            bmp.UnlockBits(bd)
            Return bmp
        End Function

        ''' <summary>Runs <paramref name="paint"/> on a bitmap copy of the image, then stores the result back.</summary>
        Private Shared Sub Paint(img As IInputOutputArray, color As MCvScalar, thickness As Integer, lineType As LineType,
                                 paint As Action(Of Graphics, Pen, Brush))
            ' The lineType argument is never used: drawing always runs with anti-aliasing off,
            ' whereas OpenCV anti-aliases when given LineType.AntiAlias.
            Dim mt = M(img) : NeedData(mt)
            ' Any depth other than 8-bit throws in this stub, while OpenCV's drawing functions
            ' also draw on 16-bit and floating-point images.
            If mt.Depth <> DepthType.Cv8U Then Throw New NotSupportedException("Drawing needs an 8-bit image.")
            Dim w = mt.Cols, h = mt.Rows, ch = mt.NumberOfChannels
            Dim clamp = Function(v As Double) CInt(Math.Max(0, Math.Min(255, Math.Round(v))))
            Dim c = If(ch = 1, Drawing.Color.FromArgb(clamp(color.V0), clamp(color.V0), clamp(color.V0)),
                               Drawing.Color.FromArgb(clamp(color.V2), clamp(color.V1), clamp(color.V0)))
            Using bmp = ToBitmap(mt)
                Using g = Graphics.FromImage(bmp), pen As New Pen(c, Math.Max(1, thickness)), brush As New SolidBrush(c)
                    g.SmoothingMode = SmoothingMode.None
                    g.TextRenderingHint = TextRenderingHint.SingleBitPerPixelGridFit
                    pen.StartCap = LineCap.Round : pen.EndCap = LineCap.Round : pen.LineJoin = LineJoin.Round
                    paint(g, pen, brush)
                End Using
                Dim data = mt.GetBytes(), row(w * 3 - 1) As Byte
                Dim bd = bmp.LockBits(New Rectangle(0, 0, w, h), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb)
                For y = 0 To h - 1
                    Marshal.Copy(bd.Scan0 + y * bd.Stride, row, 0, row.Length)
                    For x = 0 To w - 1
                        Dim i = (y * w + x) * ch
                        data(i) = row(3 * x)
                        ' A fourth channel is left as it was, so color.V3 never reaches a
                        ' 4-channel image, unlike OpenCV, which writes all four scalar components.
                        If ch >= 3 Then data(i + 1) = row(3 * x + 1) : data(i + 2) = row(3 * x + 2)
                    Next
                Next
                bmp.UnlockBits(bd)
                mt.PutRaw(data)
            End Using
        End Sub

        Public Shared Sub Line(img As IInputOutputArray, pt1 As Point, pt2 As Point, color As MCvScalar,
                               Optional thickness As Integer = 1, Optional lineType As LineType = LineType.EightConnected)
            Paint(img, color, thickness, lineType, Sub(g, pen, br) g.DrawLine(pen, pt1, pt2))
        End Sub

        ''' <summary>A circle outline, or a filled disc when <paramref name="thickness"/> is negative.</summary>
        Public Shared Sub Circle(img As IInputOutputArray, center As Point, radius As Integer, color As MCvScalar,
                                 Optional thickness As Integer = 1, Optional lineType As LineType = LineType.EightConnected)
            Paint(img, color, thickness, lineType,
                  Sub(g, pen, br)
                      If thickness < 0 Then
                          g.FillEllipse(br, center.X - radius, center.Y - radius, 2 * radius, 2 * radius)
                      Else
                          g.DrawEllipse(pen, center.X - radius, center.Y - radius, 2 * radius, 2 * radius)
                      End If
                  End Sub)
        End Sub

        ''' <summary>A line with two head strokes at +-45 degrees, tipLength times the line length.</summary>
        Public Shared Sub ArrowedLine(img As IInputOutputArray, pt1 As Point, pt2 As Point, color As MCvScalar,
                                      Optional thickness As Integer = 1, Optional lineType As LineType = LineType.EightConnected,
                                      Optional tipLength As Double = 0.1)
            Dim len = Math.Sqrt((pt2.X - pt1.X) ^ 2 + (pt2.Y - pt1.Y) ^ 2) * tipLength
            Dim ang = Math.Atan2(pt1.Y - pt2.Y, pt1.X - pt2.X)
            Dim h1 As New Point(CInt(Math.Round(pt2.X + len * Math.Cos(ang + Math.PI / 4))), CInt(Math.Round(pt2.Y + len * Math.Sin(ang + Math.PI / 4))))
            Dim h2 As New Point(CInt(Math.Round(pt2.X + len * Math.Cos(ang - Math.PI / 4))), CInt(Math.Round(pt2.Y + len * Math.Sin(ang - Math.PI / 4))))
            Paint(img, color, thickness, lineType,
                  Sub(g, pen, br)
                      g.DrawLine(pen, pt1, pt2) : g.DrawLine(pen, pt2, h1) : g.DrawLine(pen, pt2, h2)
                  End Sub)
        End Sub

        Private Shared Sub Outline(g As Graphics, pen As Pen, pts As Point(), closed As Boolean)
            If pts.Length = 1 Then
                g.DrawLine(pen, pts(0), New PointF(pts(0).X + 0.5F, pts(0).Y))
            ElseIf pts.Length > 1 Then
                If closed Then g.DrawPolygon(pen, pts) Else g.DrawLines(pen, pts)
            End If
        End Sub

        ''' <summary>Draws every point list of <paramref name="pts"/> as a polyline.</summary>
        Public Shared Sub Polylines(img As IInputOutputArray, pts As IInputArray, isClosed As Boolean, color As MCvScalar,
                                    Optional thickness As Integer = 1, Optional lineType As LineType = LineType.EightConnected)
            Dim lists As New List(Of Point())
            If TypeOf pts Is VectorOfVectorOfPoint Then
                For Each v In DirectCast(pts, VectorOfVectorOfPoint).Items : lists.Add(v.ToArray()) : Next
            Else
                lists.Add(DirectCast(pts, VectorOfPoint).ToArray())
            End If
            Paint(img, color, thickness, lineType, Sub(g, pen, br) lists.ForEach(Sub(l) Outline(g, pen, l, isClosed)))
        End Sub

        ''' <summary>
        ''' Draws contour <paramref name="contourIdx"/> (all when negative). With a hierarchy, nested
        ''' contours down to <paramref name="maxLevel"/> levels are drawn too. Negative thickness fills.
        ''' </summary>
        Public Shared Sub DrawContours(image As IInputOutputArray, contours As IInputArray, contourIdx As Integer, color As MCvScalar,
                                       Optional thickness As Integer = 1, Optional lineType As LineType = LineType.EightConnected,
                                       Optional hierarchy As IInputArray = Nothing, Optional maxLevel As Integer = Integer.MaxValue)
            Dim all = DirectCast(contours, VectorOfVectorOfPoint).Items
            Dim chosen As New List(Of Integer)
            If contourIdx < 0 Then
                For i = 0 To all.Count - 1 : chosen.Add(i) : Next
            Else
                chosen.Add(contourIdx)
                Dim hm = TryCast(hierarchy, Mat)
                If hm IsNot Nothing AndAlso hm.Cols = all.Count AndAlso all.Count > 0 AndAlso maxLevel > 0 Then
                    Dim raw = hm.GetRaw(), hd(raw.Length \ 4 - 1) As Integer
                    Buffer.BlockCopy(raw, 0, hd, 0, raw.Length)
                    Dim level As New List(Of Integer) From {contourIdx}
                    For depth = 1 To maxLevel
                        Dim nextLevel As New List(Of Integer)
                        For Each p In level
                            Dim c = hd(p * 4 + 2)
                            Do While c >= 0
                                nextLevel.Add(c) : c = hd(c * 4)
                            Loop
                        Next
                        If nextLevel.Count = 0 Then Exit For
                        chosen.AddRange(nextLevel) : level = nextLevel
                    Next
                End If
            End If
            Paint(image, color, thickness, lineType,
                  Sub(g, pen, br)
                      If thickness < 0 Then
                          Using path As New GraphicsPath(FillMode.Alternate)
                              For Each i In chosen
                                  If all(i).Points.Count > 2 Then path.AddPolygon(all(i).ToArray())
                              Next
                              g.FillPath(br, path)
                          End Using
                      Else
                          For Each i In chosen : Outline(g, pen, all(i).ToArray(), True) : Next
                      End If
                  End Sub)
        End Sub

        ''' <summary>Text whose baseline starts at <paramref name="org"/>; a sans-serif font stands in for the Hershey font.</summary>
        Public Shared Sub PutText(img As IInputOutputArray, text As String, org As Point, fontFace As FontFace, fontScale As Double,
                                  color As MCvScalar, Optional thickness As Integer = 1, Optional lineType As LineType = LineType.EightConnected,
                                  Optional bottomLeftOrigin As Boolean = False)
            Dim style = If(thickness >= 2, FontStyle.Bold, FontStyle.Regular)
            Paint(img, color, thickness, lineType,
                  Sub(g, pen, br)
                      Using font As New Font(FontFamily.GenericSansSerif, CSng(30 * fontScale), style, GraphicsUnit.Pixel)
                          Dim ascent = font.Size * font.FontFamily.GetCellAscent(style) / font.FontFamily.GetEmHeight(style)
                          ' bottomLeftOrigin and fontFace are never read, so text is never flipped
                          ' upside down as OpenCV does when bottomLeftOrigin is true.
                          g.DrawString(text, font, br, org.X, org.Y - ascent, StringFormat.GenericTypographic)
                      End Using
                  End Sub)
        End Sub
        Public Shared Sub FillConvexPoly(img As IInputOutputArray, points As IInputArray, color As MCvScalar,
                                         Optional lineType As LineType = LineType.EightConnected, Optional shift As Integer = 0)
            ' The shift argument is ignored, so points are always whole pixels; in OpenCV a
            ' non-zero shift gives each coordinate that many fractional bits.
            Dim pts = DirectCast(points, VectorOfPoint).ToArray()
            Paint(img, color, 1, lineType, Sub(g, pen, br)
                                               g.FillPolygon(br, pts)
                                               g.DrawPolygon(pen, pts)
                                           End Sub)
        End Sub
    End Class
End Namespace
