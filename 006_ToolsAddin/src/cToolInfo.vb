''' <summary>
''' Holds one loaded tool's entry in the Tools list under its ToolIndex. ReadTools fills it, and
''' RefreshEnabled updates Enabled; Tool can be Nothing, and ToolInfo is Nothing under loose
''' binding.
''' </summary>
Friend Class cToolInfo
    Friend AssName As String
    Friend VersionString As String
    Friend ShortName As String
    Friend ToolSEVersion As Integer
    Friend ToolIndex As Integer
    Friend Licensed As VALRETIATools_Licenses.LicenseStatus
    Friend Enabled As Boolean
    Friend Initalised As Boolean
    Friend ToolInfo As VALRETIATool.VALRETIAToolInterfaces.IPBUToolInfo
    Friend ToolInfoObject As Object
    Friend Tool As VALRETIATool.VALRETIAToolInterfaces.IPBUTool
End Class
