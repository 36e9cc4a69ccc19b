Namespace AboutBox

    Partial Class About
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
        Friend WithEvents picProductLogo As System.Windows.Forms.PictureBox
        Friend WithEvents picProductIcon As System.Windows.Forms.PictureBox
        Friend WithEvents lblApplicationInfo As System.Windows.Forms.Label
        Friend WithEvents lblVersionInfo As System.Windows.Forms.Label
        Friend WithEvents lblProductDescription As System.Windows.Forms.Label
        Friend WithEvents lblCopyrightInfo As System.Windows.Forms.Label
        Friend WithEvents lblRegistrationID As System.Windows.Forms.Label
        Friend WithEvents btnOK As System.Windows.Forms.Button
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Me.picProductLogo = New System.Windows.Forms.PictureBox()
            Me.picProductIcon = New System.Windows.Forms.PictureBox()
            Me.lblApplicationInfo = New System.Windows.Forms.Label()
            Me.lblVersionInfo = New System.Windows.Forms.Label()
            Me.lblProductDescription = New System.Windows.Forms.Label()
            Me.lblCopyrightInfo = New System.Windows.Forms.Label()
            Me.lblRegistrationID = New System.Windows.Forms.Label()
            Me.btnOK = New System.Windows.Forms.Button()
            Me.SuspendLayout()
            '
            'picProductLogo
            '
            Me.picProductLogo.Location = New System.Drawing.Point(16, 16)
            Me.picProductLogo.Name = "picProductLogo"
            Me.picProductLogo.Size = New System.Drawing.Size(96, 96)
            Me.picProductLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
            '
            'picProductIcon
            '
            Me.picProductIcon.Location = New System.Drawing.Point(48, 128)
            Me.picProductIcon.Name = "picProductIcon"
            Me.picProductIcon.Size = New System.Drawing.Size(32, 32)
            '
            'lblApplicationInfo
            '
            Me.lblApplicationInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblApplicationInfo.Location = New System.Drawing.Point(128, 16)
            Me.lblApplicationInfo.Name = "lblApplicationInfo"
            Me.lblApplicationInfo.Size = New System.Drawing.Size(360, 23)
            Me.lblApplicationInfo.TabIndex = 1
            '
            'lblVersionInfo
            '
            Me.lblVersionInfo.Location = New System.Drawing.Point(128, 48)
            Me.lblVersionInfo.Name = "lblVersionInfo"
            Me.lblVersionInfo.Size = New System.Drawing.Size(360, 23)
            Me.lblVersionInfo.TabIndex = 2
            '
            'lblProductDescription
            '
            Me.lblProductDescription.Location = New System.Drawing.Point(128, 80)
            Me.lblProductDescription.Name = "lblProductDescription"
            Me.lblProductDescription.Size = New System.Drawing.Size(360, 23)
            Me.lblProductDescription.TabIndex = 3
            '
            'lblCopyrightInfo
            '
            Me.lblCopyrightInfo.Location = New System.Drawing.Point(128, 112)
            Me.lblCopyrightInfo.Name = "lblCopyrightInfo"
            Me.lblCopyrightInfo.Size = New System.Drawing.Size(360, 23)
            Me.lblCopyrightInfo.TabIndex = 4
            '
            'lblRegistrationID
            '
            Me.lblRegistrationID.ForeColor = System.Drawing.Color.Crimson
            Me.lblRegistrationID.Location = New System.Drawing.Point(128, 144)
            Me.lblRegistrationID.Name = "lblRegistrationID"
            Me.lblRegistrationID.Size = New System.Drawing.Size(360, 23)
            Me.lblRegistrationID.TabIndex = 5
            '
            'btnOK
            '
            Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.btnOK.Location = New System.Drawing.Point(214, 272)
            Me.btnOK.Name = "btnOK"
            Me.btnOK.TabIndex = 0
            Me.btnOK.Text = "OK"
            '
            'About
            '
            Me.AcceptButton = Me.btnOK
            Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
            Me.CancelButton = Me.btnOK
            Me.ClientSize = New System.Drawing.Size(504, 316)
            Me.Controls.Add(Me.btnOK)
            Me.Controls.Add(Me.lblRegistrationID)
            Me.Controls.Add(Me.lblCopyrightInfo)
            Me.Controls.Add(Me.lblProductDescription)
            Me.Controls.Add(Me.lblVersionInfo)
            Me.Controls.Add(Me.lblApplicationInfo)
            Me.Controls.Add(Me.picProductIcon)
            Me.Controls.Add(Me.picProductLogo)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "About"
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.ResumeLayout(False)

        End Sub

    End Class

End Namespace
