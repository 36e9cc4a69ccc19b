Namespace AboutBox

    ''' <summary>
    ''' The About dialog that frmAbout inherits; the caller fills its texts, logo and icon before
    ''' showing it, and OK closes it.
    ''' </summary>
    Public Class About

        Public Sub New()
            MyBase.New()

            'This call is required by the Windows Form Designer.
            InitializeComponent()

        End Sub

        Public WriteOnly Property TitleBarText() As String
            Set(ByVal Value As String)
                Me.Text = Value
            End Set
        End Property

        Public WriteOnly Property ApplicationInfo() As String
            Set(ByVal Value As String)
                Me.lblApplicationInfo.Text = Value
            End Set
        End Property

        Public WriteOnly Property VersionInfo() As String
            Set(ByVal Value As String)
                Me.lblVersionInfo.Text = Value
            End Set
        End Property

        Public WriteOnly Property ProductDescription() As String
            Set(ByVal Value As String)
                Me.lblProductDescription.Text = Value
            End Set
        End Property

        Public WriteOnly Property CopyrightInfo() As String
            Set(ByVal Value As String)
                Me.lblCopyrightInfo.Text = Value
            End Set
        End Property

        Public WriteOnly Property RegistrationID() As String
            Set(ByVal Value As String)
                Me.lblRegistrationID.Text = Value
            End Set
        End Property

        Public WriteOnly Property ProductLogo() As Bitmap
            Set(ByVal Value As Bitmap)
                Me.picProductLogo.Image = Value
            End Set
        End Property

        ''' <summary>
        ''' The icon shows in the title bar and beside the logo.
        ''' </summary>
        Public WriteOnly Property ProductIcon() As Icon
            Set(ByVal Value As Icon)
                Me.Icon = Value
                Me.picProductIcon.Image = Value.ToBitmap()
            End Set
        End Property

    End Class

End Namespace
