''' <summary>
''' Wraps one map, set by the constructor and returned unchanged by SelectedMap.
''' </summary>
Public Class SelectMapEventArgs
    Private selMap As RunEng.Maps

    Public ReadOnly Property SelectedMap() As RunEng.Maps
        Get
            Return selMap
        End Get
    End Property

    Public Sub New(ByVal setMap As RunEng.Maps)
        selMap = setMap
    End Sub
End Class
