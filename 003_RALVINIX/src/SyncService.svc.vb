Imports System.ServiceModel
Imports System.ServiceModel.Description
Imports System.Xml
Imports System.Net.Json

Imports ZenlaFen.CVPS_Objects

Imports ZenlaFen.CVPS_DAL.SystemHandler
Imports ZenlaFen.WELMEZA
Imports ZenlaFen.CVPS_DAL.ValetHandler

''' <summary>
''' SyncService answers every ISyncService call by handing work to a data-access object and
''' translating between DataSets and XML strings. The Retrieve methods turn a DataSet into a
''' DataSetXML whose XMLSchema and XML come from GetXmlSchema and GetXml. The Upload methods reverse
''' this: they read the schema, then the data, from the same pair of strings. Almost every method
''' catches its own exceptions, logs them through m_log and returns a fallback value (Nothing, False
''' or an exception message) instead of letting a fault reach the caller. A maintainer adding a
''' method should keep this contract.
''' </summary>
Public Class SyncService
    Implements ISyncService

    ''' <summary>
    ''' A single LogHandler, created with the "CVPS" argument, is built with each SyncService
    ''' instance and used by every method below for Debug, Info and Error output. No method replaces
    ''' or disposes it, so all calls served by one instance write through the same handler.
    ''' </summary>
    Dim m_log As New CommonUtilities.LogHandler("CVPS")

    ''' <summary>
    ''' SyncData turns each table of the posted DataSet into insert text tagged with ClientID and
    ''' runs all of it in one ExecuteStatement call. It calls RemoveDuplicateRecords for the same
    ''' ClientID only when that call returns True. The returned string is whatever mResult holds at
    ''' the end: it starts empty, is passed to ExecuteStatement, and is overwritten with the
    ''' exception message if anything in the Try throws.
    ''' </summary>
    Public Function SyncData(ClientID As String, XMLSchema As String, XML As String) As String Implements ISyncService.SyncData

        Dim mResult As String = String.Empty
        Dim ds As New DataSet
        Dim sb As String = String.Empty
        ' Column names passed to GenerateInsert so that these columns are left out of the
        ' generated statements. SyncDataMining uses a different exclude list whose names are
        ' written in square brackets, so the two lists are not interchangeable.
        Dim excludes() As String = New String() {"Sync", "TableName"}

        Dim mDal As New ZenlaFen.CVPS_DAL.SystemHandler.SyncDAL

        Try


            m_log.Debug(String.Format("{0} : {1}", "ClientID", ClientID))
            m_log.Debug(String.Format("{0} : {1}", "XMLSchema", XMLSchema))

            ' The schema must be loaded before the data. With the tables and column types already
            ' defined, ReadXml fills typed columns into existing tables instead of inferring every
            ' column from the XML. Swapping these two calls would make ReadXmlSchema run against
            ' tables that ReadXml has already built.
            ds.ReadXmlSchema(New IO.StringReader(XMLSchema))

            m_log.Debug(String.Format("{0} : {1}", "XML", XML))
            ds.ReadXml(New IO.StringReader(XML))

            ' Every table is processed, including tables with no rows. Each generated block is
            ' prefixed with vbCrLf, so the text always starts with a line break. For two tables
            ' the result is vbCrLf + insertA + vbCrLf + insertB. Tables are concatenated in the
            ' order ds.Tables lists them.
            For Each dt As DataTable In ds.Tables
                sb = sb + vbCrLf + CommonUtilities.DBHelper.GenerateInsert(dt, excludes, Nothing, Nothing, ClientID)
            Next

            m_log.Debug(String.Format("{0} : {1}", "sqlStatements", sb))

            ' The order matters: duplicates for ClientID are removed only after the combined
            ' statement text has been executed and ExecuteStatement returned True. When it returns
            ' False, RemoveDuplicateRecords is skipped and only an error is logged. A False from
            ' RemoveDuplicateRecords is logged but does not change mResult.
            If mDal.ExecuteStatement(sb, mResult, Nothing) Then
                If Not mDal.RemoveDuplicateRecords(ClientID, Nothing) Then
                    m_log.Error("An error ocurred at RemoveDuplicateRecords Method.")
                End If
            Else
                m_log.Error("An error ocurred at Executestatement Method.")
            End If

        Catch ex As Exception
            ' The log entry names the declaring type and the method through reflection, so the
            ' same line can be copied between methods unchanged. This pattern repeats in every
            ' catch block of the class.
            m_log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
            mResult = ex.Message
        Finally
            ' These assignments only clear local references; the return value is already held in
            ' mResult, so they do not affect what the caller receives.
            mDal = Nothing
            ds = Nothing
            excludes = Nothing
        End Try

        Return mResult

    End Function

    ''' <summary>
    ''' RetrieveSubmittedValidations passes ClientID straight to OnlineValidationsDAL and returns
    ''' its list. The result starts as Nothing, so the caller receives Nothing whenever the DAL call
    ''' throws.
    ''' </summary>
    Public Function RetrieveSubmittedValidations(ClientID As String) As List(Of SubmittedValidation) Implements ISyncService.RetrieveSubmittedValidations

        Dim lSubmittedValidation As List(Of SubmittedValidation) = Nothing
        Dim mDal As New OnlineValidationsDAL()

        ' The Catch below is empty, so a failure here is neither logged nor rethrown; the only
        ' sign of it is the Nothing return value.
        Try
            lSubmittedValidation = mDal.RetrieveSubmittedValidations(ClientID)

        Catch ex As Exception
        Finally
            mDal = Nothing
        End Try

        Return lSubmittedValidation

    End Function

    ''' <summary>
    ''' CompleteSubmittedValidation forwards both strings unchanged to
    ''' OnlineValidationsDAL.CompleteSubmittedValidation and returns its Boolean. The result starts
    ''' as False, so any exception from the DAL ends as a logged error and a False return.
    ''' </summary>
    Public Function CompleteSubmittedValidation(SubmittedValidationID As String,
                                                EndResult As String) As Boolean Implements ISyncService.CompleteSubmittedValidation

        Dim returnValue As Boolean = False
        Dim mDal As New OnlineValidationsDAL()

        Try

            returnValue = mDal.CompleteSubmittedValidation(SubmittedValidationID, EndResult)

        Catch ex As Exception
            ' Setting False again is needed for an exception thrown from the assignment itself. It
            ' keeps the contract that a thrown exception always yields False.
            returnValue = False
            m_log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
        Finally
            mDal = Nothing
        End Try

        Return returnValue

    End Function

    '-------------------------------------------------------------------------------------RESERVATIONS-------------------------------------------------------------------------------------        
    Public Function RetrieveReservationsByLotID(LotID As String, EndResult As String) As DataSetXML Implements ISyncService.RetrieveReservationsByLotID

        ' RetrieveReservationsByLotID asks ReservationsDAL for the lot's reservations and packs
        ' the DataSet into a DataSetXML. It returns Nothing in three cases: the DAL returns
        ' Nothing, the DataSet has zero tables, or an exception occurs. Only the first case and
        ' exceptions are logged as errors; the zero-table case is silent. Begin and Ending Info
        ' lines bracket the call so its duration can be read from the log.
        Dim mDal As New ZenlaFen.CVPS_DAL.ValetHandler.ReservationsDAL
        Dim dsXML As DataSetXML = Nothing
        Dim ds As DataSet
        m_log.Info(String.Format("Begin {0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name))
        m_log.Info(String.Format("LotID : {0}", LotID))
        Try

            ds = mDal.RetrieveReservationsByLotID(LotID, Nothing)

            ' A DataSet with one or more tables is returned even if those tables contain no rows.
            ' An empty reservation list therefore still reaches the caller as a DataSetXML with a
            ' schema and empty data, not as Nothing.
            If ds IsNot Nothing Then
                If ds.Tables.Count > 0 Then
                    dsXML = New DataSetXML()
                    ' The schema and the data are stored as two separate strings. A client has to
                    ' load XMLSchema before XML, as the Upload methods in this class do, to
                    ' rebuild the same typed tables.
                    dsXML.XMLSchema = ds.GetXmlSchema()
                    dsXML.XML = ds.GetXml()
                    m_log.Debug(String.Format("{0} : {1}", "XML", dsXML.XML))
                Else

                End If

            Else
                m_log.Error("ds is nothing")
            End If

        Catch ex As Exception
            ' The result is cleared so that a failure after dsXML was created, such as in the
            ' Debug log call, does not return a half-filled object.
            dsXML = Nothing
            m_log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
        Finally
            mDal = Nothing
            ds = Nothing
        End Try

        m_log.Info(String.Format("Ending {0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name))
        Return dsXML

    End Function

    ''' <summary>
    ''' UpdateReservationsWithSync calls ReservationsDAL.UpdateReservationsWithSync with the given
    ''' ID, a processing value of 0 held in ReservationsProcessing, and Nothing for the last two
    ''' arguments. It returns the DAL's Boolean, or False after logging if the call throws.
    ''' </summary>
    Public Function UpdateReservationsWithSync(ReservationsID As Long, EndResult As String) As Boolean Implements ISyncService.UpdateReservationsWithSync

        Dim mDal As New ReservationsDAL
        Dim ReservationsProcessing As Integer = 0

        Try
            ' Return inside Try still runs the Finally block below. The Boolean is evaluated
            ' before Finally clears mDal, so clearing the reference cannot change the result.
            Return mDal.UpdateReservationsWithSync(ReservationsID, ReservationsProcessing, Nothing, Nothing)

        Catch ex As Exception
            m_log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
            Return False
        Finally
            mDal = Nothing
        End Try

    End Function

    '-------------------------------------------------------------------------------------COMPANIES-------------------------------------------------------------------------------------        
    Public Function RetrieveCompanies(LotID As String) As DataSetXML Implements ISyncService.RetrieveCompanies

        ' RetrieveCompanies follows the same pattern as RetrieveReservationsByLotID but with
        ' CompaniesDAL.RetrieveCompaniesWithoutBy. A DataSet with at least one table becomes a
        ' DataSetXML; Nothing from the DAL, zero tables or an exception all give Nothing. Unlike
        ' the reservation method, none of these empty cases is logged.
        Dim dsXML As DataSetXML = Nothing
        Dim mDal As New ZenlaFen.CVPS_DAL.ReservationsHandler.CompaniesDAL
        Dim ds As DataSet = Nothing

        Try

            m_log.Info(String.Format("Begining {0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name))
            m_log.Info(String.Format("LotID : {0}", LotID))

            ' The LotID string is passed through unchanged; no validation happens here, so an
            ' empty or Nothing LotID is left to the DAL to handle.
            ds = mDal.RetrieveCompaniesWithoutBy(LotID)

            If ds IsNot Nothing Then
                If ds.Tables.Count > 0 Then
                    dsXML = New DataSetXML
                    dsXML.XMLSchema = ds.GetXmlSchema
                    dsXML.XML = ds.GetXml
                Else

                End If
            Else

            End If

        Catch ex As Exception
            dsXML = Nothing
            m_log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
        Finally
            mDal = Nothing
            ds = Nothing
        End Try

        m_log.Info(String.Format("Ending {0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name))
        Return dsXML

    End Function

    ''' <summary>
    ''' UpdateCompanyWithLotID passes the company ID and lot ID to
    ''' CompaniesDAL.UpdateCompanyWithLotID and returns its Boolean. A thrown exception is logged
    ''' and turned into False, so the caller cannot tell a DAL False from a failure except through
    ''' the log.
    ''' </summary>
    Public Function UpdateCompanyWithLotID(CompanyID As Long, LotID As String) As Boolean Implements ISyncService.UpdateCompanyWithLotID

        Dim mDal As New ZenlaFen.CVPS_DAL.ReservationsHandler.CompaniesDAL

        Try
            Return mDal.UpdateCompanyWithLotID(CompanyID, LotID)

        Catch ex As Exception
            m_log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
            Return False
        Finally
            mDal = Nothing
        End Try

    End Function

    '-------------------------------------------------------------------------------------VEHICLES-DRIVERS-------------------------------------------------------------------------------------        
    Public Function RetrieveVehiclesAndDriversByLotID(LotID As String) As DataSetXML Implements ISyncService.RetrieveVehiclesAndDriversByLotID

        ' RetrieveVehiclesAndDriversByLotID wraps MasterDriversDAL.RetrieveVehiclesAndDrivers. Its
        ' result is a DataSetXML when the DataSet has at least one table, and Nothing when the DAL
        ' returns Nothing, there are no tables, or an exception is thrown. It writes no
        ' Begin/Ending Info lines, only an error entry on exception.
        Dim dsXML As DataSetXML = Nothing
        Dim mDal As New ZenlaFen.CVPS_DAL.ExpressPayReservationHandler.MasterDriversDAL

        Try

            ' ds is declared inside the Try, so the Finally below cannot reach it. Only mDal is
            ' cleared there.
            Dim ds As DataSet = mDal.RetrieveVehiclesAndDrivers(LotID)

            If ds IsNot Nothing Then
                If ds.Tables.Count > 0 Then
                    dsXML = New DataSetXML
                    dsXML.XMLSchema = ds.GetXmlSchema
                    dsXML.XML = ds.GetXml
                Else
                End If
            Else
            End If

        Catch ex As Exception
            dsXML = Nothing
            m_log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
        Finally
            mDal = Nothing
        End Try

        Return dsXML

    End Function

    ''' <summary>
    ''' UpdateVehicleDriverWithSync and UpdateFrequentParkerActivityWithSync share
    ''' MasterDriversDAL.UpdateVehiclesDriversWithSync. This method fills the driver, vehicle and
    ''' link IDs and passes -1 in the fifth position. The other method passes -1, -1 and an empty
    ''' string in the first three ID positions and puts its activity ID in the fifth.
    ''' </summary>
    Public Function UpdateVehicleDriverWithSync(LotID As String, MasterDriverID As Long, MasterVehicleID As Long, MasterVehicleDriverID As String) As Boolean Implements ISyncService.UpdateVehicleDriverWithSync

        Dim mDal As New ZenlaFen.CVPS_DAL.ExpressPayReservationHandler.MasterDriversDAL

        Try

            ' The two trailing Nothing arguments are passed through to the DAL as they are. The
            ' Boolean it returns is this method's result, and it becomes False only when an
            ' exception is caught.
            Return mDal.UpdateVehiclesDriversWithSync(LotID, MasterDriverID, MasterVehicleID, MasterVehicleDriverID, -1, Nothing, Nothing)

        Catch ex As Exception
            m_log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
            Return False
        Finally
            mDal = Nothing
        End Try

    End Function

    '-------------------------------------------------------------------------------------FREQUENTPARKERACTIVITY-------------------------------------------------------------------------------------        
    Public Function UpdateFrequentParkerActivityWithSync(LotID As String, MasterFrequentParkerActivityID As Long) As Boolean Implements ISyncService.UpdateFrequentParkerActivityWithSync

        ' UpdateFrequentParkerActivityWithSync reuses the vehicle/driver update routine instead of
        ' a separate DAL method. The argument positions are the mirror of
        ' UpdateVehicleDriverWithSync, so any change to that DAL signature must be made in both
        ' callers.
        Dim mDal As New ZenlaFen.CVPS_DAL.ExpressPayReservationHandler.MasterDriversDAL

        Try

            ' -1 sits in the MasterDriverID and MasterVehicleID positions and String.Empty in the
            ' MasterVehicleDriverID position, while MasterFrequentParkerActivityID takes the slot
            ' that the other caller fills with -1.
            Return mDal.UpdateVehiclesDriversWithSync(LotID, -1, -1, String.Empty, MasterFrequentParkerActivityID, Nothing, Nothing)

        Catch ex As Exception
            m_log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
            Return False
        Finally
            mDal = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Uploads a Collection of Drivers.
    ''' </summary>
    ''' <param name="LotID">LotID.</param>
    ''' <param name="dsXML">Collection of Drivers.</param>
    ''' <returns>Collection of Drivers.</returns>
    Public Function UploadDrivers(LotID As String, dsXML As DataSetXML) As List(Of Driver) Implements ISyncService.UploadDrivers

        ' UploadDrivers rebuilds the posted DataSet, converts its first table into Driver objects
        ' and stores each one through MasterDriversDAL. It returns only the drivers whose store
        ' call returned True. Each rejected guard (no dsXML, no tables, no rows, empty conversion)
        ' is logged at Info level, and the method then returns Nothing.
        Dim mDal As New ZenlaFen.CVPS_DAL.ExpressPayReservationHandler.MasterDriversDAL
        Dim lDrivers As New List(Of Driver)
        Dim ds As New DataSet

        Try
            m_log.Info(String.Format("Entering {0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name))

            ' The list created in the declaration is discarded here. From this point, every early
            ' exit and any exception thrown before ConvertToList returns Nothing rather than an
            ' empty list.
            lDrivers = Nothing

            ' A Nothing dsXML is logged and returns Nothing. A dsXML whose XMLSchema or XML is
            ' Nothing makes StringReader throw ArgumentNullException, which the outer Catch logs,
            ' and the method still returns Nothing.
            If dsXML IsNot Nothing Then

                ' Schema first, data second, for the same reason as in SyncData: the typed tables
                ' must exist before ReadXml fills them.
                ds.ReadXmlSchema(New IO.StringReader(dsXML.XMLSchema))

                m_log.Debug(String.Format("{0} : {1}", "XML", dsXML.XML))
                ds.ReadXml(New IO.StringReader(dsXML.XML))

                If ds IsNot Nothing Then

                    If ds.Tables.Count > 0 Then

                        ' Only ds.Tables(0) is converted; any further tables in the upload are
                        ' read and then ignored.
                        If ds.Tables(0).Rows.Count > 0 Then

                            ' ConvertToList maps the rows of the first table into Driver
                            ' instances. The list it returns becomes the method's result, minus
                            ' any failures removed below.
                            lDrivers = CommonUtilities.ConnectionHelper.ConvertToList(Of Driver)(ds.Tables(0))

                            If lDrivers IsNot Nothing Then

                                If lDrivers.Count > 0 Then

                                    ' Failed drivers are collected separately because removing
                                    ' items from lDrivers inside its own For Each would make the
                                    ' enumerator throw InvalidOperationException on the next
                                    ' iteration.
                                    Dim failedDrivers As New List(Of Driver)

                                    ' Each driver has its own Try, so an exception for one driver
                                    ' is logged and the loop continues with the next. Because
                                    ' saved stays False in that case, a driver that threw is
                                    ' treated the same as one the DAL refused.
                                    For Each _driver As Driver In lDrivers

                                        Dim saved As Boolean = False

                                        Try

                                            m_log.Info("Processing Driver!")
                                            m_log.Info(String.Format("{0} : {1}", "MasterDriverID", _driver.MasterDriverID))
                                            m_log.Info(String.Format("{0} : {1}", "DriverID", _driver.DriverID))

                                            m_log.Info(String.Format("{0} : {1}", "License", _driver.License))
                                            m_log.Info(String.Format("{0} : {1}", "FirstName", _driver.FirstName))
                                            m_log.Info(String.Format("{0} : {1}", "LastName", _driver.LastName))
                                            m_log.Info(String.Format("{0} : {1}", "LotID", LotID))

                                            ' The ID picks the action. A positive MasterDriverID
                                            ' such as 57 is sent as Update, while 0 or a negative
                                            ' value is sent as Insert. Both calls use
                                            ' "WCF_Service", 0, two Nothing arguments and the
                                            ' LotID.
                                            If _driver.MasterDriverID > 0 Then
                                                saved = mDal.AddUpdateOrDeleteDriverWithoutCC(_driver, CommonUtilities.Enums.Actions.Update, "WCF_Service", 0, Nothing, Nothing, LotID)
                                                m_log.Info("After Update DAL.AddUpdateOrDeleteDriver")
                                            Else
                                                saved = mDal.AddUpdateOrDeleteDriverWithoutCC(_driver, CommonUtilities.Enums.Actions.Insert, "WCF_Service", 0, Nothing, Nothing, LotID)
                                                m_log.Info("After Insert DAL.AddUpdateOrDeleteDriver")
                                            End If

                                            m_log.Info(String.Format("{0} : {1}", "MasterDriverID", _driver.MasterDriverID))

                                        Catch ex As Exception
                                            m_log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
                                        End Try

                                        ' Any driver whose call did not return True is queued for
                                        ' removal. For example, with three uploaded drivers where
                                        ' the second returns False, the caller gets back a list of
                                        ' two.
                                        If Not saved Then failedDrivers.Add(_driver)

                                    Next

                                    ' List.Remove deletes the first element equal to _failed and
                                    ' does nothing if none matches. Each queued driver is
                                    ' therefore removed once from the returned list.
                                    For Each _failed As Driver In failedDrivers
                                        lDrivers.Remove(_failed)
                                    Next

                                Else
                                    m_log.Info("ldrivers.Count = 0")
                                End If

                            Else
                                m_log.Info("ldrivers Is Nothing")
                            End If

                        Else
                            m_log.Info("ds.Tables(0).Rows.Count = 0")
                        End If

                    Else
                        m_log.Info("ds.Tables.Count = 0")
                    End If

                Else
                    m_log.Info("ds is nothing")
                End If

            Else
                m_log.Info("dsXML is nothing")
            End If

        Catch ex As Exception
            ' An exception outside the per-driver Try is logged here. The method then returns
            ' whatever lDrivers holds at that moment: Nothing if the failure came before
            ' conversion, or the converted list if it came later.
            m_log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
        Finally
            mDal = Nothing
            ds = Nothing
        End Try

        ' The caller receives either Nothing or the list of drivers whose store call returned
        ' True; an empty list is possible when every driver failed.
        Return lDrivers

    End Function

    ''' <summary>
    ''' Uploads a Collection of Vehicles.
    ''' </summary>
    ''' <param name="LotID">LotID.</param>
    ''' <param name="dsXML">Collection of Vehicles.</param>
    ''' <returns>Collection of Vehicles.</returns>
    Public Function UploadVehicles(LotID As String, dsXML As DataSetXML) As List(Of Vehicle) Implements ISyncService.UploadVehicles

        ' UploadVehicles mirrors UploadDrivers, using MasterVehicleDAL and Vehicle objects. The
        ' result of AddUpdateOrDeleteVehicle is not captured, so the returned list holds every
        ' converted vehicle, whether or not the DAL stored it. Only an exception for a single
        ' vehicle is logged, and that vehicle still stays in the returned list.
        Dim mDal As New ZenlaFen.CVPS_DAL.ExpressPayReservationHandler.MasterVehicleDAL
        Dim lVehicles As New List(Of Vehicle)
        Dim ds As New DataSet

        Try
            m_log.Info(String.Format("Entering {0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name))

            ' Resetting the list to Nothing means every guard that fails below returns Nothing,
            ' and so does an exception raised before conversion.
            lVehicles = Nothing

            If dsXML IsNot Nothing Then

                ds.ReadXmlSchema(New IO.StringReader(dsXML.XMLSchema))

                m_log.Debug(String.Format("{0} : {1}", "XML", dsXML.XML))
                ds.ReadXml(New IO.StringReader(dsXML.XML))

                If ds IsNot Nothing Then

                    If ds.Tables.Count > 0 Then

                        If ds.Tables(0).Rows.Count > 0 Then

                            ' Only the first table is converted; its rows become the Vehicle
                            ' objects that are both stored and returned.
                            lVehicles = CommonUtilities.ConnectionHelper.ConvertToList(Of Vehicle)(ds.Tables(0))

                            If lVehicles IsNot Nothing Then

                                If lVehicles.Count > 0 Then

                                    ' The per-vehicle Try keeps one failing vehicle from stopping
                                    ' the rest. The loop only reads the list, so no separate
                                    ' removal pass is needed here.
                                    For Each _vehicle As Vehicle In lVehicles

                                        Try

                                            m_log.Info("Processing Vehicle!")
                                            m_log.Info(String.Format("{0} : {1}", "MasterVehicleID", _vehicle.MasterVehicleID))
                                            m_log.Info(String.Format("{0} : {1}", "VehicleID", _vehicle.VehicleID))
                                            m_log.Info(String.Format("{0} : {1}", "License", _vehicle.License))
                                            m_log.Info(String.Format("{0} : {1}", "LicenseState", _vehicle.LicenseStateAbbrev))
                                            m_log.Info(String.Format("{0} : {1}", "FirstName", _vehicle.FirstName))

                                            m_log.Info(String.Format("{0} : {1}", "LastName", _vehicle.LastName))
                                            m_log.Info(String.Format("{0} : {1}", "LotID", LotID))

                                            ' A positive MasterVehicleID means Update and any
                                            ' other value means Insert. The call here has an extra
                                            ' Nothing argument before LotID compared with the
                                            ' driver DAL call.
                                            If _vehicle.MasterVehicleID > 0 Then
                                                mDal.AddUpdateOrDeleteVehicle(_vehicle, CommonUtilities.Enums.Actions.Update, "WCF_Service", 0, Nothing, Nothing, Nothing, LotID)
                                                m_log.Info("After Update!")
                                            Else
                                                mDal.AddUpdateOrDeleteVehicle(_vehicle, CommonUtilities.Enums.Actions.Insert, "WCF_Service", 0, Nothing, Nothing, Nothing, LotID)
                                                m_log.Info("After Insert!")
                                            End If

                                            m_log.Info(String.Format("{0} : {1}", "MasterVehicleID", _vehicle.MasterVehicleID))

                                        Catch ex As Exception
                                            m_log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
                                        End Try

                                    Next

                                Else
                                    m_log.Info("lVehicles.Count = 0")
                                End If

                            Else
                                m_log.Info("lVehicles Is Nothing")
                            End If

                        Else
                            m_log.Info("ds.Tables(0).Rows.Count = 0")
                        End If

                    Else
                        m_log.Info("ds.Tables.Count = 0")
                    End If

                Else
                    m_log.Info("ds is nothing")
                End If

            Else
                m_log.Info("dsXML is nothing")
            End If

        Catch ex As Exception
            m_log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
        Finally
            mDal = Nothing
            ds = Nothing
        End Try

        Return lVehicles

    End Function

    ''' <summary>
    ''' UploadVehiclesDrivers reads vehicle-driver link rows straight from the first table without
    ''' converting them to objects. It updates or inserts each link through MasterVehicleDAL and
    ''' returns one string per processed row. The string is either
    ''' "VehicleDriverID,MasterVehicleDriverID" or an error text, so the caller has to parse each
    ''' entry to tell them apart.
    ''' </summary>
    Public Function UploadVehiclesDrivers(LotID As String, dsXML As DataSetXML) As List(Of String) Implements ISyncService.UploadVehiclesDrivers

        Dim mDal As New ZenlaFen.CVPS_DAL.ExpressPayReservationHandler.MasterVehicleDAL
        Dim ds As New DataSet

        Dim MasterDriverID As Long = 0
        Dim MasterVehicleID As Long = 0

        Dim MasterVehicleDriverID As String = String.Empty
        Dim VehicleDriverID As Long = 0

        ' Unlike the other Upload methods, this list is not reset to Nothing. Guard failures
        ' therefore return an empty list, and only an exception caught by the outer Catch returns
        ' Nothing.
        Dim lids As New List(Of String)

        Dim response As Boolean
        Try
            m_log.Info(String.Format("Entering {0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name))


            If dsXML IsNot Nothing Then

                ds.ReadXmlSchema(New IO.StringReader(dsXML.XMLSchema))

                m_log.Debug(String.Format("{0} : {1}", "XML", dsXML.XML))
                ds.ReadXml(New IO.StringReader(dsXML.XML))

                If ds IsNot Nothing Then

                    If ds.Tables.Count > 0 Then

                        If ds.Tables(0).Rows.Count > 0 Then

                            ' Each row is handled inside its own Try. A row that throws, for
                            ' example from a DBNull in MasterDriverID, is logged and adds no entry
                            ' to lids, so lids can end up shorter than the row count.
                            For Each _dr As DataRow In ds.Tables(0).Rows

                                Try

                                    ' CType on a DBNull value throws InvalidCastException.
                                    ' MasterDriverID, MasterVehicleID and VehicleDriverID must
                                    ' therefore be present in every row, while
                                    ' MasterVehicleDriverID may be null, as handled next.
                                    MasterDriverID = CType(_dr("MasterDriverID"), Long)
                                    MasterVehicleID = CType(_dr("MasterVehicleID"), Long)

                                    ' A null MasterVehicleDriverID becomes an empty string, which
                                    ' is what selects the Insert branch below.
                                    If Not IsDBNull(_dr("MasterVehicleDriverID")) Then
                                        MasterVehicleDriverID = CType(_dr("MasterVehicleDriverID"), String)
                                    Else
                                        MasterVehicleDriverID = String.Empty
                                    End If

                                    VehicleDriverID = CType(_dr("VehicleDriverID"), Long)

                                    m_log.Info(String.Format("{0} : {1}", "MasterDriverID", MasterDriverID))
                                    m_log.Info(String.Format("{0} : {1}", "MasterVehicleID", MasterVehicleID))
                                    m_log.Info(String.Format("{0} : {1}", "MasterVehicleDriverID", MasterVehicleDriverID))
                                    m_log.Info(String.Format("{0} : {1}", "VehicleDriverID", VehicleDriverID))

                                    ' A non-empty MasterVehicleDriverID sends the row as Update,
                                    ' and an empty one as Insert. Both calls pass Nothing, 0,
                                    ' String.Empty, Nothing, Nothing and LotID in the remaining
                                    ' positions.
                                    If Not String.IsNullOrEmpty(MasterVehicleDriverID) Then
                                        m_log.Info("Entering Update.")
                                        response = mDal.AddUpdateOrDeleteMasterVehicleDriver(MasterVehicleID, MasterDriverID, MasterVehicleDriverID, CommonUtilities.Enums.Actions.Update, Nothing, 0, String.Empty, Nothing, Nothing, LotID)
                                    Else
                                        m_log.Info("Entering Insert.")
                                        response = mDal.AddUpdateOrDeleteMasterVehicleDriver(MasterVehicleID, MasterDriverID, MasterVehicleDriverID, CommonUtilities.Enums.Actions.Insert, Nothing, 0, String.Empty, Nothing, Nothing, LotID)
                                    End If

                                    ' A row is reported as success only when the DAL returned True
                                    ' and MasterVehicleDriverID is non-empty. For example,
                                    ' VehicleDriverID 12 with MasterVehicleDriverID "A7" adds
                                    ' "12,A7". Every other outcome adds an "Error processing"
                                    ' entry naming the MasterVehicleDriverID.
                                    If response And Not String.IsNullOrEmpty(MasterVehicleDriverID) Then
                                        lids.Add(String.Format("{0},{1}", VehicleDriverID, MasterVehicleDriverID))
                                        m_log.Info(String.Format("VehicleDriverID:{0},MasterVehicleDriverID:{1}", VehicleDriverID, MasterVehicleDriverID))
                                    Else
                                        lids.Add(String.Format("Error processing MasterVehicleDriverID = {0} - {1}", MasterVehicleDriverID, "At Method DAL.AddUpdateOrDeleteMasterVehicleDriver"))
                                        m_log.Error(String.Format("Error processing MasterVehicleDriverID = {0} - {1}", MasterVehicleDriverID, "At Method DAL.AddUpdateOrDeleteMasterVehicleDriver"))
                                    End If

                                Catch ex As Exception
                                    ' Only the exception is logged; nothing is added to lids for
                                    ' this row, unlike the explicit error entry written in the
                                    ' Else branch above.
                                    m_log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
                                Finally
                                    ' The per-row values are reset so that the next row cannot
                                    ' inherit them; VehicleDriverID is always reassigned at the
                                    ' start of the next row.
                                    MasterDriverID = 0
                                    MasterVehicleID = 0
                                    MasterVehicleDriverID = String.Empty
                                End Try

                            Next

                        Else
                            m_log.Info("ds.Tables(0).Rows.Count = 0")
                        End If

                    Else
                        m_log.Info("ds.Tables.Count = 0")
                    End If

                Else
                    m_log.Info("ds is nothing")
                End If

            Else
                m_log.Info("dsXML is nothing")
            End If

        Catch ex As Exception
            ' The outer Catch discards any partial results: lids becomes Nothing even if some rows
            ' were already written through the DAL.
            response = False
            lids = Nothing
            m_log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
        Finally
            mDal = Nothing
            ds = Nothing
        End Try

        Return lids

    End Function

    ''' <summary>
    ''' UploadFrequentParkerActivities applies the same read, convert and per-item store flow to
    ''' FrequentParkerActivity rows, using FrequentParkerDAL. The DAL result is not captured. The
    ''' returned list is therefore every converted activity, or Nothing when a guard fails or an
    ''' exception occurs before conversion.
    ''' </summary>
    Public Function UploadFrequentParkerActivities(LotID As String, dsXML As DataSetXML) As List(Of FrequentParkerActivity) Implements ISyncService.UploadFrequentParkerActivities

        Dim mDal As New ZenlaFen.CVPS_DAL.ParkingHandler.FrequentParkerDAL
        Dim lFrequentParkerActivities As New List(Of FrequentParkerActivity)
        Dim ds As New DataSet

        Try
            m_log.Info(String.Format("Entering {0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name))

            lFrequentParkerActivities = Nothing

            If dsXML IsNot Nothing Then

                ds.ReadXmlSchema(New IO.StringReader(dsXML.XMLSchema))

                m_log.Debug(String.Format("{0} : {1}", "XML", dsXML.XML))
                ds.ReadXml(New IO.StringReader(dsXML.XML))

                If ds IsNot Nothing Then

                    If ds.Tables.Count > 0 Then

                        If ds.Tables(0).Rows.Count > 0 Then

                            ' Only the first table is converted. The logging below reads
                            ' CheckIn_DateTime and PaidDateTime through ToString, so those members
                            ' must be usable on every converted item.
                            lFrequentParkerActivities = CommonUtilities.ConnectionHelper.ConvertToList(Of FrequentParkerActivity)(ds.Tables(0))

                            If lFrequentParkerActivities IsNot Nothing Then

                                If lFrequentParkerActivities.Count > 0 Then

                                    For Each _fpa As FrequentParkerActivity In lFrequentParkerActivities

                                        Try

                                            m_log.Info("Processing FrequentParkerActivity!")

                                            m_log.Info(String.Format("{0} : {1}", "MasterFrequentParkerActivityID", _fpa.MasterFrequentParkerActivityID))
                                            m_log.Info(String.Format("{0} : {1}", "FrequentParkerActivityID", _fpa.FrequentParkerActivityID))

                                            m_log.Info(String.Format("{0} : {1}", "CheckIn_DateTime", _fpa.CheckIn_DateTime.ToString))
                                            m_log.Info(String.Format("{0} : {1}", "LotId", _fpa.LotId))

                                            m_log.Info(String.Format("{0} : {1}", "MasterDriverID", _fpa.MasterDriverID))
                                            m_log.Info(String.Format("{0} : {1}", "MasterVehicleID", _fpa.MasterVehicleID))

                                            m_log.Info(String.Format("{0} : {1}", "PaidDateTime", _fpa.PaidDateTime.ToString))
                                            m_log.Info(String.Format("{0} : {1}", "LotId", _fpa.LotId))

                                            m_log.Info(String.Format("{0} : {1}", "ParkingTransID", _fpa.ParkingTransID))
                                            m_log.Info(String.Format("{0} : {1}", "Points", _fpa.Points))
                                            m_log.Info(String.Format("{0} : {1}", "Status", _fpa.Status))
                                            m_log.Info(String.Format("{0} : {1}", "TicketNumber", _fpa.TicketNumber))
                                            m_log.Info(String.Format("{0} : {1}", "TotalFee", _fpa.TotalFee))

                                            ' A positive MasterFrequentParkerActivityID selects
                                            ' Update, and 0 or less selects Insert. Either way the
                                            ' activity is stored under an
                                            ' AuthenticatedUserInformation built on the spot with
                                            ' the username "WCF Service" and UserID 1.
                                            If _fpa.MasterFrequentParkerActivityID > 0 Then
                                                ' A new AuthenticatedUserInformation is created for
                                                ' each call, so the same user identity is attached
                                                ' to every activity in the upload regardless of
                                                ' which client sent it.
                                                mDal.AddUpdateOrDeleteFrequentParkerActivityAtMaster(_fpa, CommonUtilities.Enums.Actions.Update, New AuthenticatedUserInformation With {.Username = "WCF Service", .UserID = 1}, Nothing)
                                                m_log.Info("After Update!")
                                            Else
                                                mDal.AddUpdateOrDeleteFrequentParkerActivityAtMaster(_fpa, CommonUtilities.Enums.Actions.Insert, New AuthenticatedUserInformation With {.Username = "WCF Service", .UserID = 1}, Nothing)
                                                m_log.Info("After Insert!")
                                            End If

                                            m_log.Info(String.Format("{0} : {1}", "MasterFrequentParkerActivityID", _fpa.MasterFrequentParkerActivityID))

                                        Catch ex As Exception
                                            m_log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
                                        End Try

                                    Next

                                Else
                                    m_log.Info("lFrequentParkerActivities.Count = 0")
                                End If

                            Else
                                m_log.Info("lFrequentParkerActivities Is Nothing")
                            End If

                        Else
                            m_log.Info("ds.Tables(0).Rows.Count = 0")
                        End If

                    Else
                        m_log.Info("ds.Tables.Count = 0")
                    End If

                Else
                    m_log.Info("ds is nothing")
                End If

            Else
                m_log.Info("dsXML is nothing")
            End If

        Catch ex As Exception
            m_log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
        Finally
            mDal = Nothing
            ds = Nothing
        End Try

        Return lFrequentParkerActivities

    End Function

    ''' <summary>
    ''' DeleteVehiclesDrivers reads link rows from the first table and deletes each one that carries
    ''' a MasterVehicleDriverID, through MasterVehicleDAL with the Delete action. It returns True
    ''' when at least one deletion returned True. A failed deletion is logged only at Info level,
    ''' since the record may already be gone.
    ''' </summary>
    Public Function DeleteVehiclesDrivers(LotID As String, dsXML As DataSetXML) As Boolean Implements ISyncService.DeleteVehiclesDrivers

        Dim mDal As New ZenlaFen.CVPS_DAL.ExpressPayReservationHandler.MasterVehicleDAL
        Dim ds As New DataSet

        Dim MasterVehicleDriverID As String = String.Empty

        ' response starts as False. It turns True on the first successful delete and is never set
        ' back to False inside the loop. For three rows where only the second delete returns True,
        ' the method returns True.
        Dim response As Boolean

        Try
            m_log.Info(String.Format("Entering {0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name))


            If dsXML IsNot Nothing Then

                ds.ReadXmlSchema(New IO.StringReader(dsXML.XMLSchema))

                m_log.Debug(String.Format("{0} : {1}", "XML", dsXML.XML))
                ds.ReadXml(New IO.StringReader(dsXML.XML))

                If ds IsNot Nothing Then

                    If ds.Tables.Count > 0 Then

                        If ds.Tables(0).Rows.Count > 0 Then

                            For Each _dr As DataRow In ds.Tables(0).Rows

                                Try
                                    ' A null or empty MasterVehicleDriverID leaves the row skipped
                                    ' without any DAL call or log line beyond the Info entry
                                    ' below.
                                    If Not IsDBNull(_dr("MasterVehicleDriverID")) Then
                                        MasterVehicleDriverID = CType(_dr("MasterVehicleDriverID"), String)
                                    Else
                                        MasterVehicleDriverID = String.Empty
                                    End If

                                    m_log.Info(String.Format("{0} : {1}", "MasterVehicleDriverID", MasterVehicleDriverID))

                                    If Not String.IsNullOrEmpty(MasterVehicleDriverID) Then

                                        ' For a delete only the link ID and LotID matter here: 0
                                        ' and 0 are passed for the vehicle and driver IDs, with
                                        ' the same filler arguments used by the update and insert
                                        ' calls in UploadVehiclesDrivers.
                                        If mDal.AddUpdateOrDeleteMasterVehicleDriver(0, 0, MasterVehicleDriverID, CommonUtilities.Enums.Actions.Delete, Nothing, 0, String.Empty, Nothing, Nothing, LotID) Then
                                            response = True
                                            m_log.Info("Success Deleting MasterVehicleDriverID.")
                                        Else
                                            m_log.Info("Error at AddUpdateOrDeleteMasterVehicleDriver. But probably that record already was deleted please check previous logs.")
                                        End If
                                    End If

                                Catch ex As Exception
                                    m_log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
                                Finally
                                    MasterVehicleDriverID = String.Empty
                                End Try

                            Next

                        Else
                            m_log.Info("ds.Tables(0).Rows.Count = 0")
                        End If

                    Else
                        m_log.Info("ds.Tables.Count = 0")
                    End If

                Else
                    m_log.Info("ds is nothing")
                End If

            Else
                m_log.Info("dsXML is nothing")
            End If

        Catch ex As Exception
            ' An exception outside the per-row Try turns the result into False, even if some rows
            ' were already deleted before it was thrown.
            response = False
            m_log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
        Finally
            mDal = Nothing
            ds = Nothing
        End Try

        Return response

    End Function

    '-----------------------------------------MELBELIX-----------------------------------------

    Public Function SyncDataMining(LocationNumber As String, XMLSchema As String, XML As String) As DataSetXML Implements ISyncService.SyncDataMining

        ' SyncDataMining loads the posted DataSet, renames each non-empty table after the
        ' TableName value in its first row, and has GenerateInsertDT build statements for it. It
        ' then runs each generated statement on its own, so one failing statement does not block
        ' the others. The caller receives the DataSetXML created here, or Nothing if an exception
        ' escapes the table loop.
        Dim strResult As String = String.Empty
        Dim ds As New DataSet
        Dim dsReturn As New DataSet
        Dim response As New DataSetXML
        Dim strConnection As String = String.Empty
        ' These names are written with square brackets and include [TimeStamp]. GenerateInsertDT
        ' is given them in this form; SyncData passes its own names without brackets.
        Dim excludes() As String = New String() {"[Sync]", "TableName", "[TimeStamp]"}

        Dim mDal As New ZenlaFen.CVPS_DAL.SystemHandler.SyncDAL
        Dim dt2 As DataTable = Nothing

        Dim dtReturn As New DataTable

        Try


            m_log.Debug(String.Format("{0} : {1}", "LocationNumber", LocationNumber))
            m_log.Debug(String.Format("{0} : {1}", "XMLSchema", XMLSchema))

            ds.ReadXmlSchema(New IO.StringReader(XMLSchema))

            m_log.Debug(String.Format("{0} : {1}", "XML", XML))
            ds.ReadXml(New IO.StringReader(XML))

            ' Tables are processed in collection order; an exception outside the per-row Try, such
            ' as a rename clash, stops processing for all remaining tables.
            For Each dt As DataTable In ds.Tables

                If dt IsNot Nothing Then

                    ' The row check also protects the next line, because reading Rows(0) from an
                    ' empty table would throw IndexOutOfRangeException.
                    If dt.Rows.Count > 0 Then

                        ' The target table name comes from the data, not the schema. Every table
                        ' must therefore have a TableName column whose first row holds the name; a
                        ' DBNull there makes CStr throw.
                        Dim _table As String = CStr(dt.Rows(0).Item("TableName"))
                        ' Renaming a table to a name already used by another table in ds throws
                        ' DuplicateNameException. That exception reaches the outer Catch and turns
                        ' the whole result into Nothing.
                        dt.TableName = _table
                        m_log.Debug(String.Format("{0} : {1}", "TableName", _table))

                        ' String.Empty is passed where SyncData passes ClientID, so the statements
                        ' built here carry no client tag. The returned table holds one row per
                        ' generated statement.
                        dt2 = CommonUtilities.DBHelper.GenerateInsertDT(dt, excludes, Nothing, Nothing, String.Empty)

                        ' Each generated row is executed separately inside its own Try. A failure
                        ' is logged and the loop moves on, so some statements can be applied while
                        ' others are not.
                        For Each _dr As DataRow In dt2.Rows

                            Try

                                m_log.Info(String.Format("Row {0}", _dr(0).ToString))

                                ' Column 3 of the generated row is used as the statement text and
                                ' column 0 as the label written to the log. Changing the column
                                ' layout of GenerateInsertDT's output would break both uses.
                                If mDal.ExecuteStatement(_dr(3).ToString, strResult, Nothing) Then

                                    m_log.Info(String.Format("{0}", _dr(0).ToString))

                                Else

                                    m_log.Error("An error ocurred at Executestatement Method.")
                                    m_log.Info(String.Format("{0}", _dr(0).ToString))

                                End If

                            Catch ex As Exception
                                m_log.Error("An error ocurred at Executestatement Method.", ex)
                            End Try

                        Next

                    Else
                        m_log.Info("dt.Rows.Count = 0.")
                    End If

                Else
                    m_log.Info(" dt Is Nothing")
                End If

            Next

            ' response is filled from LoadSync only when dtReturn holds rows. Otherwise the
            ' DataSetXML created at the top is returned with XML and XMLSchema left unset.
            If dtReturn IsNot Nothing Then
                If dtReturn.Rows.Count > 0 Then
                    dsReturn = mDal.LoadSync(dtReturn, Nothing)
                    response.XML = dsReturn.GetXml
                    response.XMLSchema = dsReturn.GetXmlSchema
                End If
            End If

        Catch ex As Exception
            ' On an escaping exception the response becomes Nothing, so the caller can tell a
            ' failure from a run whose DataSetXML was simply left empty.
            m_log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
            strResult = ex.Message
            response = Nothing
        Finally
            mDal = Nothing
            ds = Nothing
            excludes = Nothing
        End Try

        Return response

    End Function

    ''' <summary>
    ''' UploadRatesTP sends each Rate from the first uploaded table to
    ''' MelbeLixDAL.AddUpdateOrDeleteRate, keyed by LocationNumber instead of a lot ID. The DAL
    ''' result is not captured, so the returned list is every converted rate. It is Nothing when a
    ''' guard fails or an exception occurs before conversion.
    ''' </summary>
    Public Function UploadRatesTP(LocationNumber As String, dsXML As DataSetXML) As List(Of Rate) Implements ISyncService.UploadRatesTP
        'MelbeLix

        Dim mDal As New ZenlaFen.CVPS_DAL.MelbeLixHandler.MelbeLixDAL
        Dim lrates As New List(Of Rate)
        Dim ds As New DataSet

        Try
            m_log.Info(String.Format("Entering {0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name))

            ' As in the other Upload methods, discarding the initial list means that Nothing, not
            ' an empty list, signals that no rows were converted.
            lrates = Nothing

            If dsXML IsNot Nothing Then

                ds.ReadXmlSchema(New IO.StringReader(dsXML.XMLSchema))

                m_log.Debug(String.Format("{0} : {1}", "XML", dsXML.XML))
                ds.ReadXml(New IO.StringReader(dsXML.XML))

                If ds IsNot Nothing Then

                    If ds.Tables.Count > 0 Then

                        If ds.Tables(0).Rows.Count > 0 Then

                            ' Only ds.Tables(0) is converted; the Rate objects it yields are both
                            ' stored and returned.
                            lrates = CommonUtilities.ConnectionHelper.ConvertToList(Of Rate)(ds.Tables(0))

                            If lrates IsNot Nothing Then

                                If lrates.Count > 0 Then

                                    For Each _rt As Rate In lrates

                                        Try

                                            m_log.Info("Processing Rate!")
                                            m_log.Info(String.Format("{0} : {1}", "SyncRateID", _rt.RateSyncID))
                                            m_log.Info(String.Format("{0} : {1}", "RateID", _rt.RateID))
                                            m_log.Info(String.Format("{0} : {1}", "RateDesc", _rt.RateDesc))
                                            m_log.Info(String.Format("{0} : {1}", "LocationNumber", LocationNumber))

                                            ' RateSyncID decides the action: a value above 0, such
                                            ' as 4, is sent as Update, and 0 or less as Insert.
                                            If _rt.RateSyncID > 0 Then
                                                mDal.AddUpdateOrDeleteRate(_rt, CommonUtilities.Enums.Actions.Update, "WCF_Service", 0, Nothing, Nothing, LocationNumber)
                                                m_log.Info("After Update DAL.AddUpdateOrDeleteRate")
                                            Else
                                                mDal.AddUpdateOrDeleteRate(_rt, CommonUtilities.Enums.Actions.Insert, "WCF_Service", 0, Nothing, Nothing, LocationNumber)
                                                m_log.Info("After Insert DAL.AddUpdateOrDeleteRate")
                                            End If

                                            m_log.Info(String.Format("{0} : {1}", "RateSyncID", _rt.RateSyncID))

                                        Catch ex As Exception
                                            m_log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
                                        End Try

                                    Next

                                Else
                                    m_log.Info("lrates.Count = 0")
                                End If

                            Else
                                m_log.Info("lrates Is Nothing")
                            End If

                        Else
                            m_log.Info("ds.Tables(0).Rows.Count = 0")
                        End If

                    Else
                        m_log.Info("ds.Tables.Count = 0")
                    End If

                Else
                    m_log.Info("ds is nothing")
                End If

            Else
                m_log.Info("dsXML is nothing")
            End If

        Catch ex As Exception
            m_log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
        Finally
            mDal = Nothing
            ds = Nothing
        End Try

        Return lrates

    End Function

    ''' <summary>
    ''' UploadDriversTP converts the first table into Driver objects and stores each through
    ''' MelbeLixDAL.AddUpdateOrDeleteDriver for the given LocationNumber. Unlike UploadDrivers, it
    ''' does not check the DAL result, so no driver is removed from the returned list.
    ''' </summary>
    Public Function UploadDriversTP(LocationNumber As String, dsXML As DataSetXML) As List(Of Driver) Implements ISyncService.UploadDriversTP


        Dim mDal As New ZenlaFen.CVPS_DAL.MelbeLixHandler.MelbeLixDAL
        Dim lDrivers As New List(Of Driver)
        Dim ds As New DataSet

        Try
            m_log.Info(String.Format("Entering {0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name))

            lDrivers = Nothing

            If dsXML IsNot Nothing Then

                ds.ReadXmlSchema(New IO.StringReader(dsXML.XMLSchema))

                m_log.Debug(String.Format("{0} : {1}", "XML", dsXML.XML))
                ds.ReadXml(New IO.StringReader(dsXML.XML))

                If ds IsNot Nothing Then

                    If ds.Tables.Count > 0 Then

                        If ds.Tables(0).Rows.Count > 0 Then

                            lDrivers = CommonUtilities.ConnectionHelper.ConvertToList(Of Driver)(ds.Tables(0))

                            If lDrivers IsNot Nothing Then

                                If lDrivers.Count > 0 Then

                                    For Each _dvr As Driver In lDrivers

                                        Try

                                            m_log.Info("Processing Driver!")
                                            m_log.Info(String.Format("{0} : {1}", "DriverSyncID", _dvr.DriverSyncID))
                                            m_log.Info(String.Format("{0} : {1}", "DriverID", _dvr.DriverID))

                                            m_log.Info(String.Format("{0} : {1}", "License", _dvr.License))
                                            m_log.Info(String.Format("{0} : {1}", "FirstName", _dvr.FirstName))
                                            m_log.Info(String.Format("{0} : {1}", "LastName", _dvr.LastName))
                                            m_log.Info(String.Format("{0} : {1}", "LotID", LocationNumber))

                                            ' Here DriverSyncID, not MasterDriverID, selects the
                                            ' action: above 0 means Update, otherwise Insert.
                                            If _dvr.DriverSyncID > 0 Then
                                                mDal.AddUpdateOrDeleteDriver(_dvr, CommonUtilities.Enums.Actions.Update, "WCF_Service", 0, Nothing, Nothing, LocationNumber)
                                                m_log.Info("After Update DAL.AddUpdateOrDeleteDriver")
                                            Else
                                                mDal.AddUpdateOrDeleteDriver(_dvr, CommonUtilities.Enums.Actions.Insert, "WCF_Service", 0, Nothing, Nothing, LocationNumber)
                                                m_log.Info("After Insert DAL.AddUpdateOrDeleteDriver")
                                            End If

                                            m_log.Info(String.Format("{0} : {1}", "DriverSyncID", _dvr.DriverSyncID))

                                        Catch ex As Exception
                                            m_log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
                                        End Try

                                    Next

                                Else
                                    m_log.Info("ldrivers.Count = 0")
                                End If

                            Else
                                m_log.Info("ldrivers Is Nothing")
                            End If

                        Else
                            m_log.Info("ds.Tables(0).Rows.Count = 0")
                        End If

                    Else
                        m_log.Info("ds.Tables.Count = 0")
                    End If

                Else
                    m_log.Info("ds is nothing")
                End If

            Else
                m_log.Info("dsXML is nothing")
            End If

        Catch ex As Exception
            m_log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
        Finally
            mDal = Nothing
            ds = Nothing
        End Try

        Return lDrivers

    End Function

    ''' <summary>
    ''' UploadPostingsTP follows the same flow for Posting objects through
    ''' MelbeLixDAL.AddUpdateOrDeletePosting. The DAL result is not captured, so the returned list
    ''' is every converted posting, or Nothing when no rows were converted or an exception came
    ''' first.
    ''' </summary>
    Public Function UploadPostingsTP(LocationNumber As String, dsXML As DataSetXML) As List(Of Posting) Implements ISyncService.UploadPostingsTP


        Dim mDal As New ZenlaFen.CVPS_DAL.MelbeLixHandler.MelbeLixDAL
        Dim lpostings As New List(Of Posting)
        Dim ds As New DataSet

        Try
            m_log.Info(String.Format("Entering {0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name))

            lpostings = Nothing

            If dsXML IsNot Nothing Then

                ds.ReadXmlSchema(New IO.StringReader(dsXML.XMLSchema))

                m_log.Debug(String.Format("{0} : {1}", "XML", dsXML.XML))
                ds.ReadXml(New IO.StringReader(dsXML.XML))

                If ds IsNot Nothing Then

                    If ds.Tables.Count > 0 Then

                        If ds.Tables(0).Rows.Count > 0 Then

                            lpostings = CommonUtilities.ConnectionHelper.ConvertToList(Of Posting)(ds.Tables(0))

                            If lpostings IsNot Nothing Then

                                If lpostings.Count > 0 Then

                                    For Each _pt As Posting In lpostings

                                        Try

                                            m_log.Info("Processing Driver!")
                                            m_log.Info(String.Format("{0} : {1}", "PostingSyncID", _pt.PostingSyncID))
                                            m_log.Info(String.Format("{0} : {1}", "PostingID", _pt.PostingID))

                                            m_log.Info(String.Format("{0} : {1}", "TicketNumber", _pt.TicketNumber))
                                            m_log.Info(String.Format("{0} : {1}", "LocationNumber", LocationNumber))

                                            ' PostingSyncID above 0 selects Update, otherwise
                                            ' Insert; the posting's own PostingID does not take
                                            ' part in the choice.
                                            If _pt.PostingSyncID > 0 Then
                                                mDal.AddUpdateOrDeletePosting(_pt, CommonUtilities.Enums.Actions.Update, "WCF_Service", 0, Nothing, Nothing, LocationNumber)
                                                m_log.Info("After Update DAL.AddUpdateOrDeleteePosting")
                                            Else
                                                mDal.AddUpdateOrDeletePosting(_pt, CommonUtilities.Enums.Actions.Insert, "WCF_Service", 0, Nothing, Nothing, LocationNumber)
                                                m_log.Info("After Insert DAL.AddUpdateOrDeleteePosting")
                                            End If

                                            m_log.Info(String.Format("{0} : {1}", "DriverSyncID", _pt.PostingSyncID))

                                        Catch ex As Exception
                                            m_log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
                                        End Try

                                    Next

                                Else
                                    m_log.Info("ldrivers.Count = 0")
                                End If

                            Else
                                m_log.Info("ldrivers Is Nothing")
                            End If

                        Else
                            m_log.Info("ds.Tables(0).Rows.Count = 0")
                        End If

                    Else
                        m_log.Info("ds.Tables.Count = 0")
                    End If

                Else
                    m_log.Info("ds is nothing")
                End If

            Else
                m_log.Info("dsXML is nothing")
            End If

        Catch ex As Exception
            m_log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
        Finally
            mDal = Nothing
            ds = Nothing
        End Try

        Return lpostings

    End Function

    ''' <summary>
    ''' UploadParkingsTP stores each TicketInformation from the first table through
    ''' MelbeLixDAL.AddUpdateOrDeleteParking. Like UploadDrivers, it removes from the returned list
    ''' every ticket whose call did not return True, or that threw.
    ''' </summary>
    Public Function UploadParkingsTP(LocationNumber As String, dsXML As DataSetXML) As List(Of TicketInformation) Implements ISyncService.UploadParkingsTP


        Dim mDal As New ZenlaFen.CVPS_DAL.MelbeLixHandler.MelbeLixDAL
        Dim lparkings As New List(Of TicketInformation)
        Dim ds As New DataSet

        Try
            m_log.Info(String.Format("Entering {0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name))

            lparkings = Nothing

            If dsXML IsNot Nothing Then

                ds.ReadXmlSchema(New IO.StringReader(dsXML.XMLSchema))

                m_log.Debug(String.Format("{0} : {1}", "XML", dsXML.XML))
                ds.ReadXml(New IO.StringReader(dsXML.XML))

                If ds IsNot Nothing Then

                    If ds.Tables.Count > 0 Then

                        If ds.Tables(0).Rows.Count > 0 Then

                            lparkings = CommonUtilities.ConnectionHelper.ConvertToList(Of TicketInformation)(ds.Tables(0))

                            If lparkings IsNot Nothing Then

                                If lparkings.Count > 0 Then

                                    ' Failed tickets are gathered first and removed after the
                                    ' loop, because changing lparkings while it is being
                                    ' enumerated would throw InvalidOperationException.
                                    Dim failedParkings As New List(Of TicketInformation)

                                    For Each _pk As TicketInformation In lparkings

                                        Dim id As Boolean = False

                                        Try

                                            m_log.Info("Processing Driver!")
                                            m_log.Info(String.Format("{0} : {1}", "ParkingSyncID", _pk.ParkingSyncID))
                                            m_log.Info(String.Format("{0} : {1}", "DriverID", _pk.DriverID))

                                            m_log.Info(String.Format("{0} : {1}", "License", _pk.License))
                                            m_log.Info(String.Format("{0} : {1}", "LocationNumber", LocationNumber))

                                            If _pk.ParkingSyncID > 0 Then
                                                id = mDal.AddUpdateOrDeleteParking(_pk, CommonUtilities.Enums.Actions.Update, "WCF_Service", 0, Nothing, Nothing, LocationNumber)
                                                m_log.Info("After Update DAL.AddUpdateOrDeleteParking")
                                            Else
                                                id = mDal.AddUpdateOrDeleteParking(_pk, CommonUtilities.Enums.Actions.Insert, "WCF_Service", 0, Nothing, Nothing, LocationNumber)
                                                m_log.Info("After Insert DAL.AddUpdateOrDeleteParking")
                                            End If

                                            m_log.Info(String.Format("{0} : {1}", "ParkingSyncID", _pk.ParkingSyncID))

                                        Catch ex As Exception
                                            m_log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
                                        End Try

                                        ' id holds the DAL's Boolean and stays False when the call
                                        ' throws. For example, with four tickets where the third
                                        ' throws, the caller receives three.
                                        If Not id Then failedParkings.Add(_pk)

                                    Next

                                    ' Each failed ticket is removed by equality. The final list
                                    ' therefore contains only tickets whose
                                    ' AddUpdateOrDeleteParking call returned True.
                                    For Each _failed As TicketInformation In failedParkings
                                        lparkings.Remove(_failed)
                                    Next

                                Else
                                    m_log.Info("ldrivers.Count = 0")
                                End If

                            Else
                                m_log.Info("ldrivers Is Nothing")
                            End If

                        Else
                            m_log.Info("ds.Tables(0).Rows.Count = 0")
                        End If

                    Else
                        m_log.Info("ds.Tables.Count = 0")
                    End If

                Else
                    m_log.Info("ds is nothing")
                End If

            Else
                m_log.Info("dsXML is nothing")
            End If

        Catch ex As Exception
            m_log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
        Finally
            mDal = Nothing
            ds = Nothing
        End Try

        Return lparkings

    End Function

    ''' <summary>
    ''' UploadVehiclesTP stores each Vehicle from the first table through
    ''' MelbeLixDAL.AddUpdateOrDeleteVehicle for the given LocationNumber. It returns all converted
    ''' vehicles without checking the DAL result, or Nothing when no rows were converted or an early
    ''' exception occurred.
    ''' </summary>
    Public Function UploadVehiclesTP(LocationNumber As String, dsXML As DataSetXML) As List(Of Vehicle) Implements ISyncService.UploadVehiclesTP

        Dim mDal As New ZenlaFen.CVPS_DAL.MelbeLixHandler.MelbeLixDAL
        Dim lvehicles As New List(Of Vehicle)
        Dim ds As New DataSet

        Try
            m_log.Info(String.Format("Entering {0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name))

            lvehicles = Nothing

            If dsXML IsNot Nothing Then

                ds.ReadXmlSchema(New IO.StringReader(dsXML.XMLSchema))

                m_log.Debug(String.Format("{0} : {1}", "XML", dsXML.XML))
                ds.ReadXml(New IO.StringReader(dsXML.XML))

                If ds IsNot Nothing Then

                    If ds.Tables.Count > 0 Then

                        If ds.Tables(0).Rows.Count > 0 Then

                            lvehicles = CommonUtilities.ConnectionHelper.ConvertToList(Of Vehicle)(ds.Tables(0))

                            If lvehicles IsNot Nothing Then

                                If lvehicles.Count > 0 Then

                                    For Each _vh As Vehicle In lvehicles

                                        Try

                                            m_log.Info("Processing Vehicle!")
                                            m_log.Info(String.Format("{0} : {1}", "VehicleID", _vh.VehicleID))
                                            m_log.Info(String.Format("{0} : {1}", "VehicleSyncID", _vh.VehicleSyncID))
                                            m_log.Info(String.Format("{0} : {1}", "License", _vh.License))
                                            m_log.Info(String.Format("{0} : {1}", "FirstName", _vh.FirstName))

                                            m_log.Info(String.Format("{0} : {1}", "LastName", _vh.LastName))
                                            m_log.Info(String.Format("{0} : {1}", "LotID", LocationNumber))

                                            ' VehicleSyncID above 0 selects Update, otherwise
                                            ' Insert. Unlike UploadVehicles, this call has no
                                            ' extra Nothing argument before the location value.
                                            If _vh.VehicleSyncID > 0 Then
                                                mDal.AddUpdateOrDeleteVehicle(_vh, CommonUtilities.Enums.Actions.Update, "WCF_Service", 0, Nothing, Nothing, LocationNumber)
                                                m_log.Info("After Update DAL.AddUpdateOrDeleteVehicle")
                                            Else
                                                mDal.AddUpdateOrDeleteVehicle(_vh, CommonUtilities.Enums.Actions.Insert, "WCF_Service", 0, Nothing, Nothing, LocationNumber)
                                                m_log.Info("After Insert DAL.AddUpdateOrDeleteVehicle")
                                            End If

                                            m_log.Info(String.Format("{0} : {1}", "VehicleSyncID", _vh.VehicleSyncID))

                                        Catch ex As Exception
                                            m_log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
                                        End Try

                                    Next

                                Else
                                    m_log.Info("lvehicles.Count = 0")
                                End If

                            Else
                                m_log.Info("lvehicles Is Nothing")
                            End If

                        Else
                            m_log.Info("ds.Tables(0).Rows.Count = 0")
                        End If

                    Else
                        m_log.Info("ds.Tables.Count = 0")
                    End If

                Else
                    m_log.Info("ds is nothing")
                End If

            Else
                m_log.Info("dsXML is nothing")
            End If

        Catch ex As Exception
            m_log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
        Finally
            mDal = Nothing
            ds = Nothing
        End Try

        Return lvehicles

    End Function

    ''' <summary>
    ''' UploadGuestTypesTP converts the first table into GuestType objects and stores each through
    ''' MelbeLixDAL.AddUpdateOrDeleteGuestType. It returns the full converted list, or Nothing when
    ''' a guard fails or an exception occurs before conversion.
    ''' </summary>
    Public Function UploadGuestTypesTP(LocationNumber As String, dsXML As DataSetXML) As List(Of GuestType) Implements ISyncService.UploadGuestTypesTP


        Dim mDal As New ZenlaFen.CVPS_DAL.MelbeLixHandler.MelbeLixDAL
        Dim lGuestType As New List(Of GuestType)
        Dim ds As New DataSet

        Try
            m_log.Info(String.Format("Entering {0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name))

            lGuestType = Nothing

            If dsXML IsNot Nothing Then

                ds.ReadXmlSchema(New IO.StringReader(dsXML.XMLSchema))

                m_log.Debug(String.Format("{0} : {1}", "XML", dsXML.XML))
                ds.ReadXml(New IO.StringReader(dsXML.XML))

                If ds IsNot Nothing Then

                    If ds.Tables.Count > 0 Then

                        If ds.Tables(0).Rows.Count > 0 Then

                            lGuestType = CommonUtilities.ConnectionHelper.ConvertToList(Of GuestType)(ds.Tables(0))

                            If lGuestType IsNot Nothing Then

                                If lGuestType.Count > 0 Then

                                    For Each _vh As GuestType In lGuestType

                                        Try

                                            m_log.Info("Processing Vehicle!")
                                            m_log.Info(String.Format("{0} : {1}", "VehicleID", _vh.GuestTypeID))
                                            m_log.Info(String.Format("{0} : {1}", "VehicleSyncID", _vh.GuestTypeSyncID))

                                            m_log.Info(String.Format("{0} : {1}", "DefaultRateID", _vh.DefaultRateID))
                                            m_log.Info(String.Format("{0} : {1}", "LotID", LocationNumber))

                                            ' GuestTypeSyncID above 0 selects Update, otherwise
                                            ' Insert; the log labels around this call print
                                            ' GuestTypeID and GuestTypeSyncID under vehicle names.
                                            If _vh.GuestTypeSyncID > 0 Then
                                                mDal.AddUpdateOrDeleteGuestType(_vh, CommonUtilities.Enums.Actions.Update, "WCF_Service", 0, Nothing, Nothing, LocationNumber)
                                                m_log.Info("After Update DAL.AddUpdateOrDeleteVehicle")
                                            Else
                                                mDal.AddUpdateOrDeleteGuestType(_vh, CommonUtilities.Enums.Actions.Insert, "WCF_Service", 0, Nothing, Nothing, LocationNumber)
                                                m_log.Info("After Insert DAL.AddUpdateOrDeleteVehicle")
                                            End If

                                            m_log.Info(String.Format("{0} : {1}", "VehicleSyncID", _vh.GuestTypeSyncID))

                                        Catch ex As Exception
                                            m_log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
                                        End Try

                                    Next

                                Else
                                    m_log.Info("lGuestType.Count = 0")
                                End If

                            Else
                                m_log.Info("lGuestType Is Nothing")
                            End If

                        Else
                            m_log.Info("ds.Tables(0).Rows.Count = 0")
                        End If

                    Else
                        m_log.Info("ds.Tables.Count = 0")
                    End If

                Else
                    m_log.Info("ds is nothing")
                End If

            Else
                m_log.Info("dsXML is nothing")
            End If

        Catch ex As Exception
            m_log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
        Finally
            mDal = Nothing
            ds = Nothing
        End Try

        Return lGuestType

    End Function

    ''' <summary>
    ''' UploadRatingTP converts the first table into Rating objects and stores each through
    ''' MelbeLixDAL.AddUpdateOrDeleteRatings for the given LocationNumber. A per-item Try logs
    ''' failures and continues, and the DAL result is not used to filter the list.
    ''' </summary>
    Public Function UploadRatingTP(LocationNumber As String, dsXML As DataSetXML) As List(Of Rating) Implements ISyncService.UploadRatingTP


        Dim mDal As New ZenlaFen.CVPS_DAL.MelbeLixHandler.MelbeLixDAL
        Dim lratings As New List(Of Rating)
        Dim ds As New DataSet

        Try
            m_log.Info(String.Format("Entering {0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name))

            lratings = Nothing

            If dsXML IsNot Nothing Then

                ds.ReadXmlSchema(New IO.StringReader(dsXML.XMLSchema))

                m_log.Debug(String.Format("{0} : {1}", "XML", dsXML.XML))
                ds.ReadXml(New IO.StringReader(dsXML.XML))

                If ds IsNot Nothing Then

                    If ds.Tables.Count > 0 Then

                        If ds.Tables(0).Rows.Count > 0 Then

                            lratings = CommonUtilities.ConnectionHelper.ConvertToList(Of Rating)(ds.Tables(0))

                            If lratings IsNot Nothing Then

                                If lratings.Count > 0 Then

                                    For Each _rh As Rating In lratings

                                        Try

                                            m_log.Info("Processing Rating!")
                                            m_log.Info(String.Format("{0} : {1}", "RatingID", _rh.RatingID))
                                            m_log.Info(String.Format("{0} : {1}", "Rating", _rh.Rating))
                                            m_log.Info(String.Format("{0} : {1}", "Comments", _rh.Comments))

                                            m_log.Info(String.Format("{0} : {1}", "LocationNumber", LocationNumber))

                                            ' RatingSyncID, which is not among the values logged
                                            ' above, decides the action: above 0 means Update, and
                                            ' 0 or less means Insert.
                                            If _rh.RatingSyncID > 0 Then
                                                mDal.AddUpdateOrDeleteRatings(_rh, CommonUtilities.Enums.Actions.Update, "WCF_Service", 0, Nothing, Nothing, LocationNumber)
                                                m_log.Info("After Update DAL.AddUpdateOrDeleteRatimg")
                                            Else
                                                mDal.AddUpdateOrDeleteRatings(_rh, CommonUtilities.Enums.Actions.Insert, "WCF_Service", 0, Nothing, Nothing, LocationNumber)
                                                m_log.Info("After Insert DAL.AddUpdateOrDeleteRating")
                                            End If
                                            m_log.Info(String.Format("{0} : {1}", "RatingSyncID", _rh.RatingSyncID))

                                        Catch ex As Exception
                                            m_log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
                                        End Try

                                    Next

                                Else
                                    m_log.Info("lratings.Count = 0")
                                End If

                            Else
                                m_log.Info("lratings Is Nothing")
                            End If

                        Else
                            m_log.Info("ds.Tables(0).Rows.Count = 0")
                        End If

                    Else
                        m_log.Info("ds.Tables.Count = 0")
                    End If

                Else
                    m_log.Info("ds is nothing")
                End If

            Else
                m_log.Info("dsXML is nothing")
            End If

        Catch ex As Exception
            m_log.Error(String.Format("{0} - {1}", System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.FullName, System.Reflection.MethodBase.GetCurrentMethod().Name), ex)
        Finally
            mDal = Nothing
            ds = Nothing
        End Try

        ' The caller receives Nothing when no ratings were converted or an exception came before
        ' conversion; otherwise every converted rating, whether stored or not.
        Return lratings

    End Function

End Class
