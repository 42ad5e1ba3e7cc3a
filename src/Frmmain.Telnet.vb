Partial Public Class Frmmain
    Inherits System.Windows.Forms.Form

    ' What the box printed since the last SendCMD: CRs and escape codes dropped, colours kept
    ' (SelPlugin and fill_channellist read them).
    Private S_recv As String = ""
    ' The modal windows open when the last wait began: the job that waited runs in them.
    Private I_modal As Integer

    Private Sub CmdConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdConnect.Click
        Dim S_error As String = "login failed"
        If CmdConnect.Text = Lang(17) Then 'Disconnect
            Disconnect()
            Exit Sub
        End If
        Buttons(False)
        ToolStripStatusLabel5.Text = "Connecting to " & Trim(TxtIp.Text) & " ..."
        Refresh()
        Try
            B_Telnet = True
            B_Telnet_Login = False
            S_recv = ""
            client = New System.Net.Sockets.TcpClient(Trim(TxtIp.Text), 23)
            ThreadTrace = New System.Threading.Thread(New System.Threading.ParameterizedThreadStart(AddressOf receive))
            ThreadTrace.IsBackground = True
            ThreadTrace.Start()
            ' Telnet_text clears B_Telnet when the box refuses the login or drops the line.
            Dim T_end As Date = Now.AddSeconds(20)
            While B_Telnet And Not B_Telnet_Login And Now < T_end
                Application.DoEvents()
                System.Threading.Thread.Sleep(10)
            End While
        Catch ex As Exception
            S_error = ex.Message
        End Try
        If Not B_Telnet_Login Then
            Disconnect()
            MsgBox("No telnet session with " & Trim(TxtIp.Text) & ": " & S_error, MsgBoxStyle.Exclamation, "UFS9xx MultiPart Installer")
            Exit Sub
        End If
        CmdConnect.Text = Lang(17)
        Init()
    End Sub

    Public Sub Disconnect()
        B_Telnet = False
        B_Telnet_Login = False
        B_end = True
        client.Close()
        S_recv = ""
        CmdConnect.Text = Lang(16)
        ToolStripStatusLabel5.Text = ""
        Buttons(True)
    End Sub

    ''' <summary>
    ''' Runs on ThreadTrace: reads the socket until it closes and hands each piece of text to the
    ''' window through DelegateTelnet; Nothing at the end tells it that this line dropped.
    ''' </summary>
    Private Sub receive(ByVal state As Object)
        Dim myclient As System.Net.Sockets.TcpClient = client
        Dim n As Integer
        Try
            Do
                n = myclient.GetStream.Read(readBuffer, 0, readBuffer.Length)
                If n = 0 Then Exit Do
                BeginInvoke(New DelegateTelnet(AddressOf Telnet_text), Telnet_clean(n))
            Loop
        Catch ex As Exception
        End Try
        Try
            BeginInvoke(New MethodInvoker(Sub() If myclient Is client Then Telnet_text(Nothing)))
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The text in the first n bytes of readBuffer, without telnet option bytes (IAC sequences),
    ''' CRs and terminal escape codes other than colours (a bare reset, ESC[m, goes too).
    ''' </summary>
    Private Function Telnet_clean(ByVal n As Integer) As String
        Dim data As New List(Of Byte)
        Dim i As Integer = 0
        While i < n
            If readBuffer(i) <> 255 Then
                data.Add(readBuffer(i))
            ElseIf i + 1 < n AndAlso readBuffer(i + 1) = 250 Then
                ' Subnegotiation: skip to IAC SE.
                While i < n - 1 And Not (readBuffer(i) = 255 And readBuffer(i + 1) = 240)
                    i += 1
                End While
                i += 1
            ElseIf i + 1 < n AndAlso readBuffer(i + 1) >= 251 Then
                i += 2 ' WILL, WONT, DO, DONT and the option
            Else
                i += 1
            End If
            i += 1
        End While
        Dim S As String = enc.GetString(data.ToArray).Replace(vbCr, "")
        Return System.Text.RegularExpressions.Regex.Replace(S, Chr(27) & "(\[[0-9;?]*[A-Za-ln-z]|\[m|[^\[])", "")
    End Function

    ''' <summary>
    ''' On the window's thread: shows the box's text in TxtTelnet and keeps it for Wach; before the
    ''' login it answers "login:" and "Password:" and takes the first prompt as the login's end.
    ''' </summary>
    Private Sub Telnet_text(ByVal strData As String)
        If strData Is Nothing Then
            B_end = True
            B_Telnet = B_Telnet And B_Telnet_Login
            Exit Sub
        End If
        TxtTelnet.AppendText(System.Text.RegularExpressions.Regex.Replace(strData, Chr(27) & "\[[0-9;]*m", ""))
        S_recv = S_recv & strData
        If B_Telnet_Login Then Exit Sub
        If S_recv.Contains("Login incorrect") Then
            B_Telnet = False
        ElseIf S_recv.TrimEnd.EndsWith("login:") Then
            SendCMD(TxtTUser.Text)
        ElseIf S_recv.TrimEnd.EndsWith("Password:") Then
            SendCMD(TxtTpassw.Text)
        ElseIf S_recv.EndsWith("# ") Then
            B_Telnet_Login = True
            B_end = True
        End If
    End Sub

    ''' <summary>
    ''' Writes one command line to the box; the Wach that follows waits for its answer.
    ''' </summary>
    Public Sub SendCMD(ByVal cmd As String)
        Dim data() As Byte = enc.GetBytes(cmd & vbCrLf)
        S_recv = ""
        B_end = False
        Try
            client.GetStream.Write(data, 0, data.Length)
        Catch ex As Exception
            B_end = True
        End Try
    End Sub

    ''' <summary>
    ''' Waits, pumping events, until the box has answered the command last sent. Returns the lines
    ''' it printed between the echo of the command and the next prompt, joined by vbLf, or all that
    ''' follows the echo when one of the questions in S_ask shows first. Timer2's timeout and a
    ''' dropped line end the wait through B_end; after a timeout the job's later waits return "" at
    ''' once (B_timeout stays set until the job has ended, see Timeout_end).
    ''' </summary>
    Private Function Wach(ByVal cmd As String, ByVal ParamArray S_ask() As String) As String
        Dim S_out As String = ""
        Dim B_ask As Boolean = False
        Dim i As Integer
        If B_timeout Then Return ""
        I_modal = Modal_count()
        I_timeout = 40
        Timer2.Enabled = True
        Do
            i = Echo_end(cmd)
            If i >= 0 Then
                S_out = S_recv.Substring(i + 1)
                For Each S_q As String In S_ask
                    If S_out.Contains(S_q) Then B_ask = True
                Next
                If B_ask Or S_out.EndsWith("# ") Then Exit Do
            End If
            If B_end Then Exit Do
            Application.DoEvents()
            System.Threading.Thread.Sleep(10)
        Loop
        Timer2.Enabled = False
        B_end = True
        If Not B_ask Then S_out = S_out.Substring(0, Math.Max(0, S_out.LastIndexOf(vbLf)))
        Return S_out.Trim(vbLf)
    End Function

    ''' <summary>
    ''' Where the echo of cmd ends in S_recv (at its line break), -1 while it has not come. The shell
    ''' breaks a long echo into lines of the terminal's width; an echo that differs from cmd ends at
    ''' the first line break.
    ''' </summary>
    Private Function Echo_end(ByVal cmd As String) As Integer
        Dim j As Integer = 0
        Dim k As Integer = 0
        While j < cmd.Length And k < S_recv.Length
            If S_recv(k) = cmd(j) Then
                j += 1
            ElseIf S_recv(k) <> vbLf Then
                Return S_recv.IndexOf(vbLf)
            End If
            k += 1
        End While
        If j < cmd.Length Then Return -1
        Return S_recv.IndexOf(vbLf, k)
    End Function

    Private Function Modal_count() As Integer
        Return Application.OpenForms.Cast(Of Form).Count(Function(f) f.Modal)
    End Function

    ''' <summary>
    ''' Application.Idle: when the loop that started the last wait's job (no more modal windows
    ''' open than when that wait began) waits for the user again, the job has ended, and the next
    ''' job waits for the box again after a timeout.
    ''' </summary>
    Private Sub Timeout_end(ByVal sender As Object, ByVal e As EventArgs)
        If Modal_count() <= I_modal Then B_timeout = False
    End Sub

    Public Function WachU(ByVal cmd As String) As String
        Return Wach(cmd)
    End Function

    Public Function WachT(ByVal cmd As String) As String
        Return Wach(cmd)
    End Function

    ' e2ba_extract asks for the image's IP address, then for its gateway.
    Public Function WachE(ByVal cmd As String) As String
        Return Wach(cmd, "IP-address (xxx.xxx.xxx.xxx):", "Gateway (xxx.xxx.xxx.xxx):")
    End Function

    Public Function WachC(ByVal cmd As String) As String
        Return Wach(cmd, "continue? (y/n)")
    End Function

    Public Function WachR(ByVal cmd As String) As String
        Return Wach(cmd, "reboot box? (y/n)")
    End Function

    Public Function WachP(ByVal cmd As String) As String
        Return Wach(cmd, "Stick partionieren? (y/n)")
    End Function

    ' The numbered device list of the BA install ends with this question.
    Public Function WachS(ByVal cmd As String) As String
        Return Wach(cmd, "Select device")
    End Function

    Public Function WachM(ByVal cmd As String) As String
        Return Wach(cmd, "Do they agree? (y/n)")
    End Function

End Class
