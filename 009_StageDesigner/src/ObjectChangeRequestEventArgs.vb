Imports RunEng

''' <summary>
''' 編集対象のオブジェクトを切り替えるよう要求するイベントの引数
''' </summary>
Public Class ObjectChangeRequestEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' 切り替え先のオブジェクト
    ''' </summary>
    Public ReadOnly Property SetObject As MapObjects

    ''' <summary>
    ''' A ReadOnly auto-property can only be assigned here, so the target is fixed once the
    ''' arguments exist; Nothing is stored as given.
    ''' </summary>
    Public Sub New(ByVal setObj As MapObjects)
        SetObject = setObj
    End Sub

End Class

''' <summary>オブジェクト編集コントロールへの移動を要求するイベントのデリゲート</summary>
Public Delegate Sub ObjectChangeRequestEventHandler(ByVal sender As Object, ByVal e As ObjectChangeRequestEventArgs)
