''' <summary>
''' Shows a runtime error report and lets the user copy it or post it to a bug-report server. SetMsg
''' builds the report once from the app version, the given message and hardware details queried
''' through WMI, then stores it in both the ErrInfo field and the text box. SetMsg must run before
''' the send button is used, because the send handler posts the field rather than the text box,
''' while the copy handler reads the text box. The OK and send handlers both close the form with
''' DialogResult.OK, and the send handler does so whatever the upload outcome.
''' </summary>
Public Class frmRunningErrorInformation


    ''' <summary>
    ''' Report text filled by SetMsg; it stays Nothing until SetMsg runs, and it is what
    ''' btnSend_Click uploads.
    ''' </summary>
    Private ErrInfo As String

    ''' <summary>
    ''' Builds the report in a fixed section order. Each WMI query sits in its own Try, so a failing
    ''' class only adds the failure marker to its own section; lines already appended before the
    ''' failure stay in the text.
    ''' </summary>
    Public Sub SetMsg(ByVal msg As String)

        Dim sb As New System.Text.StringBuilder

        sb.AppendLine("===エラーが発生しました===")
        sb.AppendLine("【使用しているステージデザイナーのバージョン】")
        sb.AppendLine(RunEng.Define.AppVersion_addBugFixStr)
        sb.AppendLine("【エラー内容】")
        sb.AppendLine(msg)
        sb.AppendLine("【ハードウェア内容】")

        sb.AppendLine("====OS情報====")

        Try
            Dim objClass As New System.Management.ManagementClass("Win32_OperatingSystem")
            Dim objCol As Management.ManagementObjectCollection = objClass.GetInstances()
            ' One block is appended per instance returned, and an empty collection leaves only the
            ' section header. Property values are Objects converted to text for AppendLine, so a
            ' value that is Nothing yields an empty line.
            For Each objItem As System.Management.ManagementObject In objCol
                sb.Append("OS:")
                sb.AppendLine(objItem("Caption"))
                sb.Append("バージョン:")
                sb.AppendLine(objItem("Version"))
                sb.Append("ビルド:")
                sb.AppendLine(objItem("BuildNumber"))
                sb.Append("Type:")
                sb.AppendLine(objItem("OSType"))
                sb.Append("SP:")
                sb.AppendLine(objItem("CSDVersion"))
            Next
            objCol.Dispose()
            objClass.Dispose()
        Catch ex As Exception
            sb.AppendLine("（取得に失敗しました。）")

        End Try

        sb.AppendLine("====システムメモリ情報====")

        Try
            ' Queries the same class a second time for memory figures, which are written as the
            ' raw WMI numbers with no unit added.
            Dim objClass As New System.Management.ManagementClass("Win32_OperatingSystem")
            Dim objCol As Management.ManagementObjectCollection = objClass.GetInstances()
            For Each objItem As System.Management.ManagementObject In objCol
                sb.Append("合計物理メモリ:")
                sb.AppendLine(objItem("TotalVisibleMemorySize"))
                sb.Append("利用可能物理メモリ:")
                sb.AppendLine(objItem("FreePhysicalMemory"))
                sb.Append("合計仮想メモリ:")
                sb.AppendLine(objItem("TotalVirtualMemorySize"))
                sb.Append("利用可能仮想メモリ:")
                sb.AppendLine(objItem("FreeVirtualMemory"))
            Next
            objCol.Dispose()
            objClass.Dispose()
        Catch ex As Exception
            sb.AppendLine("（取得に失敗しました。）")

        End Try

        sb.AppendLine("====演算装置情報====")

        Try
            Dim objClass As New System.Management.ManagementClass("Win32_Processor")
            Dim objCol As Management.ManagementObjectCollection = objClass.GetInstances()
            ' Each processor instance gets its own pair of lines, so a machine reporting several
            ' processors lists every one.
            For Each objItem As System.Management.ManagementObject In objCol
                sb.Append("プロセッサ:")
                sb.AppendLine(objItem("Name"))
                sb.Append("システムクロック:")
                sb.AppendLine(objItem("CurrentClockSpeed"))
            Next
            objCol.Dispose()
            objClass.Dispose()
        Catch ex As Exception
            sb.AppendLine("（取得に失敗しました。）")

        End Try

        sb.AppendLine("====サウンドデバイス情報====")

        Try
            Dim objClass As New System.Management.ManagementClass("Win32_SoundDevice")
            Dim objCol As Management.ManagementObjectCollection = objClass.GetInstances()
            ' With no sound devices found, the section holds only its header and no failure
            ' marker.
            For Each objItem As System.Management.ManagementObject In objCol
                sb.Append("サウンドデバイス:")
                sb.AppendLine(objItem("Caption"))
                sb.Append("サウンドデバイス名:")
                sb.AppendLine(objItem("Name"))
            Next
            objCol.Dispose()
            objClass.Dispose()
        Catch ex As Exception
            sb.AppendLine("（取得に失敗しました。）")

        End Try

        sb.AppendLine("====ビデオデバイス情報====")

        Try
            Dim objClass As New System.Management.ManagementClass("Win32_VideoController")
            Dim objCol As Management.ManagementObjectCollection = objClass.GetInstances()
            For Each objItem As System.Management.ManagementObject In objCol
                sb.Append("ビデオデバイス概説:")
                sb.AppendLine(objItem("Caption"))
                sb.Append("ビデオデバイス:")
                sb.AppendLine(objItem("Name"))
                sb.Append("ドライバ:")
                sb.AppendLine(objItem("DriverVersion"))
            Next
            objCol.Dispose()
            objClass.Dispose()
        Catch ex As Exception
            sb.AppendLine("（取得に失敗しました。）")

        End Try

        sb.AppendLine("====製品情報====")

        Try
            Dim objClass As New System.Management.ManagementClass("Win32_ComputerSystem")
            Dim objCol As Management.ManagementObjectCollection = objClass.GetInstances()
            For Each objItem As System.Management.ManagementObject In objCol
                sb.Append("モデル:")
                sb.AppendLine(objItem("Model"))
                sb.Append("ベンダ:")
                sb.AppendLine(objItem("Manufacturer"))
            Next
            objCol.Dispose()
            objClass.Dispose()
        Catch ex As Exception
            sb.AppendLine("（取得に失敗しました。）")

        End Try


        '========================================================================================
        ErrInfo = sb.ToString()
        ' The text box shows the same string as the field, so copy and send carry the same content
        ' unless the box is edited.
        Me.txtErrInfo.Text = ErrInfo
    End Sub


    Private Sub txtOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub frmRunningErrorInformation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Copies what the text box currently displays, not the ErrInfo field.
        Clipboard.SetText(txtErrInfo.Text)
    End Sub

    ''' <summary>
    ''' Posts ErrInfo as form fields to the BugReportURL setting along with a daily key, and counts
    ''' the send as successful only if the reply contains the check phrase. Any exception, from
    ''' hashing through the upload, lands in the bare Catch and shows the same message as a negative
    ''' reply.
    ''' </summary>
    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click

        Dim myClient As System.Net.WebClient = Nothing
        Dim sha256 As System.Security.Cryptography.SHA256CryptoServiceProvider = Nothing

        Try

            ' 送信先のアドレス（設定 BugReportURL）
            Dim strURL As String = My.Settings.BugReportURL

            myClient = New System.Net.WebClient()

            ' クエリを追加
            Dim myQuery As New System.Collections.Specialized.NameValueCollection()

            'パスワードとして１日ごと変化する文字列を指定(簡単な回避策)
            Dim encyptstr As String
            Dim bytes As Byte()
            Dim encbytes As Byte()
            sha256 = New System.Security.Cryptography.SHA256CryptoServiceProvider()
            ' The key changes each local day. The format uses the invariant culture, so "/" stays a
            ' slash, and the server must build the same string from the same date.
            encyptstr = Microsoft.VisualBasic.Now().ToString("yyyy/MM/dd", System.Globalization.CultureInfo.InvariantCulture) + "YOUR_SHARED_SECRET"
            bytes = System.Text.Encoding.UTF8.GetBytes(encyptstr)
            encbytes = sha256.ComputeHash(bytes)
            Dim sbEncyptKey As New System.Text.StringBuilder()
            Dim i As Integer

            For i = 0 To encbytes.Length - 1
                ' Each of the 32 SHA-256 bytes becomes two lowercase hex digits, giving a
                ' 64-character key. For example, byte 10 is written as "0a", so the zero padding
                ' keeps every byte exactly two characters wide.
                sbEncyptKey.AppendFormat("{0:x2}", encbytes(i))
            Next

            ' Add takes a string, so the current date and time are converted using the current
            ' culture's format, unlike the invariant date string used for the key.
            myQuery.Add("dateinfo", DateTime.Now)
            myQuery.Add("bugtxt", ErrInfo)
            myQuery.Add("pwd", sbEncyptKey.ToString())

            ' データをサーバーに送信し、レスポンスを受信します
            Dim resData As Byte() = myClient.UploadValues(strURL, myQuery)

            ' 後処理
            myClient.Dispose()

            'このメソッドは、サーバーからのレスポンスをバイト配列で返します。

            Dim sResult As String
            ' The reply is decoded as UTF-8, and a match for the check phrase anywhere in it
            ' counts as success.
            sResult = System.Text.Encoding.UTF8.GetString(resData)

            Dim sResultCheckStr As String
            sResultCheckStr = "Send Successful"

            If sResult.IndexOf(sResultCheckStr) >= 0 Then
                MessageBox.Show("ご協力ありがとうございました。", "送信", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show("申し訳ありません。送信に失敗しました。" + vbCrLf + "一時的にサーバーに接続できていない可能性があります。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch
            MessageBox.Show("申し訳ありません。送信に失敗しました。" + vbCrLf + "一時的にサーバーに接続できていない可能性があります。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' Releases the client and the hash object on every path, including when the upload
            ' throws before reaching the earlier Dispose.
            If myClient IsNot Nothing Then myClient.Dispose()
            If sha256 IsNot Nothing Then sha256.Dispose()
        End Try

        ' The dialog closes with OK whether the send succeeded or failed.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub
End Class
