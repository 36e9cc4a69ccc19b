Partial Public Class Register
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents btnRegister As System.Windows.Forms.Button
    Friend WithEvents btnHowTo As System.Windows.Forms.Button
    Friend WithEvents btnQuit As System.Windows.Forms.Button
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents lblRegistrationType As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblEvaluationIDLbl As System.Windows.Forms.Label
    Friend WithEvents lblUnRegistered As System.Windows.Forms.Label
    Friend WithEvents lblCaption2 As System.Windows.Forms.Label
    Friend WithEvents lblRegister As System.Windows.Forms.Label
    Friend WithEvents lblCaption1 As System.Windows.Forms.Label
    Friend WithEvents lblEvalID As System.Windows.Forms.Label
    Friend WithEvents lblMID As System.Windows.Forms.Label
    Friend WithEvents lblDaysRemain As System.Windows.Forms.Label
    Friend WithEvents lblRunsRemain As System.Windows.Forms.Label
    Friend WithEvents txtRID As System.Windows.Forms.TextBox
    Friend WithEvents txtEvaluationID As System.Windows.Forms.TextBox
    Friend WithEvents txtMachineID As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.btnRegister = New System.Windows.Forms.Button()
        Me.btnHowTo = New System.Windows.Forms.Button()
        Me.btnQuit = New System.Windows.Forms.Button()
        Me.lblRegistrationType = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblEvaluationIDLbl = New System.Windows.Forms.Label()
        Me.lblUnRegistered = New System.Windows.Forms.Label()
        Me.lblCaption2 = New System.Windows.Forms.Label()
        Me.lblRegister = New System.Windows.Forms.Label()
        Me.lblCaption1 = New System.Windows.Forms.Label()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblEvalID = New System.Windows.Forms.Label()
        Me.lblRunsRemain = New System.Windows.Forms.Label()
        Me.lblDaysRemain = New System.Windows.Forms.Label()
        Me.lblMID = New System.Windows.Forms.Label()
        Me.txtRID = New System.Windows.Forms.TextBox()
        Me.txtEvaluationID = New System.Windows.Forms.TextBox()
        Me.txtMachineID = New System.Windows.Forms.TextBox()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.btnRegister)
        Me.pnlButtons.Controls.Add(Me.btnHowTo)
        Me.pnlButtons.Location = New System.Drawing.Point(45, 341)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(200, 24)
        Me.pnlButtons.TabIndex = 30
        '
        'btnRegister
        '
        Me.btnRegister.Location = New System.Drawing.Point(125, 0)
        Me.btnRegister.Name = "btnRegister"
        Me.btnRegister.Size = New System.Drawing.Size(72, 24)
        Me.btnRegister.TabIndex = 4
        Me.btnRegister.Text = "&Register"
        '
        'btnHowTo
        '
        Me.btnHowTo.Location = New System.Drawing.Point(0, 0)
        Me.btnHowTo.Name = "btnHowTo"
        Me.btnHowTo.Size = New System.Drawing.Size(110, 24)
        Me.btnHowTo.TabIndex = 3
        Me.btnHowTo.Text = "&How To Register"
        '
        'btnQuit
        '
        Me.btnQuit.Location = New System.Drawing.Point(293, 341)
        Me.btnQuit.Name = "btnQuit"
        Me.btnQuit.Size = New System.Drawing.Size(72, 24)
        Me.btnQuit.TabIndex = 26
        Me.btnQuit.Text = "&Cancel"
        '
        'lblRegistrationType
        '
        Me.lblRegistrationType.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRegistrationType.ForeColor = System.Drawing.Color.Red
        Me.lblRegistrationType.Location = New System.Drawing.Point(48, 293)
        Me.lblRegistrationType.Name = "lblRegistrationType"
        Me.lblRegistrationType.Size = New System.Drawing.Size(320, 16)
        Me.lblRegistrationType.TabIndex = 29
        Me.lblRegistrationType.Text = "Registration ID:"
        Me.lblRegistrationType.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(48, 253)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(320, 16)
        Me.Label1.TabIndex = 28
        Me.Label1.Text = "Machine ID:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblEvaluationIDLbl
        '
        Me.lblEvaluationIDLbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEvaluationIDLbl.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblEvaluationIDLbl.Location = New System.Drawing.Point(48, 213)
        Me.lblEvaluationIDLbl.Name = "lblEvaluationIDLbl"
        Me.lblEvaluationIDLbl.Size = New System.Drawing.Size(320, 16)
        Me.lblEvaluationIDLbl.TabIndex = 27
        Me.lblEvaluationIDLbl.Text = "Evaluation ID:"
        Me.lblEvaluationIDLbl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblUnRegistered
        '
        Me.lblUnRegistered.Location = New System.Drawing.Point(29, 101)
        Me.lblUnRegistered.Name = "lblUnRegistered"
        Me.lblUnRegistered.Size = New System.Drawing.Size(368, 38)
        Me.lblUnRegistered.TabIndex = 23
        Me.lblUnRegistered.Text = "If you have not paid the registration fee, you are licensed to use this product f" & _
        "or evaluation purposes only. This product will expire as indicated below. "
        Me.lblUnRegistered.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCaption2
        '
        Me.lblCaption2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCaption2.Location = New System.Drawing.Point(29, 83)
        Me.lblCaption2.Name = "lblCaption2"
        Me.lblCaption2.Size = New System.Drawing.Size(368, 16)
        Me.lblCaption2.TabIndex = 21
        Me.lblCaption2.Text = "If you have not paid the registration fee:"
        Me.lblCaption2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblRegister
        '
        Me.lblRegister.Location = New System.Drawing.Point(29, 28)
        Me.lblRegister.Name = "lblRegister"
        Me.lblRegister.Size = New System.Drawing.Size(368, 48)
        Me.lblRegister.TabIndex = 20
        Me.lblRegister.Text = "If you purchased this software and received a registration number, enter that num" & _
        "ber here EXACTLY as it appears in the instructions (you may want to copy and pas" & _
        "te the registration ID to minimize chance of a typo.)"
        Me.lblRegister.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCaption1
        '
        Me.lblCaption1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCaption1.Location = New System.Drawing.Point(29, 11)
        Me.lblCaption1.Name = "lblCaption1"
        Me.lblCaption1.Size = New System.Drawing.Size(368, 24)
        Me.lblCaption1.TabIndex = 18
        Me.lblCaption1.Text = "If you paid the registration fee:"
        Me.lblCaption1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblEvalID
        '
        Me.lblEvalID.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblEvalID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEvalID.ForeColor = System.Drawing.Color.Black
        Me.lblEvalID.Location = New System.Drawing.Point(40, 504)
        Me.lblEvalID.Name = "lblEvalID"
        Me.lblEvalID.Size = New System.Drawing.Size(320, 16)
        Me.lblEvalID.TabIndex = 31
        Me.lblEvalID.Text = "lblEvalID"
        '
        'lblRunsRemain
        '
        Me.lblRunsRemain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRunsRemain.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRunsRemain.Location = New System.Drawing.Point(48, 184)
        Me.lblRunsRemain.Name = "lblRunsRemain"
        Me.lblRunsRemain.Size = New System.Drawing.Size(320, 23)
        Me.lblRunsRemain.TabIndex = 42
        Me.lblRunsRemain.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDaysRemain
        '
        Me.lblDaysRemain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDaysRemain.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDaysRemain.Location = New System.Drawing.Point(48, 144)
        Me.lblDaysRemain.Name = "lblDaysRemain"
        Me.lblDaysRemain.Size = New System.Drawing.Size(320, 23)
        Me.lblDaysRemain.TabIndex = 43
        Me.lblDaysRemain.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMID
        '
        Me.lblMID.Location = New System.Drawing.Point(48, 424)
        Me.lblMID.Name = "lblMID"
        Me.lblMID.Size = New System.Drawing.Size(320, 16)
        Me.lblMID.TabIndex = 35
        Me.lblMID.Text = "lblMID"
        '
        'txtRID
        '
        Me.txtRID.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRID.ForeColor = System.Drawing.Color.Red
        Me.txtRID.Location = New System.Drawing.Point(48, 309)
        Me.txtRID.MaxLength = 36
        Me.txtRID.Name = "txtRID"
        Me.txtRID.Size = New System.Drawing.Size(320, 21)
        Me.txtRID.TabIndex = 2
        Me.txtRID.Text = ""
        Me.txtRID.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtEvaluationID
        '
        Me.txtEvaluationID.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEvaluationID.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtEvaluationID.Location = New System.Drawing.Point(48, 232)
        Me.txtEvaluationID.MaxLength = 36
        Me.txtEvaluationID.Name = "txtEvaluationID"
        Me.txtEvaluationID.Size = New System.Drawing.Size(320, 21)
        Me.txtEvaluationID.TabIndex = 40
        Me.txtEvaluationID.Text = ""
        Me.txtEvaluationID.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtMachineID
        '
        Me.txtMachineID.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMachineID.ForeColor = System.Drawing.Color.Navy
        Me.txtMachineID.Location = New System.Drawing.Point(48, 272)
        Me.txtMachineID.MaxLength = 36
        Me.txtMachineID.Name = "txtMachineID"
        Me.txtMachineID.Size = New System.Drawing.Size(320, 21)
        Me.txtMachineID.TabIndex = 41
        Me.txtMachineID.Text = ""
        Me.txtMachineID.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Register
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(422, 380)
        Me.Controls.Add(Me.txtMachineID)
        Me.Controls.Add(Me.txtEvaluationID)
        Me.Controls.Add(Me.lblMID)
        Me.Controls.Add(Me.lblDaysRemain)
        Me.Controls.Add(Me.lblRunsRemain)
        Me.Controls.Add(Me.lblEvalID)
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.btnQuit)
        Me.Controls.Add(Me.txtRID)
        Me.Controls.Add(Me.lblRegistrationType)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblEvaluationIDLbl)
        Me.Controls.Add(Me.lblUnRegistered)
        Me.Controls.Add(Me.lblCaption2)
        Me.Controls.Add(Me.lblRegister)
        Me.Controls.Add(Me.lblCaption1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.Name = "Register"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Registration Form"
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
