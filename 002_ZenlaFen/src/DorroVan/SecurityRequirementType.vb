' Serializable lookup entry that pairs an integer security requirement ID with its description,
' built on Base.
Namespace CVPS_Objects
<Serializable()> Public Class SecurityRequirementType
    Inherits Base

#Region " Class Member Declarations "
    ''' <summary>
    ''' Integer here, while CentralDriver stores SecurityRequirementID as Long, so values pass from
    ''' this class to the driver without loss.
    ''' </summary>
    Private _SecurityRequirementID As Integer
    Private _SecurityRequirementDesc As String
#End Region

#Region " Class Property Declarations "

    Public Property SecurityRequirementID() As Integer
        Get
            Return _SecurityRequirementID
        End Get
        Set(ByVal value As Integer)
            _SecurityRequirementID = value
        End Set
    End Property


    Public Property SecurityRequirementDesc() As String
        Get
            Return _SecurityRequirementDesc
        End Get
        Set(ByVal value As String)
            _SecurityRequirementDesc = value
        End Set
    End Property


#End Region

End Class
End Namespace
