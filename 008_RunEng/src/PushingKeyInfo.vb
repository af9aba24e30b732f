''' <summary>
''' Holds the stage-key IDs that were down at the current poll and at the previous one, each in a
''' six-slot array. Clear copies the current IDs into the previous array before resetting the count,
''' and Add appends an ID. IsKeyUp returns True when any previously held ID is missing from the
''' current list, whatever order the IDs are in.
''' </summary>
Public Class PushingKeyInfo
    Public PushKeys(5) As Integer
    Public PushBeforeKeys(5) As Integer
    Public beforeCount As Integer
    Public Count As Integer = 0
    Public Sub Clear()
        If Count > 0 Then
            Array.Copy(PushKeys, PushBeforeKeys, Count)

        End If
        beforeCount = Count
        Count = 0

    End Sub
    Public Function IsKeyUp() As Boolean
        Dim ans As Boolean = False
        Dim sethitFlag As Boolean
        For i = 0 To beforeCount - 1
            sethitFlag = False
            For j = 0 To Count - 1
                If PushBeforeKeys(i) = PushKeys(j) Then
                    sethitFlag = True
                    Exit For

                End If

            Next

            If sethitFlag = False Then
                ans = True
                Exit For

            End If

        Next

        Return ans

    End Function
    Public Function GetItem(ByVal Index As Integer) As Integer
        Return PushKeys(Index)

    End Function

    Public Sub Add(ByVal Value As Integer)
        PushKeys(Count) = Value
        Count += 1


    End Sub

End Class
