Imports RunEng

''' <summary>
''' 列挙項目の取り込み時に、取り込み前のIDと登録した列挙項目を対応付ける情報
''' </summary>
Public Class MadeEnumItemInformation
    ''' <summary>登録した（または一致した既存の）列挙項目</summary>
    Public Item As EnumListItem
    ''' <summary>取り込み前の列挙項目ID</summary>
    Public oldID As Integer
    ''' <summary>参照の置き換えに採用済み</summary>
    Public IsAccept As Boolean = False
End Class
