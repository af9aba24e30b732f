''' <summary>
''' A managed list of EventCategoryBaseItem entries with no behaviour beyond ItemManageList's.
''' </summary>
Public Class EventCategoryBase
    Inherits ItemManageList(Of EventCategoryBaseItem)

    Public Sub New()




    End Sub




End Class
