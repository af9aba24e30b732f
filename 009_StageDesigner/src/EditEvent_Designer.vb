Partial Class EditEvent
    Inherits System.Windows.Forms.UserControl

End Class
