Imports System.Runtime.Serialization

''' <summary>
''' Element names come from property names, so renaming a member breaks exchange with the other
''' side.
''' </summary>
<DataContract([Namespace]:="Z")>
Public Class InstallUninstallClass
    <DataMember()>
    Public Property UserName As String
    <DataMember()>
    Public Property DisplayName As String
    <DataMember()>
    Public Property Publisher As String
    <DataMember()>
    Public Property IsInstall As Boolean
    <DataMember()>
    Public Property DisplayVersion As String
    <DataMember()>
    Public Property UninstallString As String
    <DataMember()>
    Public Property [DateTime] As DateTime
End Class
