' Stand-in for the licence component "SEN10L.Registration" (COM), which this machine lacks; under
' Mono, CreateObject makes this class by its ProgId. It keeps the evaluation under the current
' user's registry key Software\<RegistrySubkey> and never accepts a registration ID.
<System.Runtime.InteropServices.ProgId("SEN10L.Registration")>
Public Class SentinelRegistration

    Public Property TrialDays As Integer
    Public Property FileMask As String
    Public Property RegistrySubkey As String
    Public Property RegistrationID As String = ""
    Public Property EvaluationID As String = ""
    Public Property DaysLeft As String = ""
    Public Property RunsLeft As String = ""
    Public Property Expired As Boolean
    Private dStart As Date

    Public ReadOnly Property Registered As Boolean
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property MachineID As String
        Get
            Dim hash() As Byte = System.Security.Cryptography.MD5.Create().ComputeHash( _
                System.Text.Encoding.UTF8.GetBytes(Environment.MachineName))
            Return New Guid(hash).ToString()
        End Get
    End Property

    ''' <summary>
    ''' Loads the stored evaluation, or starts one on the first run.
    ''' </summary>
    Public Function GetRegistrationInfo(ByRef msg As String) As Boolean
        Dim key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\" & RegistrySubkey)
        Dim sStart As Object = key.GetValue("StartDate")
        If sStart Is Nothing Then
            dStart = Date.Now
            EvaluationID = Guid.NewGuid().ToString()
            Return SaveRegistrationInfo(msg)
        End If
        EvaluationID = CStr(key.GetValue("EvaluationID", ""))
        If Not Date.TryParse(CStr(sStart), Globalization.CultureInfo.InvariantCulture, _
                Globalization.DateTimeStyles.RoundtripKind, dStart) Then
            msg = "The evaluation record in " & key.Name & " can't be read."
            Return False
        End If
        Return True
    End Function

    Public Function SaveRegistrationInfo(ByRef msg As String) As Boolean
        With Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\" & RegistrySubkey)
            .SetValue("StartDate", dStart.ToString("o"))
            .SetValue("EvaluationID", EvaluationID)
        End With
        Return True
    End Function

    ''' <summary>
    ''' Days left are the trial days less the whole days since the start, never below 0; no run
    ''' limit is set.
    ''' </summary>
    Public Function CheckRegistration(ByRef msg As String) As Boolean
        Dim iDaysLeft As Integer = Math.Max(0, TrialDays - (Date.Now - dStart).Days)
        DaysLeft = CStr(iDaysLeft)
        Expired = (iDaysLeft = 0)
        Return True
    End Function

    Public Function ValidateEvaluationID(ByVal id As String, ByRef msg As String) As Boolean
        msg = "The evaluation ID does not match this evaluation."
        Return id = EvaluationID
    End Function

    Public Function ValidateMachineID(ByVal id As String, ByRef msg As String) As Boolean
        msg = "The machine ID does not match this machine."
        Return id = MachineID
    End Function

    Public Function ValidateRegistrationID(ByVal id As String, ByRef msg As String) As Boolean
        msg = "The registration ID """ & id & """ is not valid."
        Return False
    End Function

End Class
