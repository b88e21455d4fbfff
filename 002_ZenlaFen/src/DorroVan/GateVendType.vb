' Serializable lookup entry that pairs an integer gate vend type ID with its description, built on
' Base.
Namespace CVPS_Objects
<Serializable()> Public Class GateVendType
    Inherits Base

#Region " Class Member Declarations "
    ''' <summary>
    ''' The ID starts at 0 and the description starts as Nothing.
    ''' </summary>
    Private _GateVendTypeID As Integer
    Private _GateVendTypeDesc As String
#End Region

#Region " Class Property Declarations "

    Public Property GateVendTypeID() As Integer
        Get
            Return _GateVendTypeID
        End Get
        Set(ByVal value As Integer)
            _GateVendTypeID = Value
        End Set
    End Property


    Public Property GateVendTypeDesc() As String
        Get
            Return _GateVendTypeDesc
        End Get
        Set(ByVal value As String)
            _GateVendTypeDesc = Value
        End Set
    End Property


#End Region

End Class
End Namespace
