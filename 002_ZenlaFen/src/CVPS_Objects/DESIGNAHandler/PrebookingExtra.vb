Namespace CVPS_Objects.DESIGNAHandler

    ''' <summary>
    ''' One prebooked extra of a car-park prebooking, with its items.
    ''' </summary>
    <Serializable()>
    Public Class PrebookingExtra
        Public Property Extra_Code As String
        Public Property Extra_Name As String
        Public Property ExtraItems As PrebookingExtraItem()
        Public Property GL_Code As String
        Public Property Revenue_Code As String
    End Class

End Namespace
