Namespace EmployeesHandler

    ''' <summary>
    ''' Employees (table Employee).
    ''' </summary>
    Public Class EmployeesDAL
        Inherits GenericDALv2(Of Employee)

        ''' <summary>
        ''' The employee with the id, or Nothing.
        ''' </summary>
        Public Function RetrieveEmployee(EmployeeID As Integer, Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "") As Employee
            Dim cmd As New SqlCommand("SELECT e.* FROM Employee e WHERE e.EmployeeID = @EmployeeID") With {.Connection = conn}
            cmd.Parameters.AddWithValue("@EmployeeID", EmployeeID)
            Return GetItemFromCommand(cmd, ConnectionString)
        End Function

        ''' <summary>
        ''' The employee with the employee number, or Nothing.
        ''' </summary>
        Public Function LookupEmployeeByEmployeeNumber(EmployeeNumber As String, Optional ConnectionString As String = "") As Employee
            Dim cmd As New SqlCommand("SELECT e.* FROM Employee e WHERE e.EmployeeNumber = @EmployeeNumber ORDER BY e.EmployeeID")
            cmd.Parameters.AddWithValue("@EmployeeNumber", If(EmployeeNumber, ""))
            Return GetItemFromCommand(cmd, ConnectionString)
        End Function

    End Class

End Namespace
