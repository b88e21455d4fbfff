' Describes one report entry: id, name, category text, URL, a parent id, an access level from
' CommonUtilities.Enums and two flags. It only stores values and is Serializable.
Namespace CVPS_Objects
<Serializable()>
Public Class Report
    Private _ReportID As Long
    Public Property ReportID() As Long
        Get
            Return _ReportID
        End Get
        Set(ByVal Value As Long)
            _ReportID = Value
        End Set
    End Property

    Private _ReportName As String
    Public Property ReportName() As String
        Get
            Return _ReportName
        End Get
        Set(value As String)
            _ReportName = value
        End Set
    End Property

    ''' <summary>
    ''' The category is plain text. The separate ReportCategory class holds the same kind of text on
    ''' its own, and nothing here checks that a category exists.
    ''' </summary>
    Private _ReportCategory As String
    Public Property ReportCategory() As String
        Get
            Return _ReportCategory
        End Get
        Set(value As String)
            _ReportCategory = value
        End Set
    End Property

    Private _ReportURL As String
    Public Property ReportURL() As String
        Get
            Return _ReportURL
        End Get
        Set(value As String)
            _ReportURL = value
        End Set
    End Property

    ''' <summary>
    ''' ReportParentID is a Long like ReportID, so it can hold another report's id; an unset value
    ''' reads as 0.
    ''' </summary>
    Private _ReportParentID As Long
    Public Property ReportParentID() As Long
        Get
            Return _ReportParentID
        End Get
        Set(value As Long)
            _ReportParentID = value
        End Set
    End Property

    ''' <summary>
    ''' An unset AccessLevel holds the enum's zero value, whichever member that is.
    ''' </summary>
    Private _AccessLevel As CommonUtilities.Enums.AccessLevel
    Public Property AccessLevel() As CommonUtilities.Enums.AccessLevel
        Get
            Return _AccessLevel
        End Get
        Set(value As CommonUtilities.Enums.AccessLevel)
            _AccessLevel = value
        End Set
    End Property

    ''' <summary>
    ''' IsExpanded and IsEditable both start as False.
    ''' </summary>
    Private _IsExpanded As Boolean = False
    Public Property IsExpanded() As Boolean
        Get
            Return _IsExpanded
        End Get
        Set(value As Boolean)
            _IsExpanded = value
        End Set
    End Property

    Private _IsEditable As Boolean = False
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
