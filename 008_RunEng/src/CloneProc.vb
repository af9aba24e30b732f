Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>
''' シリアル化を使った深いコピーの共通処理です。
''' </summary>
Friend Module CloneProc
    ''' <summary>
    ''' オブジェクトをバイナリシリアル化して読み戻し、元と何も共有しない複製を返します。
    ''' 対象とその参照先は全て Serializable である必要があります。NonSerialized のフィールドは既定値になります。
    ''' </summary>
    ''' <param name="setObj">複製するオブジェクト</param>
    ''' <returns>複製したオブジェクト。setObj が Nothing の時は Nothing</returns>
    Friend Function bClone(ByVal setObj As Object) As Object
        If setObj Is Nothing Then Return Nothing
        Using ms As New MemoryStream()
            Dim bf As New BinaryFormatter()
            bf.Serialize(ms, setObj)
            ms.Position = 0
            Return bf.Deserialize(ms)
        End Using
    End Function
End Module
