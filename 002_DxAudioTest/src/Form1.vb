' Plays an Ogg file when the form first appears and writes the user's verdict to a one-line result
' file; closing the form releases the player and then the shared audio state.
Imports XAudio2pack

Public Class Form1
	Dim dev As XAudio2pack.DxAudioPack
	Const OUTFILENAME As String = "ResultAudioTest.chk"

	Private Sub XAudioChk_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		' Guards against a close before Shown ran, when dev is still Nothing.
		If ( (dev Is Nothing) = False ) Then
			dev.CleanupObj()
			XAudio2pack.DxAudioPack.Cleanup()
		End If
	End Sub

	Private Sub Form1_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
		dev = New XAudio2pack.DxAudioPack()
		XAudio2pack.DxAudioPack.Init()
		dev.SetFileName("test.ogg")
		dev.LoopPlayEn = False
		dev.MakePlayThread_Ogg(Threading.ThreadPriority.Lowest)
	End Sub

	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		' This constructor overwrites any existing file, so only the latest verdict remains.
		Dim writer As System.IO.StreamWriter = New System.IO.StreamWriter(OUTFILENAME)
		writer.WriteLine("Successful")
		writer.Close()
		writer.Dispose()
		Me.Close()
	End Sub

	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		Dim writer As System.IO.StreamWriter = New System.IO.StreamWriter(OUTFILENAME)
		writer.WriteLine("(User)Failed")
		writer.Close()
		writer.Dispose()
		Me.Close()
	End Sub

End Class
