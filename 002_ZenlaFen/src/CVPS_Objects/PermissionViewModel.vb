' Tree node for a tri-state check list that raises PropertyChanged so a bound view can update.
' Build the tree by filling Children, then call Initialize on the root so every node knows its
' parent; without that call, changes never climb upward. Setting IsChecked pushes the value down
' through all descendants. It then makes each ancestor recompute its own state from its children:
' if all children agree, the ancestor takes that value, and if they differ it becomes Nothing,
' meaning indeterminate.
Imports System.ComponentModel
Imports Microsoft.VisualBasic

Namespace CVPS_Objects

Public Class PermissionViewModel
    Implements INotifyPropertyChanged

    ''' <summary>
    ''' Nullable so that Nothing can stand for children that disagree. A new node starts unchecked
    ''' (False).
    ''' </summary>
    Private _isChecked As Boolean? = False
    Private _parent As PermissionViewModel

#Region "Data"

    Public Sub New(ByVal name As String)

        Me.Name = name
        Me.Children = New List(Of PermissionViewModel)()

    End Sub

    ''' <summary>
    ''' Walks the tree depth-first and sets each child's parent. Nodes added later stay unlinked
    ''' until this runs again, and running it again only reassigns the same parents.
    ''' </summary>
    Public Sub Initialize()
        For Each child As PermissionViewModel In Children
            child._parent = Me
            child.Initialize()
        Next
    End Sub

    Public Property Children As List(Of PermissionViewModel)
        Get
            Return m_Children
        End Get
        Private Set(ByVal value As List(Of PermissionViewModel))
            m_Children = value
        End Set
    End Property
    Private m_Children As List(Of PermissionViewModel)

    Public Property IsInitiallySelected As Boolean
        Get
            Return m_IsInitiallySelected
        End Get
        Set(ByVal value As Boolean)
            m_IsInitiallySelected = value
        End Set
    End Property
    Private m_IsInitiallySelected As Boolean

    Public Property Name As String
        Get
            Return m_Name
        End Get
        Private Set(ByVal value As String)
            m_Name = value
        End Set
    End Property
    Private m_Name As String

#End Region

    Public Property IsChecked As Boolean?
        Get
            Return _isChecked
        End Get
        Set(ByVal value As Boolean?)
            SetIsChecked(value, True, True)
        End Set
    End Property

    ''' <summary>
    ''' Returns Object only so it can be used in the Function lambda passed to ForEach; the result
    ''' is always Nothing.
    ''' </summary>
    Private Function SetIsChecked(ByVal value As Boolean?, ByVal updateChildren As Boolean, ByVal updateParent As Boolean) As Object

        ' With nullable operands, = gives Nothing when either side is Nothing, and If treats that
        ' as False. So assigning Nothing over Nothing does not stop here and raises
        ' PropertyChanged again.
        If value = _isChecked Then
            Return Nothing
        End If

        _isChecked = value

        ' Nothing is never pushed down, so a node that becomes indeterminate leaves its children
        ' alone. Children are called with updateParent False, which stops each one from making
        ' this node re-verify part way through the loop.
        If updateChildren AndAlso _isChecked.HasValue Then
            Children.ForEach(Function(c) c.SetIsChecked(_isChecked, True, False))
        End If

        ' The call passes updateParent True, so the recheck keeps climbing until it reaches the
        ' root.
        If updateParent AndAlso _parent IsNot Nothing Then
            _parent.VerifyCheckState()
        End If

        OnPropertyChanged("IsChecked")

        Return Nothing
    End Function

    ''' <summary>
    ''' Only called from a child, so Children always has at least one entry here. Example: with
    ''' children True and Nothing, i=0 sets state to True, i=1 finds a mismatch, so state becomes
    ''' Nothing and the loop stops.
    ''' </summary>
    Private Sub VerifyCheckState()
        Dim state As Boolean? = Nothing
        For i As Integer = 0 To Children.Count - 1
            Dim current As Boolean? = Children(i).IsChecked
            If i = 0 Then
                state = current
            ElseIf Not Nullable.Equals(state, current) Then
                state = Nothing
                Exit For
            End If
        Next
        ' updateChildren is False so the computed state is not pushed back down, which would
        ' overwrite the children it was computed from.
        SetIsChecked(state, False, True)
    End Sub

#Region "INotifyPropertyChanged Members"

    Private Sub OnPropertyChanged(ByVal prop As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(prop))
    End Sub

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

#End Region '// INotifyPropertyChanged Members

End Class
End Namespace
