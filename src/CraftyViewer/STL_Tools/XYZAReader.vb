' Reads a text file of comma-separated x,y,z,a lines into a list of Vector4 values and finds the
' component-wise bounds of a Vector3 array. ReadFile passes the stored path to ReadASCIIFile.
' ReadASCIIFile fills four parallel arrays indexed from 1 and then copies them into the list in
' file order. The constructor sets the current thread to en-US culture so that Convert.ToSingle
' reads '.' as the decimal separator. Unlike the x,y readers in this namespace, this reader has no
' numeric line filter and no step that closes the outline.
#Region " Imports "

Imports System.IO
Imports CraftyViewer.STL_Tools
Imports System.Threading

#End Region ' Imports

Namespace CraftyViewer.STL_Tools
Public Class XYZAReader

#Region " Member Variables "


    Public path As String      'stl file path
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

    Public Function ReadFile() As List(Of Vector4)
        Return ReadASCIIFile(path)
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
    ''' The arrays have 1000001 slots, so they hold up to 1000000 points from index 1, and slot 0 is
    ''' never written. Every non-blank line is parsed as a point, including a header line.
    ''' </summary>
    Private Function ReadASCIIFile(filePath As String) As List(Of Vector4)
        Dim Vectors As New List(Of Vector4)
        Dim fileSize As Integer = 0
        Dim i As Integer
        Dim j As Integer
        Dim Parts() As String

        Dim xValues(1000000) As Single
        Dim yValues(1000000) As Single
        Dim zValues(1000000) As Single
        Dim aValues(1000000) As Single

        Using FReader As StreamReader = My.Computer.FileSystem.OpenTextFileReader(filePath)

            i = 0
            Dim line As String = FReader.ReadLine()
            ' Reading stops at the first blank line or at end of file, because VB compares Nothing
            ' as equal to an empty string. Lines after a blank one are ignored.
            While line <> ""
                i = i + 1
                fileSize = i

                Parts = line.Split(","c)
                Dim x As String = Parts(0)

                ' Each line needs at least one comma here. Parts(1) is read without a length
                ' check, and a line without a comma raises an exception out of ReadFile.
                Dim y As String = Parts(1)
                If x = "" Or y = "" Then
                    MessageBox.Show("You didn't enter at least  X and Y in perimeter/grid file, check the '.perim' or '.grid' file for x,y cooridinate errors.")
                End If
                zValues(i) = 0
                ' None of these conversions is wrapped in Try, so a non-numeric field, such as one
                ' in a header, stops the whole read with an exception. Fields after the fourth are
                ' ignored. A missing z or a stays 0, for example "1,2" gives (1,2,0,0).
                For j = 0 To Parts.Length - 1
                    If j = 0 Then
                        xValues(i) = Convert.ToSingle(Parts(j))

                    ElseIf j = 1 Then
                        yValues(i) = Convert.ToSingle(Parts(j))
                    ElseIf j = 2 Then
                        zValues(i) = Convert.ToSingle(Parts(j))
                    ElseIf j = 3 Then
                        aValues(i) = Convert.ToSingle(Parts(j))
                    End If
                Next
                line = FReader.ReadLine()
            End While
        End Using


        ' Builds one Vector4 for each parsed line, from slot 1 to fileSize. An empty first line
        ' leaves fileSize at 0 and returns an empty list.
        For i = 1 To fileSize


            Dim vector As New Vector4(0, 0, 0, 0)             'store named "vector" as new Vector4, pass x,y,z,a to it
            vector.x = Convert.ToSingle(xValues(i))         ' Convert  x part of array into vector.x
            vector.y = Convert.ToSingle(yValues(i))         ' Convert  y part of array into vector.y
            vector.z = Convert.ToSingle(zValues(i))         ' Convert  z part of array into vector.z
            vector.a = Convert.ToSingle(aValues(i))         ' Convert  a part of array into vector.a
            Vectors.Add(vector)                           'put vectors into a list

        Next
        Return Vectors


    End Function


#End Region ' Private Functions

End Class
End Namespace
