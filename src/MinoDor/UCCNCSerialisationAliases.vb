' Declares a contract for settings-name aliases, enums that give fixed integer codes for cutter
' compensation, arc data positions and letter words, and a few integer field constants.
Imports MinoDor


Namespace MinoDor
    Public Interface IFormSerialiserAliases
        ReadOnly Property SettingsNameAliases() As IDictionary(Of String, String)
    End Interface
End Namespace

Namespace MinoDor
Public Enum CutterComp As Integer
    OFF = 0
    LEFT = 1
    RIGHT = 2
End Enum

Public Enum ArcData As Integer
    X_CTR = 0
    Y_CTR = 1
    Z_CTR = 2
    ARC_RAD = 3
    ANGLE_1 = 4
    ANGLE_2 = 5
End Enum

''' <summary>
''' Letters map to codes from 0 for A to 25 for Z, so a letter's code is its alphabet position minus
''' one. ANY and AXIS follow at 26 and 27.
''' </summary>
Public Enum AlphaChars As Integer
    A = 0
    B = 1
    C = 2
    D = 3
    E = 4
    F = 5
    G = 6
    H = 7
    I = 8
    J = 9
    K = 10
    L = 11
    M = 12
    N = 13
    O = 14
    P = 15
    Q = 16
    R = 17
    S = 18
    T = 19
    U = 20
    V = 21
    W = 22
    X = 23
    Y = 24
    Z = 25
    ANY = 26
    AXIS = 27
End Enum

Public Module UCCNCFields
    Public Const DRO_X_POS As Integer = 2897
    Public Const DRO_Y_POS As Integer = 2898
    Public Const DRO_Z_POS As Integer = 2899
End Module
End Namespace
