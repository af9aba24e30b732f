' Polls the keyboard for the stage keys and passes presses and releases on to map objects.
' KeyCheck reads the live state of each key in Projects.StageKey, stores the IDs that are down in
' the shared PushingKeyInfo, and sets the press and release flags. SendEvent then acts on those
' flags, so KeyCheck must run before it in each cycle.
Imports System
Imports System.Windows.Forms
Imports System.ComponentModel

Public Class CommonEvents

    Public Class StageKeyEventArgs
        ''' <summary>
        ''' StageKey用
        ''' </summary>
        ''' <remarks></remarks>
        Private lId As Integer

        Public Sub New(ByVal setKeyID As Integer)
            lId = setKeyID

        End Sub
        ReadOnly Property PressKeyID As Integer
            Get
                Return lId

            End Get

        End Property

    End Class
    ''' <summary>
    ''' StageKey用
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Shared Event KeyEvent(ByVal e As StageKeyEventArgs)
    Private Shared lNowPushedKeyID As New Integer

    Public Declare Function GetAsyncKeyState Lib "user32.dll" (ByVal vKey As Integer) As Integer
    Private Shared PushingKeyID As New PushingKeyInfo
    Private Shared flgPushing As Boolean = False
    Private Shared flgKeyUp As Boolean = False
    Private Shared flgPush As Boolean = False
    Public Shared Sub KeyCheck()
        flgPush = False
        Dim i As Integer
        Static keyCnt As Integer = 0
        ' Clear first moves the IDs from the last poll into the before buffer, which IsKeyUp
        ' compares against.
        PushingKeyID.Clear()
        For i = 0 To Projects.StageKey.Count - 1
            ' The high bit &H8000 of GetAsyncKeyState is set while the key is down at this moment.
            If (GetAsyncKeyState(Projects.StageKey.Item(i).KeyCode) And &H8000) <> 0 Then
                PushingKeyID.Add(CType(Projects.StageKey.Item(i), IManageListItem).ID)

                flgPush = True

            End If

        Next

        ' This is True when a key held at the previous poll is no longer held, even if other keys
        ' still are.
        flgKeyUp = PushingKeyID.IsKeyUp
        keyCnt = PushingKeyID.Count

    End Sub
    Public Shared ReadOnly Property PushedKeyIDList As PushingKeyInfo
        Get
            Return PushingKeyID

        End Get

    End Property

    Public Shared Sub SendEvent(ByRef runMap As Maps)
        ' Key handlers fire on every call while any stage key is held, not only on the first
        ' press.
        If flgPush = True Then
            flgPushing = True
            For Each setMapInfo As MapPutObject In runMap.PutObjects
                If setMapInfo.KeyEnable Then
                    setMapInfo.getEvent_Key()
                End If
            Next

        End If

        If flgKeyUp = True Then
            ' flgPushing is cleared only once every key is up, but a partial release still sends
            ' key-up events.
            If PushingKeyID.Count = 0 Then
                flgPushing = False

            End If
            For Each setMapInfo As MapPutObject In runMap.PutObjects
                If setMapInfo.KeyEnable Then
                    setMapInfo.getEvent_KeyUp()
                End If
            Next

        End If

    End Sub


End Class
