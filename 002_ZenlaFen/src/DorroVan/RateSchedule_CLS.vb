Imports CommonUtilities.DBHelper
Imports ZenlaFen.CVPS_Objects.Base
Imports CommonUtilities.Enums

Namespace CVPS_Objects

	''' <summary>
	''' One rate schedule. Numeric fields start at their type's MinValue as an unset mark, so 0
	''' stays a real amount, hour count or ID. Test for the mark before any total or comparison:
	''' Decimal.MinValue in a sum makes it hugely negative, and used as a maximum it lies below
	''' every charge.
	''' </summary>
	<Serializable()> _
Public Class RateSchedule
	Inherits ZenlaFen.CVPS_Objects.Base

#Region "Declare region of private member variables."
	Private _RateScheduleID As Integer
	''' <summary>
	''' The type ID is a Byte, which cannot hold Int32.MinValue, so its unset value is 0 instead. A
	''' stored 0 and an unset type look the same.
	''' </summary>
	Private _RateScheduleTypeID As Byte
	Private _FlatAmount As decimal
	''' <summary>
	''' The early-bird and overnight bounds are strings, not times. Their format, their parsing and
	''' the meaning of an empty string are fixed by the code that reads them.
	''' </summary>
	Private _EarlyBirdEntryStart As String
	Private _EarlyBirdEntryEnd As String
	Private _EarlyBirdExitStart As String
	Private _EarlyBirdExitEnd As String
	Private _OvernightEntryAfter As String
	Private _OvernightExitBefore As String
	Private _MaxAmount As decimal
	Private _MaxTotalHrs As Integer
	Private _DelayedStartTime As String
	''' <summary>
	''' Refers to another rate and stays at Int32.MinValue while none is set.
	''' </summary>
	Private _DropOutRateID As Integer
	Private _RateScheduleDesc As String
	''' <summary>
	''' Held apart from MaxAmount. Both start at Decimal.MinValue, so setting one leaves the other
	''' unset.
	''' </summary>
	Private _MaxBilledAmount As Decimal
	Private _ChargeMaximumOverMidnight As Boolean
#End Region

#Region "Class Constructor"
	Public Sub New()
		_RateScheduleID = Int32.MinValue
		_RateScheduleTypeID = 0
		_FlatAmount = Decimal.MinValue
		_EarlyBirdEntryStart = String.Empty
		_EarlyBirdEntryEnd = String.Empty
		_EarlyBirdExitStart = String.Empty
		_EarlyBirdExitEnd = String.Empty
		_OvernightEntryAfter = String.Empty
		_OvernightExitBefore = String.Empty
		_MaxAmount = Decimal.MinValue
		' Whole hours only, because the field is an Integer. Unset is Int32.MinValue.
		_MaxTotalHrs = Int32.MinValue
		_DelayedStartTime = String.Empty
		_DropOutRateID = Int32.MinValue
		_RateScheduleDesc = String.Empty
		_MaxBilledAmount = Decimal.MinValue
		' A Boolean has no unset mark, so False is both the default and a stored choice.
		_ChargeMaximumOverMidnight = False
	End Sub
#End Region

#Region "Properties region providing access to member variables."

    ''' <summary>
    ''' Gets or sets a ID of rate schedule
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property RateScheduleID() As Integer
		Get
            Return _RateScheduleID
		End Get

		Set(ByVal Value As Integer)
            _RateScheduleID = Value
		End Set
    End Property

    ''' <summary>
    ''' Gets or sets the Rate schedule type
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property RateScheduleTypeID() As Byte
		Get
            Return _RateScheduleTypeID
		End Get

		Set(ByVal Value As Byte)
            _RateScheduleTypeID = Value
		End Set
    End Property

    ''' <summary>
    ''' Gets or sets the Flatamount of rate schedule
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property FlatAmount() As Decimal
		Get
            Return _FlatAmount
		End Get

		Set(ByVal Value As Decimal)
            _FlatAmount = Value
		End Set
    End Property

    ''' <summary>
    ''' Gets or sets the early bird entry start time of rate schedule
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property EarlyBirdEntryStart() As String
		Get
            Return _EarlyBirdEntryStart
		End Get

		Set(ByVal Value As String)
            _EarlyBirdEntryStart = Value
		End Set
    End Property

    ''' <summary>
    ''' Gets or sets the early bird entry end time of rate schedule
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property EarlyBirdEntryEnd() As String
		Get
            Return _EarlyBirdEntryEnd
		End Get

		Set(ByVal Value As String)
            _EarlyBirdEntryEnd = Value
		End Set
    End Property

    ''' <summary>
    ''' Gets or sets the Early bird exit start time
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property EarlyBirdExitStart() As String
		Get
            Return _EarlyBirdExitStart
		End Get

		Set(ByVal Value As String)
            _EarlyBirdExitStart = Value
		End Set
    End Property

    ''' <summary>
    ''' Gets or sets the Early bird exit end time
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property EarlyBirdExitEnd() As String
		Get
            Return _EarlyBirdExitEnd
		End Get

		Set(ByVal Value As String)
            _EarlyBirdExitEnd = Value
		End Set
    End Property

    ''' <summary>
    ''' Gets or sets the over night enetry time of rate schedule
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property OvernightEntryAfter() As String
		Get
            Return _OvernightEntryAfter
		End Get

		Set(ByVal Value As String)
            _OvernightEntryAfter = Value
		End Set
    End Property

    ''' <summary>
    ''' Gets or sets the Overnight exit before time
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property OvernightExitBefore() As String
		Get
            Return _OvernightExitBefore
		End Get

		Set(ByVal Value As String)
            _OvernightExitBefore = Value
		End Set
    End Property

    ''' <summary>
    ''' Gets or sets the maximum amount of rate schedule
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MaxAmount() As Decimal
        Get
            Return _MaxAmount
        End Get

        Set(ByVal Value As Decimal)
            _MaxAmount = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the maximum amount billed by the rate schedule
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MaxBilledAmount() As Decimal
        Get
            Return _MaxBilledAmount
        End Get

        Set(ByVal Value As Decimal)
            _MaxBilledAmount = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the maximum total hours of rate schedule
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MaxTotalHrs() As Integer
		Get
            Return _MaxTotalHrs
		End Get

		Set(ByVal Value As Integer)
            _MaxTotalHrs = Value
		End Set
    End Property

    ''' <summary>
    ''' Gets or sets delayed start time of rate schedule
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DelayedStartTime() As String
		Get
            Return _DelayedStartTime
		End Get

        Set(ByVal Value As String)
            _DelayedStartTime = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the dropout rate ID
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property DropOutRateID() As Integer
		Get
            Return _DropOutRateID
		End Get

		Set(ByVal Value As Integer)
            _DropOutRateID = Value
		End Set
    End Property

    ''' <summary>
    ''' Gets or sets the description of rate schedule
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property RateScheduleDesc() As String
		Get
            Return _RateScheduleDesc
		End Get

		Set(ByVal Value As String)
            _RateScheduleDesc = Value
		End Set
    End Property
    Public Property ChargeMaximumOverMidnight() As Boolean
        Get
            Return _ChargeMaximumOverMidnight
        End Get
        Set(ByVal Value As Boolean)
            _ChargeMaximumOverMidnight = Value
        End Set
    End Property

#End Region

End Class

''' <summary>
''' Class which represents the timeframe of the rateschedule
''' </summary>
''' <remarks></remarks>
<Serializable()>
Public Class RateScheduleTimeframe
    Inherits Base

#Region "Declare region of private member variables."

    ''' <summary>
    ''' One timeframe of the schedule whose ID is held in RateScheduleID.
    ''' </summary>
    Private _RateScheduleTimeFrameID As Integer
    Private _RateScheduleID As Integer
    Private _RateScheduleTimeframeTypeID As RateScheduleTimeframeType
    ''' <summary>
    ''' TimeframeStart and TimeframeEnd are strings, as on RateSchedule, so their format is set by
    ''' whoever writes and reads them.
    ''' </summary>
    Private _TimeframeStart As String
    Private _TimeframeEnd As String
    Private _Amount As Decimal
    Private _TimeframeRecurrenceMinutes As Integer
    Private _SequenceNumber As Integer
    Private _ChargePartialInterval As Boolean
    Private _RoundPartialInterval As Boolean
    ''' <summary>
    ''' BilledAmount sits beside Amount with the same Decimal.MinValue unset mark. Neither is
    ''' derived from the other here.
    ''' </summary>
    Private _BilledAmount As Decimal

#End Region

#Region "Class Constructor"
    Public Sub New()
        _RateScheduleTimeFrameID = Int32.MinValue
        _RateScheduleID = Int32.MinValue
        ' An enum has no MinValue of its own, so Int32.MinValue is cast to it as the unset mark.
        ' This needs an Integer-wide underlying type, and the result may match no named member, so
        ' a Select Case over the type should allow for it.
        _RateScheduleTimeframeTypeID = CType(Int32.MinValue, RateScheduleTimeframeType)
        _TimeframeStart = String.Empty
        _TimeframeEnd = String.Empty
        _Amount = Decimal.MinValue
        _TimeframeRecurrenceMinutes = Int32.MinValue
        _SequenceNumber = Int32.MinValue
        ' ChargePartialInterval starts False while RoundPartialInterval starts True. A new
        ' timeframe therefore differs from an all-False object, and code that builds one field by
        ' field must set both if it wants other values.
        _ChargePartialInterval = False
        _RoundPartialInterval = True
        _BilledAmount = Decimal.MinValue
    End Sub
#End Region

#Region "Properties region providing access to member variables."
    ''' <summary>
    ''' Gets or sets the ID of RateScheduleTimeframe
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property RateScheduleTimeFrameID() As Integer
        Get
            Return _RateScheduleTimeFrameID
        End Get

        Set(ByVal Value As Integer)
            _RateScheduleTimeFrameID = Value
        End Set
    End Property


    ''' <summary>
    ''' Gets or sets the rateschedule id of rateschedule
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property RateScheduleID() As Integer
        Get
            Return _RateScheduleID
        End Get

        Set(ByVal Value As Integer)
            _RateScheduleID = Value
        End Set
    End Property


    ''' <summary>
    ''' Gets or sets the RateScheduleTimeframeType which could be midnight interval,Non-midnight interval or amount
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property RateScheduleTimeframeTypeID() As RateScheduleTimeframeType
        Get
            Return _RateScheduleTimeframeTypeID
        End Get

        Set(ByVal Value As RateScheduleTimeframeType)
            _RateScheduleTimeframeTypeID = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets starttime of RateScheduleTimeframe
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TimeframeStart() As String
        Get
            Return _TimeframeStart
        End Get

        Set(ByVal Value As String)
            _TimeframeStart = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the endtime of RateSchuduleTimeframe
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TimeframeEnd() As String
        Get
            Return _TimeframeEnd
        End Get

        Set(ByVal Value As String)
            _TimeframeEnd = Value
        End Set
    End Property


    ''' <summary>
    ''' Gets or sets the amount of RateScheduleTimeframe
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Amount() As Decimal
        Get
            Return _Amount
        End Get

        Set(ByVal Value As Decimal)
            _Amount = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets recurrence time of RateSchuduleTimeframe
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TimeframeRecurrenceMinutes() As Integer
        Get
            Return _TimeframeRecurrenceMinutes
        End Get

        Set(ByVal Value As Integer)
            _TimeframeRecurrenceMinutes = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the sequence number of RateScheduleTimeframe
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SequenceNumber() As Integer
        Get
            Return _SequenceNumber
        End Get

        Set(ByVal Value As Integer)
            _SequenceNumber = Value
        End Set
    End Property


    Public Property ChargePartialInterval() As Boolean
        Get
            Return _ChargePartialInterval
        End Get
        Set(ByVal Value As Boolean)
            _ChargePartialInterval = Value
        End Set
    End Property

    Public Property RoundPartialInterval() As Boolean
        Get
            Return _RoundPartialInterval
        End Get
        Set(ByVal Value As Boolean)
            _RoundPartialInterval = Value
        End Set
    End Property

    Public Property BilledAmount() As Decimal
        Get
            Return _BilledAmount
        End Get
        Set(ByVal Value As Decimal)
            _BilledAmount = Value
        End Set
    End Property

#End Region

End Class


End Namespace
