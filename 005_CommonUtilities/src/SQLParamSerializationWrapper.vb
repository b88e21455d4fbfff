Imports System.Data.SqlClient
Imports System.Data
Imports System.Xml.Serialization

<Serializable()>
Public Class SQLParamSerializationWrapper
    ''' <summary>
    ''' Wrapped parameter that every property below reads and writes through; both constructors
    ''' assign it before any property is used.
    ''' </summary>
    Private param As SqlParameter

    ''' <summary>
    ''' XmlSerializer needs this parameterless constructor to create the object during
    ''' deserialization, and the fresh SqlParameter gives the property setters a target.
    ''' </summary>
    Public Sub New()
        param = New SqlParameter()
    End Sub

    ''' <summary>
    ''' Stores the caller's reference rather than a copy, so changes made through this wrapper also
    ''' change that SqlParameter.
    ''' </summary>
    Public Sub New(ByVal param As SqlParameter)
        SQLParam = param
    End Sub

    ''' <summary>
    ''' Left out of XML serialization, so the parameter's state is written and read only through the
    ''' flat properties below.
    ''' </summary>
    <XmlIgnore()>
    Public Property SQLParam As SqlParameter
        Get
            Return param
        End Get
        Set(ByVal value As SqlParameter)
            param = value
        End Set
    End Property

    Public Property DbType As DbType
        Get
            Return SQLParam.DbType
        End Get
        Set(ByVal value As DbType)
            SQLParam.DbType = value
        End Set
    End Property

    Public Property Direction As ParameterDirection
        Get
            Return SQLParam.Direction
        End Get
        Set(ByVal value As ParameterDirection)
            SQLParam.Direction = value
        End Set
    End Property

    Public Property ParameterName As String
        Get
            Return SQLParam.ParameterName
        End Get
        Set(ByVal value As String)
            SQLParam.ParameterName = value
        End Set
    End Property

    Public Property Size As Integer
        Get
            Return SQLParam.Size
        End Get
        Set(ByVal value As Integer)
            SQLParam.Size = value
        End Set
    End Property

    Public Property Value As Object
        Get
            Return SQLParam.Value
        End Get
        Set(ByVal value As Object)
            SQLParam.Value = value
        End Set
    End Property

End Class
