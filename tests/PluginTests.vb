''' <summary>Drives the plug-in as the host does, with a data service that records what it is given.</summary>
Public Class PluginTests
    Implements IDataService

    ''' <summary>
    ''' Every call is appended in order, and each test compares the whole sequence, so both the
    ''' order and the count of calls matter.
    ''' </summary>
    Private ReadOnly log As New List(Of String)

    Public Sub RegisterVariable(ByVal group As String, ByVal name As String, ByVal path As String) Implements IDataService.RegisterVariable
        log.Add(group & " " & name & " " & path)
    End Sub

    Public Sub SetValue(ByVal name As String, ByVal value As Object) Implements IDataService.SetValue
        ' A value of Nothing joins as an empty string, which gives the "TrueIP.IPAddress=" entries
        ' expected below.
        log.Add(name & "=" & value)
    End Sub

    ''' <summary>
    ''' Does the host's setup except RegisterData, so UpdateData can be called directly.
    ''' </summary>
    Private Shared Function Start(ByVal settings As TrueIP.MySettings) As TrueIP.Plugin
        Dim plugin As New TrueIP.Plugin() With {.Group = "G"}
        plugin.SetSettings(settings)
        Return plugin
    End Function

    Private Shared Function FreePort() As Integer
        ' Binding port 0 lets the OS pick an unused loopback port; stopping the probe frees it for
        ' Serve, or leaves it with no listener, as the failure test wants.
        Dim probe As New System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, 0)
        probe.Start()
        FreePort = CType(probe.LocalEndpoint, System.Net.IPEndPoint).Port
        probe.Stop()
    End Function

    ''' <summary>Answers one request on a loopback port with the given status and body; returns its URL.</summary>
    Private Shared Function Serve(ByVal status As Integer, ByVal body As String) As String
        Dim url As String = "http://127.0.0.1:" & FreePort() & "/"
        Dim listener As New System.Net.HttpListener()
        listener.Prefixes.Add(url)
        listener.Start()
        ' Only one request is answered, asynchronously, so each served URL is good for a single
        ' UpdateData call.
        listener.BeginGetContext(Sub(ar)
                                     Dim response As System.Net.HttpListenerResponse = listener.EndGetContext(ar).Response
                                     response.StatusCode = status
                                     response.OutputStream.Write(System.Text.Encoding.UTF8.GetBytes(body), 0, body.Length)
                                     response.Close()
                                 End Sub, Nothing)
        Return url
    End Function

    <Fact>
    Public Sub RegisterDataRegistersBothVariablesUnderTheGroup()
        Dim plugin As TrueIP.Plugin = Start(New TrueIP.MySettings())
        plugin.RegisterData(Me)
        Assert.Equal({"G TrueIP.IPAddress TrueIP\IPAddress", "G TrueIP.Settings.URL TrueIP\Settings\URL"}, log)
        ' 300000 ms is five minutes.
        Assert.Equal(300000, plugin.UpdateInterval)
    End Sub

    <Fact>
    Public Sub UpdateDataPublishesTheUrlThenTheWholeBody()
        ' The leading space and trailing CRLF check that the body is published exactly as
        ' received, untrimmed.
        Dim url As String = Serve(200, " 10.1.2.3" & vbCrLf)
        Start(New TrueIP.MySettings() With {.URL = url}).UpdateData(Me)
        Assert.Equal({"TrueIP.Settings.URL=" & url, "TrueIP.IPAddress= 10.1.2.3" & vbCrLf}, log)
    End Sub

    <Fact>
    Public Sub UpdateDataPublishesAnEmptyAddressOnAnyFailure()
        ' Three failures: a malformed URL, a port with nothing listening, and a server answering
        ' 500.
        For Each url As String In {"not a url", "http://127.0.0.1:" & FreePort() & "/", Serve(500, "10.1.2.3")}
            log.Clear()
            Start(New TrueIP.MySettings() With {.URL = url}).UpdateData(Me)
            Assert.Equal({"TrueIP.Settings.URL=" & url, "TrueIP.IPAddress="}, log)
        Next
    End Sub

    <Fact>
    Public Sub SettingsFallBackToTheDefaultAndSurviveTheProfile()
        Dim plugin As New TrueIP.Plugin()
        ' Creates the settings the same way the host in example/ does before any profile exists.
        Dim settings As TrueIP.MySettings = Activator.CreateInstance(plugin.ConfigType)
        Dim fallback As String = settings.URL
        Assert.StartsWith("http", fallback)
        ' Assigning an empty string brings back the default rather than storing the empty string.
        settings.URL = ""
        Assert.Equal(fallback, settings.URL)
        settings.URL = "http://127.0.0.1:1/"
        Assert.True(plugin.Serializable)
        Dim serializer As New XmlSerializer(plugin.ConfigType)
        Dim profile As New IO.StringWriter()
        ' A StringWriter replaces the profile file for the XML round trip the host performs.
        serializer.Serialize(profile, settings)
        Assert.Equal(settings.URL, serializer.Deserialize(New IO.StringReader(profile.ToString())).URL)
    End Sub

    <Fact>
    Public Sub ConfigPanelShowsTheUrlAndWritesEachEditToTheSettings()
        Dim settings As New TrueIP.MySettings()
        Dim fallback As String = settings.URL
        ' The panel's text box is found by its control name.
        Dim box As Control = Start(settings).ConfigPanel.Controls("txtURL")
        Assert.Equal(fallback, box.Text)
        box.Text = "http://127.0.0.1:1/"
        Assert.Equal("http://127.0.0.1:1/", settings.URL)
        ' Clearing the box writes the default back, as the setter does for an empty string.
        box.Text = ""
        Assert.Equal(fallback, settings.URL)
    End Sub
End Class
