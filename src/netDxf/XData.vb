Imports netDxf.Tables

Namespace netDxf

    ''' <summary>
    ''' Represents extended data (XDATA) associated to some entities and dictionaries.
    ''' </summary>
    Public Class XData

#Region "private fields"

        ''' <summary>
        ''' Set once in the constructor and never replaced; ToString returns its name.
        ''' </summary>
        Private ReadOnly appReg As ApplicationRegistry
        ''' <summary>
        ''' Never Nothing: the constructor creates an empty list and the setter rejects Nothing.
        ''' </summary>
        Private records As List(Of XDataRecord)

#End Region

#Region "constructor"

        ''' <summary>
        ''' Initializes a new instance of the <c>XData</c> class.
        ''' </summary>
        ''' <param name="appReg">Instance of a <see cref="ApplicationRegistry">ApplicationRegistry</see> defining the XDATA code.</param>
        Public Sub New(appReg As ApplicationRegistry)
            Me.appReg = appReg
            Me.records = New List(Of XDataRecord)()
        End Sub

#End Region

#Region "public properties"

        ''' <summary>
        ''' Gets the <see cref="ApplicationRegistry">ApplicationRegistry</see> that defines the XDATA code.
        ''' </summary>
        Public ReadOnly Property ApplicationRegistry As ApplicationRegistry
            Get
                Return Me.appReg
            End Get
        End Property

        ''' <summary>
        ''' Get the list of values in the XDATA defined by the ApplicationRegistry.
        ''' </summary>
        Public Property XDataRecord As List(Of XDataRecord)
            Get
                Return Me.records
            End Get
            Set(value As List(Of XDataRecord))
                ' Only Nothing is refused. Any other list is stored as is, so later changes made
                ' by the caller through it show up here.
                If value Is Nothing Then
                    Throw New System.NullReferenceException("value")
                End If
                Me.records = value
            End Set
        End Property

#End Region

#Region "public methods"

        ''' <summary>
        ''' Gets the XDATA application registry name.
        ''' </summary>
        ''' <returns>The XDATA application registry name.</returns>
        Public Overrides Function ToString() As String
            Return Me.appReg.Name
        End Function

#End Region

    End Class

    ''' <summary>
    ''' Represents a extended data record (XDATA).
    ''' </summary>
    Public Structure XDataRecord

#Region "public fields"

        ''' <summary>
        ''' Gets the XDATA control string code corresponding to an open brace character: "{".
        ''' </summary>
        Public Shared ReadOnly Property OpenControlString As XDataRecord
            Get
                ' Code 1002 with a brace opens a group of records. A new value is built on every
                ' read.
                Return New XDataRecord(1002, "{")
            End Get
        End Property

        ''' <summary>
        ''' Gets the XDATA control string code corresponding to a close brace character: "}".
        ''' </summary>
        Public Shared ReadOnly Property CloseControlString As XDataRecord
            Get
                ' Closes a group opened by OpenControlString; the two should be paired around the
                ' grouped records.
                Return New XDataRecord(1002, "}")
            End Get
        End Property

#End Region

#Region "private fields"

        ''' <summary>
        ''' XDataRecord is a structure, so an element read from a list is a copy; put it back to
        ''' change the list. Nothing here checks Value against Code.
        ''' </summary>
        Private valueField As Object
        Private codeField As Integer

#End Region

#Region "constructor"

        ''' <summary>
        ''' Initializes a new instance of the <c>XDataRecord</c> class.
        ''' </summary>
        ''' <param name="code">Code of the XDATA record.</param>
        ''' <param name="value">Value of the XDATA record.</param>
        Public Sub New(code As Integer, value As Object)
            Me.codeField = code
            Me.valueField = value
        End Sub

#End Region

#Region "public properties"

        Public Property Code As Integer
            Get
                Return Me.codeField
            End Get
            Set(value As Integer)
                Me.codeField = value
            End Set
        End Property

        ''' <summary>
        ''' Gets or set the value of the XDATA record.
        ''' </summary>
        Public Property Value As Object
            Get
                Return Me.valueField
            End Get
            Set(value As Object)
                Me.valueField = value
            End Set
        End Property

#End Region

#Region "public methods"

        Public Overrides Function ToString() As String
            ' For example, code 1000 with value "abc" gives "1000 - abc".
            Return String.Format("{0} - {1}", Me.codeField, Me.valueField)
        End Function

#End Region

    End Structure

End Namespace
