''' <summary>
''' 全てのリストの基本となる、項目数を持つ汎用コレクションです。
''' List(Of T) の機能をそのまま使い、シリアル化と深いコピーに対応します。
''' </summary>
<Serializable()> _
Public Class CounterList(Of T)
    Inherits List(Of T)

    ''' <summary>
    ''' 項目を末尾に追加します。
    ''' ItemManageList などの派生クラスは型付きの Add を重ねて宣言するため、ここでは Object で受けます。
    ''' こうすると派生クラスの Add が常により適した候補になり、呼び出しが曖昧になりません。
    ''' </summary>
    ''' <param name="setItem">追加する項目。T に変換して格納します</param>
    Public Shadows Sub Add(ByVal setItem As Object)
        MyBase.Add(CType(setItem, T))
    End Sub

End Class
