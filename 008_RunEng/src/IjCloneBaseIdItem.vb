''' <summary>
''' IDで見分けられる項目の基本インターフェースです。
''' IManageListItem と ISetVal などがこれを継承し、ID を一つの実装で共有します。
''' </summary>
Public Interface IjCloneBaseIdItem
    ''' <summary>
    ''' 項目のID
    ''' </summary>
    Property ID() As Integer
End Interface
