' Keeps, per event block, a record of ID, string tag and two SHA-256 hashes of the block's
' serialized text, and uses it to tell whether a block is unchanged. EventBlockCompareInfo owns a
' list of EventBlockCompareInfoItem records, writes them one per line followed by a closing
' marker, and reads them back line by line. Hashes come from EventBlockCompareInfoItem.MakeHash
' applied to EventStartListItem.OutputSaveStr(True), so a stored hash and a fresh one match only
' when that text is identical. Compare checks an event against the input hash, while CheckDelItems
' prunes records whose converted hash no longer matches a live event.
Option Explicit On
Option Strict On

Imports RunEng

Public Class EventBlockCompareInfo
    ''' <summary>
    ''' Records are looked up by ID through SearchIDItem, using each record's ID property.
    ''' </summary>
    Private lItems As ItemManageList(Of EventBlockCompareInfoItem)

    ''' <summary>
    ''' Marker line that ends the record block; reading stops there, so any text after it is
    ''' ignored.
    ''' </summary>
    Private Const CMD_END As String = "[eof_eventcomp]"


    Public Sub New()
        lItems = New ItemManageList(Of EventBlockCompareInfoItem)
    End Sub

    ''' <summary>
    ''' 要素一覧
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Items() As ItemManageList(Of EventBlockCompareInfoItem)
        Get
            Return lItems
        End Get
        Set(ByVal value As ItemManageList(Of EventBlockCompareInfoItem))
            lItems = value
        End Set
    End Property

    ''' <summary>
    ''' テキスト出力する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function OutputSaveStr() As String
        Dim tmpStr As Text.StringBuilder

        tmpStr = New Text.StringBuilder

        '要素
        For i As Integer = 0 To lItems.Count - 1
            ' Each record becomes one comma-separated line of ID, tag, input hash and converted
            ' hash.
            tmpStr.AppendLine(lItems.Item(i).OutputSaveStr)
        Next

        'Endタグ
        tmpStr.AppendLine(CMD_END)

        Return tmpStr.ToString
    End Function

    ''' <summary>
    ''' テキストとして読み込む
    ''' </summary>
    ''' <param name="setStr"></param>
    ''' <remarks></remarks>
    Public Sub InputLoadStr(ByVal setStr As String)
        Dim strReader As IO.StringReader
        Dim lineStr As String

        ' Records are appended to whatever the list already holds, so calling this twice without
        ' clearing keeps both sets.
        strReader = New IO.StringReader(setStr)
        Do While True
            Dim tmpInfo As EventBlockCompareInfoItem

            lineStr = strReader.ReadLine
            ' Input without the end marker is read to its last line; an empty string yields no
            ' records.
            If lineStr Is Nothing OrElse lineStr = CMD_END Then
                Exit Do
            End If

            tmpInfo = New EventBlockCompareInfoItem
            tmpInfo.InputLoadStr(lineStr)
            lItems.Add(tmpInfo)
        Loop

    End Sub


    ''' <summary>
    ''' 読み込む
    ''' </summary>
    ''' <param name="FileName"></param>
    ''' <remarks></remarks>
    Public Sub Load(ByVal FileName As String)
        Dim tmpSR As IO.StreamReader
        Dim tmpStr As String

        ' A missing file leaves the list unchanged rather than raising an error.
        If IO.File.Exists(FileName) = True Then
            tmpSR = New IO.StreamReader(FileName)
            Try
                tmpStr = tmpSR.ReadToEnd
                InputLoadStr(tmpStr)
            Finally
                ' Close runs in Finally so the file is released even if parsing a line throws.
                tmpSR.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' 保存
    ''' </summary>
    ''' <param name="FileName"></param>
    ''' <remarks></remarks>
    Public Sub Save(ByVal FileName As String)
        Dim tmpSW As IO.StreamWriter

        tmpSW = New IO.StreamWriter(FileName)
        tmpSW.Write(OutputSaveStr)
        tmpSW.Close()
    End Sub

    ''' <summary>
    ''' 情報を探す
    ''' </summary>
    ''' <param name="ID"></param>
    ''' <param name="StrTag"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FindInfo(ByVal ID As Integer, ByVal StrTag As String) As EventBlockCompareInfoItem
        Dim tmpItem As EventBlockCompareInfoItem

        tmpItem = Nothing
        ' Lookup is by ID first; a record whose tag differs from StrTag is treated as absent, so
        ' the result is Nothing unless both ID and tag match.
        tmpItem = lItems.SearchIDItem(ID)

        If tmpItem IsNot Nothing Then
            If tmpItem.StringTag <> StrTag Then
                tmpItem = Nothing
            End If
        End If

        Return tmpItem
    End Function

    ''' <summary>
    ''' 比較する
    ''' </summary>
    ''' <remarks></remarks>
    Public Function Compare(ByVal InputEvent As EventStartList.EventStartListItem, _
                            ByVal refEvent As EventStartList.EventStartListItem) As String
        ' The result is the text form of this Boolean, "True" or "False", not a Boolean value.
        Dim HasData As Boolean = False
        Dim myInfo As EventBlockCompareInfoItem

        ' The record is found through refEvent's ID and tag, but the hash compared is
        ' InputEvent's; a missing record or a tag mismatch gives "False".
        myInfo = lItems.SearchIDItem(refEvent.ID)
        If myInfo IsNot Nothing Then
            If myInfo.StringTag = refEvent.StringTag Then
                Dim convStr As String
                Dim convHash As String

                ' The incoming event is hashed exactly as SetInputEvent hashed it when the record
                ' was made, so equal hashes mean its serialized text has not changed since then.
                convStr = InputEvent.OutputSaveStr(True)
                convHash = EventBlockCompareInfoItem.MakeHash(convStr)

                If myInfo.InputHash = convHash Then
                    HasData = True
                End If
            End If
        End If


        Return CStr(HasData)
    End Function

    ''' <summary>
    ''' 消えたデータを検索する
    ''' </summary>
    ''' <param name="eventList"></param>
    ''' <remarks></remarks>
    Public Sub CheckDelItems(ByVal eventList As EventStartList)
        Dim delArr As List(Of EventBlockCompareInfoItem)

        ' With no records there is nothing to prune.
        If lItems.Count = 0 Then
            Exit Sub
        End If


        '消すリストを作る
        delArr = New List(Of EventBlockCompareInfoItem)
        ' Every record starts as a deletion candidate; records that still match a live event are
        ' taken out of this list below.
        For Each myItem As EventBlockCompareInfoItem In lItems
            delArr.Add(myItem)
        Next

        'まだ残っているデータは消さない
        For Each evtItem As EventStartList.EventStartListItem In eventList
            Dim evtCmp As EventBlockCompareInfoItem
            Dim convStr As String
            Dim convHash As String

            ' A record survives only when an event with its ID and tag exists and that event still
            ' hashes to the stored converted hash, so an edited event loses its record just as a
            ' deleted one does.
            evtCmp = lItems.SearchIDItem(evtItem.ID)
            If evtCmp IsNot Nothing Then
                If evtCmp.StringTag = evtItem.StringTag Then
                    convStr = evtItem.OutputSaveStr(True)
                    convHash = EventBlockCompareInfoItem.MakeHash(convStr)

                    If evtCmp.ConvertedHash = convHash Then
                        '上書き保存ＯＫ
                        delArr.Remove(evtCmp)
                    End If
                End If
            End If
        Next

        ' Removal runs in a separate pass after all events are checked, so lItems is never
        ' modified during a For Each over it.
        For i As Integer = 0 To delArr.Count - 1
            lItems.Remove(delArr(i))
        Next
    End Sub

End Class

Public Class EventBlockCompareInfoItem
    Implements IManageListItem

    Private lID As Integer
    Private lStrTag As String
    Private lInputHash As String
    Private lConvertHash As String

    Private Const STR_SPLIT As String = ","


    Public Function OutputSaveStr() As String
        Dim tmpStr As Text.StringBuilder

        tmpStr = New Text.StringBuilder
        tmpStr.Append(lID)
        tmpStr.Append(STR_SPLIT)
        tmpStr.Append(lStrTag)
        tmpStr.Append(STR_SPLIT)
        tmpStr.Append(lInputHash)
        tmpStr.Append(STR_SPLIT)
        tmpStr.Append(lConvertHash)

        Return tmpStr.ToString
    End Function

    Public Sub InputLoadStr(ByVal inputStr As String)
        Dim paramArr() As String
        Dim nextIdx As Integer

        ' LoadCommaCmd splits the line into four fields; CInt throws if the first field is not an
        ' integer.
        paramArr = LoadCommaCmd.InputLoadStr(inputStr, 4, nextIdx)
        lID = CInt(paramArr(0))
        lStrTag = paramArr(1)
        lInputHash = paramArr(2)
        lConvertHash = paramArr(3)
    End Sub

    Public Sub SetInputEvent(ByVal setEvent As EventStartList.EventStartListItem)
        ' Only the input hash is set here; ID and tag come from SetConvertedEvent, so both calls
        ' are needed for a complete record.
        lInputHash = MakeHash(setEvent.OutputSaveStr(True))
    End Sub

    Public Sub SetConvertedEvent(ByVal setEvent As EventStartList.EventStartListItem)
        lConvertHash = MakeHash(setEvent.OutputSaveStr(True))
        lID = setEvent.ID
        lStrTag = setEvent.StringTag
    End Sub

    ''' <summary>
    ''' Returns SHA-256 of the UTF-8 bytes of setStr as 64 uppercase hex characters, two per byte
    ''' through the X2 format; for example a byte of 10 becomes "0A". Hex output contains no comma,
    ''' so hashes never split the comma-separated save line.
    ''' </summary>
    Public Shared Function MakeHash(ByVal setStr As String) As String
        Dim pwdBuffer As Byte()
        Dim i As Integer
        Dim hashValue As String = ""

        pwdBuffer = System.Text.Encoding.UTF8.GetBytes(setStr)

        '原文をハッシュ値に変換する
        Dim sha256 As System.Security.Cryptography.SHA256 = New System.Security.Cryptography.SHA256CryptoServiceProvider()
        Dim hash As Byte() = sha256.ComputeHash(pwdBuffer)

        '結果を文字列に変換する
        Dim result As New System.Text.StringBuilder()
        For i = 0 To hash.Length - 1
            result.AppendFormat("{0:X2}", hash(i))
        Next

        hashValue = result.ToString()

        Return hashValue

    End Function

    Public Property ConvertedHash() As String
        Get
            Return lConvertHash
        End Get
        Set(ByVal value As String)
            lConvertHash = value
        End Set
    End Property

    Public Property InputHash() As String
        Get
            Return lInputHash
        End Get
        Set(ByVal value As String)
            lInputHash = value
        End Set
    End Property

    Public Property StringTag() As String
        Get
            Return lStrTag
        End Get
        Set(ByVal value As String)
            lStrTag = value
        End Set
    End Property

    Public Property ID As Integer Implements RunEng.IManageListItem.ID
        Get
            Return lID
        End Get
        Set(ByVal value As Integer)
            lID = value
        End Set
    End Property
End Class
