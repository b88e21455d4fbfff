' Holds one entry of a check-box list for DataContract serialization, so only the four properties
' marked DataMember go on the wire. The constructor is the only way to set all four values at
' once.
Imports System.Runtime.Serialization

Namespace CVPS_Objects

<DataContract()> _
Public Class CheckedListItem
    Private _Id As Integer
    Private _Name As String
    Private _IsChecked As Boolean
    Private _Tag As String

    ''' <summary>
    ''' DataMember sits on the properties rather than on the backing fields, so the property names
    ''' are the serialized names.
    ''' </summary>
    <DataMember()> _
    Public Property Id As Integer
        Get
            Return _Id
        End Get
        Set(ByVal value As Integer)
            _Id = value
        End Set
    End Property

    <DataMember()> _
    Public Property Name As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property

    <DataMember()> _
    Public Property IsChecked As Boolean
        Get
            Return _IsChecked
        End Get
        Set(ByVal value As Boolean)
            _IsChecked = value
        End Set
    End Property

    <DataMember()> _
    Public Property Tag As String
        Get
            Return _Tag
        End Get
        Set(ByVal value As String)
            _Tag = value
        End Set
    End Property

    ''' <summary>
    ''' This is the only constructor, so code must supply all four values. DataContractSerializer
    ''' does not call constructors, so deserialization still works without a parameterless one.
    ''' </summary>
    Public Sub New(ByVal pId As Integer, ByVal pName As String, ByVal pIsChecked As Boolean, ByVal pTag As String)
        _Id = pId
        _Name = pName
        _IsChecked = pIsChecked
        _Tag = pTag
    End Sub

End Class
End Namespace
