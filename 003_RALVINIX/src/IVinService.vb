''' <summary>
''' WCF contract with one operation: VIN, client and IP in, string out.
''' </summary>
<ServiceModel.ServiceContract()>
Public Interface IVinService

    <ServiceModel.OperationContract()>
    Function RetrieveVINData(ByVal VIN As String, ByVal Client As String, ByVal IP As String) As String

End Interface
