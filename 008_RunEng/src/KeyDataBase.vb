' Keeps a list of named key bindings and stores it as a plain text file: a header line, then four
' lines per entry (name, key code, ID, description), then an end marker. Save writes the list in
' its current order, and Load rebuilds it from such a file, keeping the IDs written in it.
Imports System.IO

Public Class KeyDataBase : Inherits ItemManageList(Of KeyDataBaseItem)

    Private Const HEADER_STR As String = "StageDesigner/KeyManageDataBase/"
    Private Const CMD_EOF As String = "[eof]"

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' キーコードを追加します
    ''' </summary>
    Public Overloads Sub Add(ByVal setName As String, ByVal setKeyCode As Integer)
        Dim ki As New KeyDataBaseItem(SetID)
        ki.Name = setName
        ki.KeyCode = setKeyCode
        MyBase.Add(ki)
    End Sub
    ''' <summary>
    ''' Overwrites any ID already on the item with one from SetID.
    ''' </summary>
    Public Overloads Sub Add(ByVal setItem As KeyDataBaseItem)
        setItem.ID = SetID()
        MyBase.Add(setItem)
    End Sub

    ''' <summary>
    ''' Assigns the caller's ID unchanged, for entries whose ID must be kept.
    ''' </summary>
    Public Overloads Sub Add(ByVal setItem As KeyDataBaseItem, ByVal setID As Integer)
        setItem.ID = setID
        MyBase.Add(setItem)
    End Sub

    Public Sub Save(ByVal FileName As String)
        Dim streamWrite As New StreamWriter(FileName)
        streamWrite.WriteLine(HEADER_STR)
        For i As Integer = 0 To Me.Count - 1
            streamWrite.WriteLine(Me.Item(i).Name)
            streamWrite.WriteLine(Me.Item(i).KeyCode)
            streamWrite.WriteLine(Me.Item(i).ID)
            streamWrite.WriteLine(Me.Item(i).KeyInformation)
        Next
        streamWrite.WriteLine(CMD_EOF)
        streamWrite.Close()
        streamWrite.Dispose()
    End Sub

    ''' <summary>
    ''' A missing file leaves the list untouched; otherwise the list is cleared first, so a read
    ''' that throws part way leaves only the entries read so far.
    ''' </summary>
    Public Sub Load(ByVal FileName As String)
        If File.Exists(FileName) = False Then
            Exit Sub
        End If
        Clear()
        Dim str As String

        Using streamRead As New StreamReader(FileName)
        ' Skips the header line without checking its contents.
        streamRead.ReadLine()

        WaitInfo.SetWaitMsg("キー情報を読み込んでいます...")
        WaitInfo.SetVal(0)
        Dim i As Integer = 0
        ' The loop ends at the end marker line or at the end of the file.
        While True
            WaitInfo.SetVal(i)
            Dim ki As New KeyDataBaseItem(0)
            str = streamRead.ReadLine
            If str Is Nothing OrElse str = CMD_EOF Then
                Exit While
            Else
                ki.Name = str
                ' CInt throws if this line is not numeric, which ends the load.
                ki.KeyCode = CInt(streamRead.ReadLine())
                ki.ID = CInt(streamRead.ReadLine())
                ki.KeyInformation = streamRead.ReadLine()
                ' Adds through the base class so the ID read from the file is kept rather than
                ' replaced by SetID.
                MyBase.Add(ki)
            End If
            i += 1

        End While
        streamRead.Close()
        streamRead.Dispose()
        End Using
    End Sub
End Class
