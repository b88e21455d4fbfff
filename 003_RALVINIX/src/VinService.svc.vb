''' <summary>
''' Decodes a VIN (ISO 3779) from the VIN itself: the model year from its 10th character and the make from its world
''' manufacturer identifier (its first three characters, ISO 3780) for well-known makers. Model, trim, style, engine
''' and fuel are not written in a VIN in a standard way, so they stay empty. Answers the VINData as JSON.
''' </summary>
Public Class VinService
    Implements IVinService

    Dim m_log As New CommonUtilities.LogHandler("CVPS")

    ' The year characters in order from 1980, and again from 2010; I, O, Q, U, Z and 0 are not used.
    Private Const YearCodes As String = "ABCDEFGHJKLMNPRSTVWXY123456789"

    Private Shared ReadOnly Makes As New Dictionary(Of String, String) From {
        {"1G1", "Chevrolet"}, {"1GC", "Chevrolet"}, {"1GN", "Chevrolet"}, {"2G1", "Chevrolet"}, {"1G4", "Buick"},
        {"1G6", "Cadillac"}, {"1GT", "GMC"}, {"1GK", "GMC"}, {"1FA", "Ford"}, {"1FM", "Ford"}, {"1FT", "Ford"},
        {"3FA", "Ford"}, {"1LN", "Lincoln"}, {"1J4", "Jeep"}, {"1B3", "Dodge"}, {"1D7", "Dodge"}, {"1HG", "Honda"},
        {"2HG", "Honda"}, {"5FN", "Honda"}, {"JHM", "Honda"}, {"19U", "Acura"}, {"JH4", "Acura"}, {"1N4", "Nissan"},
        {"3N1", "Nissan"}, {"JN1", "Nissan"}, {"JN8", "Nissan"}, {"4T1", "Toyota"}, {"2T1", "Toyota"}, {"5TD", "Toyota"},
        {"JTD", "Toyota"}, {"JT2", "Toyota"}, {"JTH", "Lexus"}, {"5YJ", "Tesla"}, {"WBA", "BMW"}, {"5UX", "BMW"},
        {"WDB", "Mercedes-Benz"}, {"WDD", "Mercedes-Benz"}, {"4JG", "Mercedes-Benz"}, {"WVW", "Volkswagen"},
        {"3VW", "Volkswagen"}, {"WAU", "Audi"}, {"WP0", "Porsche"}, {"KMH", "Hyundai"}, {"5NP", "Hyundai"},
        {"KNA", "Kia"}, {"KND", "Kia"}, {"JF1", "Subaru"}, {"JF2", "Subaru"}, {"4S3", "Subaru"}, {"JM1", "Mazda"},
        {"YV1", "Volvo"}, {"SAL", "Land Rover"}, {"SAJ", "Jaguar"}, {"ZFF", "Ferrari"}}

    Public Function RetrieveVINData(VIN As String, Client As String, IP As String) As String Implements IVinService.RetrieveVINData
        m_log.Info(String.Format("RetrieveVINData VIN: {0} Client: {1} IP: {2}", VIN, Client, IP))
        Dim data As New ZenlaFen.CVPS_Objects.VINData With {.VIN = If(VIN, "").Trim().ToUpperInvariant()}
        If Not Text.RegularExpressions.Regex.IsMatch(data.VIN, "^[A-HJ-NPR-Z0-9]{17}$") Then
            data.note = "Not a valid VIN."
        Else
            Dim year As Integer = YearCodes.IndexOf(data.VIN(9))
            ' A letter in the 7th place marks the years from 2010 on (49 CFR 565).
            If year >= 0 Then data.YEAR = CStr(1980 + year + If(Char.IsLetter(data.VIN(6)), 30, 0))
            If Makes.ContainsKey(data.VIN.Substring(0, 3)) Then data.MAKE = Makes(data.VIN.Substring(0, 3))
        End If
        Return New Web.Script.Serialization.JavaScriptSerializer().Serialize(data)
    End Function

End Class
