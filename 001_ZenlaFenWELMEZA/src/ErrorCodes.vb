Imports System.Reflection


''' <summary>
''' The module has no access modifier, so it is Friend: these codes are visible only in this
''' assembly and need no prefix.
''' </summary>
Module ErrorCodes
    Public Const cGeneralException As Integer = -1
    Public Const cInvalidParameterValue As Integer = -2
    Public Const cMissingRequiredField As Integer = -3
End Module

''' <summary>
''' Result codes of the card, receipt and vehicle handlers: 0 success, -1 an exception, -2 a
''' missing or invalid input, as CVPSResponse.ResultErrorCode.
''' </summary>
Public Enum BRAMEVEXErrors
    NoError = 0
    OtherError = -1
    InvalidRequestParm = -2
End Enum

Public Enum CVPSServicesErrorIds
    None = 0
    OperationError = -1
    InvalidParameterValue = -2
End Enum

Public Enum CVPSErrorCode
    Success = 0
    InnerException = -1
    InvalidDataReturned = -2
End Enum

Public Enum ErrorLevel
    NoError = 0
    SystemError = -1
End Enum
