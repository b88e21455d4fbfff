' Holds one employee's parking and retrieval totals for a location over a time span, and derives
' per-hour rates and rounded percentages from them. Callers set the raw counts, HoursWorked, Total
' and the percentages. Nothing here computes the percentages or Total from the counts, so those
' stay as assigned. The read-only per-hour properties are recalculated on every read, so they
' follow the latest values set.
Namespace CVPS_Objects
<System.Serializable()> Public Class EmployeePerformance

    Private _EmployeeNumber As String
    Private _LocationDesc As String

    Private _EmployeeID As Integer
    Public Property EmployeeID() As Integer
        Get
            Return _EmployeeID
        End Get
        Set(value As Integer)
            _EmployeeID = value
        End Set
    End Property

    Private _LocationID As Integer
    Public Property LocationID() As Integer
        Get
            Return _LocationID
        End Get
        Set(value As Integer)
            _LocationID = value
        End Set
    End Property

    Private _FirstName As String
    Public Property FirstName() As String
        Get
            Return _FirstName
        End Get
        Set(value As String)
            _FirstName = value
        End Set
    End Property

    Private _TotalParkedVehicles As Integer
    Public Property TotalParkedVehicles() As Integer
        Get
            Return _TotalParkedVehicles
        End Get
        Set(value As Integer)
            _TotalParkedVehicles = value
        End Set
    End Property

    Private _TotalRetrievedVehicles As Integer
    Public Property TotalRetrievedVehicles() As Integer
        Get
            Return _TotalRetrievedVehicles
        End Get
        Set(value As Integer)
            _TotalRetrievedVehicles = value
        End Set
    End Property

    Private _LastName As String
    Public Property LastName() As String
        Get
            Return _LastName
        End Get
        Set(value As String)
            _LastName = value
        End Set
    End Property

    Private _StartDateTime As Date
    Public Property StartDateTime() As Date
        Get
            Return _StartDateTime
        End Get
        Set(value As Date)
            _StartDateTime = value
        End Set
    End Property

    Private _EndDateTime As Date
    Public Property EndDateTime() As Date
        Get
            Return _EndDateTime
        End Get
        Set(value As Date)
            _EndDateTime = value
        End Set
    End Property

    Private _EmployeeName As String
    Public Property EmployeeName() As String
        Get
            Return _EmployeeName
        End Get
        Set(value As String)
            _EmployeeName = value
        End Set
    End Property

    ''' <summary>
    ''' Stored at full precision and rounded to two places only when read. Math.Round's default
    ''' rounds a midpoint to the even digit, so a stored 0.125 is read back as 0.12.
    ''' </summary>
    Private _TotalParkedPercentage As Double
    Public Property TotalParkedPercentage() As Double
        Get
            Return Math.Round(_TotalParkedPercentage, 2)
        End Get
        Set(value As Double)
            _TotalParkedPercentage = value
        End Set
    End Property

    Private _TotalRetrievedPercentage As Double
    Public Property TotalRetrievedPercentage() As Double
        Get
            Return Math.Round(_TotalRetrievedPercentage, 2)
        End Get
        Set(value As Double)
            _TotalRetrievedPercentage = value
        End Set
    End Property

    Private _Total As Integer
    Public Property Total() As Integer
        Get
            Return _Total
        End Get
        Set(value As Integer)
            _Total = value
        End Set
    End Property

    Private _TotalPercentage As Double
    Public Property TotalPercentage() As Double
        Get
            Return Math.Round(_TotalPercentage, 2)
        End Get
        Set(value As Double)
            _TotalPercentage = value
        End Set
    End Property

    Private _AvgWaitingTime As Double
    Public Property AvgWaitingTime() As Double
        Get
            Return Math.Round(_AvgWaitingTime, 2)
        End Get
        Set(value As Double)
            _AvgWaitingTime = value
        End Set
    End Property

    Private _AvgPatronWait As Double
    Public Property AvgPatronWait() As Double
        Get
            Return Math.Round(_AvgPatronWait, 2)
        End Get
        Set(value As Double)
            _AvgPatronWait = value
        End Set
    End Property


    ''' <summary>
    ''' Whole hours only. A value of 0 makes each per-hour property return the raw count instead of
    ''' dividing.
    ''' </summary>
    Private _HoursWorked As Integer
    Public Property HoursWorked() As Integer
        Get
            Return _HoursWorked
        End Get
        Set(value As Integer)
            _HoursWorked = value
        End Set
    End Property

    ''' <summary>
    ''' Three cases: no vehicles gives 0; zero hours with vehicles returns the count itself;
    ''' otherwise the count is divided by hours and rounded to two places. For example, 45 parked
    ''' over 6 hours gives 7.5, and 3 parked with 0 hours gives 3.
    ''' </summary>
    Public ReadOnly Property ParkedPerHour() As Double
        Get

            If (Me._TotalParkedVehicles = 0) Then
                Return 0
            ElseIf (Me.HoursWorked = 0 And Me._TotalParkedVehicles > 0) Then
                Return Me._TotalParkedVehicles ' workd less than an hour. So return total parked.
            End If

            ' Visual Basic's / operator divides two Integers as Double, so the fraction survives
            ' until rounding. A negative count with zero hours passes both checks above and yields
            ' negative infinity rather than an exception.
            Return Math.Round(Convert.ToDouble(Me._TotalParkedVehicles / Me.HoursWorked), 2)

        End Get
    End Property

    ''' <summary>
    ''' Same rule as ParkedPerHour, applied to retrievals; 7 retrieved over 3 hours gives 2.333...,
    ''' returned as 2.33.
    ''' </summary>
    Public ReadOnly Property RetrievedPerHour() As Double
        Get

            If (Me._TotalRetrievedVehicles = 0) Then
                Return 0
            ElseIf (Me.HoursWorked = 0 And Me._TotalRetrievedVehicles > 0) Then
                Return Me._TotalRetrievedVehicles ' workd less than an hour. So return total retrieved.
            End If

            Return Math.Round(Convert.ToDouble(Me._TotalRetrievedVehicles / Me._HoursWorked), 2)

        End Get
    End Property

    ''' <summary>
    ''' Same rule applied to Total. Total is set on its own, so it need not equal parked plus
    ''' retrieved, and this rate follows whatever was assigned.
    ''' </summary>
    Public ReadOnly Property TotalPerHour() As Double
        Get
            If (Me._Total = 0) Then
                Return 0
            ElseIf (Me.HoursWorked = 0 And Me._Total > 0) Then
                Return Me._Total ' workd less than an hour. So return total.
            End If

            Return Math.Round(Convert.ToDouble(Me._Total / Me._HoursWorked), 2)

        End Get
    End Property

End Class
End Namespace
