''' <summary>
''' Find/GoToフォームが保持するリストの要素のクラスです
''' </summary>
''' <remarks></remarks>
Public Class FindPictureListItem
    ''' <summary>
    ''' Both values are set only by the constructor and have no setters, so an item is fixed once
    ''' created. Either value may be Nothing.
    ''' </summary>
    Private lText As String
    Private lTag As Object
    ''' <summary>
    ''' アイテムに持たせるタグ、
    ''' 保持する資料が、ピクチャリソースやマップオブジェクトであることが通常です
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Tag() As Object
        Get
            Return Me.lTag
        End Get
    End Property

    ''' <summary>
    ''' リストアイテムの表示テキスト
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Text() As String
        Get
            Return Me.lText
        End Get
    End Property

    ''' <summary>
    ''' アイテムの作成にはテキストとタグが必要です
    ''' <param name="setText">表示するテキスト</param>
    ''' <param name="setTag">持たせるタグ</param>
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal setText As String, ByVal setTag As Object)
        Me.lText = setText
        Me.lTag = setTag
    End Sub
End Class
