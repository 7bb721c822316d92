' Holds application-wide G-code state as shared properties: the loaded and edited program text,
' transform settings and flags, display-mode switches, and the bounding box of the current
' program. getGCodeSize reads Code line by line, pulls every X, Y and Z word, and writes the
' per-axis minimum, maximum, size and midpoint into the shared bounds for the main window. Code
' must be set before getGCodeSize is called, because the bounds come from Code and not from
' OrigCode.
Namespace MinoDor
Public Class Gcode_Data_set


    'used in main window to show selected area
    Public Shared Property MinX As Double = 0.00
    Public Shared Property MaxX As Double = 0.00
    Public Shared Property SizeX As Double = 0.00
    Public Shared Property MidX As Double = 0.00

    Public Shared Property MinY As Double = 0.00
    Public Shared Property MaxY As Double = 0.00
    Public Shared Property SizeY As Double = 0.00
    Public Shared Property MidY As Double = 0.00

    Public Shared Property MinZ As Double = 0.00
    Public Shared Property MaxZ As Double = 0.00
    Public Shared Property SizeZ As Double = 0.00
    Public Shared Property MidZ As Double = 0.00

    'holds loaded code
    Public Shared Property OrigCode As String
    Public Shared Property Code As String 'holds the storage code after vector edit

    Public Shared Property Xorginal As String
    Public Shared Property Yorginal As String
    Public Shared Property Sfactor As String
    Public Shared Property ScaleCode As Double = 0.0
    Public Shared Property TranslateCodeX As Double = 0.0
    Public Shared Property TranslateCodeY As Double = 0.0
    Public Shared Property TranslateCodeZ As Double = 0.0
    Public Shared Property RotateCode As Double = 0.0


    Public Shared Property doScale As Boolean
    Public Shared Property doFlipX As Boolean
    Public Shared Property doFlipY As Boolean
    Public Shared Property doMMtoInch As Boolean
    Public Shared Property doInchtoMM As Boolean
    Public Shared Property doTranslate As Boolean
    Public Shared Property doRotate As Boolean


    'set to true if loaded from file else set to false
    Public Shared Property LoadFile As Boolean

    'used in main window to control form display     
    Public Shared Property Xcov As Boolean 'sets the form display to bitmap frame mode
    Public Shared Property Ycov As Boolean 'sets the form display to image frame mode   
    Public Shared Property Open As Boolean 'set to tru if Pbox_CamWin is open

    Public Shared Property WizPath As String
    Public Shared Property Filename As String



    ''' <summary>
    ''' A value is counted even if it is on a non-motion line, because every X, Y or Z word found by
    ''' the pattern is used.
    ''' </summary>
    Public Shared Sub getGCodeSize()
        Dim resultstring As String = String.Empty
        Dim sr As New IO.StringReader(Code)
        Dim singleline As String
        Dim sizeX As Double
        Dim sizeY As Double
        Dim sizeZ As Double

        ' The seeds are extremes so that the first parsed value on each axis becomes both its
        ' minimum and maximum.
        Dim MinX As Double = Double.MaxValue
        Dim MinY As Double = Double.MaxValue
        Dim MinZ As Double = Double.MaxValue
        Dim MaxX As Double = Double.MinValue
        Dim MaxY As Double = Double.MinValue
        Dim MaxZ As Double = Double.MinValue
        Dim MidX As Double
        Dim MidY As Double
        Dim MidZ As Double

        Dim value As Double


        'Loop until the end of the code
        Do Until Equals(CSharpImpl.__Assign(singleline, sr.ReadLine), Nothing)

            ' Matches an axis letter in either case, an optional sign, then digits with an
            ' optional point. A bare letter also matches and then fails to parse, so it is
            ' ignored.
            Dim r As New System.Text.RegularExpressions.Regex("[xyz][+-]?[0-9]*\.?[0-9]*", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            'Store the line readed in a string.
            Dim text As String = singleline
            'Remove any empty line to avoid problem.( just in case)
            Dim findText As String = vbCrLf & vbCrLf
            Dim replaceWith As String = vbCrLf
            text.Replace(findText, replaceWith)
            Dim matches As System.Text.RegularExpressions.MatchCollection = r.Matches(text)

            'Loop through the collections
            For Each Match As System.Text.RegularExpressions.Match In matches

                If Match.Value.ToUpper.StartsWith("X") Then
                    ' Remove(0, 1) drops the axis letter. InvariantCulture makes the point the
                    ' decimal separator on any locale, so "X-2.5" gives -2.5.
                    If Double.TryParse(Match.Value.Remove(0, 1), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, value) Then
                        If value < MinX Then MinX = value
                        If value > MaxX Then MaxX = value
                    End If
                End If

                If Match.Value.ToUpper.StartsWith("Y") Then
                    If Double.TryParse(Match.Value.Remove(0, 1), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, value) Then
                        If value < MinY Then MinY = value
                        If value > MaxY Then MaxY = value
                    End If
                End If

                If Match.Value.ToUpper.StartsWith("Z") Then
                    If Double.TryParse(Match.Value.Remove(0, 1), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, value) Then
                        If value < MinZ Then MinZ = value
                        If value > MaxZ Then MaxZ = value
                    End If
                End If

            Next
        Loop
        sr.Close()
        sr.Dispose()
        ' If an axis has no parsable words, its minimum stays at Double.MaxValue and its maximum
        ' at Double.MinValue, so its size becomes infinity and its midpoint zero.
        sizeX = Math.Abs(MaxX - MinX)
        sizeY = Math.Abs(MaxY - MinY)
        sizeZ = Math.Abs(MaxZ - MinZ)

        ' For example, X words 2 and 10 give MinX 2, MaxX 10, SizeX 8 and MidX 6.
        MidX = (MaxX + MinX) / 2
        MidY = (MaxY + MinY) / 2
        MidZ = (MaxZ + MinZ) / 2

        ' The local variables hide the shared properties of the same name, so the class name is
        ' needed here to publish the results.
        Gcode_Data_set.MinX = MinX
        Gcode_Data_set.MaxX = MaxX
        Gcode_Data_set.SizeX = sizeX
        Gcode_Data_set.MidX = MidX

        Gcode_Data_set.MinY = MinY
        Gcode_Data_set.MaxY = MaxY
        Gcode_Data_set.SizeY = sizeY
        Gcode_Data_set.MidY = MidY

        Gcode_Data_set.MinZ = MinZ
        Gcode_Data_set.MaxZ = MaxZ
        Gcode_Data_set.SizeZ = sizeZ
        Gcode_Data_set.MidZ = MidZ
    End Sub

    Private Class CSharpImpl
        <Obsolete("Please refactor calling code to use normal Visual Basic assignment")>
        Shared Function __Assign(Of T)(ByRef target As T, value As T) As T
            target = value
            Return value
        End Function
    End Class

End Class

End Namespace
