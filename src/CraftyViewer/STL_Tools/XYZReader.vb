' Reads a text file of comma-separated x,y or x,y,z lines into a list of Vector3 values and finds
' the component-wise bounds of a Vector3 array. ReadFile passes the stored path to ReadASCIIFile.
' ReadASCIIFile parses the lines into three parallel arrays indexed from 1, by default closes the
' outline by repeating the first point, and then builds the list in file order. The constructor
' switches the current thread to en-US culture, which the Convert.ToSingle calls rely on to read
' '.' as the decimal separator.
#Region " Imports "

Imports System.IO
Imports CraftyViewer.STL_Tools
Imports System.Threading

#End Region ' Imports

Namespace CraftyViewer.STL_Tools
Public Class XYZReader

#Region " Member Variables "


    Public path As String      'STL file path
    ''' <summary>
    ''' Only the constructor assigns this flag, setting it to False, and Get_Process_Error returns
    ''' it as is.
    ''' </summary>
    Private processError As Boolean

#End Region ' Member Variables

#Region " Constructors "

    Public Sub New(Optional filePath As String = "")
        ' This changes the culture of the whole calling thread, not just this reader, so later
        ' number parsing and formatting on that thread also use en-US.
        Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
        Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("en-US")
        Me.path = filePath
        Me.processError = False
    End Sub

#End Region ' Constructors

#Region " Functions "

    Public Function Get_Process_Error() As Boolean
        Return processError
    End Function

    ''' <summary>
    ''' close defaults to True here, so the outline is closed unless the caller passes False. It is
    ''' ByRef but is only read, because ReadASCIIFile takes it by value.
    ''' </summary>
    Public Function ReadFile(Optional ByRef close As Boolean = True) As List(Of Vector3)
        Return ReadASCIIFile(path, close)
    End Function

    ''' <summary>
    ''' The component-wise minimum over all points. An empty array throws.
    ''' </summary>
    Public Function GetMinMeshPosition(meshArray() As Vector3) As Vector3
        Dim minVertex As New Vector3(0, 0, 0)
        Dim minF(2) As Single
        minF(0) = (From mesh In meshArray Select mesh.x).Min
        minF(1) = (From mesh In meshArray Select mesh.y).Min
        minF(2) = (From mesh In meshArray Select mesh.z).Min
        minVertex.x = minF(0)
        minVertex.y = minF(1)
        minVertex.z = minF(2)
        Return minVertex
    End Function

    ''' <summary>
    ''' The component-wise maximum over all points. An empty array throws.
    ''' </summary>
    Public Function GetMaxMeshPosition(meshArray() As Vector3) As Vector3
        Dim maxVertex As New Vector3(0, 0, 0)
        Dim maxF(2) As Single
        maxF(0) = (From mesh In meshArray Select mesh.x).Max
        maxVertex.x = maxF(0)
        maxF(1) = (From mesh In meshArray Select mesh.y).Max
        maxVertex.y = maxF(1)
        maxF(2) = (From mesh In meshArray Select mesh.z).Max
        maxVertex.z = maxF(2)
        Return maxVertex
    End Function

#End Region ' Functions

#Region " Private Functions "

    Private Enum FileType
        NONE
        BINARY
        ASCII
    End Enum

    ''' <summary>
    ''' Counts the lines, then reads the first line and joins the last and second-to-last lines.
    ''' ASCII needs "solid" in the first line and "endsolid" in that join, and anything else counts
    ''' as binary. The file is opened several times, and the result is also shown in a message box.
    ''' </summary>
    Private Function GetFileType(filePath As String) As FileType
        Dim fType As FileType = FileType.NONE
        If File.Exists(filePath) Then
            Dim numLines As Integer = 0

            numLines = File.ReadLines(filePath).Count
            Dim f1 As String = File.ReadLines(filePath).First()
            Dim f2 As String = File.ReadLines(filePath).Skip(numLines - 1).Take(1).First() & File.ReadLines(filePath).Skip(numLines - 2).Take(1).First()

            If f1.IndexOf("solid") <> -1 And f2.IndexOf("endsolid") <> -1 Then
                fType = FileType.ASCII
                MessageBox.Show("ASCII")
            Else
                fType = FileType.BINARY
                MessageBox.Show("binary")
            End If

        Else
            fType = FileType.NONE
        End If
        Return fType
    End Function

    ''' <summary>
    ''' The fixed arrays have 100001 slots, so up to 100000 points fit from index 1, or one fewer
    ''' when closing appends a point. Slot 0 is never written.
    ''' </summary>
    Private Function ReadASCIIFile(filePath As String, close As Boolean) As List(Of Vector3)
        Dim Vectors As New List(Of Vector3)
        Dim fileSize As Integer = 0
        Dim i As Integer
        Dim Parts() As String

        Dim xValues(100000) As Single
        Dim yValues(100000) As Single
        Dim zValues(100000) As Single


        Using FReader As StreamReader = My.Computer.FileSystem.OpenTextFileReader(filePath)
            i = 0
            Dim line As String = FReader.ReadLine()
            ' Reading stops at the first blank line or at end of file, because VB compares Nothing
            ' as equal to an empty string. Lines after a blank one are ignored.
            While line <> ""

                Parts = line.Split(","c)
                Dim x As String = Parts(0)
                ' A line with no comma has no y, so the warning below shows.
                Dim y As String = If(Parts.Length > 1, Parts(1), "")
                ' The warning appears once for each such line but does not skip it; the numeric
                ' check below decides that.
                If x = "" Or y = "" Then
                    MessageBox.Show("You didn't enter at least  X and Y in perimeter/grid file, check the '.perim' or '.grid' file for x,y cooridinate errors.")
                End If
                ' A line counts when either field is numeric, so a header such as "x,y" is
                ' skipped. A line such as "abc,5" becomes (0,5,0), because the failed conversion
                ' is swallowed and the fresh slot keeps 0.
                If (IsNumeric(x) Or IsNumeric(y)) Then
                    i = i + 1
                    fileSize = i

                    ' z is reset to 0 so that two-field lines get z = 0. Fields past the third are
                    ' ignored by the Select.
                    zValues(i) = 0

                    For j As Integer = 0 To Parts.Length - 1
                        Try
                            Select Case j
                                Case 0
                                    xValues(i) = Convert.ToSingle(Parts(j))
                                Case 1
                                    yValues(i) = Convert.ToSingle(Parts(j))
                                Case 2
                                    zValues(i) = Convert.ToSingle(Parts(j))

                            End Select

                        Catch ex As Exception
                        End Try

                    Next
                End If
                line = FReader.ReadLine()
            End While
        End Using

        'if the last point is not the start point, add the start point again
        If close = True Then
            ' Only x and y are compared. For example, (0,0),(1,0),(1,1) gets (0,0) appended as
            ' point 4, while (0,0),(1,0),(0,0) is left as it is. With no points read, i is 0 and
            ' both compared slots hold 0, so the list stays empty.
            If xValues(i) <> xValues(1) Or yValues(i) <> yValues(1) Then
                i = i + 1
                fileSize = i
                xValues(i) = xValues(1)

                yValues(i) = yValues(1)
                zValues(i) = zValues(1)
            End If
        End If

        ' Each slot from 1 to fileSize becomes a Vector3, including any appended closing point.
        For i = 1 To fileSize
            Try
                Dim vector As New Vector3(0, 0, 0)             'store named "vector" as new Vector3, pass x,y,z to it
                vector.x = Convert.ToSingle(xValues(i))         ' Convert  x part of array into vector.x
                vector.y = Convert.ToSingle(yValues(i))         ' Convert  y part of array into vector.y
                vector.z = Convert.ToSingle(zValues(i))         ' Convert  z part of array into vector.z
                Vectors.Add(vector)                           'put vectors into a list

            Catch ex As System.Exception
            End Try

        Next
        Return Vectors

    End Function

#End Region ' Private Functions

End Class
End Namespace
