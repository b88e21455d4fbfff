' Declares a WCF contract for handling CVPSRequest objects, either one at a time with a typed or
' untyped reply, or as a list of requests.
Imports ZenlaFen.CVPS_Objects
<ServiceModel.ServiceContract()>
Public Interface IProcessRequest

    <ServiceModel.OperationContract()>
    Function ProcessRequestReturnObject(Request As ZenlaFen.CVPS_Objects.CVPSRequest) As Object

    <ServiceModel.OperationContract()>
    Function ProcessRequest(Request As ZenlaFen.CVPS_Objects.CVPSRequest) As ZenlaFen.CVPS_Objects.CVPSResponse


    <ServiceModel.OperationContract()>
    Function ProcessRequests(Request As List(Of ZenlaFen.CVPS_Objects.CVPSRequest)) As List(Of ZenlaFen.CVPS_Objects.CVPSResponse)

End Interface
