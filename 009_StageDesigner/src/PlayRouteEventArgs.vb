' Immutable pairing of a RouteInformation with an integer index, both captured by the constructor
' and exposed only through the Routes and Index read-only properties.
Option Strict On
Imports RunEng
Public Class PlayRouteEventArgs
    Private lRoute As RouteInformation
    Private lIndex As Integer
    Public ReadOnly Property Routes As RouteInformation
        Get
            Return lRoute
        End Get
    End Property
    Public ReadOnly Property Index As Integer
        Get
            Return lIndex
        End Get
    End Property
    Public Sub New(ByVal setRoute As RouteInformation, ByVal setIndex As Integer)
        lRoute = setRoute
        lIndex = setIndex
    End Sub
End Class
