' Specifies a query under the GetMonthlyParkersRequest contract, added to the inherited secured
' request. It carries an optional filter type, a NameCredentialFilter string, optional
' ResultsAmount and ResultsPageNumber values, a ShowInactive flag, and the property id and service
' caller id. Every setter stores the value and calls the inherited RaisePropertyChanged only when
' it differs from the current one, so repeated assignments stay quiet.
Option Strict On
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Runtime.Serialization

Namespace RequestService
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
 System.Runtime.Serialization.DataContractAttribute(Name:="GetMonthlyParkersRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Requests"),  _
 System.SerializableAttribute()>  _
Public Class GetMonthlyParkersRequest
    Inherits ZenlaFen.WELMEZA.RequestService.SecuredRequest
    
    ''' <summary>
    ''' A nullable enum, so the filter type can be left unset and is written as nil. A value that is
    ''' set is compared by value in the setter.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private FilterTypeField As System.Nullable(Of ContarctParkerFilterTypeEnum)
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private NameCredentialFilterField As String
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private PropertyIdField As Integer
    
    ''' <summary>
    ''' ResultsAmount and ResultsPageNumber are independent nullable integers. Nothing here checks
    ''' that they are set together or are positive, so 0 or negative numbers pass through unchanged.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private ResultsAmountField As System.Nullable(Of Integer)
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private ResultsPageNumberField As System.Nullable(Of Integer)
    
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private ServiceCallerIdField As Integer
    
    ''' <summary>
    ''' A plain Boolean defaults to False and is always serialized, so an untouched object sends
    ''' False rather than leaving the flag out.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()>  _
    Private ShowInactiveField As Boolean
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property FilterType() As System.Nullable(Of ContarctParkerFilterTypeEnum)
        Get
            Return Me.FilterTypeField
        End Get
        Set
            ' The stored Nullable is compared with the boxed new value: Nothing against Nothing is
            ' equal, while Nothing against a set filter is not.
            If (Me.FilterTypeField.Equals(value) <> true) Then
                Me.FilterTypeField = value
                Me.RaisePropertyChanged("FilterType")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property NameCredentialFilter() As String
        Get
            Return Me.NameCredentialFilterField
        End Get
        Set
            ' Clearing the filter from a string to Nothing raises, and so does replacing it with a
            ' different instance holding the same text.
            If (Object.ReferenceEquals(Me.NameCredentialFilterField, value) <> true) Then
                Me.NameCredentialFilterField = value
                Me.RaisePropertyChanged("NameCredentialFilter")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property PropertyId() As Integer
        Get
            Return Me.PropertyIdField
        End Get
        Set
            If (Me.PropertyIdField.Equals(value) <> true) Then
                Me.PropertyIdField = value
                Me.RaisePropertyChanged("PropertyId")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property ResultsAmount() As System.Nullable(Of Integer)
        Get
            Return Me.ResultsAmountField
        End Get
        Set
            ' Setting 50 on a fresh object raises, and setting 50 again is skipped.
            If (Me.ResultsAmountField.Equals(value) <> true) Then
                Me.ResultsAmountField = value
                Me.RaisePropertyChanged("ResultsAmount")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property ResultsPageNumber() As System.Nullable(Of Integer)
        Get
            Return Me.ResultsPageNumberField
        End Get
        Set
            If (Me.ResultsPageNumberField.Equals(value) <> true) Then
                Me.ResultsPageNumberField = value
                Me.RaisePropertyChanged("ResultsPageNumber")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property ServiceCallerId() As Integer
        Get
            Return Me.ServiceCallerIdField
        End Get
        Set
            If (Me.ServiceCallerIdField.Equals(value) <> true) Then
                Me.ServiceCallerIdField = value
                Me.RaisePropertyChanged("ServiceCallerId")
            End If
        End Set
    End Property
    
    <System.Runtime.Serialization.DataMemberAttribute()>  _
    Public Property ShowInactive() As Boolean
        Get
            Return Me.ShowInactiveField
        End Get
        Set
            ' Boolean Equals: False over the default False raises nothing, so on a fresh object
            ' only the first True assignment notifies.
            If (Me.ShowInactiveField.Equals(value) <> true) Then
                Me.ShowInactiveField = value
                Me.RaisePropertyChanged("ShowInactive")
            End If
        End Set
    End Property
End Class

End Namespace
