''' <summary>
''' Base item whose overridable ID always reads 0 and discards assignments.
''' </summary>
Public Class ItemManageListItem
    '<summary>
    '描画用のID
    '</summary>
    Public Overridable Property ID() As Integer
        Get
            Return 0
        End Get
        Set(ByVal value As Integer)
        End Set
    End Property
End Class
