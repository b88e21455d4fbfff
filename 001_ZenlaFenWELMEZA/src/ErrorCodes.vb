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
