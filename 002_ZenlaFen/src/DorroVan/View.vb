Namespace CVPS_Objects
''' <summary>
''' A named dashboard view tied to a user, property and location. There is no constructor, so all
''' IDs start at 0 and ViewName at Nothing.
''' </summary>
<Serializable()> _
Public Class View
    Private _ViewID As Integer
    Private _ViewName As String
    Private _PropertyID As Integer
    Private _LocationID As Integer
    Private _UserID As Integer

    ''' <summary>
    ''' Gets or sets the ID of the view
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ViewID() As Integer
        Get
            Return Me._ViewID
        End Get
        Set(ByVal value As Integer)
            Me._ViewID = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the name of the view
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ViewName() As String
        Get
            Return Me._ViewName
        End Get
        Set(ByVal value As String)
            Me._ViewName = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the ID of the property the view belongs to
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PropertyID() As Integer
        Get
            Return Me._PropertyID
        End Get
        Set(ByVal value As Integer)
            Me._PropertyID = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the ID of the location the view belongs to
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property LocationID() As Integer
        Get
            Return Me._LocationID
        End Get
        Set(ByVal value As Integer)
            Me._LocationID = value
        End Set
    End Property

    Public Property UserID() As Integer
        Get
            Return Me._UserID
        End Get
        Set(ByVal value As Integer)
            Me._UserID = value
        End Set
    End Property
End Class
End Namespace
