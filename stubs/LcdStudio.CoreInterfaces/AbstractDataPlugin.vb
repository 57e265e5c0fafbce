' Stand-in for the host program's plug-in interface assembly, which can't be had here:
' only the members that the plug-in and the host's part in example/ use.
Public MustInherit Class AbstractDataPlugin
    ' The settings instance, of type ConfigType, that the host hands in.
    Protected _settings As Object

    ' The group that the host files the plug-in's variables under.
    Public Property Group As String

    ' Milliseconds between the host's UpdateData calls.
    Public Property UpdateInterval As Integer

    Public Sub SetSettings(ByVal settings As Object)
        _settings = settings
    End Sub

    Public MustOverride ReadOnly Property Serializable() As Boolean
    Public MustOverride ReadOnly Property ConfigType() As Type
    Public MustOverride ReadOnly Property ConfigPanel() As System.Windows.Forms.Control
    Public MustOverride Sub RegisterData(ByVal ds As IDataService)
    Public MustOverride Sub UpdateData(ByVal ds As IDataService)
End Class
