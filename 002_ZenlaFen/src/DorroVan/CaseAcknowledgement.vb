' Records that one user acknowledged one case at a given time, keyed by its own ID and tied to the
' case through CaseID. AcknowledgementType is free text, and no set of allowed values is enforced
' here.
Namespace CVPS_Objects
    <System.Serializable()> Public Class CaseAcknowledgement

        Private _AcknowledgementID As Int64
        Public Property AcknowledgementID() As Int64
            Get
                Return Me._AcknowledgementID
            End Get
            Set(ByVal Value As Int64)
                Me._AcknowledgementID = Value
            End Set
        End Property

        Private _CaseID As Int64
        Public Property CaseID() As Int64
            Get
                Return Me._CaseID
            End Get
            Set(ByVal Value As Int64)
                Me._CaseID = Value
            End Set
        End Property

        ''' <summary>
        ''' Int64 here, while AlertAvailability keeps UserID as Integer, so IDs moving between the
        ''' two need a conversion.
        ''' </summary>
        Private _UserID As Int64
        Public Property UserID() As Int64
            Get
                Return Me._UserID
            End Get
            Set(ByVal Value As Int64)
                Me._UserID = Value
            End Set
        End Property

        ''' <summary>
        ''' Defaults to DateTime.MinValue until set. The Kind of the assigned value is kept as
        ''' given, so no time zone is assumed.
        ''' </summary>
        Private _AcknowledgementDateTime As System.DateTime
        Public Property AcknowledgementDateTime() As System.DateTime
            Get
                Return Me._AcknowledgementDateTime
            End Get
            Set(ByVal Value As System.DateTime)
                Me._AcknowledgementDateTime = Value
            End Set
        End Property

        Private _AcknowledgementType As String
        Public Property AcknowledgementType() As String
            Get
                Return Me._AcknowledgementType
            End Get
            Set(ByVal Value As String)
                Me._AcknowledgementType = Value
            End Set
        End Property


    End Class
End Namespace
