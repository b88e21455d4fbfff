' Holds one discount-reason record as six private fields behind plain read/write properties, with
' no validation, events or logic, so any value a caller assigns is returned unchanged. The class
' is marked Serializable, so runtime serialization copies the private fields themselves, and
' renaming a field changes the serialized form.
Imports CommonUtilities

Namespace CVPS_Objects
    <Serializable()>
    Public Class DiscountReason
        Private _DiscountReasonID As Integer
        ''' <summary>
        ''' Starts as Nothing, not an empty string, so readers of DiscountReasonDesc must handle
        ''' Nothing until it is set.
        ''' </summary>
        Private _DiscountReasonDesc As String
        ''' <summary>
        ''' Left uninitialized, so a new instance holds the AccessLevel member whose underlying
        ''' value is 0, or plain 0 if the enum defines no such member.
        ''' </summary>
        Private _AccessLevel As Enums.AccessLevel
        Private _IsExpanded As Boolean = False
        Private _IsEditable As Boolean = False
        Private _DiscountGroupID As Integer

        Public Property DiscountReasonID() As Integer
            Get
                Return _DiscountReasonID
            End Get
            Set(ByVal value As Integer)
                _DiscountReasonID = value
            End Set
        End Property
        Public Property DiscountGroupID() As Integer
            Get
                Return _DiscountGroupID
            End Get
            Set(ByVal value As Integer)
                _DiscountGroupID = value
            End Set
        End Property


        Public Property DiscountReasonDesc() As String
            Get
                Return _DiscountReasonDesc
            End Get
            Set(ByVal value As String)
                _DiscountReasonDesc = value
            End Set
        End Property

        Public Property AccessLevel() As Enums.AccessLevel
            Get
                Return _AccessLevel
            End Get
            Set(ByVal value As Enums.AccessLevel)
                _AccessLevel = value
            End Set
        End Property

        Public Property IsExpanded() As Boolean
            Get
                Return _IsExpanded
            End Get
            Set(value As Boolean)
                _IsExpanded = value
            End Set
        End Property

        Public Property IsEditable() As Boolean
            Get
                Return _IsEditable
            End Get
            Set(value As Boolean)
                _IsEditable = value
            End Set
        End Property
    End Class
End Namespace
