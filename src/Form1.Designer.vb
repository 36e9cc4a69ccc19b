Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents lblSysUpTime As System.Windows.Forms.Label
    Friend WithEvents lblWinLastStartTime As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.lblSysUpTime = New System.Windows.Forms.Label
        Me.lblWinLastStartTime = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "Windows Up Time"
        Me.NotifyIcon1.Visible = True
        '
        'lblSysUpTime
        '
        Me.lblSysUpTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSysUpTime.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblSysUpTime.Location = New System.Drawing.Point(10, 16)
        Me.lblSysUpTime.Name = "lblSysUpTime"
        Me.lblSysUpTime.Size = New System.Drawing.Size(450, 23)
        Me.lblSysUpTime.TabIndex = 0
        Me.lblSysUpTime.Text = "Label1"
        Me.lblSysUpTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblWinLastStartTime
        '
        Me.lblWinLastStartTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWinLastStartTime.ForeColor = System.Drawing.Color.Crimson
        Me.lblWinLastStartTime.Location = New System.Drawing.Point(10, 51)
        Me.lblWinLastStartTime.Name = "lblWinLastStartTime"
        Me.lblWinLastStartTime.Size = New System.Drawing.Size(450, 23)
        Me.lblWinLastStartTime.TabIndex = 1
        Me.lblWinLastStartTime.Text = "Label2"
        Me.lblWinLastStartTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOK.Location = New System.Drawing.Point(200, 96)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnOK
        Me.ClientSize = New System.Drawing.Size(474, 127)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblWinLastStartTime)
        Me.Controls.Add(Me.lblSysUpTime)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Windows Running Time"
        Me.ResumeLayout(False)

    End Sub

End Class
