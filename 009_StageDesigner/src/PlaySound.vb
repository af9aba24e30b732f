''' <summary>
''' サウンドデータの再生と停止、音量を表示するコントロール
''' </summary>
''' <remarks></remarks>
Public Class PlaySound
    ''' <summary>
    ''' このコントロール内で操作を参照するサウンドデータ
    ''' </summary>
    ''' <remarks></remarks>
    Dim lReferenceSoundItem As RunEng.SoundDataItem

    ''' <summary>
    ''' このコントロール内で参照されるサウンドデータを設定します
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ReferenceSoundItem As RunEng.SoundDataItem
        Get
            Return lReferenceSoundItem
        End Get
        Set(ByVal value As RunEng.SoundDataItem)
            lReferenceSoundItem = value
            ' ステータスを自動設定
            If value Is Nothing = False Then
                ' The control is enabled only while an item is attached. The scroll and play
                ' handlers use the item without a Nothing check, so keeping the control disabled
                ' keeps user input away from them.
                Me.Enabled = True

                'スクロールバーの値を設定
                Dim setVol As Integer = scrVolume.Maximum - lReferenceSoundItem.InitialVolume
                If setVol < 0 Then
                    setVol = 0
                End If
                scrVolume.Value = setVol

            Else
                Me.Enabled = False
            End If
        End Set
    End Property

    Public Sub New()
        InitializeComponent()
        ' Make the full 0..Maximum range reachable by dragging the bar.
        scrVolume.LargeChange = 1
        ' The control starts disabled and stays that way until ReferenceSoundItem is given an
        ' item.
        Me.Enabled = False
    End Sub
    ''' <summary>
    ''' 音量用スクロールバーの値が変更されたら実行する処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub scrVolume_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles scrVolume.Scroll
        ' This undoes the inversion: bar value 30 with Maximum 100 gives volume 70. Both Volume
        ' and InitialVolume are written, so setting ReferenceSoundItem again puts the bar back in
        ' the same place.
        lReferenceSoundItem.Volume = scrVolume.Maximum - scrVolume.Value
        lReferenceSoundItem.InitialVolume = scrVolume.Maximum - scrVolume.Value
    End Sub

    Private Sub btnPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlay.Click
        'スクロールバーにフォーカスを当てて、値変更をコミット
        Me.Focus()

        ' サウンドの再生
        lReferenceSoundItem.Play()
        ' After playback starts, the same inverted bar value is written to the item again, so its
        ' current and initial volumes match the bar.
        lReferenceSoundItem.Volume = scrVolume.Maximum - scrVolume.Value
        lReferenceSoundItem.InitialVolume = scrVolume.Maximum - scrVolume.Value

    End Sub

    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        StopSoundRequest()
    End Sub

    ''' <summary>
    ''' 参照されているサウンドアイテムに停止リクエストを送ります
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub StopSoundRequest()
        ' サウンドの停止
        If lReferenceSoundItem Is Nothing = False Then
            ' StopSoundRequest is public and checks for Nothing, so callers may use it even when
            ' no item is attached.
            lReferenceSoundItem.StopSound()
        End If
    End Sub
End Class
