Imports LcdStudio.CoreInterfaces

''' <summary>
''' Your serializable user specific settings have to be defined in this class.
''' </summary>
''' <remarks>Do not change the name of this class.</remarks>
Public Class MySettings
    Private _URL As String
    Public Property URL() As String
        Get
            ' VB treats Nothing as equal to "", so an unset or empty value falls back to the
            ' default address below.
            If _URL <> "" Then
                Return _URL
            End If

            ' The default is returned but never stored, so clearing the address restores it on the
            ' next read.
            Return "http://ipservice.example/win/lcdstudio/trueip.php"
        End Get
        Set(ByVal value As String)
            _URL = value
        End Set
    End Property
End Class

''' <summary>
''' This is the main class of your data plugin.
''' </summary>
''' <remarks>You can change the name of this class.</remarks>
Public Class Plugin
    Inherits AbstractDataPlugin

    Public Overrides ReadOnly Property Serializable() As Boolean
        Get
            'Return True if you need a profile specific config panel.
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property ConfigType() As Type
        Get
            'This type id used for providing a specific settings instance, which is the sames for all profiles.
            Return GetType(MySettings)
        End Get
    End Property

    Public Overrides ReadOnly Property ConfigPanel() As System.Windows.Forms.Control
        Get
            ' Each call builds a new panel bound to the same settings instance, so its edits
            ' change the live settings directly.
            Return New UserControl1(CType(_settings, MySettings))
        End Get
    End Property

    Public Overrides Sub RegisterData(ByVal ds As LcdStudio.CoreInterfaces.IDataService)
        'Register your variable with LCD Studio here.
        'The variable does not be serialized with your profile.
        ds.RegisterVariable(Me.Group, "TrueIP.IPAddress", "TrueIP\IPAddress")
        ds.RegisterVariable(Me.Group, "TrueIP.Settings.URL", "TrueIP\Settings\URL")
        Me.UpdateInterval = 300000
    End Sub

    Public Overrides Sub UpdateData(ByVal ds As LcdStudio.CoreInterfaces.IDataService)
        Dim ms As MySettings = CType(_settings, MySettings)

        ' The address is published before the fetch, so it is shown even when the fetch fails.
        ds.SetValue("TrueIP.Settings.URL", ms.URL)

        ' The fetch runs synchronously, and the whole response body is published untrimmed; a
        ' failure publishes an empty string rather than keeping the previous address.
        ds.SetValue("TrueIP.IPAddress", ReadURL(ms.URL))
    End Sub

    Public Function ReadURL(ByVal strLocation As String) As String
        Dim strResp As String
        Dim siteresp As System.Net.WebResponse = Nothing

        'the URL to get and send to the devcie
        Try

            'create a request to the URL specified
            Dim sitereq As System.Net.WebRequest
            ' Malformed or relative text makes the Uri constructor throw, which the catch below
            ' turns into an empty result.
            sitereq = System.Net.WebRequest.Create(New Uri(strLocation))

            'make the request and get the response
            siteresp = sitereq.GetResponse()

            'get a reader for the response
            Dim s_in As IO.Stream = siteresp.GetResponseStream()
            Dim sr As New IO.StreamReader(s_in)

            'read in the whole string
            strResp = sr.ReadToEnd()
            sr.Close()
            s_in.Close()

        Catch ex As Exception
            ' Every failure, from a bad address to a network error, yields an empty string.
            strResp = ""

        Finally
            ' A read that fails midway still releases the response and its connection.
            If siteresp IsNot Nothing Then siteresp.Close()
        End Try

        Return strResp
    End Function


End Class
