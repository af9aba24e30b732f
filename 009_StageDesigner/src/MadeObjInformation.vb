Imports RunEng

''' <summary>
''' オブジェクト取り込み時に、新しく作成したオブジェクトと取り込み前のID・文字列タグを対応付ける情報
''' </summary>
Public Class MadeObjInformation
    ''' <summary>取り込みで作成したオブジェクト</summary>
    Public Obj As MapObjects
    ''' <summary>取り込み前のオブジェクトID</summary>
    Public oldID As Integer
    ''' <summary>取り込み前の文字列タグ</summary>
    Public oldStrTag As String
    ''' <summary>取り込み前のセーブデータのハッシュ</summary>
    Public oldSaveStrHash As String
    ''' <summary>このオブジェクトで画像の設定に失敗した</summary>
    Public PictureSettingFailed As Boolean = False

    ''' <summary>
    ''' 現在の Obj のセーブデータからハッシュを作り、取り込み前のハッシュとして保存する
    ''' （ObjCompareInfo.Compare が同じ方法で比較する）
    ''' </summary>
    Public Sub MakeOldStrHash()
        oldSaveStrHash = ObjCompareInfoItem.MakeHash(Obj.OutputSaveStr(True, True))
    End Sub
End Class
