' Shows the registration dialog and adapts its labels, title and buttons to whether
' gobjAppSentinel reports the program as registered and to the RegisterFlag set by the caller. The
' caller sets ProgramName, ProductURL, RegisterFlag and the ID and remaining-time properties
' before the form loads, because the Load handler reads those fields to build the title and texts.
' Clicking Register runs the typed IDs through a fixed chain of gobjAppSentinel checks, stopping
' at the first failure with a message box, and only then saves and closes. Quit closes the form
' and ends the whole application.
Partial Public Class Register

    ''' <summary>
    ''' Filled by the ProgramName and ProductURL setters; read in Load for the title and thank-you
    ''' text, and in the How To message.
    ''' </summary>
    Public sProgramName, sProductURL As String
    ''' <summary>
    ''' Set through RegisterFlag; Load uses it to decide whether the registration buttons are shown
    ''' and which title to use.
    ''' </summary>
    Public bRegisterFlag As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Two independent checks run in order: the sentinel's Registered state picks the label texts
    ''' and alignment, then bRegisterFlag picks button visibility and the title, so the second check
    ''' has the last word on pnlButtons.
    ''' </summary>
    Private Sub frmRegister_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Initialize the tooltips
        With ToolTip
            .SetToolTip(txtRID, " Enter your registration number here ")
            .SetToolTip(btnHowTo, " Instructions on how to register ")
            .SetToolTip(btnRegister, " Click to register ")
            .SetToolTip(btnQuit, " Quit ")
        End With

        ' Both branches overwrite the caption labels, so any text set through RegCaplabel,
        ' Reglabel, UnRegCaplabel or UnReglabel before Load is replaced; those setters only stick
        ' once the form has loaded.
        If gobjAppSentinel.Registered Then
            lblCaption1.TextAlign = ContentAlignment.MiddleCenter
            lblRegister.TextAlign = ContentAlignment.MiddleCenter
            lblCaption2.TextAlign = ContentAlignment.MiddleCenter
            lblUnRegistered.TextAlign = ContentAlignment.MiddleCenter
            lblCaption1.Text = ""
            lblRegister.Text = "Thank you for purchasing " & Me.sProgramName
            lblRegister.Font = New Font(lblRegister.Font, FontStyle.Bold)

            lblCaption2.Text = "Contact Information:"
            lblUnRegistered.Text = "support@vendor.example" & ControlChars.NewLine & _
                                   "http://www.vendor.example"
            pnlButtons.Visible = False
            btnQuit.Left = 264
        Else
            lblRegister.Font = New Font(lblRegister.Font, FontStyle.Regular)
            lblCaption1.TextAlign = ContentAlignment.MiddleLeft
            lblRegister.TextAlign = ContentAlignment.MiddleLeft
            lblCaption2.TextAlign = ContentAlignment.MiddleLeft
            lblUnRegistered.TextAlign = ContentAlignment.MiddleLeft

            lblCaption1.Text = "If you have aready purchased this software:"
            lblCaption2.Text = "If you have not purchased this software:"
            lblRegister.Text = "If you purchased this software and received a registration number, " & _
                               "enter that number here EXACTLY as it appears in the instructions (you " & _
                               "may want to copy & paste the registration ID to minimize chance of a typo)."
            lblUnRegistered.Text = "If you have not purchased this software, you are licensed to use this " & _
                                   "product for evaluation purposes only. This product will expire as " & _
                                   "indicated below. "
            btnQuit.Left = 248
        End If

        'If it registered then hide the registration buttons
        If bRegisterFlag Then
            pnlButtons.Visible = False
            Me.Text = Me.sProgramName & " Has Been Registered"
        Else
            ' For example, with Registered True but RegisterFlag False, the first branch hides
            ' pnlButtons and this line shows it again.
            pnlButtons.Visible = True
            Me.Text = Me.sProgramName & " Registration"
        End If
    End Sub

    Private Sub btnQuit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnQuit.Click
        ' End follows Close, so quitting here terminates the whole application instead of
        ' returning to the code that showed the form.
        Me.Close()
        End
    End Sub

    ''' <summary>
    ''' Each check below shows strMessage as left by the sentinel call, focuses the field at fault
    ''' where there is one, and exits, so a later step runs only after every earlier one returned
    ''' True.
    ''' </summary>
    Private Sub btnRegister_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRegister.Click
        Dim strMessage As String

        'Check for valid EVAL_ID
        If Not gobjAppSentinel.ValidateEvaluationID(Me.txtEvaluationID.Text, strMessage) Then
            Call MsgBox(strMessage, MsgBoxStyle.Critical, "Registration Failed")
            Me.txtEvaluationID.Focus()
            Exit Sub
        End If

        'Check for valid MACHINE_ID
        If Not gobjAppSentinel.ValidateMachineID(Me.txtMachineID.Text, strMessage) Then
            Call MsgBox(strMessage, MsgBoxStyle.Critical, "Registration Failed")
            Me.txtMachineID.Focus()
            Exit Sub
        End If

        ' The registration ID is validated before it is copied into the sentinel, so
        ' RegistrationID is only assigned text that passed this check.
        If Not gobjAppSentinel.ValidateRegistrationID(Me.txtRID.Text, strMessage) Then
            Call MsgBox(strMessage, MsgBoxStyle.Critical, "Registration Failed")
            Me.txtRID.Focus()
            Exit Sub
        End If

        '------------------------------------
        'Set the components
        gobjAppSentinel.RegistrationID = Me.txtRID.Text

        '------------------------------------
        'Check the information in the database
        If Not gobjAppSentinel.GetRegistrationInfo(strMessage) Then
            ' No field is focused here because the lookup failure is not tied to a single input
            ' box.
            Call MsgBox(strMessage, MsgBoxStyle.Critical, "Registration Failed")
            Exit Sub
        End If

        If Not gobjAppSentinel.CheckRegistration(strMessage) Then
            Call MsgBox(strMessage, MsgBoxStyle.Critical, "Registration Failed")
            Me.txtRID.Focus()
            Exit Sub
        End If

        '------------------------------------
        'Test to see if registration succeeded or is a duplicate
        If gobjAppSentinel.Registered = False Then
            ' Even when CheckRegistration returns True, the sentinel may still not be Registered;
            ' the message shown is then whatever CheckRegistration left in strMessage.
            Call MsgBox(strMessage, MsgBoxStyle.Critical, "Registration Failed")
            Me.txtRID.Focus()
            Exit Sub
        End If

        '------------------------------------
        'Save the components
        gobjAppSentinel.SaveRegistrationInfo(strMessage)

        '------------------------------------
        'Adjust the UI
        Me.lblDaysRemain.Text = "Registered Version - No Expiration"
        ' These labels change just before the form closes, so they matter only to a caller that
        ' reads DaysRemain or RunsRemain afterwards.
        Me.lblRunsRemain.Text = "Registered Version - No Expiration"

        ' This confirmation is reached whenever every check above passed; nothing after the save
        ' call tests strMessage.
        Call MsgBox("Thank you for registering!", _
            MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Registration Complete")

        'Close the registration form
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds the instructions from sProductURL and sProgramName, so both need to be set before the
    ''' user can click this button.
    ''' </summary>
    Private Sub btnHowTo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHowTo.Click
        Dim sEvaluationID, sMachineID As String
        Dim sMsg As String

        sEvaluationID = gobjAppSentinel.EvaluationID
        sMachineID = gobjAppSentinel.MachineID

        sMsg = "The registered version can be purchased from:" & ControlChars.NewLine & _
               Me.sProductURL & ControlChars.NewLine & ControlChars.NewLine & _
               "You will be sent a Registration ID to permanently" & ControlChars.NewLine & _
               "activate your software and remove the nag screen." & ControlChars.NewLine & _
               ControlChars.NewLine & _
               "You MUST include the Evaluation ID, Machine ID," & ControlChars.NewLine & _
               "your name, mailing address, and e-mail address." & ControlChars.NewLine & _
               ControlChars.NewLine & _
               "To faciliate the sending of the machine ID and evaluation" & ControlChars.NewLine & _
               "ID, you may e-mail the " & """registration.cfg"" file that resides" & ControlChars.NewLine & _
               "in the same folder where you installed this software."

        Call MsgBox(sMsg, MsgBoxStyle.Information, "How To Register " & Me.sProgramName)
    End Sub

    'Set the caption (above the input box)
    Public WriteOnly Property RegCaplabel() As String
        Set(ByVal Value As String)
            ' Each setter trims its value, so passing Nothing raises a NullReferenceException
            ' because Trim is called on it.
            Me.lblCaption1.Text = Value.Trim
        End Set
    End Property

    Public WriteOnly Property Reglabel() As String
        Set(ByVal Value As String)
            Me.lblRegister.Text = Value.Trim
        End Set
    End Property

    Public WriteOnly Property UnRegCaplabel() As String
        Set(ByVal Value As String)
            Me.lblCaption2.Text = Value.Trim
        End Set
    End Property

    Public WriteOnly Property UnReglabel() As String
        Set(ByVal Value As String)
            Me.lblUnRegistered.Text = Value.Trim
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the label text as displayed, so after a successful registration it
    ''' returns the fixed no-expiration text.
    ''' </summary>
    Public Property DaysRemain() As String
        Get
            Return Me.lblDaysRemain.Text
        End Get
        Set(ByVal Value As String)
            Me.lblDaysRemain.Text = Value.Trim
        End Set
    End Property

    Public Property RunsRemain() As String
        Get
            Return Me.lblRunsRemain.Text
        End Get
        Set(ByVal Value As String)
            Me.lblRunsRemain.Text = Value.Trim
        End Set
    End Property

    ''' <summary>
    ''' btnRegister_Click reads the text boxes directly, so a value set here is what gets validated
    ''' unless the user edits it first.
    ''' </summary>
    Public Property EVAL_ID() As String
        Get
            Return Me.txtEvaluationID.Text
        End Get
        Set(ByVal Value As String)
            Me.txtEvaluationID.Text = Value.Trim
        End Set
    End Property

    Public Property MACHINE_ID() As String
        Get
            Return Me.txtMachineID.Text
        End Get
        Set(ByVal Value As String)
            Me.txtMachineID.Text = Value.Trim
        End Set
    End Property

    Public Property RegistrationID() As String
        Get
            Return Me.txtRID.Text
        End Get
        Set(ByVal Value As String)
            Me.txtRID.Text = Value.Trim
        End Set
    End Property

    Public WriteOnly Property ProgramName() As String
        Set(ByVal Value As String)
            sProgramName = Value.Trim
        End Set
    End Property

    Public WriteOnly Property ProductURL() As String
        Set(ByVal Value As String)
            sProductURL = Value.Trim
        End Set
    End Property

    ''' <summary>
    ''' There is no getter, and the form reads bRegisterFlag only in Load, so setting it after Load
    ''' has run does not change the buttons or the title.
    ''' </summary>
    Public WriteOnly Property RegisterFlag() As Boolean
        Set(ByVal Value As Boolean)
            bRegisterFlag = Value
        End Set
    End Property

    Private Sub lblMachineID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
End Class
