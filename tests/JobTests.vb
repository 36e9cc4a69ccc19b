''' <summary>
''' One test a job of shared/JOBS.md, then the Register form's order of checks. Each runs the
''' program in a child process (Child.vb) with a HOME of its own (the licence record) and a folder
''' of its own (c:\sysstat.txt), since the jobs end the process with End.
''' </summary>
Public Class JobTests

    Private Shared ReadOnly sBinFolder As String = AppDomain.CurrentDomain.BaseDirectory

    Private Shared Function NewFolder() As String
        Dim sFolder As String = Path.Combine(Path.GetTempPath(), "winuptime-test-" & Guid.NewGuid().ToString())
        Directory.CreateDirectory(sFolder)
        Return sFolder
    End Function

    ''' <summary>
    ''' Runs the scenario to its end, at most a minute, and returns its exit code and what it printed.
    ''' </summary>
    Private Shared Function Run(ByVal sScenario As String, Optional ByVal sFolder As String = Nothing,
                                Optional ByVal sProgramFolder As String = Nothing) As (ExitCode As Integer, Output As String)
        If sFolder Is Nothing Then sFolder = NewFolder()
        Dim start As New ProcessStartInfo("mono", """" & Path.Combine(If(sProgramFolder, sBinFolder), "WinUpTime.Tests.exe") & """ " & sScenario) With {
            .UseShellExecute = False, .WorkingDirectory = sFolder,
            .RedirectStandardOutput = True, .RedirectStandardError = True}
        start.EnvironmentVariables("HOME") = sFolder
        start.EnvironmentVariables("PATH") = Path.GetFullPath(Path.Combine(sBinFolder, "..", "..", "..", "..", "stubs")) &
            Path.PathSeparator & Environment.GetEnvironmentVariable("PATH")
        Dim errors As New Text.StringBuilder
        Using child As Process = Process.Start(start)
            AddHandler child.ErrorDataReceived, Sub(s, e) errors.AppendLine(e.Data)
            child.BeginErrorReadLine()
            Dim output = child.StandardOutput.ReadToEndAsync()
            If Not child.WaitForExit(60000) Then
                child.Kill()
                Assert.True(False, sScenario & " did not end: " & output.Result & errors.ToString())
            End If
            child.WaitForExit()
            Return (child.ExitCode, output.Result & errors.ToString())
        End Using
    End Function

    Private Shared Function UpTimeSeconds() As Double
        Return Double.Parse(File.ReadAllText("/proc/uptime").Split(" "c)(0), Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' The lines printed that begin with the pattern, in their order.
    ''' </summary>
    Private Shared Function Lines(ByVal sOutput As String, ByVal sPattern As String) As String()
        Return sOutput.Split(ControlChars.Lf).Select(Function(l) l.TrimEnd()).Where(Function(l) Regex.IsMatch(l, "^(" & sPattern & ")")).ToArray()
    End Function

    <Fact>
    Public Sub Start_ShowsTheDaysLeftAndTheRealUpTimeAndLastStart()
        Dim result = Run("start")
        Assert.Contains("dialog: Evaluation Version: You have 30 day(s) remaining.", result.Output)
        Dim label As String = Lines(result.Output, "label: ").Single()
        Dim parts As Match = Regex.Match(label, "^label: Windows up time = (\d+) day\(s\) (\d+) hr\(s\) (\d+) min\(s\) (\d+) sec\(s\)$")
        Assert.True(parts.Success, label)
        Dim shown As New TimeSpan(CInt(parts.Groups(1).Value), CInt(parts.Groups(2).Value), CInt(parts.Groups(3).Value), CInt(parts.Groups(4).Value))
        Assert.InRange(UpTimeSeconds() - shown.TotalSeconds, 0, 30)
        Assert.Equal(label.Replace("label: ", "tooltip: "), Lines(result.Output, "tooltip: ").Single())
        Dim lastStart As String = Lines(result.Output, "start: ").Single()
        Assert.StartsWith("start: Windows was last started on ", lastStart)
        Dim started As Date = Date.ParseExact(lastStart.Substring(35), "M/d/yyyy h:mm:ss tt", New Globalization.CultureInfo("en-US"))
        Assert.InRange((Date.Now.AddSeconds(-UpTimeSeconds()) - started).TotalSeconds, -2, 2)
    End Sub

    <Fact>
    Public Sub UpTime_TheLabelTicksAndHoveringTheTrayIconRefreshesTheTooltip()
        Dim result = Run("current")
        Dim labels() As String = Lines(result.Output, "label: ")
        Dim tooltips() As String = Lines(result.Output, "tooltip: ")
        Assert.NotEqual(labels(0), labels(1))
        Assert.NotEqual(tooltips(0), tooltips(1))
    End Sub

    <Fact>
    Public Sub HideAndShow_OkAndCloseHideToTheTrayAndMoreInfoShowsAgain()
        Dim result = Run("hide")
        Assert.Equal({"shown: False timer: False", "shown: True timer: True", "shown: False timer: False"}, Lines(result.Output, "shown: "))
        Assert.Single(Lines(result.Output, "dialog: "))
    End Sub

    <Fact>
    Public Sub About_ShowsTheProductAndUnregistered()
        Dim result = Run("about")
        Dim about() As String = result.Output.Substring(result.Output.IndexOf("dialog: About WinUpTime")).Split(ControlChars.Lf)
        For Each sText As String In {"WinUpTime", "Version 1.1", "Monitoring Windows Running Time", "Unregistered"}
            Assert.Contains("  text: " & sText, about.Select(Function(l) l.TrimEnd()))
        Next
        Assert.Contains("2004 Bluefin Tools", result.Output)
        Assert.Equal(2, Lines(result.Output, "  picture: True").Length)
        Assert.DoesNotContain("WARNING", result.Output)
    End Sub

    <Fact>
    Public Sub PurchaseAndSoftwareRegistration_OpenTheVendorsPages()
        Dim result = Run("browser")
        Assert.Contains("browser: www.bluefintools.example/winuptime.html", result.Output)
        Assert.Contains("browser: www.bluefintools.example/register.html", result.Output)
    End Sub

    <Fact>
    Public Sub Register_ShowsTheIDsExplainsRefusesTheIDAndCancelEnds()
        Dim result = Run("register")
        Assert.Contains("Evaluation Days Remaining: 30", result.Output)
        Assert.Contains("dialog: How To Register WinUpTime: The registered version can be purchased from:", result.Output)
        Assert.Contains("dialog: Registration Failed: The registration ID ""WUT-0000-0000"" is not valid.", result.Output)
        Assert.DoesNotContain("still running", result.Output)
    End Sub

    <Fact>
    Public Sub Register_ChecksEvaluationThenMachineThenRegistrationID_AndRefusesAnEmptyOne()
        Dim result = Run("register-order")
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
                      "dialog: Evaluation Period Expired: This application will shut down."}, Lines(result.Output, "dialog: "))
        Assert.DoesNotContain("label: ", result.Output)
    End Sub

    <Fact>
    Public Sub LicenceError_ShowsTheReasonAndEnds()
        Dim result = Run("unreadable")
        Assert.Equal(0, result.ExitCode)
        Assert.Matches("^dialog: Error Verifying Registration: The evaluation record .* can't be read\.$", Lines(result.Output, "dialog: ").Single())
        Assert.DoesNotContain("label: ", result.Output)
    End Sub

    <Fact>
    Public Sub MissingStatistics_EndsWithTheMissingFile()
        Dim sProgramFolder As String = NewFolder()
        For Each sFile As String In Directory.GetFiles(sBinFolder).Where(Function(f) Path.GetFileName(f) <> "sysstat.bat")
            File.Copy(sFile, Path.Combine(sProgramFolder, Path.GetFileName(sFile)))
        Next
        Dim result = Run("start", sProgramFolder:=sProgramFolder)
        Assert.Contains("dialog: ERROR: """ & Path.Combine(sProgramFolder, "sysstat.bat") & """ does not exist!", result.Output)
        Assert.DoesNotContain("label: ", result.Output)

        ' A folder of that name keeps sysstat.bat from writing the file.
        Dim sFolder As String = NewFolder()
        Directory.CreateDirectory(Path.Combine(sFolder, "c:\sysstat.txt"))
        result = Run("start", sFolder)
        Assert.Contains("dialog: ERROR: ""c:\sysstat.txt"" does not exist!", result.Output)
        Assert.DoesNotContain("label: ", result.Output)
    End Sub

End Class
