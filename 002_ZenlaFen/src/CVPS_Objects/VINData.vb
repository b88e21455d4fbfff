' Holds vehicle details for a VIN as a serializable set of pass-through properties, with no
' parsing or validation of the values stored in it.
Namespace CVPS_Objects
<Serializable()>
Public Class VINData
    ''' <summary>
    ''' Every string field starts as String.Empty, so the string properties read as Nothing only if
    ''' a caller explicitly assigns Nothing.
    ''' </summary>
    Private _VIN As String = String.Empty
    Private _YEAR As String = String.Empty
    Private _MAKE As String = String.Empty
    Private _MODEL As String = String.Empty
    Private _TRIM As String = String.Empty
    Private _STYLE As String = String.Empty
    Private _HP As String = String.Empty
    Private _CYLINDERS As String = String.Empty
    Private _FUEL As String = String.Empty
    ''' <summary>
    ''' General is the only numeric field here and starts at 0, so an unset value cannot be told
    ''' apart from an assigned 0.
    ''' </summary>
    Private _General As Double = 0
    Private _modeltrim As String = String.Empty
    Private _modeltrimerror As String = String.Empty
    Private _note As String = String.Empty

    Public Property VIN As String
        Get
            Return _VIN
        End Get
        Set(value As String)
            _VIN = value
        End Set
    End Property

    ''' <summary>
    ''' YEAR is a string, so any text is kept as given, and comparing years orders them as text:
    ''' "999" sorts after "2010".
    ''' </summary>
    Public Property YEAR As String
        Get
            Return _YEAR
        End Get
        Set(value As String)
            _YEAR = value
        End Set
    End Property

    Public Property MAKE As String
        Get
            Return _MAKE
        End Get
        Set(value As String)
            _MAKE = value
        End Set
    End Property

    Public Property MODEL As String
        Get
            Return _MODEL
        End Get
        Set(value As String)
            _MODEL = value
        End Set
    End Property

    Public Property TRIM As String
        Get
            Return _TRIM
        End Get
        Set(value As String)
            _TRIM = value
        End Set
    End Property

    Public Property STYLE As String
        Get
            Return _STYLE
        End Get
        Set(value As String)
            _STYLE = value
        End Set
    End Property

    ''' <summary>
    ''' HP and CYLINDERS are also strings, so callers that need numbers must convert them and handle
    ''' empty or non-numeric text themselves.
    ''' </summary>
    Public Property HP As String
        Get
            Return _HP
        End Get
        Set(value As String)
            _HP = value
        End Set
    End Property

    Public Property CYLINDERS As String
        Get
            Return _CYLINDERS
        End Get
        Set(value As String)
            _CYLINDERS = value
        End Set
    End Property

    Public Property FUEL As String
        Get
            Return _FUEL
        End Get
        Set(value As String)
            _FUEL = value
        End Set
    End Property

    Public Property General As Double
        Get
            Return _General
        End Get
        Set(value As Double)
            _General = value
        End Set
    End Property

    ''' <summary>
    ''' modeltrim and modeltrimerror are independent strings; setting one neither clears nor checks
    ''' the other.
    ''' </summary>
    Public Property modeltrim As String
        Get
            Return _modeltrim
        End Get
        Set(value As String)
            _modeltrim = value
        End Set
    End Property

    Public Property modeltrimerror As String
        Get
            Return _modeltrimerror
        End Get
        Set(value As String)
            _modeltrimerror = value
        End Set
    End Property

    Public Property note As String
        Get
            Return _note
        End Get
        Set(value As String)
            _note = value
        End Set
    End Property

End Class
End Namespace
