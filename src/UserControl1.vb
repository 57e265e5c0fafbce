''' <summary>
''' Class for your user specific settings panel.
''' </summary>
''' <remarks>You can change the name of this class.</remarks>
Public Class UserControl1

    Dim _settings As MySettings = Nothing
    Dim isready As Boolean = False

    ''' <summary>
    ''' Initializes a new instance of the <see cref="UserControl1"/> class.
    ''' </summary>
    ''' <param name="settings">The settings.</param>
    Public Sub New(ByVal settings As MySettings)
        'This call is required by the Windows Form Designer.
        Me.InitializeComponent()
        'Add any initialization after the InitializeComponent() call

        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        Me.BackColor = Color.Transparent
        _settings = settings
        txtURL.Text = settings.URL
        ' Setting the text above raises TextChanged; the flag stops that from writing the default
        ' address back into the settings as an explicit value.
        isready = True
    End Sub

    Private Sub txtURL_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtURL.TextChanged
        If isready Then
            ' Each keystroke is saved at once; an empty box makes the setting read as the default.
            _settings.URL = txtURL.Text
        End If
    End Sub

End Class
