''' <summary>
''' One test a job of shared/JOBS.md, then the order of the Register form's checks. Each runs the
''' program in a child process (Child.vb), since jobs end it with End, with a folder of its own as
''' HOME (the licence record) and current folder (c:\sysstat.txt).
''' </summary>
Public Class JobTests

    ''' <summary>
    ''' The folder the test assembly runs from, which holds WinUpTime.Tests.exe and sysstat.bat; the
    ''' stubs folder is found four levels above it.
    ''' </summary>
    Private Shared ReadOnly sBinFolder As String = AppDomain.CurrentDomain.BaseDirectory

    ''' <summary>
    ''' Each call makes a new GUID-named temp folder, so no two runs share a HOME, a licence record
    ''' or a working folder.
    ''' </summary>
    Private Shared Function NewFolder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "winuptime-test-" & Guid.NewGuid().ToString())).FullName
    End Function

    ''' <summary>
    ''' Runs the scenario to its end, at most 30 s, and returns its exit code and what it printed.
    ''' </summary>
    Private Shared Function Run(ByVal sScenario As String, Optional ByVal sFolder As String = Nothing,
                                Optional ByVal sProgramFolder As String = Nothing) As (ExitCode As Integer, Output As String)
        ' Without a given folder the child starts in an empty one, so it begins a fresh evaluation
        ' unless Child.Main seeds a start date for its scenario.
        sFolder = If(sFolder, NewFolder())
        ' The scenario is the only argument, and Child.Main reads it as args(0).
        Dim start As New ProcessStartInfo("mono", """" & Path.Combine(If(sProgramFolder, sBinFolder), "WinUpTime.Tests.exe") & """ " & sScenario) With {
            .UseShellExecute = False, .WorkingDirectory = sFolder, .RedirectStandardOutput = True, .RedirectStandardError = True}
        start.EnvironmentVariables("HOME") = sFolder
        ' Putting the stubs folder ahead of the inherited PATH means programs the child starts by
        ' name are found there before the system's.
        start.EnvironmentVariables("PATH") = Path.GetFullPath(Path.Combine(sBinFolder, "../../../../stubs")) & ":" & Environment.GetEnvironmentVariable("PATH")
        Using child As Process = Process.Start(start)
            ' Both pipes are drained asynchronously before waiting, because a child that fills an
            ' unread pipe blocks and never exits.
            Dim output = child.StandardOutput.ReadToEndAsync()
            Dim errors = child.StandardError.ReadToEndAsync()
            ' On timeout the child is killed before the assert fails, so no window process
            ' outlives the test; the failure message carries what it had printed.
            Dim bEnded As Boolean = child.WaitForExit(30000)
            If Not bEnded Then child.Kill()
            Assert.True(bEnded, sScenario & " did not end: " & output.Result & errors.Result)
            ' Output and errors are joined, so the assertions also see exceptions written to
            ' stderr.
            Return (child.ExitCode, output.Result & errors.Result)
        End Using
    End Function

    ''' <summary>
    ''' The lines printed that begin with the pattern, in their order.
    ''' </summary>
    Private Shared Function Lines(ByVal sOutput As String, ByVal sPattern As String) As String()
        ' The pattern is a regex alternation anchored at the line start, so "dialog: |label: "
        ' keeps lines that begin with either; literal parentheses in a pattern must be escaped.
        Return sOutput.Split(ControlChars.Lf).Where(Function(l) Regex.IsMatch(l, "^(" & sPattern & ")")).ToArray()
    End Function

    <Fact>
    Public Sub Start_ShowsTheDaysLeftAndTheRealUpTimeAndLastStart()
        Dim result = Run("start")
        ' /proc/uptime is read after the child ended, so this value is at least the child's own
        ' reading; 90061 s, for example, should show 1 day(s) 1 hr(s) 1 min(s) 1 sec(s).
        Dim upTime As Double = Double.Parse(File.ReadAllText("/proc/uptime").Split(" "c)(0), Globalization.CultureInfo.InvariantCulture)
        Assert.Contains("dialog: Evaluation Version: You have 30 day(s) remaining.", result.Output)
        Dim label As String = Lines(result.Output, "label: ").Single()
        Dim parts() As Integer = Regex.Match(label, "^label: Windows up time = (\d+) day\(s\) (\d+) hr\(s\) (\d+) min\(s\) (\d+) sec\(s\)$") _
            .Groups.Cast(Of Group)().Skip(1).Select(Function(g) CInt(g.Value)).ToArray()
        Assert.InRange(upTime - New TimeSpan(parts(0), parts(1), parts(2), parts(3)).TotalSeconds, 0, 30)
        Assert.Equal(label.Replace("label: ", "tooltip: "), Lines(result.Output, "tooltip: ").Single())
        Dim lastStart As String = Lines(result.Output, "start: Windows was last started on ").Single()
        ' Substring(35) skips "start: Windows was last started on ", which is 35 characters long.
        Dim started As Date = Date.ParseExact(lastStart.Substring(35), "M/d/yyyy h:mm:ss tt", New Globalization.CultureInfo("en-US"))
        ' The shown start must be within 2 s of now less the up time.
        Assert.InRange((Date.Now.AddSeconds(-upTime) - started).TotalSeconds, -2, 2)
    End Sub

    <Fact>
    Public Sub UpTime_TheLabelTicksAndHoveringTheTrayIconRefreshesTheTooltip()
        Dim result = Run("current")
        ' Two distinct lines of each kind are expected: the scenario waits 1.5 s and then hovers
        ' over the tray icon, so both the label and the tooltip must have changed.
        Assert.Equal(2, Lines(result.Output, "label: ").Distinct().Count())
        Assert.Equal(2, Lines(result.Output, "tooltip: ").Distinct().Count())
    End Sub

    <Fact>
    Public Sub HideAndShow_OkAndCloseHideToTheTrayAndMoreInfoShowsAgain()
        Dim result = Run("hide")
        ' OK and Close hide the form and stop its timer, and More Info shows it with the timer
        ' running again.
        Assert.Equal({"shown: False timer: False", "shown: True timer: True", "shown: False timer: False"}, Lines(result.Output, "shown: "))
        Assert.Single(Lines(result.Output, "dialog: "))
    End Sub

    <Fact>
    Public Sub About_ShowsTheProductAndUnregistered()
        Dim result = Run("about")
        Assert.Equal({"dialog: About WinUpTime", "  text: Unregistered", "  text: Copyright", "  text: Monitoring Windows Running Time",
                      "  text: Version 1.1", "  text: WinUpTime", "  picture: True", "  picture: True"},
                     Lines(result.Output, "dialog: About|  ").Select(Function(l) Regex.Replace(l, "(Copyright).*", "$1")))
    End Sub

    <Fact>
    Public Sub PurchaseAndSoftwareRegistration_OpenTheVendorsPages()
        Dim result = Run("browser")
        Assert.Equal({"browser: www.bluefintools.example/winuptime.html", "browser: www.bluefintools.example/register.html"}, Lines(result.Output, "browser: "))
    End Sub

    <Fact>
    Public Sub Register_ShowsTheIDsExplainsRefusesTheIDAndCancelEnds()
        Dim result = Run("register")
        Assert.Contains("  text: Evaluation Days Remaining: 30", result.Output)
        Assert.Contains("dialog: How To Register WinUpTime: The registered version can be purchased from:", result.Output)
        Assert.Contains("dialog: Registration Failed: The registration ID ""WUT-0000-0000"" is not valid.", result.Output)
        ' Cancel ends the program, so DriveRegister never reaches its "still running" line.
        Assert.DoesNotContain("still running", result.Output)
    End Sub

    <Fact>
    Public Sub Register_ChecksEvaluationThenMachineThenRegistrationID_AndRefusesAnEmptyOne()
        Dim result = Run("register-order")
        ' Each failure must be followed by focus on the field that failed. With the machine ID
        ' restored and txtRID left empty, the registration check gets "".
        Assert.Equal({"dialog: Registration Failed: The evaluation ID does not match this evaluation.", "focus: txtEvaluationID",
                      "dialog: Registration Failed: The machine ID does not match this machine.", "focus: txtMachineID",
                      "dialog: Registration Failed: The registration ID """" is not valid.", "focus: txtRID"},
                     Lines(result.Output, "dialog: Registration Failed|focus: "))
    End Sub

    <Fact>
    Public Sub Exit_EndsTheProgram()
        Dim result = Run("exit")
        Assert.Equal(0, result.ExitCode)
        Assert.DoesNotContain("still running", result.Output)
    End Sub

    <Fact>
    Public Sub ExpiredEvaluation_ShowsRegistrationThenTheNoticesAndEnds()
        Dim result = Run("expired")
        Assert.Equal(0, result.ExitCode)
        Assert.Equal({"dialog: WinUpTime Registration", "dialog: Evaluation Period Expired: Your evaluation period has expired.",
                      "dialog: Evaluation Period Expired: This application will shut down."}, Lines(result.Output, "dialog: |label: "))
    End Sub

    <Fact>
    Public Sub LicenceError_ShowsTheReasonAndEnds()
        Dim result = Run("unreadable")
        Assert.Equal(0, result.ExitCode)
        ' The seeded start "?" fails the parse, and the message names the registry key, which .*
        ' matches.
        Assert.Matches("^dialog: Error Verifying Registration: The evaluation record .* can't be read\.$", Lines(result.Output, "dialog: |label: ").Single())
    End Sub

    ''' <summary>
    ''' Mono names a second Mono process "mono-sgen", so a process of the program's name (a copy of
    ''' sleep) stands for the first instance.
    ''' </summary>
    <Fact>
    Public Sub OneInstance_ASecondStartEndsAtOnce()
        Dim sFolder As String = NewFolder()
        File.Copy("/bin/sleep", Path.Combine(sFolder, "WinUpTime.Tests"))
        Dim first As Process = Process.Start(Path.Combine(sFolder, "WinUpTime.Tests"), "60")
        Try
            ' The child runs in the folder that holds the process of the program's name, and it
            ' must end at once without showing a dialog or the up-time label.
            Dim result = Run("start", sFolder)
            Assert.Equal(0, result.ExitCode)
            Assert.Empty(Lines(result.Output, "dialog: |label: "))
        Finally
            ' Kill runs in Finally so the 60 s sleep copy never outlives a failed assertion.
            first.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub MissingStatistics_EndsWithTheMissingFile()
        Dim sProgramFolder As String = NewFolder()
        ' The copy leaves out only sysstat.bat, so the error must name its full path in the
        ' program's own folder.
        For Each sFile As String In Directory.GetFiles(sBinFolder).Where(Function(f) Path.GetFileName(f) <> "sysstat.bat")
            File.Copy(sFile, Path.Combine(sProgramFolder, Path.GetFileName(sFile)))
        Next
        Dim result = Run("start", sProgramFolder:=sProgramFolder)
        Assert.Equal("dialog: ERROR: """ & Path.Combine(sProgramFolder, "sysstat.bat") & """ does not exist!", Lines(result.Output, "dialog: |label: ").Last())

        ' A folder of that name keeps sysstat.bat from writing the file.
        Dim sFolder As String = NewFolder()
        ' On Linux the backslash is part of a plain name, so this creates a folder named
        ' "c:\sysstat.txt" inside the working folder.
        Directory.CreateDirectory(Path.Combine(sFolder, "c:\sysstat.txt"))
        result = Run("start", sFolder)
        Assert.Equal("dialog: ERROR: ""c:\sysstat.txt"" does not exist!", Lines(result.Output, "dialog: |label: ").Last())
    End Sub

End Class
