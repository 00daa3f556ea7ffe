' CAD stand-in: the runtime part of the CAD program's API (command attribute, exceptions, classes).
#If GSTAR Then
Namespace Gssoft.Gscad.Runtime
#Else
Namespace Teigha.Runtime
#End If

    <Flags>
    Public Enum CommandFlags
        Modal = 0
        Transparent = 1
        UsePickSet = 2
        Redraw = 4
        NoPaperSpace = 8
        NoMultiple = 16
        Session = &H200000
    End Enum

    ''' <summary>Marks a method as a command; the host finds these in a loaded plug-in.</summary>
    <AttributeUsage(AttributeTargets.Method, AllowMultiple:=True)>
    Public NotInheritable Class CommandMethodAttribute
        Inherits Attribute
        Public ReadOnly Property GlobalName As String
        Public ReadOnly Property GroupName As String
        Public ReadOnly Property Flags As CommandFlags
        Public Sub New(ByVal globalName As String)
            Me.GlobalName = globalName
        End Sub
        Public Sub New(ByVal globalName As String, ByVal flags As CommandFlags)
            Me.GlobalName = globalName
            Me.Flags = flags
        End Sub
        Public Sub New(ByVal groupName As String, ByVal globalName As String, ByVal flags As CommandFlags)
            Me.GroupName = groupName
            Me.GlobalName = globalName
            Me.Flags = flags
        End Sub
    End Class

    Public Enum ErrorStatus
        OK = 0
        InvalidInput = 5
        NotApplicable = 3
        NullObjectId = 19
        WasErased = 85
        KeyNotFound = 118
        DuplicateKey = 122
        InvalidKey = 123
        NotOpenForWrite = 82
        FileNotFound = 97
        WrongObjectType = 4
        UserBreak = 35
        InvalidDwgVersion = 113
        NotImplementedYet = 1
    End Enum

    Public Class Exception
        Inherits System.Exception
        Public ReadOnly Property ErrorStatus As ErrorStatus
        Public Sub New()
            Me.New(ErrorStatus.NotApplicable)
        End Sub
        Public Sub New(ByVal status As ErrorStatus)
            MyBase.New("e" & status.ToString())
            ErrorStatus = status
        End Sub
        Public Sub New(ByVal status As ErrorStatus, ByVal message As String)
            MyBase.New(message)
            ErrorStatus = status
        End Sub
    End Class

    ''' <summary>The run-time class of a CAD object: its type and DXF name.</summary>
    Public Class RXClass
        Friend ReadOnly Type As System.Type
        Friend Sub New(ByVal type As System.Type)
            Me.Type = type
        End Sub
        Public ReadOnly Property Name As String
            Get
                Return "AcDb" & Type.Name
            End Get
        End Property
        Public ReadOnly Property DxfName As String
            Get
                Return DatabaseServices.DBObject.DxfNameOf(Type)
            End Get
        End Property
        Public Function IsDerivedFrom(ByVal other As RXClass) As Boolean
            Return other.Type.IsAssignableFrom(Type)
        End Function
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Return TypeOf obj Is RXClass AndAlso CType(obj, RXClass).Type Is Type
        End Function
        Public Overrides Function GetHashCode() As Integer
            Return Type.GetHashCode()
        End Function
        Public Shared Operator =(ByVal a As RXClass, ByVal b As RXClass) As Boolean
            Return Object.Equals(a, b)
        End Operator
        Public Shared Operator <>(ByVal a As RXClass, ByVal b As RXClass) As Boolean
            Return Not Object.Equals(a, b)
        End Operator
    End Class

    Public MustInherit Class RXObject
        Implements IDisposable
        Public Shared Function GetClass(ByVal type As System.Type) As RXClass
            Return New RXClass(type)
        End Function
        Public Overridable Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public MustInherit Class DisposableWrapper
        Inherits RXObject
    End Class

End Namespace
