Namespace CVPS_Objects

    ''' <summary>
    ''' Result codes the request handlers put in ResultError: 0 is success, -1 an exception,
    ''' -2 a missing or invalid input (the same numbers as CVPSResponse.ResultErrorCode).
    ''' </summary>
    Public Enum ErrorCodes
        Success = 0
        Failure_Unhandled = -1
    End Enum

    ''' <summary>
    ''' The system guest types a ticket's guest type belongs to (the SystemGuestType rows and
    ''' CommonUtilities.Enums.SystemGuestType).
    ''' </summary>
    Public Enum SystemGuestTypes
        DayUser = 1
        Hotel = 2
        ContractParker = 4
    End Enum

    Partial Public Class CVPSResponse

        ''' <summary>
        ''' APIError: an outside service answered with a failure of its own.
        ''' </summary>
        Public Enum ResponseResults
            Success = 0
            UnhandledError = -1
            InvalidParameter = -2
            APIError = -4
        End Enum

        Public Enum ErrorCodes
            NoErrors = 0
            UnHandledException = -1
            InvalidData = -2
        End Enum

    End Class

End Namespace
