' Replacement for the INI file library INIFileInteropVB: reads and writes "key=value" lines
' under "[section]" headers of a plain text INI file.
Imports System.IO

Namespace INIFileInteropVB

    Public Class INIWrapper

        ''' <summary>The value of Key in Section, or Nothing when the file, section or key is missing.</summary>
        Public Shared Function GetINIValue(ByVal FileName As String, ByVal Section As String, ByVal Key As String) As String
            If Not File.Exists(FileName) Then Return Nothing
            Dim InSection As Boolean = False
            For Each Line As String In File.ReadAllLines(FileName)
                Dim Text As String = Line.Trim()
                If Text.StartsWith("[") AndAlso Text.EndsWith("]") Then
                    InSection = String.Equals(Text.Substring(1, Text.Length - 2).Trim(), Section, StringComparison.OrdinalIgnoreCase)
                ElseIf InSection AndAlso Text.Contains("=") Then
                    Dim Pos As Integer = Text.IndexOf("="c)
                    If String.Equals(Text.Substring(0, Pos).Trim(), Key, StringComparison.OrdinalIgnoreCase) Then
                        Return Text.Substring(Pos + 1).Trim()
                    End If
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>Sets Key in Section to Value, adding the section or key when missing; False when the file can't be written.</summary>
        Public Shared Function WriteINIValue(ByVal FileName As String, ByVal Section As String, ByVal Key As String, ByVal Value As String) As Boolean
            Try
                Dim Lines As New List(Of String)
                If File.Exists(FileName) Then Lines.AddRange(File.ReadAllLines(FileName))
                Dim SectionLine As Integer = -1
                Dim InsertAt As Integer = -1
                For i = 0 To Lines.Count - 1
                    Dim Text As String = Lines(i).Trim()
                    If Text.StartsWith("[") AndAlso Text.EndsWith("]") Then
                        If SectionLine >= 0 Then Exit For
                        If String.Equals(Text.Substring(1, Text.Length - 2).Trim(), Section, StringComparison.OrdinalIgnoreCase) Then
                            SectionLine = i
                            InsertAt = i + 1
                        End If
                    ElseIf SectionLine >= 0 Then
                        If Text <> "" Then InsertAt = i + 1
                        Dim Pos As Integer = Text.IndexOf("="c)
                        If Pos >= 0 AndAlso String.Equals(Text.Substring(0, Pos).Trim(), Key, StringComparison.OrdinalIgnoreCase) Then
                            Lines(i) = Key & "=" & Value
                            File.WriteAllLines(FileName, Lines)
                            Return True
                        End If
                    End If
                Next
                If SectionLine < 0 Then
                    Lines.Add("[" & Section & "]")
                    InsertAt = Lines.Count
                End If
                Lines.Insert(InsertAt, Key & "=" & Value)
                File.WriteAllLines(FileName, Lines)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

    End Class

End Namespace
