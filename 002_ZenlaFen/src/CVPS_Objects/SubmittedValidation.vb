Imports System.Runtime.Serialization

Namespace CVPS_Objects

''' <summary>
''' An online validation waiting for a lot to pick it up (SyncService). No member of it is read yet.
''' </summary>
<DataContract()> _
Public Class SubmittedValidation
End Class

End Namespace
