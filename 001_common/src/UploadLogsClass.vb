Imports System.Runtime.Serialization


''' <summary>
''' Client and server must share the contract namespace "Z", or deserialization fails.
''' </summary>
<DataContract([Namespace]:="Z")>
Public Class UploadLogsClass

    <DataMember()>
    Public Property Body As Byte()
End Class
