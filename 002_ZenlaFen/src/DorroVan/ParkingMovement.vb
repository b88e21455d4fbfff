' Records one move of a parked car: the parking transaction, when it moved, the space, the area
' and the employee who parked it, plus a reason. It inherits Base, and its properties store
' whatever is assigned, with no checks and no lookups.
Namespace CVPS_Objects
<Serializable()> _
Public Class ParkingMovement
    Inherits Base

    Dim _ParkingTransID As Long
    Dim _MovementDatetime As Date
    Dim _ParkedSpace As String
    ''' <summary>
    ''' The employee appears in three independent fields: ParkedBy_EmployeeID,
    ''' ParkedByEmployeeNumber and ParkedByEmployeeFullName. Nothing keeps the number and name in
    ''' step with the ID, so a caller changing one must update the others itself.
    ''' </summary>
    Dim _ParkedBy_EmployeeID As Integer
    Dim _AreaID As Integer
    ''' <summary>
    ''' AreaDesc sits beside AreaID in the same way, with no lookup tying the two together.
    ''' </summary>
    Dim _AreaDesc As String
    Dim _ParkedByEmployeeFullName As String
    Dim _ParkedByEmployeeNumber As String
    ''' <summary>
    ''' Reason and the other strings start as Nothing, and MovementDatetime starts at Date.MinValue.
    ''' </summary>
    Dim _Reason As String

    Public Property ParkingTransID() As Long
        Get
            Return _ParkingTransID
        End Get
        Set(ByVal Value As Long)
            _ParkingTransID = Value
        End Set
    End Property

    Public Property MovementDatetime() As Date
        Get
            Return _MovementDatetime
        End Get
        Set(ByVal Value As Date)
            _MovementDatetime = Value
        End Set
    End Property

    Public Property ParkedSpace() As String
        Get
            Return _ParkedSpace
        End Get
        Set(ByVal Value As String)
            _ParkedSpace = Value
        End Set
    End Property

    Public Property ParkedBy_EmployeeID() As Integer
        Get
            Return _ParkedBy_EmployeeID
        End Get
        Set(ByVal Value As Integer)
            _ParkedBy_EmployeeID = Value
        End Set
    End Property

    Public Property AreaID() As Integer
        Get
            Return _AreaID
        End Get
        Set(ByVal Value As Integer)
            _AreaID = Value
        End Set
    End Property

    Public Property AreaDesc() As String
        Get
            Return _AreaDesc
        End Get
        Set(ByVal Value As String)
            _AreaDesc = Value
        End Set
    End Property

    Public Property ParkedByEmployeeNumber() As String
        Get
            Return _ParkedByEmployeeNumber
        End Get
        Set(ByVal Value As String)
            _ParkedByEmployeeNumber = Value
        End Set
    End Property
    Public Property ParkedByEmployeeFullName() As String
        Get
            Return _ParkedByEmployeeFullName
        End Get
        Set(ByVal Value As String)
            _ParkedByEmployeeFullName = Value
        End Set
    End Property

    Public Property Reason() As String
        Get
            Return _Reason
        End Get
        Set(ByVal Value As String)
            _Reason = Value
        End Set
    End Property

End Class
End Namespace
