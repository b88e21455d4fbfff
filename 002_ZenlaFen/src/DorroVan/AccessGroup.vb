' Serializable record that names an access group by ID and description and holds the Device
' objects that belong to it. It also inherits whatever Base provides.
Namespace CVPS_Objects
<Serializable()> _
Public Class AccessGroup
    Inherits Base
    Private _AccessGroupID As Integer
    Private _AccessGroupDesc As String
    Private _Devices As List(Of Device)
    Public Property AccessGroupID() As Integer
        Get
            Return Me._AccessGroupID
        End Get
        Set(ByVal value As Integer)
            Me._AccessGroupID = value
        End Set
    End Property
    Public Property AccessGroupDesc() As String
        Get
            Return Me._AccessGroupDesc
        End Get
        Set(ByVal value As String)
            Me._AccessGroupDesc = value
        End Set
    End Property
    Public Property Devices() As List(Of Device)
        Get
            Return Me._Devices
        End Get
        Set(ByVal value As List(Of Device))
            Me._Devices = value
        End Set
    End Property
    Public Sub New()
        ' -1 marks a group with no ID assigned yet, so it is not confused with the 0 the field
        ' would otherwise start at.
        Me._AccessGroupID = -1
        Me._AccessGroupDesc = String.Empty
        ' The list starts empty rather than Nothing, so callers can add to it or loop over it at
        ' once. The setter can still replace it with Nothing.
        Me._Devices = New List(Of Device)
    End Sub
End Class
End Namespace
