' Host example: a stand-in for the CAD host's part in loading the add-in. It registers the add-in
' as regasm would, creates it by its ProgId, connects it to the stand-in application and to each
' registered environment, prints the command bar buttons the add-in set up, runs OnCommand for a
' command ID given on the command line, and disconnects it.
Imports Microsoft.Win32
Imports SolidEdgeFramework_VALRETIA

Module Program

    Sub Main(ByVal Args As String())
        Dim AddinType As Type = GetType(ToolsAddin.PBUAddin)
        ToolsAddin.PBUAddin.RegisterFunction(AddinType)

        Dim Addin As ISolidEdgeAddIn = CType(CreateObject("PBUTools.Addin"), ISolidEdgeAddIn)
        Dim Application As New Application With {.ActiveDocument = New SolidEdgeDocument With {.Name = "Draft1.dft"}}
        Dim AddinInstance As New AddIn
        Addin.OnConnection(Application, SeConnectMode.seConnectAtStartup, AddinInstance)
        Console.WriteLine("Add-in connected: " & AddinInstance.Description.Trim())

        Using Environments As RegistryKey = Registry.ClassesRoot.OpenSubKey("CLSID\{" & AddinType.GUID.ToString() & "}\Environment Categories")
            For Each EnvCatID As String In Environments.GetSubKeyNames()
                Addin.OnConnectToEnvironment(EnvCatID, Nothing, True)
                Dim Buttons As New List(Of CommandBarButton)
                For Each Key As String In AddinInstance.Buttons.Keys
                    If String.Equals(Key, EnvCatID, StringComparison.OrdinalIgnoreCase) Then Buttons = AddinInstance.Buttons(Key)
                Next
                Console.WriteLine("Environment " & EnvCatID & ": " & Buttons.Count & " button(s)")
                For Each Button In Buttons
                    Console.WriteLine("  " & Button.CommandBarName & " / " & Button.CommandID & " / " & IO.Path.GetFileName(Button.FaceFile) & " / style " & Button.Style)
                Next
            Next
        End Using

        If Args.Length > 0 Then
            Console.WriteLine("OnCommand " & Args(0))
            Addin.OnCommand(CInt(Args(0)))
        End If

        Addin.OnDisconnection(SeDisconnectMode.seDisconnectAtShutdown)
        Console.WriteLine("Add-in disconnected")
    End Sub

End Module
