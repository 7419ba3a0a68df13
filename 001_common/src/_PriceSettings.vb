' Serializable data contract in namespace Z carrying a printer name.
Imports System.Runtime.Serialization
<DataContract(Namespace:="Z")>
Public Class _PriceSettings
    <DataMember()>
    Public Property PrinterName As String
End Class
