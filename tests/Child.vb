''' <summary>
''' The program as a test's child process: Form1.Main runs here as in WinUpTime.exe, with a timer
''' that prints each dialog (caption, message, texts) and closes it, and the scenario that args(0)
''' names, run once the window shows. The test reads what it printed and how it ended.
''' </summary>
Module Child

    Private sScenario As String
    Private bStarted As Boolean
    Private answered As New List(Of Form)
    Private Const cFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    <STAThread()> Public Sub Main(ByVal args() As String)
        sScenario = args(0)
        Dim sStart As String = If(sScenario = "expired", Date.Now.AddDays(-31).ToString("o"), If(sScenario = "unreadable", "?", Nothing))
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
                Dim message = f.GetType().GetField("msgbox_text", cFlags)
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
    ''' Clicks a tray menu item as the user finds it: after the menu's Popup has built it.
    ''' </summary>
    Private Sub ClickTrayItem(ByVal form As Form1, ByVal sText As String)
        form.ContextMenu1.GetType().GetMethod("OnPopup", cFlags).Invoke(form.ContextMenu1, {EventArgs.Empty})
        form.ContextMenu1.MenuItems.Cast(Of MenuItem)().First(Function(m) m.Text = sText).PerformClick()
    End Sub

    Private Sub Wait(ByVal ms As Integer)
        Dim dEnd As Date = Date.Now.AddMilliseconds(ms)
        While Date.Now < dEnd
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    Private Sub RunScenario(ByVal form As Form1)
        Dim print = Sub() Console.WriteLine("label: " & form.lblSysUpTime.Text & vbLf & "tooltip: " & form.NotifyIcon1.Text)
        Dim printShown = Sub() Console.WriteLine("shown: " & form.Visible & " timer: " & form.Timer1.Enabled)
        print()
        Select Case sScenario
            Case "start"
                Console.WriteLine("start: " & form.lblWinLastStartTime.Text)
            Case "current"
                Wait(1500)
                form.NotifyIcon1.GetType().GetMethod("OnMouseMove", cFlags).Invoke(form.NotifyIcon1, {New MouseEventArgs(MouseButtons.None, 0, 0, 0, 0)})
                print()
            Case "hide"
                form.btnOK.PerformClick()
                printShown()
                ClickTrayItem(form, "More Info")
                printShown()
                form.Close()
                printShown()
                Wait(1000)
            Case "about"
                ClickTrayItem(form, "&About")
            Case "browser"
                ' Each page's browser ends before the next is opened, so they print in click order.
                ClickTrayItem(form, "&Purchase...")
                Wait(1000)
                ClickTrayItem(form, "&Software Registration...")
                Wait(1000)
            Case "register", "register-order"
                ClickTrayItem(form, "&Register...")
            Case "exit"
                ClickTrayItem(form, "Exit")
                Console.WriteLine("still running")
        End Select
        Environment.Exit(0)
    End Sub

    ''' <summary>
    ''' register: How To, then an ID refused. register-order: a wrong evaluation and machine ID, a
    ''' wrong machine ID, then an empty registration ID. Cancel ends both.
    ''' </summary>
    Private Sub DriveRegister(ByVal dialog As Register)
        Dim ids() As String = {dialog.txtEvaluationID.Text, dialog.txtMachineID.Text}
        Dim register = Sub()
                           dialog.btnRegister.PerformClick()
                           Console.WriteLine("focus: " & dialog.ActiveControl.Name)
                       End Sub
        If sScenario = "register" Then
            dialog.btnHowTo.PerformClick()
            dialog.txtRID.Text = "WUT-0000-0000"
            register()
        Else
            dialog.txtEvaluationID.Text = "wrong"
            dialog.txtMachineID.Text = "wrong"
            register()
            dialog.txtEvaluationID.Text = ids(0)
            register()
            dialog.txtMachineID.Text = ids(1)
            register()
        End If
        dialog.btnQuit.PerformClick()
        Console.WriteLine("still running")
    End Sub

End Module
