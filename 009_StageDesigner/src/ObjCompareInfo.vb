' Keeps one record per map object, holding its ID, its string tag and two SHA-256 hashes of its
' save string: one taken before conversion and one taken after. Together these let a later save
' tell whether an object is unchanged. Records get their values through
' ObjCompareInfoItem.SetInputObj and SetConvertedObj, are collected with ChkandAdd, and are saved
' as one comma-separated line per record followed by an end marker. Compare finds a record by the
' converted object's ID and tag, then checks the input object's hash against it. CheckDelItems
' removes records that the current object list no longer confirms.
Imports RunEng

''' <summary>
''' オブジェクトのセーブデータ圧縮処理を行うためのクラスです
''' このクラスは、オブジェクトごとのキャッシュを行いデータ容量の圧縮を実現します
''' </summary>
Public Class ObjCompareInfo
    Private lItems As ItemManageList(Of ObjCompareInfoItem) '操作するアイテムリスト

    ''' <summary>
    ''' Written after the last record; InputLoadStr stops reading at this line, so any text after it
    ''' is ignored.
    ''' </summary>
    Private Const CMD_END As String = "[eof_objcomp]"       '終了記号

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New()
        lItems = New ItemManageList(Of ObjCompareInfoItem)()
    End Sub

    ''' <summary>
    ''' アイテムリストを設定、また取得します
    ''' </summary>
    Public Property Items() As ItemManageList(Of ObjCompareInfoItem)
        Get
            Return lItems
        End Get
        Set(ByVal value As ItemManageList(Of ObjCompareInfoItem))
            lItems = value
        End Set
    End Property

    ''' <summary>
    ''' データをセーブするため、文字列で出力する。
    ''' </summary>
    Public Function OutputSaveStr() As String
        Dim returnBuilder As New System.Text.StringBuilder()

        ' Each record becomes one line in the form ID,tag,input hash,converted hash, with the
        ' hashes as 64 hex characters each.
        For i As Integer = 0 To lItems.Count - 1
            returnBuilder.AppendLine(lItems.Item(i).OutputSaveStr())
        Next

        '終了記号を書き込む
        returnBuilder.AppendLine(CMD_END)

        Return returnBuilder.ToString()
    End Function

    ''' <summary>
    ''' セーブデータ文字列を読み込んで、プロパティにセットする
    ''' </summary>
    Public Sub InputLoadStr(ByVal setStr As String)
        ' Records are appended to the existing list, which is not cleared first, so loading the
        ' same text twice gives every record twice.
        Dim io As New IO.StringReader(setStr)

        'まず改行で分割し、一行ごとに処理。
        Do
            Dim lineStr As String = io.ReadLine()

            ' Reading ends either at the end of the text or at the end-marker line, whichever
            ' comes first.
            If lineStr Is Nothing Then Exit Do

            If lineStr = CMD_END Then Exit Do

            Dim newInfoItem As New ObjCompareInfoItem()
            newInfoItem.InputLoadStr(lineStr)

            Me.lItems.Add(newInfoItem)
        Loop
    End Sub

    ''' <summary>
    ''' ファイルから読み込み
    ''' </summary>
    Public Sub Load(ByVal FileName As String)
        ' A missing file leaves the list as it is and raises no error.
        If IO.File.Exists(FileName) Then
            Dim Reader As New IO.StreamReader(FileName)
            Try
                Dim readStr As String = Reader.ReadToEnd()

                Call InputLoadStr(readStr)
            Finally
                ' The reader is closed even if parsing a line throws.
                Reader.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' ファイルとして書き込み
    ''' </summary>
    Public Sub Save(ByVal FileName As String)
        ' Opening a StreamWriter by file name replaces any existing contents of the file.
        Dim Writer As New IO.StreamWriter(FileName)
        Writer.Write(OutputSaveStr())

        Writer.Close()
    End Sub

    ''' <summary>
    ''' 保存済みオブジェクトについての情報
    ''' </summary>
    ''' <param name="objID">検索するオブジェクトID</param>
    ''' <param name="objStrTag">検索するオブジェクトの文字列タグ</param>
    Public Function FindInfo(ByVal objID As Integer, ByVal objStrTag As String) As ObjCompareInfoItem
        Dim returnItem As ObjCompareInfoItem = Nothing

        ' A record is returned only when both the ID and the tag match; an ID hit with a different
        ' tag returns Nothing, just like no hit.
        returnItem = lItems.SearchIDItem(objID)

        If Not returnItem Is Nothing Then
            If returnItem.ObjectStrTag <> objStrTag Then returnItem = Nothing   '文字列タグが一致しない場合は不一致
        End If

        Return returnItem
    End Function

    ''' <summary>
    ''' アイテムの存在を確認し、追加されていなければ追加
    ''' </summary>
    Public Sub ChkandAdd(ByVal setItem As ObjCompareInfoItem)
        Dim addThis As Boolean = True

        ' Duplicates are judged with the custom = operator over all four fields, so a record with
        ' the same ID but a different hash is still added.
        For Each item As ObjCompareInfoItem In lItems
            If item = setItem Then addThis = False : Exit For
        Next

        If addThis Then lItems.Add(setItem)
    End Sub

    ''' <summary>
    ''' Input=変換前　ref=変換後　のオブジェクトを比較し、同じならTrue,異なるならFalseを返す。
    ''' </summary>
    Public Function Compare(ByVal InputObj As MapObjects, ByVal refObj As MapObjects) As String
        ' The Boolean is returned as a string, so callers get "True" or "False". It is False when
        ' no record has this ID, when the tag differs, or when the hash differs.
        Dim ans As Boolean = False

        ' The lookup uses the converted object's ID and tag, while the hash compared is that of
        ' InputObj, checked against the InputHash stored by SetInputObj.
        Dim lCompItem As ObjCompareInfoItem = lItems.SearchIDItem(refObj.ID)
        Dim convertObjHash As String        '変換後のオブジェクトのハッシュリスト

        '存在するアイテムと比較する。
        If Not lCompItem Is Nothing Then            'ID検索でひっかかった
            If lCompItem.ObjectStrTag = refObj.StringTag Then       '文字列タグも同じ

                'データ文字列取得＋ハッシュ作成
                convertObjHash = ObjCompareInfoItem.MakeHash(InputObj.OutputSaveStr(True, True))

                If lCompItem.InputHash = convertObjHash Then ans = True
            End If
        End If

        Return CStr(ans)
    End Function

    ''' <summary>
    ''' 現在のオブジェクトリストと比較し、消すべきデータが無いかチェックする。
    ''' </summary>
    Public Sub CheckDelItems(ByVal objList As ObjectList)
        If lItems.Count = 0 Then Exit Sub

        Dim delList As New List(Of ObjCompareInfoItem)
        Dim compItem As ObjCompareInfoItem '比較対象のアイテム

        ' Every record starts out marked for deletion. A record is kept only if some object in
        ' objList has the same ID and tag and a save string whose hash equals the stored converted
        ' hash.
        For Each item As ObjCompareInfoItem In lItems
            delList.Add(item)       '一旦削除リストに入れとく
        Next

        For Each obj As MapObjects In objList
            compItem = lItems.SearchIDItem(obj.ID)

            If Not compItem Is Nothing Then         'IDの検索後、一致があった時の処理
                If compItem.ObjectStrTag = obj.StringTag Then
                    Dim objStr As String = obj.OutputSaveStr(True, True)
                    Dim str As String
                    str = ObjCompareInfoItem.MakeHash(objStr)

                    If compItem.ConvertedHash = str Then
                        delList.Remove(compItem)                            '削除リストから消す（オブジェクトリストに残っている変換後データと同じなら消さない）
                    End If
                End If
            End If
        Next

        '残った削除リストを削除
        For i As Integer = 0 To delList.Count - 1
            ' Removal happens after both loops, so lItems is never changed while it is being
            ' enumerated.
            lItems.Remove(delList(i))
        Next
    End Sub
End Class

''' <summary>
''' オブジェクトセーブデータの圧縮用情報、オブジェクト１つについての情報を持つ
''' </summary>
Public Class ObjCompareInfoItem
    Implements RunEng.IManageListItem

    ''' <summary>
    ''' Filled from the converted object by SetConvertedObj, or from a save line by InputLoadStr.
    ''' </summary>
    Private objID As Integer                                '管理するオブジェクトID
    Private objStrTag As String                             '管理するオブジェクトの文字列タグ

    Private lInputHash As String                            '変換前に保存したデータのハッシュ
    Private lConvertHash As String                          '変換後（セーブデータ書き込み後）ハッシュ

    Private Const STR_SPLIT As String = ","                 '文字列分割記号

    ''' <summary>
    ''' ２つの要素は同一であるか調べる。
    ''' </summary>
    ''' <param name="param1">比較１</param>
    ''' <param name="param2">比較２</param>
    ''' <returns>一致ならTrue 不一致ならFalse</returns>
    Public Shared Operator =(ByVal param1 As ObjCompareInfoItem, ByVal param2 As ObjCompareInfoItem) As Boolean
        ' True only when all four fields are equal; And, unlike AndAlso, evaluates every
        ' comparison.
        If param1.objID = param2.objID And _
            param1.objStrTag = param2.objStrTag And _
            param1.lInputHash = param2.lInputHash And _
            param1.lConvertHash = param2.lConvertHash Then
            Return True
        End If

        Return False
    End Operator

    ''' <summary>
    ''' ２つの要素は異なるかを調べる。
    ''' </summary>
    ''' <param name="param1">比較１</param>
    ''' <param name="param2">比較２</param>
    ''' <returns>不一致ならTrue　一致ならFalse</returns>
    Public Shared Operator <>(ByVal param1 As ObjCompareInfoItem, ByVal param2 As ObjCompareInfoItem) As Boolean
        ' Defined as the negation of =, so the two operators cannot disagree.
        If param1 = param2 Then
            Return False
        End If

        Return True
    End Operator

    ''' <summary>
    ''' セーブデータ用文字列を作成する。
    ''' </summary>
    Public Function OutputSaveStr() As String
        Dim returnBuilder As New System.Text.StringBuilder()

        ' The field order here must match the indices read back in InputLoadStr.
        returnBuilder.Append(objID)
        returnBuilder.Append(STR_SPLIT)
        returnBuilder.Append(objStrTag)
        returnBuilder.Append(STR_SPLIT)
        returnBuilder.Append(lInputHash)
        returnBuilder.Append(STR_SPLIT)
        returnBuilder.Append(lConvertHash)

        Return returnBuilder.ToString()
    End Function

    ''' <summary>
    ''' セーブデータの一行を読み込み、プロパティにセットする。
    ''' </summary>
    Public Sub InputLoadStr(ByVal inputStr As String)
        Dim dataStrList() As String
        Dim elementCount As Integer

        ' Splits the line into four elements; element 0 is converted implicitly from text to
        ' Integer when it is assigned to objID.
        dataStrList = RunEng.LoadCommaCmd.InputLoadStr(inputStr, 4, elementCount)

        objID = dataStrList(0)      'オブジェクトID
        objStrTag = dataStrList(1)  'オブジェクトの文字列タグ
        lInputHash = dataStrList(2) '変換前ハッシュ
        lConvertHash = dataStrList(3)   '変換後ハッシュ
    End Sub

    ''' <summary>
    ''' 入力オブジェクトを設定し、そのハッシュを登録する。
    ''' </summary>
    Public Sub SetInputObj(ByVal setObj As RunEng.MapObjects)
        ' Sets only the input hash. ID and tag come from SetConvertedObj, so a record needs both
        ' calls to be complete.
        lInputHash = MakeHash(setObj.OutputSaveStr(True, True))
    End Sub

    ''' <summary>
    ''' 変換後のオブジェクトを設定し、そのハッシュを登録する。
    ''' </summary>
    Public Sub SetConvertedObj(ByVal setObj As RunEng.MapObjects)
        ' Uses the same OutputSaveStr(True, True) arguments as Compare and CheckDelItems, so that
        ' hashes taken at different times can be compared.
        lConvertHash = MakeHash(setObj.OutputSaveStr(True, True))
        objID = setObj.ID
        objStrTag = setObj.StringTag
    End Sub

    ''' <summary>
    ''' 或るデータを参照して、そのハッシュを作成する
    ''' </summary>
    Public Shared Function MakeHash(ByVal setStr As String) As String
        Dim hashStr As String = ""

        '文字列をByte型配列に変換
        Dim bs As Byte() = System.Text.Encoding.UTF8.GetBytes(setStr)

        'SHA256CryptoServiceProviderオブジェクトを作成する
        Dim sha256 As System.Security.Cryptography.SHA256 = New System.Security.Cryptography.SHA256CryptoServiceProvider()

        'ハッシュ値を計算する
        Dim result As Byte() = sha256.ComputeHash(bs)

        'バイト型配列を16進数文字列に変換
        Dim sb As New System.Text.StringBuilder()
        For i As Integer = 0 To result.Length - 1
            ' Each byte becomes two uppercase hex digits (for example 10 becomes "0A"), so the
            ' 32-byte digest yields a 64-character string.
            sb.AppendFormat("{0:X2}", result(i))
        Next

        hashStr = sb.ToString()

        Return hashStr
    End Function

    ''' <summary>
    ''' 変換後のデータハッシュ
    ''' </summary>
    Public Property ConvertedHash() As String
        Get
            Return lConvertHash
        End Get
        Set(ByVal value As String)
            lConvertHash = value
        End Set
    End Property

    ''' <summary>
    ''' 変換前のデータハッシュ
    ''' </summary>
    Public Property InputHash() As String
        Get
            Return lInputHash
        End Get
        Set(ByVal value As String)
            lInputHash = value
        End Set
    End Property

    ''' <summary>
    ''' オブジェクト識別用文字列タグ
    ''' </summary>
    Public Property ObjectStrTag() As String
        Get
            Return objStrTag
        End Get
        Set(ByVal value As String)
            objStrTag = value
        End Set
    End Property

    ''' <summary>
    ''' inherits IManageListItem
    ''' </summary>
    Public Property ID() As Integer Implements RunEng.IManageListItem.ID
        Get
            ' Exposes objID as the ID required by IManageListItem.
            Return objID
        End Get
        Set(ByVal value As Integer)
            objID = value
        End Set
    End Property
End Class
