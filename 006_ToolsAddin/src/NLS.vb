' Loads a language text file of key=value lines into memory and returns its texts by key,
' expanding backslash escapes and numbered inserts along the way. The file name is built from an
' application name, a culture and a folder. When no exact culture file exists, a file with the
' same two-letter language prefix is used and the culture is updated to match. Setting AppName or
' Language rebuilds the name and reloads the list, and the Language setter falls back to the
' default culture when loading fails. The getters report a return code through a ByRef argument,
' and LastError holds the messages gathered since it was last cleared.
Imports System
Imports System.Collections.Generic
Imports System.IO

Friend Class NLS
    Private Const DEFAULT_LANG As String = "de-DE"

    'Internalpropeties
    Private sApplicationName As String
    ''' <summary>
    ''' May be replaced in BuildLangFileName by the culture of the file actually found on disk.
    ''' </summary>
    Private sLanguage As String ' Culture convention)
    ''' <summary>
    ''' Stored with a trailing backslash so a file name can be appended directly; the LangFilePath
    ''' getter removes it again.
    ''' </summary>
    Private sLanFilePath As String
    ''' <summary>
    ''' File name only, without the folder; Nothing or empty when no file could be resolved.
    ''' </summary>
    Private sLanFileName As String
    Private sLastError As String
    ''' <summary>
    ''' Number of strings loaded, or -1 when nothing has been loaded or the last load failed.
    ''' </summary>
    Private nStringCount As Integer
    ''' <summary>
    ''' Keys are lowercase "group.key" and values are the raw texts with escapes still in them;
    ''' GetNLString and GetNLInt lowercase the caller's key to match.
    ''' </summary>
    Private MyStrings As New SortedList

    ''' <summary>
    ''' Return codes that the getters set through their ByRef RC argument.
    ''' </summary>
    Public Const NLERR_NO_ERROR As Integer = 0
    Public Const [NLERR_NO_STRING] As Integer = 1
    Public Const [NLERR_NO_INSERT_VALUE] As Integer = 2
    Public Const [NLERR_NO_VALID_NUMBER] As Integer = 3


    ''' <summary>
    ''' No application name or path is set here, so nothing loads until they are set. Set
    ''' LangFilePath before AppName or Language, because only those two setters reload.
    ''' </summary>
    Public Sub New()
        sLanguage = DEFAULT_LANG
        sLanFileName = ""
        sLanFilePath = ""
        nStringCount = -1
        sLastError = ""
    End Sub

    Public Sub New(ByVal App As String, ByVal Language As String, ByVal Path As String)
        ' pass properties to internal variables
        sLastError = ""
        sApplicationName = App
        sLanguage = Language
        ' Goes through the property so the trailing backslash is added before the file name is
        ' built.
        LangFilePath = Path
        sLanFileName = BuildLangFileName()
        ' Returns -1 on failure; unlike the Language setter, the constructor does not fall back to
        ' the default culture.
        nStringCount = nLoadLangStrings()
    End Sub

    Public Property AppName() As String
        Get
            Return sApplicationName
        End Get
        ' reloads Language strings
        Set(ByVal Value As String)
            sLastError = ""
            sApplicationName = Value
            ' Comparing with = Nothing treats an empty name from a failed file search as no file
            ' too, so nothing is loaded.
            If BuildLangFileName() = Nothing Then
                nStringCount = -1
            Else
                nStringCount = nLoadLangStrings()
            End If
        End Set
    End Property

    Public Property Language() As String
        Get
            Return sLanguage
        End Get
        ' reloads Language strings
        Set(ByVal Value As String)
            sLastError = ""
            sLanguage = Value
            ' Is Nothing matches only the early return for a missing application name or path. An
            ' empty name from a failed search still reaches the load, which then returns -1 and
            ' triggers the fallback below.
            If BuildLangFileName() Is Nothing Then
                nStringCount = -1
            Else
                If sLanFilePath = "" Then Exit Property
                nStringCount = nLoadLangStrings()
                If nStringCount = -1 Then
                    ' Retries once with de-DE, and BuildLangFileName may still switch to another
                    ' de-?? culture it finds in the folder; if that also fails, the count stays
                    ' -1.
                    sLanguage = DEFAULT_LANG
                    If BuildLangFileName() = Nothing Then
                        nStringCount = -1
                    Else
                        nStringCount = nLoadLangStrings()
                    End If

                End If
            End If
        End Set
    End Property

    Public ReadOnly Property LangFileName() As String
        Get
            Return sLanFileName
        End Get
    End Property

    Public Property LangFilePath() As String
        Get
            ' Returns the stored path without the backslash the setter added: setting C:\lang
            ' stores C:\lang\ and reads back C:\lang.
            If String.IsNullOrEmpty(sLanFilePath) Then Return sLanFilePath
            Return sLanFilePath.Substring(0, sLanFilePath.Length - 1)
        End Get
        Set(ByVal value As String)
            sLastError = ""
            ' Setting the path neither rebuilds the file name nor reloads the strings.
            sLanFilePath = value
            If sLanFilePath <> "" Then
                If Microsoft.VisualBasic.Right(sLanFilePath, 1) <> "\" Then sLanFilePath &= "\"
            End If
        End Set
    End Property

    Public Function BuildLangFileName() As String
        Dim ResultCulture As String = ""

        ' A VB string comparison with Nothing also treats an empty string as missing.
        If sApplicationName = Nothing Or sLanFilePath = Nothing Then sLanFileName = Nothing : Return sLanFileName

        If sLanguage = Nothing Then sLanguage = DEFAULT_LANG

        sLanFileName = GetLangFilename(sApplicationName, sLanguage, sLanFilePath, ResultCulture)
        ' Adopts the culture actually found: asking for de-CH when only BasicApp_lan_de-AT.txt
        ' exists makes sLanguage de-AT.
        If ResultCulture <> "" Then sLanguage = ResultCulture
        Return sLanFileName

    End Function

    Public ReadOnly Property LastError() As String
        Get
            Return sLastError
        End Get
    End Property

#Region "Public Getter Functions"

    ''' <summary>
    ''' Looks up the text for a group.key in any letter case and expands it. An unknown key returns
    ''' ?Key? with RC = NLERR_NO_STRING instead of throwing.
    ''' </summary>
    Public Function GetNLString(ByVal [Key] As String, ByRef [RC] As Integer, ByVal ParamArray SubData() As String) As String
        Dim I As Integer
        Dim SearchKey As String
        Dim sText As String
        Dim sFields() As String
        Dim nSubCount As Integer
        Dim sRes As String = ""
        sLastError = ""

        RC = NLERR_NO_ERROR

        If SubData Is Nothing Then
            nSubCount = 0
        Else
            nSubCount = SubData.Length
        End If

        SearchKey = [Key].ToLower
        If MyStrings.ContainsKey(SearchKey) Then
            sText = MyStrings.GetByIndex(MyStrings.IndexOfKey(SearchKey))
        Else
            RC = NLERR_NO_STRING
            Return "?" & [Key] & "?"
        End If

        ' Each field after the first begins with an escape letter. Example: Hello\nWorld splits
        ' into Hello and nWorld and produces Hello, a line break, then World.
        sFields = sText.Split(New Char() {"\"c})

        For I = 0 To sFields.Length - 1
            ' An empty field between two backslashes comes from a doubled backslash and adds one
            ' literal backslash. The next field is then appended unchanged, so a\\nb gives a\nb
            ' rather than a line break.
            If sFields(I) = "" And (I > 0 And I < sFields.Length - 1) Then
                sRes &= "\"
            Else
                If I > 0 And Not sRes.EndsWith("\") Then
                    If sFields(I).StartsWith("n") Then
                        sRes &= vbNewLine & sFields(I).Substring(1)
                    ElseIf sFields(I).StartsWith("s") Then
                        sRes &= " " & sFields(I).Substring(1)
                    ElseIf sFields(I).StartsWith("t") Then
                        sRes &= vbTab & sFields(I).Substring(1)
                    ElseIf sFields(I).StartsWith("l") Then
                        sRes &= vbLf & sFields(I).Substring(1)
                    ElseIf sFields(I).StartsWith("r") Then
                        sRes &= vbCr & sFields(I).Substring(1)
                    ElseIf sFields(I).StartsWith("(") Then
                        ' \(0) inserts SubData(0), followed by the text after the closing
                        ' parenthesis. Because getInsert resets RC on each call, RC carries the
                        ' code of the last insert processed.
                        sRes &= getInsert(sFields(I).Substring(1), SubData, RC)
                    ElseIf sFields(I).StartsWith("*") Then
                        ' \* ends the text, and every field after it is dropped.
                        Exit For
                    Else
                        ' An unknown escape letter is kept; only the backslash is lost.
                        sRes &= sFields(I)
                    End If
                Else
                    sRes &= sFields(I)
                End If
            End If
        Next
        Return sRes

    End Function

    ''' <summary>
    ''' Reads a stored text as an Integer. A missing key gives 0 with NLERR_NO_STRING, and an
    ''' unparsable text gives 0 with NLERR_NO_VALID_NUMBER.
    ''' </summary>
    Public Function GetNLInt(ByVal [Key] As String, ByRef [RC] As Integer) As Integer
        Dim MyInt As Integer = 0
        Dim sText As String
        Dim SearchKey As String
        sLastError = ""
        [RC] = NLERR_NO_ERROR

        SearchKey = [Key].ToLower
        If MyStrings.ContainsKey(SearchKey) Then
            sText = MyStrings.GetByIndex(MyStrings.IndexOfKey(SearchKey)).ToString
        Else
            [RC] = NLERR_NO_STRING
            Return 0
        End If

        Try
            MyInt = Integer.Parse(sText)
        Catch ex As Exception
            [RC] = NLERR_NO_VALID_NUMBER
        End Try

        Return MyInt
    End Function

#End Region

    ' <summary>
    ' returs the defaultname of the language file (without path) 
    ' </summary>
    ' <param name="App">Application name prefix</param>
    ' <param name="Culture">Culture string in the form 'xy-XY'</param>
    ' <returns>String, the found filename which can be used to load the strings into memory</returns>
    ' <remarks>The language files must be named as follows:
    ' 
    ' BasicApp_lan_de-DE.txt or BasicApp_lan_de-??.txt or BasicApp_lan_de.txt
    ' 
    ' </remarks>

#Region "Private Functions"
    ''' <summary>
    ''' Exact file name: BasicApp with de-DE gives BasicApp_lan_de-DE.txt.
    ''' </summary>
    Private Function LangFileString(ByVal App As String, ByVal Culture As String) As String
        Return App & "_lan_" & Culture & ".txt"

    End Function

    Private Function LangSearchFileString(ByVal App As String, ByVal Culture As String) As String
        ' Wildcard pattern on the two-letter language part: de-CH gives BasicApp_lan_de-??.txt.
        ' Culture needs at least two characters, or Substring throws.
        Return App & "_lan_" & Culture.Substring(0, 2) & "-??.txt"

    End Function

    ' <summary>
    ' returs the full qualified filename if a matching langugage file exists  
    ' </summary>
    ' <param name="App">Application name prefix</param>
    ' <param name="Culture">Culture string in the form 'xy-XY'</param>
    ' <param name="Path">language file path </param>
    ' <param name="ResultCulture">if file with the name BasicApp_lan_nn-NN.txt exists, the actual country code is returned </param>
    ' <returns>String, the found filename which can be used to load the strings into memory</returns>
    ' <remarks>The language files must be named as follows:
    ' 
    ' BasicApp_lan_de-DE.txt or BasicApp_lan_de-??.txt or BasicApp_lan_de.txt
    ' 
    ' </remarks>
    Private Function GetLangFilename(ByVal Appl As String, ByVal Culture As String, ByVal Path As String, ByRef ResultCulture As String) As String
        Dim FoundFile As String, lanString As String
        Dim LangFile As FileInfo
        ResultCulture = ""

        GetLangFilename = ""
        ' A folder that does not exist returns an empty name without setting LastError.
        If IO.Directory.Exists(Path) Then
            lanString = LangFileString(Appl, Culture)
            If IO.File.Exists(Path & lanString) Then
                ResultCulture = Culture
                GetLangFilename = lanString
            Else
                Try


                    ' When several files match, each one overwrites the previous, so the last name
                    ' returned by GetFiles wins.
                    For Each FoundFile In IO.Directory.GetFiles(Path, LangSearchFileString(Appl, Culture), SearchOption.TopDirectoryOnly)
                        LangFile = New FileInfo(FoundFile)
                        GetLangFilename = LangFile.Name
                        ' Takes the five characters before .txt as the culture:
                        ' ...\BasicApp_lan_de-AT.txt gives de-AT.
                        ResultCulture = FoundFile.Substring(FoundFile.ToLower.IndexOf(".txt") - 5, 5)
                    Next
                    If GetLangFilename = "" Then
                        sLastError = "No file found, looking for:" & vbNewLine & lanString & " or " & LangSearchFileString(Appl, Culture) & vbNewLine & "in" & vbNewLine & Path
                    End If
                Catch ex As Exception
                    sLastError = ex.Message
                End Try
            End If

        End If
    End Function

    ''' <summary>
    ''' sData is the field text after the opening parenthesis, such as 0) not found. Returns the
    ''' insert followed by the rest of the field, or a marked placeholder with RC =
    ''' NLERR_NO_INSERT_VALUE.
    ''' </summary>
    Private Function getInsert(ByVal sData As String, ByVal Subs() As String, ByRef RC As Integer) As String
        Dim I As Integer
        Dim sParts() As String

        RC = NLERR_NO_ERROR

        Try
            If sData = "" Then
                getInsert = "("
                RC = NLERR_NO_INSERT_VALUE
                Exit Function
            End If
            sParts = Split(sData, ")")
            If sParts(0) = "" Then
                ' An empty index, as in \()x, yields (?)x.
                getInsert = "(?)" & sData.Substring(1)
                RC = NLERR_NO_INSERT_VALUE
                Exit Function
            Else
                Try
                    I = Integer.Parse(sParts(0))
                Catch ex As Exception
                    ' A non-numeric index falls into the negative branch below.
                    I = -1
                End Try
                If I < 0 Then
                    ' sData abc) rest gives (?abc?) rest, keeping the closing parenthesis.
                    getInsert = "(?" & sParts(0) & "?" & sData.Substring(sParts(0).Length)
                    RC = NLERR_NO_INSERT_VALUE
                    Exit Function
                ElseIf I <= Subs.Length - 1 Then
                    ' Skips the index and its closing parenthesis. If the field is only a number
                    ' with no closing parenthesis, this Substring runs past the end and throws,
                    ' and the outer Catch turns that into an error text.
                    getInsert = Subs(I) & sData.Substring(sParts(0).Length + 1)
                    Exit Function
                Else
                    ' An index beyond the supplied values, such as (3) with two values, gives
                    ' ?(3)<-Data? followed by the rest of the field.
                    getInsert = "?(" & sParts(0) & ")<-Data?" & sData.Substring(sParts(0).Length + 1)
                    RC = NLERR_NO_INSERT_VALUE
                    Exit Function
                End If
            End If

        Catch ex As Exception
            getInsert = "Fehler in Method getInsert(): " & Err.Description
            RC = NLERR_NO_INSERT_VALUE
            Exit Function
        End Try
    End Function

#End Region

#Region "language lines parsing functions"


    ''' <summary>
    ''' Reloads MyStrings from sLanFilePath and sLanFileName. On a missing path or file it returns
    ''' -1 and leaves the previously loaded strings in place, because the list is only cleared once
    ''' the file is found.
    ''' </summary>
    Private Function nLoadLangStrings() As Integer
        ' <summary>
        ' reads language file and stores it in internal list
        ' </summary>
        ' <returns>Integer, number of strings in memory or -1 on error. Call LastError for more infos</returns>

        If Not sLanFilePath = Nothing Then
            If My.Computer.FileSystem.FileExists(sLanFilePath & sLanFileName) Then
                Using TFP As New Microsoft.VisualBasic.FileIO.TextFieldParser((sLanFilePath & sLanFileName))
                    Dim currentRow As String()
                    Dim iPos As Integer
                    Dim sGroup As String
                    Dim sKey As String
                    Dim sMsg As String
                    Dim ex As Exception
                    Dim mex As Microsoft.VisualBasic.FileIO.MalformedLineException

                    With TFP
                        .TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
                        ' Each line splits at "=": the first field is the key, the rest (joined
                        ' again at "=") the text. Lines starting with ' or ; are comments.
                        .SetDelimiters("=")
                        .CommentTokens = New String() {"'", ";"}
                    End With
                    ' Lines before any [section] header are filed under msg, so Title=Hello at the
                    ' top of the file is stored as msg.title.
                    sGroup = "msg"
                    nStringCount = 0

                    If MyStrings.Count > 0 Then MyStrings.Clear()

                    ' Loop through the fields in the file. 
                    ' If any lines are corrupt, report an error and continue parsing. 

                    While Not TFP.EndOfData
                        Try
                            currentRow = TFP.ReadFields()
                            ' A one-field line starting with [ opens a new group. Its name runs to
                            ' ] or, if there is none, to the end of the line, and is lowercased.
                            ' Other one-field lines are ignored.
                            If currentRow.Length = 1 And currentRow(0).StartsWith("[") Then
                                iPos = currentRow(0).IndexOf("]")
                                If iPos <= 0 Then
                                    sGroup = currentRow(0).Substring(1, currentRow(0).Length - 1).ToLower
                                Else
                                    sGroup = currentRow(0).Substring(1, iPos - 1).ToLower
                                End If
                            ElseIf currentRow.Length > 1 Then
                                sKey = currentRow(0).ToLower
                                ' The line was split at every =, so the fields are joined again to
                                ' restore any = inside the text; the text keeps its letter case.
                                sMsg = String.Join("=", currentRow, 1, currentRow.Length - 1)

                                Try
                                    ' A duplicate group.key makes SortedList.Add throw. The first
                                    ' entry is kept, and the line number is appended to LastError.
                                    MyStrings.Add(sGroup & "." & sKey, sMsg)
                                    nStringCount += 1
                                Catch ex
                                    sLastError &= vbNewLine & "Line " & CType(TFP.LineNumber - 1, String) & " in " & LangFileName & vbNewLine & ex.Message
                                End Try
                            End If
                        Catch mex
                            ' A malformed line is reported in LastError and in a message box, and
                            ' parsing goes on with the next line.
                            sLastError = sLastError & vbNewLine & "Line " & mex.Message & " is not valid and will be skipped."
                            MsgBox("Line " & mex.Message & "is not valid and will be skipped.")
                        End Try
                    End While
                End Using

                Return nStringCount

            Else
                sLastError = sLastError & vbNewLine & "no file for culture: " & sLanguage & " in" & vbNewLine & sLanFilePath & vbNewLine & vbNewLine & "looking for file: " & sLanFileName
                Return -1
            End If ' If My.Computer.FileSystem.FileExists(sLanFilePath & sLanFileName) Then

        Else
            sLastError &= vbNewLine & "no path to language file "
            Return -1
        End If ' If Not sLanFilePath = Nothing Then

    End Function  'Function nLoadLangStrings() As Integer


#End Region

End Class
