Option Explicit On 

Imports System.Diagnostics
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.ComponentModel

''' <summary>
''' Tray form that shows uptime and last start time. Closing only hides it, so the process ends
''' through the Exit menu item.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' sSysTimeUp feeds both the tray tooltip and the label; the timer tick and tray mouse move
    ''' keep it current.
    ''' </summary>
    Dim sSysTimeUp, sWinLastStartTime As String
    Private lStart As Long
    Private sAppPath As String
    Public sProgramName As String = "Windows Up Time"
    Public sMachineID As String
    Public sEvaluationID As String
    Public sRegistrationID As String
    ''' <summary>
    ''' Status codes returned by fRegister; SharewareOrRegister branches on them.
    ''' </summary>
    Private Const cregRegistered As Integer = 0
    Private Const cregEvaluating As Integer = 1
    Private Const cregExpired As Integer = 2
    Private Const cregError As Integer = -99
    ''' <summary>
    ''' Placeholders run days, hours, minutes, seconds, and every format call passes the TimeSpan
    ''' parts in that order. For example, 93784 seconds gives "1 day(s) 2 hr(s) 3 min(s) 4 sec(s)".
    ''' </summary>
    Private sTime = "Windows up time = {0} day(s) {1} hr(s) {2} min(s) {3} sec(s)"

    ''' <summary>
    ''' STAThread is needed for Windows Forms and for the COM object created by CreateObject.
    ''' </summary>
    <STAThread()> Public Shared Sub Main()
        Application.Run(New Form1)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub mnuItemShowMsg_OnClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ShowWindow()
    End Sub

    ''' <summary>
    ''' The timer runs only while the window is shown, and HideMe stops it. The cached strings are
    ''' copied at once so the labels are not stale until the first tick 1000 ms later.
    ''' </summary>
    Private Sub ShowWindow()
        Timer1.Enabled = True
        lblSysUpTime.Text = sSysTimeUp
        lblWinLastStartTime.Text = sWinLastStartTime
        Me.WindowState = FormWindowState.Normal
        Me.Visible = True
    End Sub

    ''' <summary>
    ''' End stops the process without passing through OnClosing, which would cancel and just hide.
    ''' The COM object is released first for that reason.
    ''' </summary>
    Private Sub mnuItemExit_OnClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Marshal.ReleaseComObject(gobjAppSentinel)
        gobjAppSentinel = Nothing
        End
    End Sub

    Private Sub mnuItemPurchase_OnClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Process.Start("www.bluefintools.example/winuptime.html")
    End Sub

    Private Sub mnuItemRegister_OnClick(ByVal sender As Object, ByVal e As System.EventArgs)
        EnterRegistrationID()
    End Sub

    Private Sub mnuItemSoftwareRegister_OnClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Process.Start("www.bluefintools.example/register.html")
    End Sub

    ''' <summary>
    ''' The dialog is built fresh on each click. A missing bitmap or icon only warns, and the dialog
    ''' still opens without it.
    ''' </summary>
    Private Sub mnuItemAbout_OnClick(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim aboutBox As frmAbout = New frmAbout

        aboutBox.TitleBarText = "About WinUpTime"
        aboutBox.ApplicationInfo = "WinUpTime"
        aboutBox.VersionInfo = "Version 1.1"
        aboutBox.ProductDescription = "Monitoring Windows Running Time"
        aboutBox.CopyrightInfo = "Copyright © 2004 Bluefin Tools"

        ' An empty registration ID is shown as unregistered.
        If sRegistrationID = "" Then
            aboutBox.RegistrationID = "Unregistered"
        Else
            aboutBox.RegistrationID = sRegistrationID
        End If

        ' sAppPath always ends with a directory separator (see Form1_Load), so plain concatenation
        ' gives a valid path.
        Dim sImageFilename As String = sAppPath & "WinUpTime.bmp"
        If File.Exists(sImageFilename) Then
            aboutBox.ProductLogo = New Bitmap(sImageFilename)
        Else
            MessageBox.Show("Missing """ & sImageFilename & """", "WARNING")
        End If

        Dim sIconFilename As String = sAppPath & "winuntime1.ico"
        If File.Exists(sIconFilename) Then
            aboutBox.ProductIcon = New Icon(sIconFilename)
        Else
            MessageBox.Show("Missing """ & sIconFilename & """", "WARNING")
        End If

        aboutBox.ShowDialog(Me)

    End Sub

    ''' <summary>
    ''' The menu is rebuilt on every popup. Clearing first keeps items from piling up, and handlers
    ''' attach only to the new items.
    ''' </summary>
    Private Sub ContextMenu1_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenu1.Popup
        Dim mnuItemSoftReg As MenuItem
        Dim mnuItemRegister As MenuItem
        Dim mnuItemPurchase As MenuItem
        Dim mnuItemShowMsg As MenuItem
        Dim mnuItemSeparator As MenuItem
        Dim mnuItemExit As MenuItem

        ContextMenu1.MenuItems.Clear()

        Dim mnuItemAbout As New MenuItem
        mnuItemAbout.Text = "&About"
        ContextMenu1.MenuItems.Add(mnuItemAbout)

        AddHandler mnuItemAbout.Click, AddressOf mnuItemAbout_OnClick

        mnuItemSeparator = New MenuItem
        mnuItemSeparator.Text = "-"
        ContextMenu1.MenuItems.Add(mnuItemSeparator)

        mnuItemPurchase = New MenuItem
        mnuItemPurchase.Text = "&Purchase..."
        ContextMenu1.MenuItems.Add(mnuItemPurchase)

        AddHandler mnuItemPurchase.Click, AddressOf mnuItemPurchase_OnClick

        mnuItemRegister = New MenuItem
        mnuItemRegister.Text = "&Register..."
        ContextMenu1.MenuItems.Add(mnuItemRegister)

        AddHandler mnuItemRegister.Click, AddressOf mnuItemRegister_OnClick

        mnuItemSoftReg = New MenuItem
        mnuItemSoftReg.Text = "&Software Registration..."
        ContextMenu1.MenuItems.Add(mnuItemSoftReg)

        AddHandler mnuItemSoftReg.Click, AddressOf mnuItemSoftwareRegister_OnClick

        Dim mnuItemSeparator2 As New MenuItem
        mnuItemSeparator2.Text = "-"
        ContextMenu1.MenuItems.Add(mnuItemSeparator2)

        mnuItemShowMsg = New MenuItem
        mnuItemShowMsg.Text = "More Info"
        ContextMenu1.MenuItems.Add(mnuItemShowMsg)

        AddHandler mnuItemShowMsg.Click, AddressOf mnuItemShowMsg_OnClick

        mnuItemExit = New MenuItem
        mnuItemExit.Text = "Exit"
        ContextMenu1.MenuItems.Add(mnuItemExit)

        AddHandler mnuItemExit.Click, AddressOf mnuItemExit_OnClick

    End Sub

    Private sFileName As String
    Private sLine As String
    Private sBatFile As String
    ''' <summary>
    ''' Runs sysstat.bat from the application folder, waits for it, then reads the start time from
    ''' its output. A missing file or a failed read ends the process.
    ''' </summary>
    Private Sub GetLastStartTime()

        ' this is the Windows batch file that dumps
        ' the system statistics into a text file
        sBatFile = sAppPath & "sysstat.bat"

        ' the file must exist
        If Not File.Exists(sBatFile) Then
            MessageBox.Show("""" & sBatFile & """" & " does not exist!", "ERROR", MessageBoxButtons.OK)
            End
        End If

        Dim sr As StreamReader
        Dim myProcess As Process = Process.Start(sBatFile)

        ' hold me until the batch file processing is done
        myProcess.WaitForExit()

        ' this is the file where the system statistics are
        ' dumped into by the sysstat.bat
        sFileName = "c:\sysstat.txt"

        ' does this file exist?
        If Not File.Exists(sFileName) Then
            MessageBox.Show("""" & sFileName & """" & " does not exist!", "ERROR", MessageBoxButtons.OK)
            End
        End If

        ' get the WinLastStartTime
        Try
            sr = File.OpenText(sFileName)

            ' find WinLastStartTime
            sLine = sr.ReadLine
            ' Only the fourth line is used; the first three are skipped.
            sLine = sr.ReadLine
            sLine = sr.ReadLine
            sLine = sr.ReadLine     ' WinLastStartTime


            ' The first 17 characters are dropped and the rest is kept, so a 30-character line
            ' yields its last 13 characters. A line shorter than 17 characters, or a missing
            ' fourth line, throws a SystemException that the Catch below handles.
            sWinLastStartTime = "Windows was last started on " & sLine.Substring(17, sLine.Length - 17)


        Catch ex As SystemException
            MessageBox.Show(ex.ToString)
            End

        Finally
            sr.Close()
        End Try

    End Sub

    ''' <summary>
    ''' sAppPath must be set first, because the licensing and start-time steps build file paths from
    ''' it.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        sAppPath = Application.StartupPath
        ' Ensures exactly one trailing directory separator ("\" on Windows) so file names can be
        ' appended directly.
        If Not sAppPath.EndsWith(Path.DirectorySeparatorChar) Then
            sAppPath &= Path.DirectorySeparatorChar
        End If

        '*****************************************************************
        '   AllowOnlyOneInstance
        '*****************************************************************
        ' Use the name of the main Module of the executing process
        ' as the name of the process to look for in this system
        Dim applicName As String = Process.GetCurrentProcess().MainModule.ModuleName
        ' Exclude ".exe" from name; doesn't work if this part passed in
        Dim processName As String = System.IO.Path.GetFileNameWithoutExtension(applicName)

        ' now search for other processes with the name of this one
        Dim proc() As Process = Process.GetProcessesByName(processName)

        ' >1 because this process will be in the array
        If proc.Length > 1 Then
            ' one already running so quit this new one
            End
        End If
        '*****************************************************************

        SharewareOrRegister()

        ' get the last startup time from Windows
        GetLastStartTime()


        ' get the system up time
        Dim up_time_dotnet As TimeSpan = GetSystemUpTime()
        ' Uses the TimeSpan parts, not the Total values, so hours stay 0-23 and minutes and
        ' seconds stay 0-59.
        sSysTimeUp = String.Format(sTime, up_time_dotnet.Days, up_time_dotnet.Hours, _
            up_time_dotnet.Minutes, up_time_dotnet.Seconds)

        NotifyIcon1.Visible = True
        NotifyIcon1.Text = sSysTimeUp
        NotifyIcon1.ContextMenu = ContextMenu1

        ShowWindow()
    End Sub

    ''' <summary>
    ''' Every close is cancelled, including the title-bar button, so the form only hides to the
    ''' tray.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As CancelEventArgs)
        e.Cancel = True
        HideMe()
    End Sub

    ' get the system up time
    Public Function GetSystemUpTime() As TimeSpan
        Dim system_up_time As PerformanceCounter
        system_up_time = New PerformanceCounter("System", "System Up Time")

        ' The first NextValue on a new counter can return 0, so only the second reading is used.
        system_up_time.NextValue()
        ' Single holds whole seconds exactly only up to 2^24 = 16,777,216 s, about 194 days.
        ' Beyond that, readings step by 2 s or more.
        Dim up_time_float As Single = system_up_time.NextValue()
        system_up_time.Dispose()

        Return TimeSpan.FromSeconds(up_time_float)
    End Function

    ''' <summary>
    ''' Refreshes the tooltip on hover, so it is current even while the window is hidden and the
    ''' timer is off.
    ''' </summary>
    Private Sub NotifyIcon1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseMove
        ' get the system up time
        Dim up_time_dotnet As TimeSpan = GetSystemUpTime()
        sSysTimeUp = String.Format(sTime, up_time_dotnet.Days, up_time_dotnet.Hours, _
            up_time_dotnet.Minutes, up_time_dotnet.Seconds)

        ' NotifyIcon text is limited to 63 characters. The formatted string is 52 characters for
        ' single-digit values and 57 with three-digit days and two-digit other parts.
        NotifyIcon1.Text = sSysTimeUp

    End Sub

    ''' <summary>
    ''' Stops the timer so the counter is not polled while hidden.
    ''' </summary>
    Private Sub HideMe()
        Timer1.Enabled = False
        Visible = False
        Me.Hide()
    End Sub

    ''' <summary>
    ''' btnOK is also the form's CancelButton, so Esc hides the form too.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        HideMe()
    End Sub

    ''' <summary>
    ''' Ticks every 1000 ms and updates only the label; the tooltip is refreshed on mouse move.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' get the system up time
        Dim up_time_dotnet As TimeSpan = GetSystemUpTime()
        sSysTimeUp = String.Format(sTime, up_time_dotnet.Days, up_time_dotnet.Hours, _
            up_time_dotnet.Minutes, up_time_dotnet.Seconds)

        lblSysUpTime.Text = sSysTimeUp

    End Sub

    Private Sub SharewareOrRegister()
        ' DO NOT pick a Program Name that might be the same as some other program from other
        ' developers (product names across companies could be the same) as you might overwrite
        ' their files. I live this into this example to make sure you don't do that.


        gobjAppSentinel = CreateObject("SEN10L.Registration")

        With gobjAppSentinel
            .TrialDays = 30
            .FileMask = "WINUPTM110"
            .RegistrySubkey = "ZALDEMEX\WindowsUpTime110"
        End With

        ' First, check if the user is Registered, Evaluating, or Expired
        Dim strRegMsg As String
        Dim strError As String
        ' strError is filled by fRegister and is meaningful only for cregError.
        Select Case fRegister(strError)
            Case cregExpired
                MsgBox("Your evaluation period has expired.", vbOKOnly + vbCritical, "Evaluation Period Expired")
                MsgBox("This application will shut down.", vbOKOnly + vbCritical, "Evaluation Period Expired")
                gobjAppSentinel = Nothing
                End
            Case cregEvaluating
                ' An empty DaysLeft or RunsLeft is left out of the message. When both are present
                ' they are joined by a newline.
                If gobjAppSentinel.DaysLeft <> "" Then
                    strRegMsg = "You have " & _
                        gobjAppSentinel.DaysLeft & " day(s) remaining."
                End If
                If gobjAppSentinel.RunsLeft <> "" Then
                    If strRegMsg <> "" Then strRegMsg &= vbNewLine
                    strRegMsg &= "You have " & gobjAppSentinel.RunsLeft & " run(s) remaining."
                End If
                MsgBox(strRegMsg, vbOKOnly + vbInformation, "Evaluation Version")
            Case cregError
                MsgBox(strError, vbOKOnly + vbCritical, "Error Verifying Registration")
                gobjAppSentinel = Nothing
                End
            Case cregRegistered
        End Select

        ' Copied after the Select; the about box reads sRegistrationID.
        sMachineID = gobjAppSentinel.MachineID
        sEvaluationID = gobjAppSentinel.EvaluationID
        sRegistrationID = gobjAppSentinel.RegistrationID

    End Sub

    ''' <summary>
    ''' The dialog text depends on Registered. After it closes, a non-empty RegistrationID is
    ''' checked in order: evaluation ID, machine ID, registration ID, CheckRegistration, then
    ''' Registered. The first failure shows its error, reopens the dialog and leaves.
    ''' SaveRegistrationInfo is reached only when every check passes.
    ''' </summary>
    Private Sub EnterRegistrationID()
        Dim frmRegister As New Register
        With frmRegister
            .ProgramName = "WinUpTime"
            .ProductURL = "www.bluefintools.example/winuptime.html"
            If gobjAppSentinel.Registered Then
                .RegCaplabel = ""
                .Reglabel = "Thank you for purchasing " & sProgramName
                .UnRegCaplabel = "Contact Information:"
                .UnReglabel = "support@bluefintools.example" & vbNewLine & _
                    "http://www.bluefintools.example"
                .DaysRemain = "Registered Version - No Expiration"
                .RunsRemain = "Registered Version - No Expiration"
                .RegistrationID = gobjAppSentinel.RegistrationID
                .RegisterFlag = True
            Else
                .RegCaplabel = "If you have aready purchased this software:"
                .UnRegCaplabel = "If you have not purchased this software:"
                .Reglabel = "If you purchased this software and received a registration" & _
                    " number, enter that number here EXACTLY as it appears in the instructions" & _
                    " (you may want to copy and paste the registration ID to minimize" & _
                    " chance of a typo.)"
                .UnReglabel = "If you have not purchased this software, you are licensed to use this" & _
                    " product for evaluation purposes only. This product will expire" & _
                    " as indicated below. "
                .DaysRemain = "Evaluation Days Remaining: " & _
                    gobjAppSentinel.DaysLeft
                .RunsRemain = "Evaluation Runs Remaining: " & _
                    gobjAppSentinel.RunsLeft
                .RegisterFlag = False
            End If
            If gobjAppSentinel.RunsLeft <> "" Then
                .DaysRemain = "Evaluation Days Left: Unlimited"
            End If
            If gobjAppSentinel.DaysLeft <> "" Then
                .RunsRemain = "Evaluation Runs Left: Unlimited"
            End If
            .EVAL_ID = gobjAppSentinel.EvaluationID
            .MACHINE_ID = gobjAppSentinel.MachineID
            .ShowDialog(Me)

            Dim strError As String
            If .RegistrationID <> "" Then
                'Check to make sure your app has the same EvaluationID as
                'the EvaluationID you sent
                If Not gobjAppSentinel.ValidateEvaluationID(.EVAL_ID, strError) Then
                    MsgBox(strError, vbOKOnly + vbCritical, "Registration Failed")
                    .ShowDialog(Me)
                    Exit Sub
                End If
                'Check to make sure that your app has the same MachineID as
                'the machine ID in your Registration ID
                If Not gobjAppSentinel.ValidateMachineID(.MACHINE_ID, strError) Then
                    MsgBox(strError, vbOKOnly + vbCritical, "Registration Failed")
                    .ShowDialog(Me)
                    Exit Sub
                End If
                ' Check that app Registration name has same name that's embedded in the 
                ' Registration ID (for license key only right now, since user name & 
                ' organisation are part of the key)
                If Not gobjAppSentinel.ValidateRegistrationID(.RegistrationID, strError) Then
                    MsgBox(strError, vbOKOnly + vbCritical, "Registration Failed")
                    .ShowDialog(Me)
                    Exit Sub
                End If
                ' Assigned before CheckRegistration so the check runs against the entered ID.
                gobjAppSentinel.RegistrationID = .RegistrationID
                'Send the registration ID off to see if it's valid.
                If Not gobjAppSentinel.CheckRegistration(strError) Then
                    'Registration info isn't valid. Register() should give
                    'a strError explaining why the registration info isn't
                    'valid. This could also be because the registration info
                    'has expired.
                    MsgBox(strError, vbOKOnly + vbCritical, "Registration Failed")
                    .ShowDialog(Me)
                    Exit Sub
                End If
                If Not gobjAppSentinel.Registered Then
                    'Sent the registration ID off to see if it's expired or 
                    'for the current version of your program
                    MsgBox(strError, vbOKOnly + vbCritical, "Registration Failed")
                    .ShowDialog(Me)
                    Exit Sub
                End If
                gobjAppSentinel.SaveRegistrationInfo(strError)
                MsgBox("Thank you for registering " & sProgramName, vbOKOnly + vbInformation, "Registration Complete")

            End If

        End With
    End Sub

    ''' <summary>
    ''' Returns one of the creg codes and defaults to evaluating. Any failure to load or check the
    ''' registration is thrown and turned into cregError with its message in strError.
    ''' </summary>
    Private Function fRegister(ByRef strError As String) As Long

        Dim frmRegister As New Register
        strError = ""
        fRegister = cregEvaluating
        Try
            ' Stored info is loaded, then checked. Registered and Expired are read only after both
            ' calls succeed.
            If Not gobjAppSentinel.GetRegistrationInfo(strError) Then
                Throw New System.Exception(strError)
            End If
            If Not gobjAppSentinel.CheckRegistration(strError) Then
                Throw New System.Exception(strError)
            End If
            If gobjAppSentinel.Registered Then
                fRegister = cregRegistered
                Exit Function
            End If
            ' When expired, the registration dialog is shown modally. The result becomes
            ' cregRegistered only if the state read afterwards is registered; otherwise it stays
            ' cregExpired.
            If gobjAppSentinel.Expired Then
                fRegister = cregExpired
                With frmRegister
                    .ProgramName = "WinUpTime"
                    .DaysRemain = "Raminging Days:  " & _
                        gobjAppSentinel.DaysLeft
                    If gobjAppSentinel.RunsLeft = "" Then
                        .RunsRemain = "Remaining Runs:  None"
                    Else
                        .RunsRemain = "Remaining Runs:  " & _
                            gobjAppSentinel.RunsLeft
                    End If
                    .MACHINE_ID = gobjAppSentinel.MachineID
                    .EVAL_ID = gobjAppSentinel.EvaluationID
                    .ShowDialog()
                    ' Loaded and checked again after the dialog, so the result reflects any change
                    ' made while it was open.
                    If Not gobjAppSentinel.GetRegistrationInfo(strError) Then
                        Throw New System.Exception(strError)
                    End If
                    If Not gobjAppSentinel.CheckRegistration(strError) Then
                        Throw New System.Exception(strError)
                    End If
                    If gobjAppSentinel.Registered Then
                        fRegister = cregRegistered
                        Exit Function
                    End If
                End With
            Else
                fRegister = cregEvaluating
            End If
        Catch objException As System.Exception
            fRegister = cregError
            If Not objException Is Nothing Then
                strError = objException.Message
            End If
        End Try

    End Function

End Class
