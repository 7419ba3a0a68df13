Imports System.Runtime.Serialization
''' <summary>
''' The contract namespace "Z" is part of the serialized names, so both ends must use the same
''' value.
''' </summary>
<DataContract(Namespace:="Z")>
Public Class _ScreenViewer2Settings

    Private _DateFrom As Date
    <DataMember()>
    Public Property DateFrom() As Date
        Get
            Return _DateFrom
        End Get
        Set(ByVal value As Date)
            _DateFrom = value
        End Set
    End Property

    Private _DateTo As Date
    <DataMember()>
    Public Property DateTo() As Date
        Get
            Return _DateTo
        End Get
        Set(ByVal value As Date)
            _DateTo = value
        End Set
    End Property

    ''' <summary>
    ''' Starts as an empty list, but the deserializer skips field initializers, so a payload without
    ''' this member leaves it Nothing.
    ''' </summary>
    Private _Screens As New List(Of ListViewScreenshots)
    <DataMember()>
    Public Property Screens() As List(Of ListViewScreenshots)
        Get
            Return _Screens
        End Get
        Set(ByVal value As List(Of ListViewScreenshots))
            _Screens = value
        End Set
    End Property

    Private _Productivity As New List(Of ListviewProductivity)
    <DataMember()>
    Public Property Productivity() As List(Of ListviewProductivity)
        Get
            Return Me._Productivity
        End Get
        Set(ByVal value As List(Of ListviewProductivity))
            Me._Productivity = value
        End Set
    End Property
End Class
