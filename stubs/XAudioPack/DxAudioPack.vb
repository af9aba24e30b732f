' Stand-in for XAudio2pack.DxAudioPack of XAudioPack.dll, the author's XAudio2 player, which can't
' be had here (no sound device). It plays silently: the play thread learns the clip's length from
' the file (the WAV header; Ogg Vorbis through NVorbis), reports Playing for that long, then raises
' StopEvent, or starts again while LoopPlayEn is set.
Imports System.Threading

Public Class DxAudioPack

    ''' <summary>
    ''' Raised on the play thread when a play ends by itself (not after Stop).
    ''' </summary>
    Public Event StopEvent()

    Private lFileName As String = ""
    Private lVolume As Single = 1.0F
    Private lPlayThread As Thread
    Private ReadOnly lStopSignal As New ManualResetEvent(False)
    Private flgPlaying As Boolean

    ''' <summary>
    ''' Starts the audio engine. There is no device to open here, so it always succeeds: 0 = OK.
    ''' </summary>
    Public Shared Function Init() As Integer
        Return 0
    End Function

    ''' <summary>
    ''' Ends the audio engine; with no device there is nothing to release.
    ''' </summary>
    Public Shared Sub Cleanup()
    End Sub

    Public Property LoopPlayEn As Boolean

    Public ReadOnly Property Playing As Boolean
        Get
            Return flgPlaying
        End Get
    End Property

    Public Sub SetFileName(ByVal path As String)
        lFileName = path
    End Sub

    Public Sub SetVolume(ByVal v As Single)
        lVolume = v
    End Sub

    Public Sub MakePlayThread_Wav(ByVal p As ThreadPriority)
        MakePlayThread(AddressOf WavLength, p)
    End Sub

    Public Sub MakePlayThread_Ogg(ByVal p As ThreadPriority)
        MakePlayThread(AddressOf OggLength, p)
    End Sub

    ''' <summary>
    ''' Ends the play at once; no StopEvent follows.
    ''' </summary>
    Public Sub [Stop]()
        Dim th As Thread = lPlayThread
        lStopSignal.Set()
        If th IsNot Nothing AndAlso th IsNot Thread.CurrentThread Then th.Join()
        flgPlaying = False
    End Sub

    Public Sub CleanupObj()
        [Stop]()
    End Sub

    Private Sub MakePlayThread(ByVal lengthOf As Func(Of String, TimeSpan), ByVal p As ThreadPriority)
        [Stop]()
        lStopSignal.Reset()
        Dim fileName As String = lFileName
        flgPlaying = True
        lPlayThread = New Thread(Sub() PlayLoop(lengthOf, fileName)) With {.IsBackground = True, .Priority = p}
        lPlayThread.Start()
    End Sub

    Private Sub PlayLoop(ByVal lengthOf As Func(Of String, TimeSpan), ByVal fileName As String)
        Dim length As TimeSpan
        Try
            length = lengthOf(fileName)
        Catch ex As Exception
            ' Missing or unreadable: nothing plays, and the play ends at once.
            Console.WriteLine("DxAudioPack: cannot play " & fileName & ": " & ex.Message)
            flgPlaying = False
            RaiseEvent StopEvent()
            Exit Sub
        End Try
        Do
            If lStopSignal.WaitOne(length) Then Exit Sub
        Loop While LoopPlayEn AndAlso length > TimeSpan.Zero
        flgPlaying = False
        RaiseEvent StopEvent()
    End Sub

    ''' <summary>
    ''' Length of a RIFF WAVE file: data chunk size / byte rate of the fmt chunk.
    ''' </summary>
    Private Shared Function WavLength(ByVal fileName As String) As TimeSpan
        Using r As New IO.BinaryReader(IO.File.OpenRead(fileName))
            If New String(r.ReadChars(4)) <> "RIFF" Then Throw New IO.InvalidDataException("not RIFF")
            r.ReadInt32()
            If New String(r.ReadChars(4)) <> "WAVE" Then Throw New IO.InvalidDataException("not WAVE")
            Dim byteRate As Integer = 0
            Do While r.BaseStream.Position + 8 <= r.BaseStream.Length
                Dim id As String = New String(r.ReadChars(4))
                Dim size As Long = r.ReadUInt32()
                If id = "fmt " Then
                    r.ReadInt16() : r.ReadInt16() : r.ReadInt32()
                    byteRate = r.ReadInt32()
                    r.BaseStream.Seek(size - 12 + (size And 1), IO.SeekOrigin.Current)
                ElseIf id = "data" Then
                    If byteRate <= 0 Then Exit Do
                    size = Math.Min(size, r.BaseStream.Length - r.BaseStream.Position)
                    Return TimeSpan.FromSeconds(size / byteRate)
                Else
                    r.BaseStream.Seek(size + (size And 1), IO.SeekOrigin.Current)
                End If
            Loop
        End Using
        Throw New IO.InvalidDataException("no fmt/data chunk")
    End Function

    Private Shared Function OggLength(ByVal fileName As String) As TimeSpan
        Using v As New NVorbis.VorbisReader(fileName)
            Return v.TotalTime
        End Using
    End Function

End Class
