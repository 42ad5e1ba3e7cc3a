' The test program: it starts the real main window (the default instance), clicks its buttons and
' menu items with PerformClick, answers the modal windows from a timer and checks what changed.
Module Program
    Private passed As Integer
    Private failed As Integer
    ' What the next modal windows get, in the order they open.
    Private Answers As New Queue(Of Action(Of Form))
    Private Handled As New HashSet(Of Form)
    ' The texts of the message boxes shown so far.
    Public Seen As New List(Of String)

    Public ReadOnly Property Window As Frmmain
        Get
            Return UFSxxx_MultiPart_installer.My.MyProject.Forms.Frmmain
        End Get
    End Property

    <STAThread()>
    Sub Main(ByVal args() As String)
        File.Delete(Path.Combine(Application.StartupPath, "settings.xml"))
        Dim ticker As New Timer With {.Interval = 100}
        AddHandler ticker.Tick, AddressOf Answer_dialogs
        ticker.Start()
        Window.B_end = True ' no answer awaited from a box yet
        For Each t As Type In GetType(Program).Assembly.GetTypes().OrderBy(Function(x) x.Name)
            For Each m In t.GetMethods().Where(Function(x) x.Name.StartsWith("Test_")).OrderBy(Function(x) x.Name)
                If args.Length > 0 AndAlso Not (t.Name & "." & m.Name).Contains(args(0)) Then Continue For
                Run(m)
            Next
        Next
        Console.WriteLine(passed & " passed, " & failed & " failed")
        Environment.Exit(If(failed = 0, 0, 1))
    End Sub

    Private Sub Run(ByVal m As Reflection.MethodInfo)
        Answers.Clear()
        Seen.Clear()
        Try
            m.Invoke(Nothing, Nothing)
            If Answers.Count > 0 Then Throw New Exception(Answers.Count & " expected dialog(s) did not open")
            passed += 1
            Console.WriteLine("ok   " & m.Name)
        Catch ex As Exception
            Dim inner As Exception = If(ex.InnerException, ex)
            failed += 1
            Console.WriteLine("FAIL " & m.Name & ": " & inner.Message)
            Console.WriteLine("     telnet: " & Right(Window.TxtTelnet.Text, 600).Replace(vbLf, vbLf & "     "))
        End Try
    End Sub

    Public Sub Check(ByVal ok As Boolean, ByVal what As String)
        If Not ok Then Throw New Exception(what)
    End Sub

    ' Queues answers for the next modal windows: a DialogResult for a message box, a path for a
    ' file dialog, or an action for a form of the program.
    Public Sub Answer(ByVal ParamArray what() As Object)
        For Each w As Object In what
            If TypeOf w Is DialogResult Then
                Dim r As DialogResult = w
                Answers.Enqueue(Sub(f) f.DialogResult = r)
            ElseIf TypeOf w Is String Then
                Dim p As String = w
                Answers.Enqueue(Sub(f) File_dialog(f, p))
            Else
                ' Posted, so that a message box it opens is answered from this timer too.
                Dim a As [Delegate] = w
                Answers.Enqueue(Sub(f) f.BeginInvoke(Sub() a.DynamicInvoke(f)))
            End If
        Next
    End Sub

    Private Sub File_dialog(ByVal f As Form, ByVal p As String)
        Dim all As New List(Of Control)
        Dim todo As New Stack(Of Control)(f.Controls.Cast(Of Control))
        While todo.Count > 0
            Dim c As Control = todo.Pop()
            all.Add(c)
            For Each x As Control In c.Controls
                todo.Push(x)
            Next
        End While
        If p = "" Then
            all.OfType(Of Button).First(Function(b) b.Text.Contains("Cancel")).PerformClick()
            Return
        End If
        ' A folder (ending in "/") is where the dialog opens: the suggested name is kept.
        If Not p.EndsWith("/") Then all.OfType(Of ComboBox).First(Function(c) c.DropDownStyle <> ComboBoxStyle.DropDownList).Text = p
        all.OfType(Of Button).First(Function(b) b.Text.Contains("Open") Or b.Text.Contains("Save")).PerformClick()
    End Sub

    Private Sub Answer_dialogs(ByVal sender As Object, ByVal e As EventArgs)
        ' A window that is still talking to the box (filling itself) is answered once it is done.
        If Not Window.B_end Then Exit Sub
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If f Is Window OrElse TypeOf f Is FrmWait OrElse Not f.Visible OrElse Not f.Modal OrElse Handled.Contains(f) Then Continue For
            Handled.Add(f)
            ' Mono's finalizer of a closed dialog can crash the run (GDI+ InvalidParameter at exit).
            GC.SuppressFinalize(f)
            AddHandler f.VisibleChanged, Sub() If Not f.Visible Then Handled.Remove(f)
            Dim text = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            If text IsNot Nothing Then Seen.Add(CStr(text.GetValue(f)))
            If Answers.Count = 0 Then
                Seen.Add("unexpected: " & f.Text)
                Console.WriteLine("     unexpected window " & f.Text & " " & If(Seen.Count > 1, Seen(Seen.Count - 2), ""))
                f.DialogResult = DialogResult.Cancel
            Else
                Answers.Dequeue()(f)
            End If
        Next
    End Sub

    ' Pumps events for a while, for work that goes on after a click returns.
    Public Sub Pump(ByVal seconds As Double)
        Dim t_end As Date = Now.AddSeconds(seconds)
        While Now < t_end
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub
End Module

' The receiver stand-in and the session with it.
Module Box
    Public Const Root As String = "/tmp/ufsbox"

    ' Lays out a box afresh and starts it.
    Public Sub Start(ByVal model As String, ByVal layout As String)
        Dim p As Process = Process.Start(New ProcessStartInfo("bash", Environment.GetEnvironmentVariable("BOX_START") & " " & model & " " & layout & " fresh") With {.UseShellExecute = False})
        p.WaitForExit()
        Check(p.ExitCode = 0, "box did not start")
        Window.Show()
    End Sub

    ' Fills in the stand-in's login and presses Connect (answering what Init shows).
    Public Sub Connect(ByVal ParamArray answers() As Object)
        If Window.CmdConnect.Text = Window.Lang(17) Then Window.CmdConnect.PerformClick()
        Window.TxtIp.Text = "127.0.0.1"
        Window.TxtTUser.Text = "root"
        Window.TxtTpassw.Text = "ufsbox"
        Window.TxtFuser.Text = "root"
        Window.TxtFpassw.Text = "ufsbox"
        Answer(answers)
        Window.CmdConnect.PerformClick()
        Check(Window.CmdConnect.Text = Window.Lang(17), "not connected: " & Right(Window.TxtTelnet.Text, 300))
    End Sub

    ' A real right click (xdotool) on the image's entry; the image menu it opens is closed again.
    Public Sub Right_click(ByVal image As String)
        Dim r = Window.LstImages.RectangleToScreen(Window.LstImages.GetItemRectangle(Window.LstImages.FindStringExact(image)))
        Process.Start("xdotool", "mousemove " & r.X + 5 & " " & r.Y + 5 & " click 3").WaitForExit()
        Pump(1)
        Window.ContextMenuStrip1.Close()
    End Sub

    Public Function Items(ByVal list As ListBox) As String
        Return String.Join(",", list.Items.Cast(Of Object).Select(Function(x) x.ToString))
    End Function

    Public Function Read(ByVal boxpath As String) As String
        Return If(File.Exists(Root & boxpath), File.ReadAllText(Root & boxpath), "(missing)")
    End Function
End Module

' Answers for the program's own dialogs.
Module Dialogs
    ' ImageName: types each name in turn and presses OK (a refused name keeps it open).
    Public Function Name(ByVal ParamArray names() As String) As Action(Of Form)
        Return Sub(f)
                   For Each n As String In names
                       CType(f, ImageName).TextImage.Text = n
                       CType(f, ImageName).CmdOk.PerformClick()
                   Next
               End Sub
    End Function

    ' FrmPlugin: ticks the plugin at index i and presses OK.
    Public Function Plugin(ByVal i As Integer) As Action(Of Form)
        Return Sub(f)
                   CType(f, FrmPlugin).LstPlugin.SetItemChecked(i, True)
                   CType(f, FrmPlugin).CmdOk.PerformClick()
               End Sub
    End Function

    ' A private handler of the main window, as a drag and drop raises it.
    Public Sub Raise(ByVal handler As String, ByVal list As ListBox, ByVal e As EventArgs)
        GetType(Frmmain).GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Window, New Object() {list, e})
    End Sub
End Module
