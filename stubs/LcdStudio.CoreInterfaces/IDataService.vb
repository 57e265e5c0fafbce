' Stand-in for the host program's plug-in interface assembly, which can't be had here:
' the host's store of the variables that plug-ins register and publish.
Public Interface IDataService
    Sub RegisterVariable(ByVal group As String, ByVal name As String, ByVal path As String)
    Sub SetValue(ByVal name As String, ByVal value As Object)
End Interface
