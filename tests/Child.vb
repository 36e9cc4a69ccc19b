''' <summary>
''' The program as a test's child process: Form1.Main runs here as it does in WinUpTime.exe, with
''' a timer that prints each modal dialog (caption, message, labels) and answers it, and with the
''' scenario that args(0) names. The test reads what it printed and how it ended.
''' </summary>
Module Child

    Private sScenario As String
    Private bStarted As Boolean
    Private answered As New List(Of Form)

    <STAThread()> Public Sub Main(ByVal args() As String)
        sScenario = args(0)
        Dim sStart As String = Nothing
        If sScenario = "expired" Then sStart = Date.Now.AddDays(-31).ToString("o")
        If sScenario = "unreadable" Then sStart = "not a date"
        If sStart IsNot Nothing Then
            Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\ZALDEMEX\WindowsUpTime110").SetValue("StartDate", sStart)
        End If
        Dim answerer As New Timer With {.Interval = 100}
        AddHandler answerer.Tick, AddressOf Answer
        answerer.Start()
        Form1.Main()
    End Sub

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If TypeOf f Is Form1 Then
                If CType(f, Form1).Timer1.Enabled AndAlso Not bStarted Then
                    bStarted = True
                    f.BeginInvoke(New Action(Sub() RunScenario(CType(f, Form1))))
                End If
            ElseIf f.Visible AndAlso Not answered.Contains(f) Then
                answered.Add(f)
                Dim message = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Console.WriteLine("dialog: " & f.Text & If(message Is Nothing, "", ": " & CStr(message.GetValue(f))))
                For Each c As Control In f.Controls
                    If TypeOf c Is Label OrElse TypeOf c Is TextBox Then Console.WriteLine("  text: " & c.Text)
                    If TypeOf c Is PictureBox Then Console.WriteLine("  picture: " & (CType(c, PictureBox).Image IsNot Nothing))
                Next
                If TypeOf f Is Register AndAlso sScenario.StartsWith("register") Then
                    f.BeginInvoke(New Action(Sub() DriveRegister(CType(f, Register))))
                Else
                    f.Close()
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Takes a tray menu item as the user finds it: after the menu's Popup has built it.
    ''' </summary>
    Private Function TrayItem(ByVal form As Form1, ByVal sText As String) As MenuItem
        form.ContextMenu1.GetType().GetMethod("OnPopup", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
            .Invoke(form.ContextMenu1, New Object() {EventArgs.Empty})
        Return form.ContextMenu1.MenuItems.Cast(Of MenuItem)().First(Function(m) m.Text = sText)
    End Function

    Private Sub Wait(ByVal ms As Integer)
        Dim dEnd As Date = Date.Now.AddMilliseconds(ms)
        While Date.Now < dEnd
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    Private Sub Show(ByVal form As Form1)
        Console.WriteLine("shown: " & form.Visible & " timer: " & form.Timer1.Enabled)
    End Sub

    Private Sub RunScenario(ByVal form As Form1)
        Console.WriteLine("label: " & form.lblSysUpTime.Text)
        Console.WriteLine("tooltip: " & form.NotifyIcon1.Text)
        Select Case sScenario
            Case "start"
                Console.WriteLine("start: " & form.lblWinLastStartTime.Text)
            Case "current"
                Wait(1500)
                Console.WriteLine("label: " & form.lblSysUpTime.Text)
                form.NotifyIcon1.GetType().GetMethod("OnMouseMove", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
                    .Invoke(form.NotifyIcon1, New Object() {New MouseEventArgs(MouseButtons.None, 0, 0, 0, 0)})
                Console.WriteLine("tooltip: " & form.NotifyIcon1.Text)
            Case "hide"
                form.btnOK.PerformClick()
                Show(form)
                TrayItem(form, "More Info").PerformClick()
                Show(form)
                form.Close()
                Show(form)
                Wait(1000)
            Case "about"
                TrayItem(form, "&About").PerformClick()
            Case "browser"
                TrayItem(form, "&Purchase...").PerformClick()
                TrayItem(form, "&Software Registration...").PerformClick()
                Wait(1000)
            Case "register", "register-order"
                TrayItem(form, "&Register...").PerformClick()
            Case "exit"
                TrayItem(form, "Exit").PerformClick()
                Console.WriteLine("still running")
        End Select
        Environment.Exit(0)
    End Sub

    Private Sub ClickRegister(ByVal dialog As Register)
        dialog.btnRegister.PerformClick()
        Console.WriteLine("focus: " & dialog.ActiveControl.Name)
    End Sub

    ''' <summary>
    ''' Register refuses a registration ID; register-order checks which refusal comes first.
    ''' Cancel ends both.
    ''' </summary>
    Private Sub DriveRegister(ByVal dialog As Register)
        Dim sEvaluationID As String = dialog.txtEvaluationID.Text
        Dim sMachineID As String = dialog.txtMachineID.Text
        If sScenario = "register" Then
            dialog.btnHowTo.PerformClick()
            dialog.txtRID.Text = "WUT-0000-0000"
            ClickRegister(dialog)
        Else
            dialog.txtEvaluationID.Text = "wrong"
            dialog.txtMachineID.Text = "wrong"
            ClickRegister(dialog)
            dialog.txtEvaluationID.Text = sEvaluationID
            ClickRegister(dialog)
            dialog.txtMachineID.Text = sMachineID
            ClickRegister(dialog)
        End If
        dialog.btnQuit.PerformClick()
        Console.WriteLine("still running")
    End Sub

End Module
