Option Explicit On
Option Strict On

Namespace MinoDor
Public Module Globals

    Public Enum DrillTapType
        G81 = 0
        G83 = 1
        G84 = 2
        G73 = 3
        G33_1 = 4
        G33_2 = 5
    End Enum


    Public Enum SpindleDir
        M3 = 0
        M4 = 1
    End Enum

    Public Enum EntryType
        Helical = 0
        Plunge = 1
        Radial = 2
        Ramp = 3
    End Enum

    Public Enum SpeedFeedType
        Rough = 0
        Finish = 1
        Drill = 2
        Plunge = 3
        Tap = 4
    End Enum

    ''' <summary>
    ''' Several names share a value: RAPID, XY_PLN and I_PLN are all 0, so they compare equal and
    ''' ToString may return any of the shared names.
    ''' </summary>
    Public Enum Motion As Integer
        RAPID = 0
        XY_PLN = 0
        I_PLN = 0
        LINE = 1
        XZ_PLN = 1
        R_PLN = 1
        CWARC = 2
        YZ_PLN = 2
        CCARC = 3
        HOLE_I = 4
        HOLE_R = 5

    End Enum

    Public Enum CoolantType
        Off = 0
        Mist = 1
        Flood = 2
        Both = 3
    End Enum

    ''' <summary>
    ''' Each value equals the number of its G word, 93 to 95.
    ''' </summary>
    Public Enum GCFeedMode
        perTime = 93 'grouptype 5 mode G93 units per time its the command gmode(5,1)        
        perUnit = 94 'grouptype 5 mode G94 units per unit of time gmode(5,0)
        perRev = 95 'grouptype 5 mode G95 units per revolution of spindle
    End Enum

    Public Enum OriginLocation
        LL
        TL
        LR
        TR
        Center
    End Enum

    Public Enum MachineType
        LATHEDIA
        LATHERAD
        MILL
    End Enum
    Public Enum MillType
        RoundPocket
        SqrPocket
        FaceX
        FaceY
        CutCircle
        BoltCirc
        BoltLine
        BoltRect
        ThdMill
        RoundPost
        SqrPost
    End Enum

    Public Enum TurnType
        ODTurn
        ODFIllet
        IDTurn
        IDFillet
        ODFace
        IDFace
        TaperLeft
        TaperRight
        IDTaper
        ODArc1
        ODArc2
        ODArc3
        IDArc
        ODGroove
        Thread
    End Enum

    ''' <summary>
    ''' Z is 0 and X is 2, so the numeric order runs Z, Y, X.
    ''' </summary>
    Public Enum Axis
        Z = 0
        Y = 1
        X = 2
    End Enum

    ''' <summary>
    ''' The values are +1 and -1 rather than 0 and 1, so a value can serve as a sign.
    ''' </summary>
    Public Enum RotaryDirection
        CW = 1
        CCW = -1
    End Enum

    Public Enum RotaryMotionType
        BMC 'allow only rotary movement 
        CAD 'rotate part 
    End Enum
    Public Enum ControllerType
        UC
        M3
        M4
        LCNC
        Generic
    End Enum

    Public Enum MachineUnits
        INCH
        METRIC
    End Enum
    Public Enum FeedMode
        UNIT_PER_MIN
        UNIT_PER_REV
    End Enum

    Public Enum SpeedMode
        RPM
        SURFACE_SPEED
    End Enum


    'common used conversion from number value to string value 
    'for display to user or writing to the control
    Function fn(ByRef val As Double, Optional decimals As Integer = 4) As String
        ' Only 0 to 6 decimals are supported; any other count falls back to 4. Output uses the
        ' current culture's decimal separator, so fn(2.5, 2) gives "2.50" or "2,50".
        Select Case decimals
            Case 0
                Return String.Format("{0:F0}", val)
            Case 1
                Return String.Format("{0:F1}", val)
            Case 2
                Return String.Format("{0:F2}", val)
            Case 3
                Return String.Format("{0:F3}", val)
            Case 4
                Return String.Format("{0:F4}", val)
            Case 5
                Return String.Format("{0:F5}", val)
            Case 6
                Return String.Format("{0:F6}", val)
            Case Else
                Return String.Format("{0:F4}", val)
        End Select
    End Function
    Function fn2(ByRef val As Double) As String
        Return String.Format("{0:F2}", val)
    End Function
    Function fn3(ByRef val As Double) As String
        Return String.Format("{0:F3}", val)
    End Function
    Function fn1(ByRef val As Double) As String
        Return String.Format("{0:F1}", val)
    End Function
    Function fn0(ByRef val As Double) As String
        Return String.Format("{0:F0}", val)
    End Function

    ''' <summary>
    ''' Sums the part of the rectangle that lies in each screen's working area, which excludes
    ''' taskbars, and compares it with the given share of the total area. A 400x300 window at the
    ''' default 0.2 needs 24000 square pixels visible. A zero-size rectangle always passes.
    ''' </summary>
    Public Function IsOnScreen(ByVal RecLocation As Point, ByVal RecSize As Size, Optional ByVal MinPercentOnScreen As Double = 0.2) As Boolean
        'Get the total area of the form that is on some screen
        Dim PartOnScreen As Double = 0.0
        Dim FormRect As New Rectangle(RecLocation, RecSize)
        For Each s As Screen In Screen.AllScreens
            Dim overlap As Rectangle = Rectangle.Intersect(FormRect, s.WorkingArea)
            ' Intersect returns an empty rectangle when there is no overlap, so screens that miss
            ' the rectangle add nothing.
            If overlap.Width <> 0 And overlap.Height <> 0 Then
                PartOnScreen += overlap.Width * overlap.Height
            End If
        Next

        'Tell the user if at least the min percent of the form is on some screen
        Return (PartOnScreen >= (FormRect.Width * FormRect.Height) * MinPercentOnScreen)
    End Function

    ''' <summary>
    ''' Negative odd values give -1 from Mod, which still differs from 0, so they are reported as
    ''' odd.
    ''' </summary>
    Function IsEven(ByRef val As Integer) As Boolean
        Return (val Mod 2 = 0) 'if 0 the supplied number is an even number
    End Function


End Module
End Namespace
