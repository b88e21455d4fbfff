' Pairs an integer ID with a description string behind read/write properties in a serializable
' class. The ID starts at 0 and the description at Nothing until assigned, and neither is
' validated.
Namespace CVPS_Objects
    <Serializable()> _
    Public Class SystemGuestType
        Private _SystemGuestTypeID As Integer
        Private _SystemGuestTypeDesc As String

        Public Property SystemGuestTypeID() As Integer
            Get
                Return _SystemGuestTypeID
            End Get
            Set(ByVal Value As Integer)
                _SystemGuestTypeID = Value
            End Set
        End Property

        Public Property SystemGuestTypeDesc() As String
            Get
                Return _SystemGuestTypeDesc
            End Get
            Set(ByVal Value As String)
                _SystemGuestTypeDesc = Value
            End Set
        End Property

    End Class
End Namespace
