' Holds one free-text note a user attached to a case, with the note's own ID, the case it belongs
' to and when it was written. Case.Notes gathers these, but nothing here ties a note's CaseID to
' that list.
Namespace CVPS_Objects
    <System.Serializable()> Public Class CaseNote

        Private _NoteID As Int64
        Public Property NoteID() As Int64
            Get
                Return Me._NoteID
            End Get
            Set(ByVal Value As Int64)
                Me._NoteID = Value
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
        ''' An unset time is DateTime.MinValue rather than Nothing, because DateTime is a value
        ''' type.
        ''' </summary>
        Private _NoteDateTime As System.DateTime
        Public Property NoteDateTime() As System.DateTime
            Get
                Return Me._NoteDateTime
            End Get
            Set(ByVal Value As System.DateTime)
                Me._NoteDateTime = Value
            End Set
        End Property

        ''' <summary>
        ''' Stored as given, with no length limit or trimming.
        ''' </summary>
        Private _Note As String
        Public Property Note() As String
            Get
                Return Me._Note
            End Get
            Set(ByVal Value As String)
                Me._Note = Value
            End Set
        End Property

    End Class
End Namespace
