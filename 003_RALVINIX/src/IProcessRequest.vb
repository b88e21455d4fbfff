Imports ZenlaFen.BRAMEVEX_Objects
<ServiceModel.ServiceContract()>
Public Interface IProcessRequest

    ''' <summary>
    ''' Declared as Object, so the serializer must already recognise the runtime type of whatever is
    ''' returned.
    ''' </summary>
    <ServiceModel.OperationContract()>
    Function ProcessRequestReturnObject(Request As ZenlaFen.BRAMEVEX_Objects.BRAMEVEXRequest) As Object

    <ServiceModel.OperationContract()>
    Function ProcessRequest(Request As ZenlaFen.BRAMEVEX_Objects.BRAMEVEXRequest) As ZenlaFen.BRAMEVEX_Objects.BRAMEVEXResponse


    ''' <summary>
    ''' Batch form that takes and returns a list.
    ''' </summary>
    <ServiceModel.OperationContract()>
    Function ProcessRequests(Request As List(Of ZenlaFen.BRAMEVEX_Objects.BRAMEVEXRequest)) As List(Of ZenlaFen.BRAMEVEX_Objects.BRAMEVEXResponse)

End Interface
