''' <summary>
''' The interfaces that every tool in the Tools folder implements: IPBUToolInfo for the tool's
''' description, IPBUTool for its commands. The add-in (VALRETIATools.ReadTools) loads them.
''' </summary>
Namespace VALRETIAToolInterfaces

    ''' <summary>
    ''' Describes a tool and holds its language: SetLanguage sets the language and GetLanguage reads
    ''' it. None of the getters takes a language argument.
    ''' </summary>
    Public Interface IPBUToolInfo
        Function GetLanguage() As String
        Sub SetLanguage(ByVal Language As String)
        Function GetToolShortName() As String
        Function GetToolName() As String
        Function GetToolDescription() As String
        Function GetToolIndex() As Integer
        Function GetToolKey() As String
        Function GetToolSEVersion() As Integer
    End Interface

    ''' <summary>
    ''' A tool's commands. InitializeTool receives the language and the host application object,
    ''' TerminateTool ends the tool, and StartCommand runs one command on a document. The
    ''' per-command getters take a Short index, as StartCommand does with CmdIndex.
    ''' </summary>
    Public Interface IPBUTool
        Function InitializeTool(ByVal Language As String, ByRef SEAppl As Object) As Boolean
        Function TerminateTool() As Boolean
        Sub StartCommand(ByVal CmdIndex As Short, ByRef SEDocument As Object)
        Function GetCommandCount() As Integer
        Function GetCommandText(ByVal i As Short) As String
        Function GetCommandDescription(ByVal i As Short) As String
        Function GetCommandGroup(ByVal i As Short) As String
        Function GetCommandIconFile(ByVal i As Short) As String
        Function GetCommandStyle(ByVal i As Short) As Integer
        Function GetUpdatedUICommand(ByVal i As Short) As Integer
        ''' <summary>
        ''' Takes an environment category ID as a string and returns a collection of integers rather
        ''' than one value, so one environment can be given several commands.
        ''' </summary>
        Function GetEnvironmentCommands(ByVal EnvCatid As String) As System.Collections.ObjectModel.Collection(Of Integer)
    End Interface

End Namespace
