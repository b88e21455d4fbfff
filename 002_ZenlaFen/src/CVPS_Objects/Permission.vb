Imports ZenlaFen.CVPS_Objects

Namespace CVPS_Objects

<Serializable()>
Public Class Permission
    Public Property PermissionID As Integer
    Public Property ApplicationID As Integer
    Public Property ApplicationDesc As String
    Public Property PermissionName As String
    Public Property PermissionDesc As String
    ''' <summary>
    ''' Nothing here checks that the parent ID exists or that category rows have children.
    ''' </summary>
    Public Property PermissionParentID As Integer
    Public Property IsCategory As Boolean
    ''' <summary>
    ''' An unset AccessLevel holds 0, whether or not the enum names that value.
    ''' </summary>
    Public Property AccessLevel As CommonUtilities.Enums.AccessLevel

    ' This will serve to tell the TreeView the node should be expanded
    ' so we can collapse/expand the children (the user rights)
    Public Property IsExpanded As Boolean = False

    ' This will serve to know if different elements of the row will be enabled or disabled
    Public Property IsEditable As Boolean = False

    ' This field will indicate what function or method should be called on the business layer
    Public Property ClassOrMethodToExecute As String

End Class
End Namespace
