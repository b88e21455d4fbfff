Namespace CVPS_Objects
''' <summary>
''' A named threshold for one area, identified both by ThresholdID and by a text key. Unlike
''' Threshold, its value is a whole number.
''' </summary>
<Serializable()> _
Public Class AreaThreshold
    ''' <summary>
    ''' Because the class is marked Serializable, these private fields, not the properties, make up
    ''' its serialized form, so renaming a field changes that form.
    ''' </summary>
    Private _ThresholdID As Integer
    Private _AreaID As Integer
    ''' <summary>
    ''' Key and name stay Nothing until assigned, and nothing here checks for empty or duplicate
    ''' keys.
    ''' </summary>
    Private _ThresholdKey As String
    Private _ThresholdName As String
    Private _ThresholdValue As Integer

    Public Property ThresholdID() As Integer
        Get
            Return Me._ThresholdID
        End Get
        Set(ByVal value As Integer)
            Me._ThresholdID = value
        End Set
    End Property
    ''' <summary>
    ''' Each property passes straight through to its field, with no validation or change notice on
    ''' set.
    ''' </summary>
    Public Property AreaID() As Integer
        Get
            Return Me._AreaID
        End Get
        Set(ByVal value As Integer)
            Me._AreaID = value
        End Set
    End Property
    Public Property ThresholdKey() As String
        Get
            Return Me._ThresholdKey
        End Get
        Set(ByVal value As String)
            Me._ThresholdKey = value
        End Set
    End Property
    Public Property ThresholdName() As String
        Get
            Return Me._ThresholdName
        End Get
        Set(ByVal value As String)
            Me._ThresholdName = value
        End Set
    End Property

    ''' <summary>
    ''' Takes whole numbers only, and the setter accepts any Integer, including zero or negative
    ''' values, without a range check.
    ''' </summary>
    Public Property ThresholdValue() As Integer
        Get
            Return Me._ThresholdValue
        End Get
        Set(ByVal value As Integer)
            Me._ThresholdValue = value
        End Set
    End Property
End Class
End Namespace
