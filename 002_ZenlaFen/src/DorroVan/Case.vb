' Describes one case raised from an alert: the alert's ID, message and threshold name, with the
' notes and acknowledgements recorded against it. No constructor creates the child lists, so Notes
' and Acknowledgements stay Nothing until a caller assigns a list. A child's CaseID is not checked
' against this case's CaseID.
Namespace CVPS_Objects
    ''' <summary>
    ''' Bracketed because Case is a reserved word in Visual Basic; other code must write [Case] or
    ''' qualify it with its namespace.
    ''' </summary>
    <System.Serializable()> Public Class [Case]


        Private _CaseID As Int64
        Public Property CaseID() As Int64
            Get
                Return Me._CaseID
            End Get
            Set(ByVal Value As Int64)
                Me._CaseID = Value
            End Set
        End Property

        Private _CaseDateTime As System.DateTime
        Public Property CaseDateTime() As System.DateTime
            Get
                Return Me._CaseDateTime
            End Get
            Set(ByVal Value As System.DateTime)
                Me._CaseDateTime = Value
            End Set
        End Property

        Private _AlertID As Int64
        Public Property AlertID() As Int64
            Get
                Return Me._AlertID
            End Get
            Set(ByVal Value As Int64)
                Me._AlertID = Value
            End Set
        End Property

        ''' <summary>
        ''' The getter returns the stored list itself, so a caller who adds notes changes this
        ''' object directly.
        ''' </summary>
        Private _Notes As List(Of CaseNote)
        Public Property Notes() As List(Of CaseNote)
            Get
                Return Me._Notes
            End Get
            Set(ByVal Value As List(Of CaseNote))
                Me._Notes = Value
            End Set
        End Property

        Private _Acknowledgements As List(Of CaseAcknowledgement)
        Public Property Acknowledgements() As List(Of CaseAcknowledgement)
            Get
                Return Me._Acknowledgements
            End Get
            Set(ByVal Value As List(Of CaseAcknowledgement))
                Me._Acknowledgements = Value
            End Set
        End Property

        Private _AlertMessage As String
        Public Property AlertMessage() As String
            Get
                Return Me._AlertMessage
            End Get
            Set(ByVal Value As String)
                Me._AlertMessage = Value
            End Set
        End Property

        Private _ThreshholdName As String
        Public Property ThreshholdName() As String
            Get
                Return Me._ThreshholdName
            End Get
            Set(ByVal Value As String)
                Me._ThreshholdName = Value
            End Set
        End Property

    End Class

End Namespace
