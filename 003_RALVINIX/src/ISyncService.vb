' Declares a WCF contract of sync operations that pass data between caller and service as XML
' strings or DataSetXML objects. Operations keyed by ClientID or LotID retrieve DataSetXML sets,
' upload DataSetXML and return typed lists, and report results back through Boolean update calls.
' A second group keyed by LocationNumber, marked with the TP suffix, uploads DataSetXML and
' returns typed lists.
Imports ZenlaFen.CVPS_Objects

<ServiceModel.ServiceContract()>
Public Interface ISyncService


    ''' <summary>
    ''' Takes the schema and the data as two separate XML strings and answers with a plain string
    ''' rather than DataSetXML.
    ''' </summary>
    <ServiceModel.OperationContract()>
    Function SyncData(ByVal ClientID As String, ByVal XMLSchema As String, ByVal XML As String) As String

    ''' <summary>
    ''' Unlike the other retrieve calls, this one is keyed by ClientID and returns a typed list
    ''' instead of DataSetXML.
    ''' </summary>
    <ServiceModel.OperationContract()>
    Function RetrieveSubmittedValidations(ByVal ClientID As String) As List(Of SubmittedValidation)

    <ServiceModel.OperationContract()>
    Function CompleteSubmittedValidation(ByVal SubmittedValidationID As String, ByVal EndResult As String) As Boolean

    <ServiceModel.OperationContract()>
    Function RetrieveReservationsByLotID(ByVal LotID As String, ByVal EndResult As String) As DataSetXML

    ''' <summary>
    ''' Identifies the reservation by a Long, while lot identifiers throughout the contract are
    ''' strings.
    ''' </summary>
    <ServiceModel.OperationContract()>
    Function UpdateReservationsWithSync(ByVal ReservationID As Long, ByVal EndResult As String) As Boolean

    <ServiceModel.OperationContract()>
    Function RetrieveCompanies(ByVal LotID As String) As DataSetXML

    <ServiceModel.OperationContract()>
    Function UpdateCompanyWithLotID(ByVal CompanyID As Long, ByVal LotID As String) As Boolean

    <ServiceModel.OperationContract()>
    Function RetrieveVehiclesAndDriversByLotID(ByVal LotID As String) As DataSetXML

    ''' <summary>
    ''' The driver and vehicle IDs are Long, but the combined ID is a String.
    ''' </summary>
    <ServiceModel.OperationContract()>
    Function UpdateVehicleDriverWithSync(ByVal LotID As String, ByVal MasterDriverID As Long, ByVal MasterVehicleID As Long, ByVal MasterVehicleDriverID As String) As Boolean

    <ServiceModel.OperationContract()>
    Function UpdateFrequentParkerActivityWithSync(ByVal LotID As String, ByVal MasterFrequentParkerActivityID As Long) As Boolean

    <ServiceModel.OperationContract()>
    Function UploadDrivers(ByVal LotID As String, ByVal dsXML As DataSetXML) As List(Of Driver)

    <ServiceModel.OperationContract()>
    Function UploadVehicles(ByVal LotID As String, ByVal dsXML As DataSetXML) As List(Of Vehicle)

    <ServiceModel.OperationContract()>
    Function UploadFrequentParkerActivities(ByVal LotID As String, ByVal dsXML As DataSetXML) As List(Of FrequentParkerActivity)

    ''' <summary>
    ''' Returns strings rather than typed objects, unlike the other uploads.
    ''' </summary>
    <ServiceModel.OperationContract()>
    Function UploadVehiclesDrivers(ByVal LotID As String, ByVal dsXML As DataSetXML) As List(Of String)

    <ServiceModel.OperationContract()>
    Function DeleteVehiclesDrivers(ByVal LotID As String, ByVal dsXML As DataSetXML) As Boolean

    ''' <summary>
    ''' Takes the same schema-plus-XML input as SyncData, but is keyed by LocationNumber and returns
    ''' DataSetXML.
    ''' </summary>
    <ServiceModel.OperationContract()>
    Function SyncDataMining(ByVal LocationNumber As String, ByVal XMLSchema As String, ByVal XML As String) As DataSetXML

    ''' <summary>
    ''' Each TP upload takes a LocationNumber and a DataSetXML and returns a list of its own element
    ''' type.
    ''' </summary>
    <ServiceModel.OperationContract()>
    Function UploadRatesTP(ByVal LocationNumber As String, ByVal dsXML As DataSetXML) As List(Of Rate)

    <ServiceModel.OperationContract()>
    Function UploadPostingsTP(ByVal LocationNumber As String, ByVal dsXML As DataSetXML) As List(Of Posting)

    <ServiceModel.OperationContract()>
    Function UploadParkingsTP(ByVal LocationNumber As String, ByVal dsXML As DataSetXML) As List(Of TicketInformation)

    <ServiceModel.OperationContract()>
    Function UploadDriversTP(ByVal LocationNumber As String, ByVal dsXML As DataSetXML) As List(Of Driver)

    <ServiceModel.OperationContract()>
    Function UploadVehiclesTP(ByVal LocationNumber As String, ByVal dsXML As DataSetXML) As List(Of Vehicle)

    <ServiceModel.OperationContract()>
    Function UploadGuestTypesTP(ByVal LocationNumber As String, ByVal dsXML As DataSetXML) As List(Of GuestType)

    <ServiceModel.OperationContract()>
    Function UploadRatingTP(ByVal LocationNumber As String, ByVal dsXML As DataSetXML) As List(Of Rating)

End Interface
