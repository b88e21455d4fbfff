' Declares a flat request record and a Requests container that pairs a list of those records with
' error and message fields. Every request member is a string except the list of image IDs.
Namespace CVPS_Objects.jsonHandler

    Public Class jRequest

        Public Property ptid As String
        ''' <summary>
        ''' Auto-property with no initializer, so it is Nothing until a list is assigned; the other
        ''' members likewise start as Nothing.
        ''' </summary>
        Public Property imageids As List(Of String)
        Public Property ticketnumber As String
        Public Property guesttypeid As String
        Public Property arrivalbyemployeeid As String
        Public Property retrievaldatetime As String
        Public Property requestdatetime As String
        Public Property reservationid As String
        Public Property arrivallocationid As String
        Public Property requestlocationid As String
        Public Property deliverylocationid As String
        Public Property retrievallocationid As String
        Public Property requestbyemployeeid As String
        Public Property [space] As String
        Public Property vin As String
        Public Property plate As String
        Public Property driverid As String
        Public Property guestname As String
        Public Property makeid As String
        Public Property modelid As String
        Public Property colorid As String
        Public Property makedesc As String
        Public Property modeldesc As String
        Public Property colordesc As String

    End Class


    Public Class Requests
        Private m_Requests As List(Of jRequest)

        ''' <summary>
        ''' Reads and writes m_Requests directly. The list is not created here, so it is Nothing
        ''' until assigned.
        ''' </summary>
        Public Property g() As List(Of jRequest)
            Get
                Return Me.m_Requests
            End Get
            Set(ByVal value As List(Of jRequest))
                Me.m_Requests = value
            End Set
        End Property

        ''' <summary>
        ''' Public fields, unlike the property above; Error is bracketed because it is a keyword.
        ''' </summary>
        Public [error] As String
        Public message As String

    End Class

End Namespace
