' Serializable language record with ID, name and abbreviation.
Namespace CVPS_Objects

<Serializable()> _
Public Class Language
    Public Property LanguageID As Integer
    Public Property LanguageName As String
    Public Property LanguageAbbreviation As String
End Class
End Namespace
