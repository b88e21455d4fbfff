Imports CommonUtilities

Namespace CVPS_Objects

<Serializable()>
Public Class UserAccess
    Public Property Username As String
    Public Property PropertyName As String
    ''' <summary>
    ''' PropertyID and PropertyGroupID both hold 0 until set.
    ''' </summary>
    Public Property PropertyID As Integer
    ''' <summary>
    ''' AccessLevel holds the enum's zero value until assigned.
    ''' </summary>
    Public Property AccessLevel As Enums.AccessLevel

    ' This will serve to tell the TreeView the node should be expanded
    ' so we can collapse/expand the children (the properties)
    Public Property IsExpanded As Boolean = False

    ' This will serve to know if different elements of the row will be enabled or disabled
    Public Property IsEditable As Boolean = False

    ' This will serve to identify what properties to show in the UI related to this group.
    Public Property PropertyGroupID As Integer = 0


End Class
End Namespace
