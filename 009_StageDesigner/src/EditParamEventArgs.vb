''' <summary>
''' Event data that carries a RunEng.EventParameter, one of its EditEventItem values and an integer
''' index. All three are set once by the constructor and exposed only through read-only properties.
''' Note that the constructor takes the parameter before the item, which is the reverse of the
''' property order.
''' </summary>
Public Class EditParamEventArgs
    Inherits System.EventArgs

    Private lEditParamItem As RunEng.EventParameter.EditEventItem
    Private lEditParam As RunEng.EventParameter
    Private lEditIndex As Integer

    Public ReadOnly Property EditParamItem As RunEng.EventParameter.EditEventItem
        Get
            Return lEditParamItem
        End Get
    End Property

    Public ReadOnly Property EditParameter As RunEng.EventParameter
        Get
            Return lEditParam
        End Get
    End Property

    Public ReadOnly Property EditIndex As Integer
        Get
            Return lEditIndex
        End Get
    End Property

    Public Sub New(Param As RunEng.EventParameter, ParamItem As RunEng.EventParameter.EditEventItem, setIndex As Integer)
        lEditParamItem = ParamItem
        lEditParam = Param
        lEditIndex = setIndex
    End Sub
End Class
