' Serializable record of one reservation. It holds the guest's name and city, arrival and
' departure, rate, room, room key, a self-parking value and a created date, all kept as strings.
' Only Name has logic: its getter adds the city when one is set, while City itself returns the raw
' value.
Namespace CVPS_Objects
<Serializable()> _
Public Class ArrivalClient
    Private _ReservationNumber As String
    Private _Name As String
    Private _Arrival As String
    Private _Departure As String
    Private _City As String
    Private _Rate As String
    Private _Room As String
    Private _Roomkey As String
    Private _Selfparking As String
    ''' <summary>
    ''' CreatedDate, Arrival and Departure are plain strings, so no date parsing or checking happens
    ''' in this class.
    ''' </summary>
    Private _CreatedDate As String
    Public Property ReservationNumber() As String
        Get
            Return Me._ReservationNumber
        End Get
        Set(ByVal value As String)
            Me._ReservationNumber = value
        End Set
    End Property
    Public Property Name() As String
        Get
            ' IsNullOrEmpty treats Nothing and "" alike, so either value yields the bare name.
            If String.IsNullOrEmpty(Me._City) Then
                Return Me._Name
            Else
                ' Name "Smith" with City "Boston" reads as "Smith (Boston)". Because the setter
                ' stores only the raw name, assigning that result back and reading again gives
                ' "Smith (Boston) (Boston)".
                Return String.Format("{0} ({1})", Me._Name, Me._City)
            End If

        End Get
        Set(ByVal value As String)
            Me._Name = value
        End Set
    End Property
    Public Property Arrival() As String
        Get
            Return Me._Arrival
        End Get
        Set(ByVal value As String)
            Me._Arrival = value
        End Set
    End Property
    Public Property Departure() As String
        Get
            Return Me._Departure
        End Get
        Set(ByVal value As String)
            Me._Departure = value
        End Set
    End Property
    Public Property City() As String
        Get
            Return Me._City
        End Get
        Set(ByVal value As String)
            Me._City = value
        End Set
    End Property
    Public Property Rate() As String
        Get
            Return Me._Rate
        End Get
        Set(ByVal value As String)
            Me._Rate = value
        End Set
    End Property
    Public Property Room() As String
        Get
            Return Me._Room
        End Get
        Set(ByVal value As String)
            Me._Room = value
        End Set
    End Property
    Public Property Roomkey() As String
        Get
            Return Me._Roomkey
        End Get
        Set(ByVal value As String)
            Me._Roomkey = value
        End Set
    End Property
    Public Property Selfparking() As String
        Get
            Return Me._Selfparking
        End Get
        Set(ByVal value As String)
            Me._Selfparking = value
        End Set
    End Property
    Public Property CreatedDate() As String
        Get
            Return Me._CreatedDate
        End Get
        Set(ByVal value As String)
            Me._CreatedDate = value
        End Set
    End Property
End Class
End Namespace
