' Serializable record for one numbered spot within an area. It holds the area's ID and
' description, a status code with its text, notes, and screen coordinates. It also carries size
' limits, a blocking marker, a recommended time, a parking transaction ID and a proximity value.
' There is no constructor, so numbers start at 0, strings at Nothing and RecommendedDateTime at
' DateTime.MinValue. Status and StatusDesc are separate fields, so nothing keeps the text in step
' with the code.
Namespace CVPS_Objects
<Serializable()> _
Public Class AreaSpot
    Private _AreaSpotID As Integer
    Private _AreaID As Integer
    Private _AreaDesc As String
    Private _SpotNumber As String
    Private _Status As Integer
    Private _StatusDesc As String
    Private _Notes As String
    ''' <summary>
    ''' Top and Left are stored as text but exposed as Integers. The property accessors convert in
    ''' each direction with CStr and CInt.
    ''' </summary>
    Private _Top As String
    Private _Left As String
    Private _MaxHeight As Integer
    Private _MaxLength As Integer
    Private _BlockedBy As String
    ''' <summary>
    ''' With no constructor this starts at DateTime.MinValue, so a spot that has never been given a
    ''' recommended time reads as that value.
    ''' </summary>
    Private _RecommendedDateTime As DateTime
    Private _ParkingTransID As Long
    Private _Proximity As Integer

    Public Property AreaSpotID() As Integer
        Get
            Return Me._AreaSpotID
        End Get
        Set(ByVal value As Integer)
            Me._AreaSpotID = value
        End Set
    End Property
    Public Property AreaID() As Integer
        Get
            Return Me._AreaID
        End Get
        Set(ByVal value As Integer)
            Me._AreaID = value
        End Set
    End Property
    Public Property AreaDesc() As String
        Get
            Return Me._AreaDesc
        End Get
        Set(ByVal value As String)
            Me._AreaDesc = value
        End Set
    End Property
    Public Property SpotNumber() As String
        Get
            Return Me._SpotNumber
        End Get
        Set(ByVal value As String)
            Me._SpotNumber = value
        End Set
    End Property
    Public Property Status() As Integer
        Get
            Return Me._Status
        End Get
        Set(ByVal value As Integer)
            Me._Status = value
        End Set
    End Property
    Public Property StatusDesc() As String
        Get
            Return Me._StatusDesc
        End Get
        Set(ByVal value As String)
            Me._StatusDesc = value
        End Set
    End Property
    Public Property Notes() As String
        Get
            Return Me._Notes
        End Get
        Set(ByVal value As String)
            Me._Notes = value
        End Set
    End Property
    Public Property Top() As Integer
        Get
            ' CInt parses the stored text back. Only the setter writes _Top, so the text always
            ' comes from CStr of an Integer. For example, setting 120 stores "120", and reading it
            ' returns 120.
            Return CInt(Me._Top)
        End Get
        Set(ByVal value As Integer)
            Me._Top = CStr(value)
        End Set
    End Property
    Public Property Left() As Integer
        Get
            ' Same round trip as Top: setting 45 stores "45", and reading it returns 45.
            Return CInt(Me._Left)
        End Get
        Set(ByVal value As Integer)
            Me._Left = CStr(value)
        End Set
    End Property

    Public Property MaxHeight() As Integer
        Get
            Return Me._MaxHeight
        End Get
        Set(ByVal value As Integer)
            Me._MaxHeight = value
        End Set
    End Property
    Public Property MaxLength() As Integer
        Get
            Return Me._MaxLength
        End Get
        Set(ByVal value As Integer)
            Me._MaxLength = value
        End Set
    End Property
    Public Property BlockedBy() As String
        Get
            Return Me._BlockedBy
        End Get
        Set(ByVal value As String)
            Me._BlockedBy = value
        End Set
    End Property
    Public Property RecommendedDateTime() As DateTime
        Get
            Return Me._RecommendedDateTime
        End Get
        Set(ByVal value As DateTime)
            Me._RecommendedDateTime = value
        End Set
    End Property
    Public Property ParkingTransID() As Long
        Get
            Return Me._ParkingTransID
        End Get
        Set(ByVal value As Long)
            Me._ParkingTransID = value
        End Set
    End Property
    Public Property Proximity() As Integer
        Get
            Return Me._Proximity
        End Get
        Set(ByVal value As Integer)
            Me._Proximity = value
        End Set
    End Property

End Class
End Namespace
