''' <summary>
''' Holds one shared frmMain reference that any code can read or set without creating an instance.
''' </summary>
Public Class MainFormSettings

#Region "メンバー"

    Public Shared MainEditForm As frmMain
#End Region

End Class
