Namespace ParkingHandler

    ''' <summary>
    ''' Parties (events) (table Party).
    ''' </summary>
    Public Class PartiesDAL
        Inherits GenericDALv2(Of Party)

        ''' <summary>
        ''' The party PartyID, or Nothing.
        ''' </summary>
        Public Function RetrieveParty(PartyID As Integer, ConnectionString As String, conn As SqlConnection) As Party
            Return GetItemFromCommand(ParkingSql.Command("SELECT t.* FROM Party t WHERE t.PartyID = @PartyID", conn, "@PartyID", PartyID), ConnectionString)
        End Function

        ''' <summary>
        ''' All parties, by start.
        ''' </summary>
        Public Function RetrieveParties() As List(Of Party)
            Return GetListFromCommand(ParkingSql.Command("SELECT t.* FROM Party t ORDER BY t.StartDateTime, t.PartyID", Nothing), "")
        End Function

        ''' <summary>
        ''' The parties that take place at PartyDateTime (StartDateTime to EndDateTime), by start.
        ''' </summary>
        Public Function RetrieveAvailableParties(PartyDateTime As Date) As List(Of Party)
            Return GetListFromCommand(ParkingSql.Command("SELECT t.* FROM Party t WHERE t.StartDateTime <= @PartyDateTime AND t.EndDateTime >= @PartyDateTime ORDER BY t.StartDateTime, t.PartyID", Nothing,
                                                         "@PartyDateTime", PartyDateTime), "")
        End Function

        ''' <summary>
        ''' Insert adds the party (setting PartyID), Update writes it by PartyID, Delete removes it. Returns whether
        ''' a row was written; ApiErrorCode is 0 when one was, else Enums.ErrorCode.InvalidParameterValue (an unknown
        ''' action or PartyID).
        ''' </summary>
        Public Function AddUpdateOrDeleteParties(Party As Party, Action As Enums.Actions, UserName As String, ByRef ApiErrorCode As Integer) As Boolean
            ApiErrorCode = Enums.ErrorCode.InvalidParameterValue
            Dim cmd As SqlCommand = ParkingSql.Save(Party, "Party", "PartyID", Action, Nothing)
            If cmd Is Nothing Then Return False
            If Action = Enums.Actions.Insert Then
                ObjectRows.SetId(Party, "PartyID", GetValueFromCommand(cmd, ""))
            ElseIf GetValueNonQueryFromCommand(cmd, "") = "0" Then
                Return False
            End If
            ApiErrorCode = 0
            Return True
        End Function

    End Class

End Namespace
