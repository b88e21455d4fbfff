' Gives data-access classes typed wrappers over ConnectionHelper, either for a default row type K
' or for any other class T named per call. Each wrapper passes on the caller's connection string,
' or ConnectionHelper.DefaultConnectionString when that string is empty or Nothing. It then
' narrows the untyped results with TryCast. The one-argument overloads route through the
' two-argument ones, so each method group applies the fallback rule in one place.
Imports System.Data
Imports System.Data.SqlClient


''' <summary>
''' The Class constraint on K, and on each method's T, is what allows TryCast, since TryCast
''' requires a reference type.
''' </summary>
Public Class GenericDAL(Of K As Class)

    ''' <summary>
    ''' Each instance gets its own handler under the logger name CVPS; the shared methods below
    ''' cannot reach it, so it serves instance code in derived classes.
    ''' </summary>
    Protected _log As LogHandler

    Sub New()
        _log = New LogHandler("CVPS")
    End Sub

#Region " Converters "

    ''' <summary>
    ''' Keeps only the items that are K, in their original order; Nothing and items of other types
    ''' are dropped without error. For example, a list holding a K, a String and another K yields a
    ''' list of two. A Nothing list fails in the For Each.
    ''' </summary>
    Protected Shared Function ConvertObjectsToK(objectList As List(Of Object)) As List(Of K)
        Dim returnList As New List(Of K)
        'Need to return a list of K 
        For Each item As Object In objectList
            If TypeOf item Is K Then
                returnList.Add(TryCast(item, K))
            End If
        Next
        Return returnList
    End Function

    Protected Shared Function ConvertObjectsToT(Of T As Class)(objectList As List(Of Object)) As List(Of T)
        Dim returnList As New List(Of T)
        'Need to return a list of T 
        For Each item As Object In objectList
            If TypeOf item Is T Then
                returnList.Add(TryCast(item, T))
            End If
        Next
        Return returnList
    End Function

    ''' <summary>
    ''' Returns Nothing when obj is Nothing or is not a K, so callers must check the result rather
    ''' than expect an exception.
    ''' </summary>
    Protected Shared Function ConvertObjectToK(obj As Object) As K
        Return TryCast(obj, K)
    End Function

    Protected Shared Function ConvertObjectToT(Of T As Class)(obj As Object) As T
        Return TryCast(obj, T)
    End Function

#End Region

#Region " ConnectionHelper Methods "

#Region " GetListFromCommand Methods "

    Protected Shared Function GetListFromCommand(cmd As SqlCommand) As List(Of K)
        Return GetListFromCommand(cmd, ConnectionHelper.DefaultConnectionString)
    End Function

    Protected Shared Function GetListFromCommand(cmd As SqlCommand, connection_string As String) As List(Of K)
        ' IIf evaluates both branches and returns Object, which is converted back to String
        ' implicitly; an empty or Nothing connection_string selects the default.
        Return ConvertObjectsToK(ConnectionHelper.GetListFromCommand(cmd, GetType(K), IIf(Not String.IsNullOrEmpty(connection_string), connection_string, ConnectionHelper.DefaultConnectionString)))
    End Function

    ''' <summary>
    ''' Reads rows into T instead of K, for queries whose result shape differs from the class's
    ''' default type.
    ''' </summary>
    Protected Shared Function GetListFromCommand(Of T As Class)(cmd As SqlCommand) As List(Of T)
        Return GetListFromCommand(Of T)(cmd, ConnectionHelper.DefaultConnectionString)
    End Function

    Protected Shared Function GetListFromCommand(Of T As Class)(cmd As SqlCommand, connection_string As String) As List(Of T)
        Return ConvertObjectsToT(Of T)(ConnectionHelper.GetListFromCommand(cmd, GetType(T), IIf(Not String.IsNullOrEmpty(connection_string), connection_string, ConnectionHelper.DefaultConnectionString)))
    End Function

#End Region

#Region " GetItemFromCommand Methods "

    Protected Shared Function GetItemFromCommand(cmd As SqlCommand) As K
        Return GetItemFromCommand(cmd, ConnectionHelper.DefaultConnectionString)
    End Function

    ''' <summary>
    ''' Whatever ExecuteRowReturningCommand returns that is not a K comes back as Nothing.
    ''' </summary>
    Protected Shared Function GetItemFromCommand(cmd As SqlCommand, connection_string As String) As K
        Return ConvertObjectToK(ConnectionHelper.ExecuteRowReturningCommand(cmd, GetType(K), IIf(Not String.IsNullOrEmpty(connection_string), connection_string, ConnectionHelper.DefaultConnectionString)))
    End Function

    Protected Shared Function GetItemFromCommand(Of T As Class)(cmd As SqlCommand) As T
        Return GetItemFromCommand(Of T)(cmd, ConnectionHelper.DefaultConnectionString)
    End Function

    Protected Shared Function GetItemFromCommand(Of T As Class)(cmd As SqlCommand, connection_string As String) As T
        Return ConvertObjectToT(Of T)(ConnectionHelper.ExecuteRowReturningCommand(cmd, GetType(T), IIf(Not String.IsNullOrEmpty(connection_string), connection_string, ConnectionHelper.DefaultConnectionString)))
    End Function

#End Region

#Region " GetValueFromCommand Methods "

    Protected Shared Function GetValueFromCommand(cmd As SqlCommand) As String
        Return GetValueFromCommand(cmd, ConnectionHelper.DefaultConnectionString)
    End Function

    Protected Shared Function GetValueFromCommand(cmd As SqlCommand, connection_string As String) As String
        ' Returns the String produced by ConnectionHelper unchanged; this method only chooses the
        ' connection string.
        Return ConnectionHelper.ExecuteValueReturningCommand(cmd, IIf(Not String.IsNullOrEmpty(connection_string), connection_string, ConnectionHelper.DefaultConnectionString))
    End Function

#End Region

#Region " GetValueNonQueryFromCommand Methods "

    Protected Shared Function GetValueNonQueryFromCommand(cmd As SqlCommand) As String
        Return GetValueNonQueryFromCommand(cmd, ConnectionHelper.DefaultConnectionString)
    End Function

    Protected Shared Function GetValueNonQueryFromCommand(cmd As SqlCommand, connection_string As String) As String
        Return ConnectionHelper.ExecuteNonQueryValueReturningCommand(cmd, IIf(Not String.IsNullOrEmpty(connection_string), connection_string, ConnectionHelper.DefaultConnectionString))
    End Function

#End Region

#Region " GetDataFromCommand Methods "

    Protected Shared Function GetDataSetFromCommand(cmd As SqlCommand) As DataSet
        Return GetDataSetFromCommand(cmd, ConnectionHelper.DefaultConnectionString)
    End Function

    Protected Shared Function GetDataSetFromCommand(cmd As SqlCommand, connection_string As String) As DataSet
        Return ConnectionHelper.GetDataSetFromCommand(cmd, IIf(Not String.IsNullOrEmpty(connection_string), connection_string, ConnectionHelper.DefaultConnectionString))
    End Function

#End Region

#End Region

End Class
