' Loads localized strings for an application from a text file named <app>_lan_<culture>.txt in a
' configured folder and serves them by key. The constructor sets the path first, then builds the
' file name and loads it. Later, setting the application name or language rebuilds the name
' through BuildLangFileName and reloads through nLoadLangStrings, which fills MyStrings.
' GetNLString expands backslash tags and numbered substitutions, and GetNLInt parses integers;
' both report through the RC codes. Errors accumulate as text in sLastError, which the setters and
' lookups reset first.
Imports System.IO

Friend Class NLS
  Const DEFAULT_LANG = "de-DE"
  Private sApplicationName As String
  Private sLanguage As String
  Private sLanFilePath As String
  Private sLanFileName As String
  Private sLastError As String
  ''' <summary>
  ''' -1 means no language file was loaded; otherwise it holds the number of stored entries.
  ''' </summary>
  Private nStringCount As Integer
  ''' <summary>
  ''' Keys are lower-case "section.key" strings; values keep their case.
  ''' </summary>
  Private MyStrings As New SortedList()
  Public Const NLERR_NO_ERROR As Integer = 0
  Public Const NLERR_NO_STRING As Integer = 1
  Public Const NLERR_NO_INSERT_VALUE As Integer = 2
  Public Const NLERR_NO_VALID_NUMBER As Integer = 3
  Public Sub New()
    sLanguage = DEFAULT_LANG
    sLanFileName = ""
    sLanFilePath = ""
    nStringCount = -1
    sLastError = ""
  End Sub
  Public Sub New(ByVal App As String, ByVal Language As String, ByVal Path As String)
    sLastError = ""
    sApplicationName = App
    sLanguage = Language
    ' The path must be set before BuildLangFileName, which needs both the path and the application
    ' name to produce a file name.
    LangFilePath = Path
    sLanFileName = BuildLangFileName()
    nStringCount = nLoadLangStrings()
  End Sub
  Public Property AppName() As String
    Get
      AppName = sApplicationName
    End Get
    Set(ByVal value As String)
      sLastError = ""
      sApplicationName = value
      ' BuildLangFileName returns "" when no file is found, and VB compares "" equal to Nothing,
      ' so both mean no file.
      If BuildLangFileName() = Nothing Then
        nStringCount = -1
      Else
        nStringCount = nLoadLangStrings()
      End If
    End Set
  End Property
  Public Property Language() As String
    Get
      Language = sLanguage
    End Get
    Set(ByVal value As String)
      sLastError = ""
      sLanguage = value
      If BuildLangFileName() = Nothing Then
        nStringCount = -1
        Exit Property
      End If
      If sLanFilePath = "" Then
        Exit Property
      End If
      nStringCount = nLoadLangStrings()
      ' nLoadLangStrings returns -1 when the file or path is missing. The retry uses de-DE, and if
      ' that also fails the count stays -1.
      If nStringCount = -1 Then
        ' no string found, so go back to default
        sLanguage = DEFAULT_LANG
        If BuildLangFileName() = Nothing Then
          nStringCount = -1
        Else
          nStringCount = nLoadLangStrings()
        End If
      End If
    End Set
  End Property
  Public ReadOnly Property LangFileName() As String
    Get
      LangFileName = sLanFileName
    End Get
  End Property
  Public Property LangFilePath() As String
    Get
      ' Strips the "\" that the setter appends; an empty path stays empty.
      If sLanFilePath = "" Then Return sLanFilePath
      LangFilePath = sLanFilePath.Substring(0, sLanFilePath.Length - 1)
    End Get
    Set(ByVal value As String)
      sLastError = ""
      sLanFilePath = value
      ' The backslash is appended so file names can be concatenated directly, e.g. "C:\Lang"
      ' becomes "C:\Lang\".
      If Not sLanFilePath = "" Then
        If Not Right(sLanFilePath, 1) = "\" Then
          sLanFilePath = sLanFilePath & "\"
        End If
      End If
    End Set
  End Property
  ''' <summary>
  ''' Besides returning the name, this stores it in sLanFileName. It may also replace sLanguage with
  ''' the culture of the file actually found: asking for de-AT when only App_lan_de-DE.txt exists
  ''' switches to de-DE.
  ''' </summary>
  Public Function BuildLangFileName() As String
    Dim sCulture As String = ""
    ' same as Culture String e.g. de-DE
    If sApplicationName = Nothing Or sLanFilePath = Nothing Then
      sLanFileName = Nothing
    Else
      If sLanguage = Nothing Then
        sLanguage = DEFAULT_LANG
      End If
      sLanFileName = GetLangFilename(sApplicationName, sLanguage, sLanFilePath, sCulture)
      If Not sCulture = "" Then
        sLanguage = sCulture
      End If
    End If
    Return sLanFileName
  End Function
  Public ReadOnly Property LastError() As String
    Get
      LastError = sLastError
    End Get
  End Property
  ''' <summary>
  ''' the returned string is formatted like the input tags
  ''' </summary>
  Public Function GetNLString(ByVal Key As String, ByRef RC As Integer, ByVal ParamArray SubData() As String) As String
    sLastError = ""
    Dim Lv As Integer
    Dim sNLData As String = ""
    RC = NLERR_NO_ERROR
    Dim MaxSubs As Integer
    If SubData Is Nothing Then
      MaxSubs = 0
    Else
      MaxSubs = SubData.Length
    End If

    ' first read strings from list
    Dim sSearchKey As String = Key.ToLower
    Dim sNLDataPart As String
    If MyStrings.ContainsKey(sSearchKey) Then
      sNLDataPart = CStr(MyStrings.GetByIndex(MyStrings.IndexOfKey(sSearchKey)))
    Else
      RC = NLERR_NO_STRING
      ' A missing key comes back wrapped in question marks, so the gap shows in the output.
      Return "?" & Key & "?"
    End If

    ' After the first part, which is always literal, each backslash starts a tag selected by the
    ' first character of the following part.
    Dim NLParts As String() = sNLDataPart.Split(New Char() {"\"c})

    ' now parse the localized data, add the tags
    For Lv = 0 To NLParts.Length - 1
      ' An empty inner part comes from a doubled backslash and yields one literal backslash.
      ' Because sNLData then ends with "\", the next part is appended untouched, so "a\\nb" gives
      ' the text a\nb rather than a line break.
      If NLParts(Lv) = "" And Lv > 0 And Lv < NLParts.Length - 1 Then
        ' allow too meny "\" to appear, if needed
        sNLData = sNLData & "\"
      ElseIf Lv > 0 And Not sNLData.EndsWith("\") Then
        ' tags may only follow a "\" not if this chars have been marked as "not to be replaced"
        If NLParts(Lv).StartsWith("n") Then 'NewLine
          sNLData = sNLData & vbNewLine & NLParts(Lv).Substring(1)
        ElseIf NLParts(Lv).StartsWith("s") Then 'Blank
          sNLData = sNLData & " " & NLParts(Lv).Substring(1)
        ElseIf NLParts(Lv).StartsWith("t") Then 'Tab
          sNLData = sNLData & vbTab & NLParts(Lv).Substring(1)
        ElseIf NLParts(Lv).StartsWith("l") Then 'urgs do not use lf because it results in the strange '?' see notepad
          sNLData = sNLData & vbLf & NLParts(Lv).Substring(1)
        ElseIf NLParts(Lv).StartsWith("r") Then 'seem to be the same as vbNewLine
          sNLData = sNLData & vbCr & NLParts(Lv).Substring(1)
        ElseIf NLParts(Lv).StartsWith("(") Then 'may be a substitution
          ' Example: "Length \(0) mm" with SubData "25" becomes "Length 25 mm". Since getInsert
          ' resets RC, RC reflects only the last substitution.
          sNLData = sNLData & getInsert(NLParts(Lv).Substring(1), SubData, RC)
        ElseIf NLParts(Lv).StartsWith("*") Then '"\*" represents a unit tag, skip the rest
          ' Everything from "\*" onward is dropped.
          Exit For
        Else
          ' An unknown tag character keeps the part's text but drops its backslash.
          sNLData = sNLData & NLParts(Lv)
        End If
      Else
        sNLData = sNLData & NLParts(Lv)
      End If
    Next
    Return sNLData
  End Function
  Public Function GetNLInt(ByVal Key As String, ByRef RC As Integer) As Integer
    sLastError = ""
    Dim vData As Integer = 0
    Dim sData As String = ""
    RC = NLERR_NO_ERROR

    ' first read strings from list
    Dim sSearchKey As String = Key.ToLower
    If MyStrings.ContainsKey(sSearchKey) Then
      sData = MyStrings.GetByIndex(MyStrings.IndexOfKey(sSearchKey)).ToString
    Else
      RC = NLERR_NO_STRING
      Return 0
    End If

    Try
      ' Non-numeric text leaves vData at 0 and sets NLERR_NO_VALID_NUMBER.
      vData = Integer.Parse(sData)
    Catch ex As Exception
      RC = NLERR_NO_VALID_NUMBER
    End Try
    Return vData
  End Function

  Private Function LangFileString(ByVal App As String, ByVal Culture As String) As String
    Return App & "_lan_" & Culture & ".txt"
  End Function

  Private Function LangSearchFileString(ByVal App As String, ByVal Culture As String) As String
    ' Matches any region of the same language, e.g. de-DE becomes App_lan_de-??.txt. A culture
    ' shorter than two characters throws here.
    Return App & "_lan_" & Culture.Substring(0, 2) & "-??" & ".txt"
  End Function

  Private Function GetLangFilename(ByVal Appl As String, ByVal Culture As String, ByVal Path As String, ByRef ResultCulture As String) As String
    ResultCulture = ""

    Dim FilenameWithExt As FileInfo
    Dim sfName As String = ""
    ' A missing folder returns "" without setting sLastError.
    If System.IO.Directory.Exists(Path) Then
      Dim sSpecificLangFile As String = LangFileString(Appl, Culture)

      If System.IO.File.Exists(Path & sSpecificLangFile) Then
        ResultCulture = Culture
        sfName = sSpecificLangFile
      Else
        Try
          Dim FileList As String() = Directory.GetFiles(Path, LangSearchFileString(Appl, Culture), SearchOption.TopDirectoryOnly)
          ' If several region files match, the last one listed wins. Its culture is taken as the
          ' five characters before ".txt".
          For Each FilePath As String In FileList
            FilenameWithExt = New FileInfo(FilePath)
            sfName = FilenameWithExt.Name
            ResultCulture = FilePath.Substring(FilePath.ToLower.IndexOf(".txt") - 5, 5)
          Next
          If sfName = "" Then
            sLastError = "No file found, looking for:" & vbNewLine & sSpecificLangFile & " or " & LangSearchFileString(Appl, Culture) & vbNewLine & "in" & vbNewLine & Path
          End If
        Catch ex As Exception

        End Try
      End If
    End If
    Return sfName
  End Function

  ''' <summary>
  ''' sData is the text after "(", so "0) mm" yields Subs(0) followed by " mm". Indexes are
  ''' zero-based into the ParamArray.
  ''' </summary>
  Private Function getInsert(ByVal sData As String, ByVal Subs As String(), ByRef RC As Integer) As String
    'format: <number>"("<Text>")"
    Dim Pos As Integer
    Dim Res As String
    RC = 0
    Try
      If sData = "" Then
        getInsert = "("
        RC = NLERR_NO_INSERT_VALUE
        Exit Function
      End If

      Dim KeyParts As String() = Split(sData, ")", , vbBinaryCompare)
      ' Failures keep a visible marker in the output: ")x" becomes "(?)x", "a)x" becomes "(?a?)x",
      ' and an index past the array gives "?(5)<-Data?" followed by the rest.
      If KeyParts(0) = "" Then
        Res = "(?)" & sData.Substring(1)
        RC = NLERR_NO_INSERT_VALUE
      Else
        Try
          Pos = Integer.Parse(KeyParts(0))
        Catch ex As Exception
          Pos = -1
        End Try
        ' Negative numbers parse successfully but are rejected the same way as text.
        If Pos < 0 Then
          Res = "(?" & KeyParts(0) & "?" & sData.Substring(KeyParts(0).Length)
          RC = NLERR_NO_INSERT_VALUE
        Else
          If Pos <= Subs.Length - 1 Then
            Res = Subs(Pos) & sData.Substring(KeyParts(0).Length + 1)
          Else
            Res = "?(" & KeyParts(0) & ")<-Data?" & sData.Substring(KeyParts(0).Length + 1)
            RC = NLERR_NO_INSERT_VALUE
          End If
        End If
      End If
    Catch ex As Exception
      Return "Fehler in Method getInsert(): " & Err.Description
    End Try
    getInsert = Res
  End Function

  Private Function nLoadLangStrings() As Integer
    Dim sData As String()
    Dim BracketPos As Integer
    Dim CurrentTag As String
    Dim Key As String
    Dim Value As String
    If Not sLanFilePath = Nothing Then
      If My.Computer.FileSystem.FileExists(sLanFilePath & sLanFileName) Then
        ' Lines are split at "=", and lines starting with ' or ; are comments. "[name]" lines
        ' switch the section prefixed to the following keys, which starts as "msg".
        Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(sLanFilePath & sLanFileName)
          MyReader.TextFieldType = FileIO.FieldType.Delimited
          MyReader.SetDelimiters("=")
          MyReader.CommentTokens = {"'", ";"}
          CurrentTag = "msg"
          nStringCount = 0
          ' Old entries are cleared only after the file is known to exist, so a failed reload
          ' keeps the previous strings.
          If MyStrings.Count > 0 Then
            MyStrings.Clear()
          End If

          While Not MyReader.EndOfData
            Try
              sData = MyReader.ReadFields()
              If sData.Length = 1 And sData(0).StartsWith("[") Then
                BracketPos = sData(0).IndexOf("]")
                If BracketPos <= 0 Then
                  ' Without a closing bracket, the rest of the line after "[" becomes the section
                  ' name.
                  CurrentTag = sData(0).Substring(1, sData(0).Length - 1).ToLower
                Else
                  CurrentTag = sData(0).Substring(1, BracketPos - 1).ToLower
                End If
              ElseIf sData.Length > 1 Then
                Key = sData(0).ToLower()
                ' For example, "a=b=c" stores b=c under key a.
                Value = String.Join("=", sData, 1, sData.Length - 1) ' application data may contain "="
                Try
                  ' A duplicate section.key makes Add throw. The first value stays, and the line
                  ' number is appended to sLastError.
                  MyStrings.Add(CurrentTag & "." & Key, Value)
                  nStringCount += 1
                Catch ex As Exception
                  sLastError = sLastError & vbNewLine & "Line " & CStr(MyReader.LineNumber - 1) & " in " & LangFileName & vbNewLine & ex.Message
                End Try

              End If
            Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
              sLastError = sLastError & vbNewLine & "Line " & ex.Message & " is not valid and will be skipped."
              MsgBox("Line " & ex.Message & "is not valid and will be skipped.")
            End Try
          End While
          Return nStringCount
        End Using
      Else
        sLastError = sLastError & vbNewLine & "no file for culture: " & sLanguage & " in" & vbNewLine & sLanFilePath & vbNewLine & vbNewLine & "looking for file: " & sLanFileName
        Return -1
      End If
    Else
      sLastError = sLastError & vbNewLine & "no path to language file "
      Return -1
    End If
  End Function

End Class
