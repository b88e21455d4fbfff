Namespace CVPS_Objects

    ''' <summary>
    ''' No constructor: new instances hold Nothing in every String property and 0 in DamageTypeID.
    ''' </summary>
    <Serializable>
    Public Class DamageType

        Public Property DamageTypeID As Integer
        Public Property DamageTypeDesc As String
        Public Property DamageTypeAbbreviation As String
        Public Property DamageTypeImage As String

    End Class

End Namespace
