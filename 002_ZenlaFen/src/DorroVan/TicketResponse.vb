' Holds the answer to a ticket request: success, message and confirmation number, all Strings.
' Success is text rather than Boolean, so callers must compare it as a string, and nothing here
' limits what it may contain.
Namespace CVPS_Objects
Public Class TicketResponse

    Dim _Success As String
    Public Property Success As String
        Get
            Return _Success
        End Get
        Set(ByVal Value As String)
            _Success = Value
        End Set
    End Property

    Dim _Message As String
    Public Property Message As String
        Get
            Return _Message
        End Get
        Set(ByVal Value As String)
            _Message = Value
        End Set
    End Property

    Dim _ConfirmationNumber As String
    Public Property ConfirmationNumber As String
        Get
            Return _ConfirmationNumber
        End Get
        Set(ByVal Value As String)
            _ConfirmationNumber = Value
        End Set
    End Property

End Class
End Namespace
