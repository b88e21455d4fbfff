' Carries a blackout period as a start and end date-time plus a feedback message, with no logic of
' its own.
Namespace CVPS_Objects
<Serializable()>
Public Class BlackOut

    ''' <summary>
    ''' The setters never check that the start comes before the end, and both dates stay
    ''' Date.MinValue until assigned.
    ''' </summary>
    Private _BlackOutStartDateTime As Date
    Private _BlackOutEndDateTime As Date
    Private _FeedbackMsg As String

    Public Property BlackOutStartDateTime As Date
        Get
            Return _BlackOutStartDateTime
        End Get
        Set(value As Date)
            _BlackOutStartDateTime = value
        End Set
    End Property

    Public Property BlackOutEndDateTime As Date
        Get
            Return _BlackOutEndDateTime
        End Get
        Set(value As Date)
            _BlackOutEndDateTime = value
        End Set
    End Property

    Public Property FeedbackMsg As String
        Get
            Return _FeedbackMsg
        End Get
        Set(value As String)
            _FeedbackMsg = value
        End Set
    End Property

End Class
End Namespace
