Imports System.Data.SqlClient
Imports System.Net
Imports CommonUtilities
Imports RALVINIX
Imports ZenlaFen.CVPS_Objects

''' <summary>
''' The lot-to-central jobs of SyncService and VinService, called as the WCF host calls them, against the database
''' that start.sh runs; and one SOAP call over HTTP to the running web application.
''' </summary>
Public Class SyncServiceTests

    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test has its own lot id and its rows never
    ''' meet another test's.
    ''' </summary>
    Private ReadOnly Lot As String = "lot-" & Guid.NewGuid().ToString("N").Substring(0, 8)
    ''' <summary>
    ''' The service is called in process; only the last test reaches it over HTTP.
    ''' </summary>
    Private ReadOnly Service As New SyncService()


    ''' <summary>
    ''' The table is added to a new DataSet, which throws if it already belongs to another one;
    ''' schema and XML are taken from that set in the form the service receives.
    ''' </summary>
    Private Shared Function ToXml(table As DataTable) As DataSetXML
        Dim ds As New DataSet()
        ds.Tables.Add(table)
        Return New DataSetXML With {.XMLSchema = ds.GetXmlSchema(), .XML = ds.GetXml()}
    End Function

    ''' <summary>
    ''' The schema is read before the data so the columns keep their types; rows are summed over all
    ''' tables, so an empty result counts 0.
    ''' </summary>
    Private Shared Function Rows(xml As DataSetXML) As Integer
        Dim ds As New DataSet()
        ds.ReadXmlSchema(New IO.StringReader(xml.XMLSchema))
        ds.ReadXml(New IO.StringReader(xml.XML))
        Return ds.Tables.Cast(Of DataTable).Sum(Function(t) t.Rows.Count)
    End Function

    <Fact>
    Public Sub J11_UploadsRawLotTables()
        ' The TableName column names the table each row is meant for, here Company.
        Dim companies As New DataTable("Upload")
        companies.Columns.Add("TableName")
        companies.Columns.Add("CompanyName")
        companies.Columns.Add("LotID")
        companies.Rows.Add("Company", "Acme", Lot)
        Dim upload As DataSetXML = ToXml(companies)
        ' SyncData is expected to answer with an empty string when the upload is stored.
        Assert.Equal("", Service.SyncData(Lot, upload.XMLSchema, upload.XML))
        Assert.Equal("Acme", Scalar("SELECT CompanyName FROM Company WHERE LotID = @p0", Lot))

        Dim rates As New DataTable("Mining")
        rates.Columns.Add("TableName")
        rates.Columns.Add("LocationNumber")
        rates.Columns.Add("RateID", GetType(Integer))
        rates.Columns.Add("IsEnabled", GetType(Boolean))
        ' RateID and IsEnabled are typed columns; Scalar reads the stored flag back as the string
        ' "True".
        rates.Rows.Add("prk.Rates", Lot, 7, True)
        upload = ToXml(rates)
        ' The return value of SyncDataMining goes unchecked; the row in the database is checked
        ' instead.
        Service.SyncDataMining(Lot, upload.XMLSchema, upload.XML)
        Assert.Equal("True", Scalar("SELECT IsEnabled FROM prk.Rates WHERE LocationNumber = @p0 AND RateID = @p1", Lot, 7))
    End Sub

    <Fact>
    Public Sub J11_UploadsSeveralLotTablesInOneBatch()
        ' One DataSet with two tables, each row naming its own target, goes in a single SyncData
        ' call.
        Dim ds As New DataSet()
        Dim drivers As DataTable = ds.Tables.Add("Drivers")
        drivers.Columns.Add("TableName") : drivers.Columns.Add("LocationNumber") : drivers.Columns.Add("LastName")
        drivers.Rows.Add("val.Drivers", Lot, "Ames") : drivers.Rows.Add("val.Drivers", Lot, "Bell")
        Dim rates As DataTable = ds.Tables.Add("Rates")
        rates.Columns.Add("TableName") : rates.Columns.Add("LocationNumber") : rates.Columns.Add("RateID", GetType(Integer))
        rates.Rows.Add("prk.Rates", Lot, 1) : rates.Rows.Add("prk.Rates", Lot, 2)
        Assert.Equal("", Service.SyncData(Lot, ds.GetXmlSchema(), ds.GetXml()))
        ' Each target table must hold exactly the two rows sent for the lot.
        Assert.Equal("2", Scalar("SELECT COUNT(*) FROM val.Drivers WHERE LocationNumber = @p0", Lot))
        Assert.Equal("2", Scalar("SELECT COUNT(*) FROM prk.Rates WHERE LocationNumber = @p0", Lot))
    End Sub

    <Fact>
    Public Sub J11_MinesTheLotsDriversWithTheirSyncColumns()
        Dim drivers As New DataTable("Mining")
        ' Besides the data, the mined rows carry a Sync flag and a TimeStamp column.
        drivers.Columns.Add("TableName") : drivers.Columns.Add("LocationNumber") : drivers.Columns.Add("DriverID", GetType(Long))
        drivers.Columns.Add("LastName") : drivers.Columns.Add("Sync", GetType(Boolean)) : drivers.Columns.Add("TimeStamp", GetType(Long))
        drivers.Rows.Add("val.Drivers", Lot, 3, "Cole", True, 42)
        ' The apostrophe in this last name must reach the database unchanged.
        drivers.Rows.Add("val.Drivers", Lot, 4, "O'Neil", True, 43)
        Dim upload As DataSetXML = ToXml(drivers)
        Service.SyncDataMining(Lot, upload.XMLSchema, upload.XML)
        Assert.Equal("Cole", Scalar("SELECT LastName FROM val.Drivers WHERE LocationNumber = @p0 AND DriverID = @p1", Lot, 3))
        Assert.Equal("O'Neil", Scalar("SELECT LastName FROM val.Drivers WHERE LocationNumber = @p0 AND DriverID = @p1", Lot, 4))
    End Sub

    <Fact>
    Public Sub J12_HandsOnlineValidationsToTheLotUntilCompleted()
        ' Scalar returns the new id as a string, which is passed as is to
        ' CompleteSubmittedValidation and converted with CLng for the query.
        Dim id As String = Scalar("INSERT INTO SubmittedValidation (ClientID, TicketNumber, DiscountID) VALUES (@p0, @p1, @p2); SELECT SCOPE_IDENTITY()", Lot, "T-12", 3)

        ' Waiting validations are fetched by the client id the row was stored with.
        Dim waiting As List(Of SubmittedValidation) = Service.RetrieveSubmittedValidations(Lot)
        Assert.Equal("T-12", waiting.Single().TicketNumber)

        ' Completing with a result takes the validation off the waiting list and stores the result
        ' in EndResult.
        Assert.True(Service.CompleteSubmittedValidation(id, "Applied"))
        Assert.Empty(Service.RetrieveSubmittedValidations(Lot))
        Assert.Equal("Applied", Scalar("SELECT EndResult FROM SubmittedValidation WHERE SubmittedValidationID = @p0", CLng(id)))
    End Sub

    <Fact>
    Public Sub J13_SendsReservationsAndCompaniesToTheLotOnce()
        Dim reservationID As Long = CLng(Scalar("INSERT INTO Reservation (ReservationNumber, LotID) VALUES (@p0, @p1); SELECT SCOPE_IDENTITY()", "R-13", Lot))
        ' The new reservation for the lot is sent once; after UpdateReservationsWithSync marks it,
        ' the lot gets no rows.
        Assert.Equal(1, Rows(Service.RetrieveReservationsByLotID(Lot, "")))
        Assert.True(Service.UpdateReservationsWithSync(reservationID, ""))
        Assert.Equal(0, Rows(Service.RetrieveReservationsByLotID(Lot, "")))

        ' A company inserted without a lot is offered to the lot until UpdateCompanyWithLotID
        ' assigns it.
        Dim companyID As Long = CLng(Scalar("INSERT INTO Company (CompanyName) VALUES (@p0); SELECT SCOPE_IDENTITY()", "Company " & Lot))
        Assert.Contains("Company " & Lot, Service.RetrieveCompanies(Lot).XML)
        Assert.True(Service.UpdateCompanyWithLotID(companyID, Lot))
        Assert.DoesNotContain("Company " & Lot, Service.RetrieveCompanies(Lot).XML)
    End Sub

    <Fact>
    Public Sub J14_KeepsMasterDriversForTheLot()
        ' The new driver carries no MasterDriverID, and the upload is expected to return it with
        ' one above 0.
        Dim drivers As DataTable = ConnectionHelper.ConvertTo(New List(Of Driver) From {New Driver With {.FirstName = "Ana", .LastName = Lot}})
        Dim uploaded As List(Of Driver) = Service.UploadDrivers(Lot, ToXml(drivers))
        Dim masterID As Long = uploaded.Single().MasterDriverID
        Assert.True(masterID > 0)
        ' A MasterDriverID a million past the new one is expected to be unknown, and a driver with
        ' an unknown id is left out of the result.
        Dim unknown As DataTable = ConnectionHelper.ConvertTo(New List(Of Driver) From {New Driver With {.MasterDriverID = masterID + 1000000, .FirstName = "Bo", .LastName = Lot}})
        Assert.Empty(Service.UploadDrivers(Lot, ToXml(unknown)))

        ' The driver's last name is the lot id, so finding the lot id in the XML finds this
        ' driver; after UpdateVehicleDriverWithSync it is no longer sent.
        Assert.Contains(Lot, Service.RetrieveVehiclesAndDriversByLotID(Lot).XML)
        Assert.True(Service.UpdateVehicleDriverWithSync(Lot, masterID, 0, ""))
        Assert.DoesNotContain(Lot, Service.RetrieveVehiclesAndDriversByLotID(Lot).XML)
    End Sub

    <Fact>
    Public Sub J15_StoresThirdPartyUploadsByLocation()
        Dim rates As DataTable = ConnectionHelper.ConvertTo(New List(Of Rate) From {New Rate With {.RateID = 5, .RateDesc = "Daily"}})
        ' The uploaded rate must come back with a RateSyncID above 0 and be stored under the lot's
        ' LocationNumber.
        Dim uploaded As List(Of Rate) = Service.UploadRatesTP(Lot, ToXml(rates))
        Assert.True(uploaded.Single().RateSyncID > 0)
        Assert.Equal("Daily", Scalar("SELECT RateDesc FROM melbelix.Rate WHERE LocationNumber = @p0", Lot))
    End Sub

    <Fact>
    Public Sub J16_DecodesMakeAndYearFromTheVin()
        ' A 17-character VIN is answered with JSON that carries MAKE and YEAR; a 9-character one
        ' is answered with a message that it is not valid.
        Dim json As String = New VinService().RetrieveVINData("1HGCM82633A004352", "test", "127.0.0.1")
        Assert.Contains("""MAKE"":""Honda""", json)
        Assert.Contains("""YEAR"":""2003""", json)
        Assert.Contains("Not a valid VIN", New VinService().RetrieveVINData("1HGCM8263", "test", "127.0.0.1"))
    End Sub

    <Fact>
    Public Sub TheRunningProgramAnswersSyncServiceOverSoap()
        ' The row is inserted directly and then read over SOAP from the running program, so the
        ' reply must hold both its ticket number and its id.
        Dim id As String = Scalar("INSERT INTO SubmittedValidation (ClientID, TicketNumber) VALUES (@p0, @p1); SELECT SCOPE_IDENTITY()", Lot, "T-HTTP")
        Dim envelope As String = "<s:Envelope xmlns:s=""http://schemas.xmlsoap.org/soap/envelope/""><s:Body>" &
            "<RetrieveSubmittedValidations xmlns=""http://tempuri.org/""><ClientID>" & Lot & "</ClientID></RetrieveSubmittedValidations></s:Body></s:Envelope>"
        Using client As New WebClient()
            client.Headers("Content-Type") = "text/xml; charset=utf-8"
            client.Headers("SOAPAction") = """http://tempuri.org/ISyncService/RetrieveSubmittedValidations"""
            ' The program must already be running locally for this call to be answered.
            Dim reply As String = client.UploadString("http://127.0.0.1:8088/SyncService.svc", envelope)
            Assert.Contains("T-HTTP", reply)
            Assert.Contains(id, reply)
        End Using
    End Sub

End Class
