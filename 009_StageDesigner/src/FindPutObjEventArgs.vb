' Carries a found placed object to event handlers; the constructor stores it as given in the
' public field.
Imports RunEng
Imports System.Math

''' <summary>
''' 配置オブジェクトを検索した際に発生するイベントの引数
''' </summary>
Public Class FindPutObjEventArgs

    ''' <summary>
    ''' 検出した配置オブジェクト
    ''' </summary>
    Public findPutObj As MapPutObject

    Public Sub New(ByVal setFindPutObj As MapPutObject)
        findPutObj = setFindPutObj
    End Sub

End Class
