' Stand-in for the XML profile library AMS.Profile: sections of named entries kept in an XML file
' (<profile><section name=".."><entry name="..">value</entry></section></profile>), read and written
' at each call.
Namespace AMS.Profile

    Public MustInherit Class Profile
        ''' <summary>The file the profile reads and writes.</summary>
        Public Property Name As String
        ''' <summary>True: SetValue throws.</summary>
        Public Property [ReadOnly] As Boolean

        Public MustOverride Function GetValue(ByVal Section As String, ByVal Entry As String) As Object
        ''' <summary>
        ''' The public AMS.Profile library raises Changing and Changed events around a SetValue.
        ''' This stub has no events, so each set goes straight to the file and no listener is told.
        ''' </summary>
        Public MustOverride Sub SetValue(ByVal Section As String, ByVal Entry As String, ByVal Value As Object)

        Public Function GetValue(ByVal Section As String, ByVal Entry As String, ByVal DefaultValue As String) As String
            Dim Value = GetValue(Section, Entry)
            Return If(Value Is Nothing, DefaultValue, Value.ToString())
        End Function

        Public Function GetValue(ByVal Section As String, ByVal Entry As String, ByVal DefaultValue As Integer) As Integer
            Dim Result As Integer
            Return If(Integer.TryParse(CStr(GetValue(Section, Entry)), Result), Result, DefaultValue)
        End Function

        Public Function GetValue(ByVal Section As String, ByVal Entry As String, ByVal DefaultValue As Boolean) As Boolean
            Dim Result As Boolean
            Return If(Boolean.TryParse(CStr(GetValue(Section, Entry)), Result), Result, DefaultValue)
        End Function

        Public Function HasEntry(ByVal Section As String, ByVal Entry As String) As Boolean
            Return GetValue(Section, Entry) IsNot Nothing
        End Function
    End Class

    Public Class Xml
        Inherits Profile

        Public Sub New()
            Me.New(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, AppDomain.CurrentDomain.FriendlyName & ".xml"))
        End Sub

        Public Sub New(ByVal FileName As String)
            Name = FileName
        End Sub

        Private Function EntryNode(ByVal Doc As Global.System.Xml.XmlDocument, ByVal Section As String, ByVal Entry As String) As Global.System.Xml.XmlElement
            Return CType(Doc.SelectSingleNode("/profile/section[@name=" & Quote(Section) & "]/entry[@name=" & Quote(Entry) & "]"), Global.System.Xml.XmlElement)
        End Function

        Private Shared Function Quote(ByVal Text As String) As String
            Return If(Text.Contains("'"), """" & Text & """", "'" & Text & "'")
        End Function

        Private Function Load() As Global.System.Xml.XmlDocument
            Dim Doc As New Global.System.Xml.XmlDocument()
            If IO.File.Exists(Name) Then Doc.Load(Name) Else Doc.AppendChild(Doc.CreateElement("profile"))
            Return Doc
        End Function

        Public Overrides Function GetValue(ByVal Section As String, ByVal Entry As String) As Object
            Dim Node = EntryNode(Load(), Section, Entry)
            Return If(Node Is Nothing, Nothing, Node.InnerText)
        End Function

        ''' <summary>Value Nothing removes the entry.</summary>
        Public Overrides Sub SetValue(ByVal Section As String, ByVal Entry As String, ByVal Value As Object)
            If [ReadOnly] Then Throw New InvalidOperationException("The profile is read-only: " & Name)
            Dim Doc = Load()
            Dim Node = EntryNode(Doc, Section, Entry)
            If Value Is Nothing Then
                If Node IsNot Nothing Then Node.ParentNode.RemoveChild(Node)
            Else
                If Node Is Nothing Then
                    Dim Sect = CType(Doc.SelectSingleNode("/profile/section[@name=" & Quote(Section) & "]"), Global.System.Xml.XmlElement)
                    If Sect Is Nothing Then
                        Sect = Doc.CreateElement("section")
                        Sect.SetAttribute("name", Section)
                        Doc.DocumentElement.AppendChild(Sect)
                    End If
                    Node = Doc.CreateElement("entry")
                    Node.SetAttribute("name", Entry)
                    Sect.AppendChild(Node)
                End If
                Node.InnerText = Value.ToString()
            End If
            Doc.Save(Name)
        End Sub
    End Class

End Namespace
