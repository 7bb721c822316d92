' Stand-in for Emgu.CV.CvEnum: the enumeration values the project's code uses.
Namespace Emgu.CV.CvEnum
    Public Enum ColorConversion
        Bgr2Gray = 6
        Bgr2Hsv = 40
    End Enum

    Public Enum DepthType
        Cv8U = 0
        Cv32S = 4
        Cv32F = 5
        Cv64F = 6
    End Enum

    Public Enum Inter
        Nearest = 0
        Linear = 1
    End Enum

    Public Enum LineType
        ''' <summary>
        ''' Emgu also defines FourConnected = 4, which this stub leaves out.
        ''' </summary>
        EightConnected = 8
    End Enum

    Public Enum BorderType
        Replicate = 1
        Reflect101 = 4
    End Enum

    Public Enum ThresholdType
        Binary = 0
        Otsu = 8
    End Enum

    Public Enum RetrType
        List = 1
        Tree = 3
    End Enum

    Public Enum ChainApproxMethod
        ChainApproxNone = 1
        ChainApproxSimple = 2
    End Enum

    Public Enum FontFace
        HersheySimplex = 0
    End Enum

    Public Enum CapProp
        FrameWidth = 3
        FrameHeight = 4
        Fps = 5
    End Enum
End Namespace
