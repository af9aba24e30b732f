' Event data that carries one MapLayerList in its public SetLayer field.
Imports RunEng

Public Class DrawLayerEventArgs
    Public SetLayer As MapLayerList
End Class
