' The start: a short program that does the host's part for the plug-in, since the host program that
' loads it can't be had here. It keeps the settings with the profile (an XML file whose path is the
' first argument), registers the variables, shows the config panel and publishes on a timer.
Module Program
    Sub Main(ByVal args() As String)
        Dim profile As String = args(0)
        Dim plugin As New TrueIP.Plugin()
        plugin.Group = "TrueIP"
        Dim serializer As New XmlSerializer(plugin.ConfigType)
        Dim settings As Object = Activator.CreateInstance(plugin.ConfigType)
        If plugin.Serializable AndAlso IO.File.Exists(profile) Then
            Using stream As IO.Stream = IO.File.OpenRead(profile)
                settings = serializer.Deserialize(stream)
            End Using
        End If
        plugin.SetSettings(settings)

        Dim ds As New ConsoleDataService()
        plugin.RegisterData(ds)

        Dim form As New Form() With {.Text = "TrueIP"}
        form.Controls.Add(plugin.ConfigPanel)
        Dim timer As New Timer() With {.Interval = plugin.UpdateInterval}
        AddHandler timer.Tick, Sub() plugin.UpdateData(ds)
        AddHandler form.Shown, Sub()
                                   plugin.UpdateData(ds)
                                   timer.Start()
                               End Sub
        AddHandler form.FormClosed, Sub()
                                        If plugin.Serializable Then
                                            Using stream As IO.Stream = IO.File.Create(profile)
                                                serializer.Serialize(stream, settings)
                                            End Using
                                        End If
                                    End Sub
        Application.Run(form)
    End Sub
End Module

''' <summary>Stands in for the host's display: writes each registration and each value to the console.</summary>
Class ConsoleDataService
    Implements IDataService

    Public Sub RegisterVariable(ByVal group As String, ByVal name As String, ByVal path As String) Implements IDataService.RegisterVariable
        Console.WriteLine("registered " & group & ": " & name & " (" & path & ")")
    End Sub

    Public Sub SetValue(ByVal name As String, ByVal value As Object) Implements IDataService.SetValue
        Console.WriteLine(name & " = " & value)
    End Sub
End Class
