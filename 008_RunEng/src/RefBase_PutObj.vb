''' <summary>
''' データアイテムから配置オブジェクトを追跡するための参照です。
''' 保存されるのはオブジェクトIDと追跡タグだけで、配置オブジェクト自体は ReferenceTrace.SetTrace が結び付けます。
''' </summary>
<Serializable()> _
Public Class RefBase_PutObj
    ''' <summary>
    ''' The live reference is not serialised. After serialisation or a bClone copy it is Nothing,
    ''' while the ID and tag survive for re-linking.
    ''' </summary>
    <NonSerialized()> _
    Private lReferencePutObj As MapPutObject
    Private lReferenceTag As String = ""
    Private lReferenceObjectID As Integer

    ''' <summary>
    ''' 追跡している配置オブジェクト
    ''' </summary>
    Public Property ReferencePutObj() As MapPutObject
        Get
            Return lReferencePutObj
        End Get
        Set(ByVal value As MapPutObject)
            lReferencePutObj = value
        End Set
    End Property

    ''' <summary>
    ''' 配置オブジェクトの追跡タグ(MapPutObject.TraceTag)
    ''' </summary>
    Public Property ReferenceTag() As String
        Get
            Return lReferenceTag
        End Get
        Set(ByVal value As String)
            lReferenceTag = value
        End Set
    End Property

    ''' <summary>
    ''' 配置オブジェクトのオブジェクトID(MapPutObject.ObjectID)
    ''' </summary>
    Public Property ReferenceObjectID() As Integer
        Get
            Return lReferenceObjectID
        End Get
        Set(ByVal value As Integer)
            lReferenceObjectID = value
        End Set
    End Property

    ''' <summary>
    ''' "オブジェクトID,タグ" の一行を読み込みます
    ''' </summary>
    Public Sub InputLoadStr(ByVal setStr As String)
        Dim cnt As Integer
        ' Asks for at least two comma-separated words. The tag is replaced only when cnt shows a
        ' second word, so "12" sets the ID to 12 and keeps the previous tag, while "12,boss" sets
        ' both.
        Dim words() As String = LoadCommaCmd.InputLoadStr(setStr, 2, cnt)
        lReferenceObjectID = CInt(words(0))
        If cnt >= 2 Then lReferenceTag = words(1)
    End Sub

    Public Function OutputSaveStr() As String
        ' Writes the ID and the tag in the order InputLoadStr reads them; ID 12 with an empty tag
        ' gives "12,".
        Return CStr(lReferenceObjectID) & "," & lReferenceTag
    End Function
End Class
