''' <summary>
''' ItemManageList で管理される項目です。リストは項目の ID だけを使って探索と採番を行います。
''' </summary>
Public Interface IManageListItem
    Inherits IjCloneBaseIdItem
End Interface
