' Reads, tests, deletes and writes document properties through the late-bound Properties
' collection of property sets on a document object, which Option Strict Off allows to be called on
' a plain Object. Properties are found by set name plus property name, through a fixed table from
' epbuFileProperties to a set name and numeric id, or by name in the "Custom" set. Each public
' routine follows the same path: it takes SEDocument.Properties, picks one set, picks one property
' and acts on it. It then releases the three COM references in reverse order and closes the log
' indent it opened on entry. Name lookups fall back between German and English names through two
' private tables, and a leading "!" on a custom name is either stripped for lookup or, in
' SetDocCustomProperty, requests deletion. Most failures are swallowed and come back as "",
' Nothing or False; GetDocPropertyByID rethrows.
Option Strict Off
Option Explicit On

Imports SolidEdgeFramework_VALRETIA
Imports System.Runtime.InteropServices

Module SEPropertyFunctions

    'Constants used for the prop name
    Public Const SUMMARY_COLLECTION As String = "SummaryInformation"
    ''' <summary>
    ''' Each _D German name pairs with an _E English name; GetForeinPropertyname and
    ''' GetGermanPropertyname translate in both directions using these pairs. Where both spellings
    ''' are equal (Manager, Revision, Material), translation yields the same name, so the retry
    ''' repeats the first lookup.
    ''' </summary>
    Public Const SUMMARY_TITEL_D As String = "Titel"
    Public Const SUMMARY_TITEL_E As String = "Title"
    Public Const SUMMARY_THEMA_D As String = "Thema"
    Public Const SUMMARY_THEMA_E As String = "Subject"
    Public Const SUMMARY_AUTOR_D As String = "Autor"
    Public Const SUMMARY_AUTOR_E As String = "Author"
    Public Const SUMMARY_KEYWORDS_D As String = "Stichwörter"
    Public Const SUMMARY_KEYWORDS_E As String = "Keywords"
    Public Const SUMMARY_COMMENTS_D As String = "Kommentare"
    Public Const SUMMARY_COMMENTS_E As String = "Comments"
    Public Const DOC_SUMMARY_COLLECTION As String = "DocumentSummaryInformation"
    Public Const DOC_SUMMARY_KATEGORIE_D As String = "Kategorie"
    Public Const DOC_SUMMARY_KATEGORIE_E As String = "Category"
    Public Const DOC_SUMMARY_MANAGER_D As String = "Manager"
    Public Const DOC_SUMMARY_MANAGER_E As String = "Manager"
    Public Const DOC_SUMMARY_FIRMA_D As String = "Firma"
    Public Const DOC_SUMMARY_FIRMA_E As String = "Company"
    Public Const PROJECT_COLLECTION As String = "ProjectInformation"
    Public Const PROJECT_DOKUMENTNUMMER_D As String = "Dokumentnummer"
    Public Const PROJECT_DOKUMENTNUMMER_E As String = "Document Number"
    Public Const PROJECT_REVISION_D As String = "Revision"
    Public Const PROJECT_REVISION_E As String = "Revision"
    Public Const PROJECT_PROJECT_D As String = "Projektname"
    Public Const PROJECT_PROJECT_E As String = "Project Name"
    Public Const MECHANICAL_COLLECTION As String = "MechanicalModeling"
    Public Const MECHANICAL_MATERIAL_D As String = "Material"
    Public Const MECHANICAL_MATERIAL_E As String = "Material"
    ''' <summary>
    ''' GetDocPropertyByName compares against this case-insensitively to skip name translation,
    ''' because custom property names have no translated form.
    ''' </summary>
    Public Const CUSTOM_COLLECTION As String = "Custom"


    'Type-IDs for PropValues
    Public Const SE_Proptype_Long As Integer = 3
    ''' <summary>
    ''' Compared with Property.Type in SetDocCustomProperty; when a stored property's type id
    ''' differs from the one expected for the new value, the property is deleted and added again.
    ''' </summary>
    Public Const SE_Proptype_Double As Integer = 5
    Public Const SE_Proptype_Boolean As Integer = 11
    Public Const SE_Proptype_String As Integer = 30
    Public Const SE_Proptype_Date As Integer = 64

    'Type names for PropValues
    Public Const TYPE_NAME_Long As String = "Long"
    ''' <summary>
    ''' Compared with PropValue.GetType().Name, so the value must be the CLR type name; Int16 and
    ''' Int32 values both map to the Long type id, and Single and Double map to the Double type id.
    ''' </summary>
    Public Const TYPE_NAME_Short As String = "Int16"
    Public Const TYPE_NAME_Integer As String = "Int32"
    Public Const TYPE_NAME_Double As String = "Double"
    Public Const TYPE_NAME_Single As String = "Single"
    Public Const TYPE_NAME_Boolean As String = "Boolean"
    Public Const TYPE_NAME_String As String = "String"
    Public Const TYPE_NAME_Date As String = "DateTime"


    ' <summary>
    ' Enumerators for the PropertyID of Modell-Properties
    ' </summary>
    Friend Enum epbuFileProperties
        ''' <summary>
        ''' The numeric values are never passed to the document; they only select a set in
        ''' GetPropCollByID and a literal property id in GetDocPropertyByID, so reordering them is
        ''' harmless as long as both Select blocks still name each member.
        ''' </summary>
        sePropsCategory = 0
        sePropsManager = 1
        sePropsCompany = 2
        sePropsSavingApplication = 3
        sePropsStatus = 4
        sePropsUsername = 5
        sePropsCreationLocale = 6
        sePropsDocumentID = 7
        sePropsHardware = 8
        sePropsMaterial = 9
        sePropsDocumentNumber = 10
        sePropsRevision = 11
        sePropsProjectName = 12
        sePropsTitle = 13
        sePropsSubject = 14
        sePropsAuthor = 15
        sePropsKeywords = 16
        sePropsComments = 17
        sePropsTemplate = 18
        sePropsLastAuthor = 19
        sePropsCreationDate = 20
        sePropsLastSaveDate = 21
        sePropsApplicationName = 22
    End Enum


    ''' <summary>
    ''' Get document property (by Title)
    ''' </summary>
    ''' <param name="SEDocument">Document</param>
    ''' <param name="PropCollection">String, PropCollection to access</param>
    ''' <param name="PropName">String, Title of the property to access</param>
    ''' <returns>String, value or Nothing</returns>
    Public Function GetDocPropertyByName(ByRef SEDocument As Object, _
                                    ByVal PropCollection As String, _
                                    ByVal PropName As String) As String

        ' Starting at Nothing lets the release calls at the end run even when a lookup throws
        ' before assignment, because ReleaseCOM ignores Nothing.
        Dim cPropSets As SolidEdgeFramework_VALRETIA.PropertySets = Nothing
        Dim cLevelProps As SolidEdgeFramework_VALRETIA.Properties = Nothing
        Dim cLevelProp As SolidEdgeFramework_VALRETIA.Property = Nothing
        Dim sForeignName As String = ""

        ' Every path, including the Exit Try and the swallowed exceptions, reaches UnindentLog
        ' below, so the indent stays balanced.
        g_logging.IndentLog()
        g_logging.LoggingModule = "PROP"

        ' Stays "" when any step throws into the outer Catch, whereas a property found under
        ' neither name returns Nothing; callers can see both.
        GetDocPropertyByName = ""

        Try
            'PropertySet-Collection
            cPropSets = SEDocument.Properties
            'get layer propertyset
            cLevelProps = cPropSets.Item(PropCollection)

            'Prop by Name
            Try
                'get the property by name
                cLevelProp = cLevelProps.Item(PropName)
            Catch ex As Exception
            End Try

            ' And evaluates both sides, so a Nothing PropCollection throws here and the function
            ' returns "". Example: "Titel" missing from "SummaryInformation" is retried as
            ' "Title".
            If cLevelProp Is Nothing And Not PropCollection.ToLower = CUSTOM_COLLECTION.ToLower Then
                'Property not found! try foreign translated propertyname
                sForeignName = GetForeinPropertyname(PropName)
                ' Empty means the name is in neither translation table, so no second lookup is
                ' made and the property counts as not found.
                If sForeignName <> "" Then
                    'get the property by translated name
                    cLevelProp = cLevelProps.Item(sForeignName)
                End If
            End If


            ' Exit Try skips the value read but still falls through to the releases and
            ' UnindentLog.
            If cLevelProp Is Nothing Then
                g_logging.WriteLog("PROP", MsgLogType.InfoVerbose, "Property get failed: " & PropName)
                GetDocPropertyByName = Nothing
                Exit Try
            End If

            'get value of the property
            GetDocPropertyByName = CStr(cLevelProp.Value)
            g_logging.WriteLog("PROP", MsgLogType.InfoVerbose, "Property get: " & PropName & "(" & GetDocPropertyByName.ToString & ")")


        Catch ex As Exception
        End Try

        ' Released in reverse order of acquisition; any of the three may still be Nothing here.
        ReleaseCOM(cLevelProp)
        ReleaseCOM(cLevelProps)
        ReleaseCOM(cPropSets)

        g_logging.UnindentLog()

    End Function


    ''' <summary>
    ''' Get document property (by ID)
    ''' </summary>
    ''' <param name="SEDocument">Document</param>
    ''' <param name="PropID">Integer, PropertyID (see epbuFileProperties)</param>
    ''' <returns>String, value or Nothing</returns>
    Public Function GetDocPropertyByID(ByRef SEDocument As Object, _
                                         ByVal PropID As epbuFileProperties, _
                                         ByRef Propname As String) As String
        ' All three start at Nothing so the Finally block can release them whichever step fails.
        Dim cPropSets As SolidEdgeFramework_VALRETIA.PropertySets = Nothing
        Dim cLevelProps As SolidEdgeFramework_VALRETIA.Properties = Nothing
        Dim cLevelProp As SolidEdgeFramework_VALRETIA.Property = Nothing
        Dim sValue As String = ""

        g_logging.IndentLog()
        g_logging.LoggingModule = "PROP"

        ' Both outputs are reset first, so when the set is not found the caller gets "" for the
        ' value and the name.
        GetDocPropertyByID = ""
        Propname = ""

        ' The outer Try/Finally guarantees release and UnindentLog; the inner Try/Catch decides
        ' whether a failure is logged and rethrown or only logged.
        Try
            'Prop by ID
            Try
                'PropertySet-Collection
                cPropSets = SEDocument.Properties

                'get PropertySet by Type
                cLevelProps = GetPropCollByID(cPropSets, PropID)

                ' Nothing when the id has no set mapping or the document has no set with the
                ' mapped name; that case is logged and returns "" without an exception.
                If Not cLevelProps Is Nothing Then
                    'found correct collection

                    'get the correct property by PropID

                    Select Case PropID
                        ' Ids are only unique within a set: 2 selects Category in
                        ' DocumentSummaryInformation, SavingApplication in
                        ' ExtendedSummaryInformation, DocumentNumber in ProjectInformation and
                        ' Title in SummaryInformation, so each literal must stay paired with the
                        ' set chosen by GetPropCollByID.
                        Case epbuFileProperties.sePropsCategory
                            cLevelProp = cLevelProps.PropertyByID(2)
                            sValue = CStr(cLevelProp.Value)
                        Case epbuFileProperties.sePropsManager
                            ' Manager and Company pass an Integer to the collection's default
                            ' member instead of calling PropertyByID, so what they pick follows
                            ' that member's indexing, not the property id.
                            cLevelProp = cLevelProps(9)
                            sValue = CStr(cLevelProp.Value)
                        Case epbuFileProperties.sePropsCompany
                            cLevelProp = cLevelProps(10)
                            sValue = CStr(cLevelProp.Value)

                        Case epbuFileProperties.sePropsSavingApplication
                            cLevelProp = cLevelProps.PropertyByID(2)
                            sValue = CStr(cLevelProp.Value)
                        Case epbuFileProperties.sePropsStatus
                            cLevelProp = cLevelProps.PropertyByID(7)
                            sValue = CStr(cLevelProp.Value)
                        Case epbuFileProperties.sePropsUsername
                            cLevelProp = cLevelProps.PropertyByID(8)
                            sValue = CStr(cLevelProp.Value)
                        Case epbuFileProperties.sePropsCreationLocale
                            cLevelProp = cLevelProps.PropertyByID(9)
                            sValue = CStr(cLevelProp.Value)
                        Case epbuFileProperties.sePropsDocumentID
                            cLevelProp = cLevelProps.PropertyByID(6)
                            sValue = CStr(cLevelProp.Value)
                        Case epbuFileProperties.sePropsHardware
                            cLevelProp = cLevelProps.PropertyByID(14)
                            sValue = CStr(cLevelProp.Value)

                        Case epbuFileProperties.sePropsMaterial
                            cLevelProp = cLevelProps.PropertyByID(3)
                            sValue = CStr(cLevelProp.Value)

                        Case epbuFileProperties.sePropsDocumentNumber
                            cLevelProp = cLevelProps.PropertyByID(2)
                            sValue = CStr(cLevelProp.Value)
                        Case epbuFileProperties.sePropsRevision
                            cLevelProp = cLevelProps.PropertyByID(3)
                            sValue = CStr(cLevelProp.Value)
                        Case epbuFileProperties.sePropsProjectName
                            cLevelProp = cLevelProps.PropertyByID(4)
                            sValue = CStr(cLevelProp.Value)

                        Case epbuFileProperties.sePropsTitle
                            cLevelProp = cLevelProps.PropertyByID(2)
                            sValue = CStr(cLevelProp.Value)
                        Case epbuFileProperties.sePropsSubject
                            cLevelProp = cLevelProps.PropertyByID(3)
                            sValue = CStr(cLevelProp.Value)
                        Case epbuFileProperties.sePropsAuthor
                            cLevelProp = cLevelProps.PropertyByID(4)
                            sValue = CStr(cLevelProp.Value)
                        Case epbuFileProperties.sePropsKeywords
                            cLevelProp = cLevelProps.PropertyByID(5)
                            sValue = CStr(cLevelProp.Value)
                        Case epbuFileProperties.sePropsComments
                            cLevelProp = cLevelProps.PropertyByID(6)
                            sValue = CStr(cLevelProp.Value)
                        Case epbuFileProperties.sePropsTemplate
                            cLevelProp = cLevelProps.PropertyByID(7)
                            sValue = CStr(cLevelProp.Value)
                        Case epbuFileProperties.sePropsLastAuthor
                            cLevelProp = cLevelProps.PropertyByID(8)
                            sValue = CStr(cLevelProp.Value)
                        Case epbuFileProperties.sePropsCreationDate
                            cLevelProp = cLevelProps.PropertyByID(12)
                            sValue = CStr(cLevelProp.Value)
                        Case epbuFileProperties.sePropsLastSaveDate
                            cLevelProp = cLevelProps.PropertyByID(13)
                            sValue = CStr(cLevelProp.Value)
                        Case epbuFileProperties.sePropsApplicationName
                            cLevelProp = cLevelProps.PropertyByID(18)
                            sValue = CStr(cLevelProp.Value)

                        Case Else
                            ReleaseCOM(cPropSets)
                            Throw New ArgumentException("Wrong ID: " & PropID.ToString)
                    End Select

                    'get value of the property
                    GetDocPropertyByID = sValue
                    ' The name reported by the document is handed back through the ByRef Propname,
                    ' so callers learn the property's actual name without having to know it in
                    ' advance.
                    Propname = cLevelProp.Name
                    g_logging.WriteLog("PROP", MsgLogType.InfoVerbose, "Property get: " & PropID.ToString & "=" & Propname & "(" & sValue & ")")
                Else
                    'wrong collection!
                    g_logging.WriteLog("PROP", MsgLogType.InfoVerbose, "Property NOT available: " & PropID.ToString)
                End If
            Catch ex As Exception
                ' Every failure is logged; only sePropsHardware is absorbed and returns "", while
                ' every other id rethrows after the Finally block has released the references.
                g_logging.WriteLog("PROP", MsgLogType.InfoVerbose, "Property get failed (" & PropID.ToString & "): " & ex.Message)
                If PropID <> epbuFileProperties.sePropsHardware Then
                    Throw ex
                End If
            End Try

        Finally

            ' Runs on the rethrow path as well as on normal return.
            ReleaseCOM(cLevelProp)
            ReleaseCOM(cLevelProps)
            ReleaseCOM(cPropSets)

            g_logging.UnindentLog()

        End Try

    End Function


    ''' <summary>
    ''' Get property (custom)
    ''' </summary>
    ''' <param name="SEDocument">Document</param>
    ''' <param name="PropName">String, custom property name</param>
    ''' <returns>String, value or nothing</returns>
    Public Function GetDocCustomProperty(ByRef SEDocument As Object, _
                                         ByRef PropName As String) As String
        ' Starting at Nothing keeps the releases below valid when a lookup throws.
        Dim cPropSets As SolidEdgeFramework_VALRETIA.PropertySets = Nothing
        Dim cLevelProps As SolidEdgeFramework_VALRETIA.Properties = Nothing
        Dim cLevelProp As SolidEdgeFramework_VALRETIA.Property = Nothing

        GetDocCustomProperty = ""

        ' A blank, whitespace-only or Nothing name returns "" before IndentLog is called, so no
        ' UnindentLog is owed on this path.
        If Trim(PropName) = "" Then Exit Function

        g_logging.IndentLog()
        g_logging.LoggingModule = "PROP"

        Try
            'PropertySet-Collection
            cPropSets = SEDocument.Properties
            'get layer propertyset
            cLevelProps = cPropSets.Item(CUSTOM_COLLECTION)
            'get the property
            If PropName.StartsWith("!") Then
                cLevelProp = cLevelProps.Item(PropName.Substring(1))
            Else
                cLevelProp = cLevelProps.Item(PropName)
            End If

            ' Exit Try skips the value read but still reaches the releases and UnindentLog.
            If cLevelProp Is Nothing Then
                Exit Try
            End If

            'get value of the property
            GetDocCustomProperty = cLevelProp.Value.ToString
            g_logging.WriteLog("PROP", MsgLogType.InfoVerbose, "Custom Property get: " & PropName & " = " & GetDocCustomProperty)

        Catch ex As Exception
        End Try

        ' Released in reverse order of acquisition; any of them may still be Nothing.
        ReleaseCOM(cLevelProp)
        ReleaseCOM(cLevelProps)
        ReleaseCOM(cPropSets)

        g_logging.UnindentLog()

    End Function


    ''' <summary>
    ''' Test for availibility of custom property
    ''' </summary>
    ''' <param name="SEDocument">Document</param>
    ''' <param name="PropName">String, custom property name</param>
    ''' <returns>Boolean, False or True if available</returns>
    Public Function TestDocCustomPropertyExists(ByRef SEDocument As Object, _
                                      ByRef PropName As String) As Boolean
        Dim cPropSets As SolidEdgeFramework_VALRETIA.PropertySets = Nothing
        Dim cLevelProps As SolidEdgeFramework_VALRETIA.Properties = Nothing
        Dim cLevelProp As SolidEdgeFramework_VALRETIA.Property = Nothing

        TestDocCustomPropertyExists = False

        ' A blank or Nothing name returns False before the log indent opens.
        If Trim(PropName) = "" Then Exit Function

        g_logging.IndentLog()
        g_logging.LoggingModule = "PROP"

        Try

            'PropertySet-Collection
            cPropSets = SEDocument.Properties
            'get layer propertyset
            cLevelProps = cPropSets.Item(CUSTOM_COLLECTION)

            'get the property
            cLevelProp = cLevelProps.Item(PropName)

            ' A missing name can either return Nothing here or throw into the Catch; both paths
            ' leave the result False.
            If cLevelProp Is Nothing Then
                Exit Try
            End If

            g_logging.WriteLog("PROP", MsgLogType.InfoVerbose, "Custom Property exists: " & PropName)
            TestDocCustomPropertyExists = True

        Catch ex As Exception
        End Try

        ' Released whether or not the property was found.
        ReleaseCOM(cLevelProp)
        ReleaseCOM(cLevelProps)
        ReleaseCOM(cPropSets)

        g_logging.UnindentLog()

    End Function


    ''' <summary>
    ''' Deletes a custom property from a document if it exists
    ''' </summary>
    ''' <param name="SEDocument">Document</param>
    ''' <param name="PropName">String, custom property name</param>
    Public Sub DeleteDocCustomProperty(ByRef SEDocument As Object, _
                                    ByRef PropName As String)
        Dim cPropSets As SolidEdgeFramework_VALRETIA.PropertySets = Nothing
        Dim cLevelProps As SolidEdgeFramework_VALRETIA.Properties = Nothing
        Dim cLevelProp As SolidEdgeFramework_VALRETIA.Property = Nothing

        ' Blank names exit before IndentLog, so the indent stays balanced.
        If Trim(PropName) = "" Then Exit Sub

        g_logging.IndentLog()
        g_logging.LoggingModule = "PROP"

        Try

            'PropertySet-Collection
            cPropSets = SEDocument.Properties
            'get layer propertyset
            cLevelProps = cPropSets.Item(CUSTOM_COLLECTION)
            'get the property
            If PropName.StartsWith("!") Then
                cLevelProp = cLevelProps.Item(PropName.Substring(1))
            Else
                cLevelProp = cLevelProps.Item(PropName)
            End If

            ' A missing property is not an error; the routine exits the Try and still releases and
            ' unindents.
            If cLevelProp Is Nothing Then
                Err.Clear()
                Exit Try
            End If

            g_logging.WriteLog("PROP", MsgLogType.InfoVerbose, "Custom Property delete: " & PropName)
            cLevelProp.Delete()

        Catch ex As Exception
        End Try

        ReleaseCOM(cLevelProp)
        ReleaseCOM(cLevelProps)
        ReleaseCOM(cPropSets)

        g_logging.UnindentLog()

    End Sub


    ''' <summary>
    ''' Sets or creates a custom property
    ''' NOTE: if PropName starts with "!", the property is deleted!
    ''' </summary>
    ''' <param name="SEDocument">Document</param>
    ''' <param name="PropName">String, custom property name, starting with "!" to delete it</param>
    ''' <param name="PropValue">Object (oszillating), custom property value</param>
    ''' <returns>Boolean, True if processed without error</returns>
    Public Function SetDocCustomProperty(ByRef SEDocument As Object, _
                                         ByRef PropName As String, _
                                         ByRef PropValue As Object) As Boolean
        ' All three start at Nothing so the releases at the end are valid on every path.
        Dim cPropSets As SolidEdgeFramework_VALRETIA.PropertySets = Nothing
        Dim cLevelProps As SolidEdgeFramework_VALRETIA.Properties = Nothing
        Dim cLevelProp As SolidEdgeFramework_VALRETIA.Property = Nothing

        Dim bChanged As Boolean = False
        Dim bWrongType As Boolean = False


        ' Becomes True only at the end of the Try, so any exception in lookup, Add, Delete or Save
        ' leaves it False.
        SetDocCustomProperty = False

        ' A blank name returns False before the log indent opens.
        If Trim(PropName) = "" Then Exit Function

        g_logging.IndentLog()
        g_logging.LoggingModule = "PROP"

        Try

            'PropertySet-Collection
            cPropSets = SEDocument.Properties

            'get the property
            If PropName.StartsWith("!") Then
                'delete property requested
                cLevelProps = cPropSets.Item(CUSTOM_COLLECTION)
                Try
                    ' The inner Try absorbs the exception a missing name can raise, leaving
                    ' cLevelProp Nothing.
                    cLevelProp = cLevelProps.Item(PropName.Substring(1)) 'this works everytime
                Catch ex As Exception
                End Try

                If Not cLevelProp Is Nothing Then
                    g_logging.WriteLog("PROP", MsgLogType.InfoVerbose, "Property delete: " & PropName)
                    cLevelProp.Delete()
                End If

            Else
                'normal property get or create
                cLevelProps = cPropSets.Item(CUSTOM_COLLECTION)
                ' As in the delete branch, a missing name is absorbed here and handled as "not
                ' found" below.
                Try
                    cLevelProp = cLevelProps.Item(PropName) 'this works, but not after a property was deleted!
                Catch ex As Exception
                End Try

                ' And evaluates both sides, so a Nothing PropValue throws and the function returns
                ' False. An empty text value never creates a property: ("Weight", "") on a
                ' document without Weight adds nothing and returns True.
                If cLevelProp Is Nothing And Not (PropValue.ToString = "") Then
                    'Property not found! create one...
                    g_logging.WriteLog("PROP", MsgLogType.InfoVerbose, "Property create: " & PropName & "(" & PropValue.ToString & ")")
                    ' Add creates the property from the value, and Save on the set follows at
                    ' once.
                    cLevelProp = cLevelProps.Add(PropName, PropValue)
                    cLevelProps.Save()
                    bChanged = True
                ElseIf Not cLevelProp Is Nothing Then
                    'Property found! does it have the correct type?
                    bWrongType = False
                    ' The check compares the CLR type name of PropValue (for example "String" or
                    ' "Double") with the stored property's type id. A mismatch makes bWrongType True and
                    ' forces a delete and re-add. Type names not listed here never force
                    ' re-creation.
                    Dim typInst As System.Type = PropValue.GetType
                    ' Example: storing 12.5 (a Double) into a property whose type id is 30
                    ' (String) sets bWrongType, so the property is deleted and added again as a
                    ' Double.
                    If typInst.Name = TYPE_NAME_String Then
                        If cLevelProp.Type <> SE_Proptype_String Then
                            bWrongType = True
                        End If
                    ElseIf typInst.Name = TYPE_NAME_Double Or _
                            typInst.Name = TYPE_NAME_Single Then
                        If cLevelProp.Type <> SE_Proptype_Double Then
                            bWrongType = True
                        End If
                    ElseIf typInst.Name = TYPE_NAME_Short Or _
                            typInst.Name = TYPE_NAME_Integer Then
                        If cLevelProp.Type <> SE_Proptype_Long Then
                            bWrongType = True
                        End If
                    ElseIf typInst.Name = TYPE_NAME_Date Then
                        If cLevelProp.Type <> SE_Proptype_Date Then
                            bWrongType = True
                        End If
                    ElseIf typInst.Name = TYPE_NAME_Boolean Then
                        If cLevelProp.Type <> SE_Proptype_Boolean Then
                            bWrongType = True
                        End If
                    End If

                    If bWrongType Then
                        'Property has wrong type! delete and create one...
                        cLevelProp.Delete()
                        ReleaseCOM(cLevelProp)
                        cLevelProp = cLevelProps.Add(PropName, PropValue)
                        bChanged = True
                        cLevelProps.Save()
                    ElseIf (cLevelProp.Value.ToString <> PropValue.ToString) Then
                        'Property is available, but the value is different
                        ReleaseCOM(cLevelProp)
                        cLevelProp = cLevelProps.Add(PropName, PropValue)
                        bChanged = True
                        cLevelProps.Save()
                        g_logging.WriteLog("PROP", MsgLogType.InfoVerbose, "Property set: " & PropName & "(" & PropValue.ToString & ")")
                    End If
                End If
            End If
            ' Also True when nothing needed to change, since both equality paths fall through to
            ' here.
            SetDocCustomProperty = True

        Catch ex As Exception
        End Try

        ' Each variable is also cleared after release so no released wrapper is left referenced.
        ReleaseCOM(cLevelProp) : cLevelProp = Nothing
        ReleaseCOM(cLevelProps) : cLevelProps = Nothing
        ReleaseCOM(cPropSets) : cPropSets = Nothing

        g_logging.UnindentLog()

    End Function


    ''' <summary>
    ''' Get the translated fieldname for a given fieldname (German to English, otherwise English to German)
    ''' </summary>
    ''' <param name="sPropertyName">String, the fieldname</param>
    ''' <returns>String, translated fieldname or blank</returns>
    ''' <remarks>this function has to be changed when field names are added/renamed!</remarks>
    Private Function GetForeinPropertyname(ByVal sPropertyName As String) As String
        'returns the foreign property names for a given german property name

        GetForeinPropertyname = ""

        ' German names are tried first; a match returns the English counterpart, e.g. "Firma"
        ' gives "Company".
        Select Case sPropertyName
            Case SUMMARY_TITEL_D
                GetForeinPropertyname = SUMMARY_TITEL_E
            Case SUMMARY_THEMA_D
                GetForeinPropertyname = SUMMARY_THEMA_E
            Case SUMMARY_AUTOR_D
                GetForeinPropertyname = SUMMARY_AUTOR_E
            Case SUMMARY_KEYWORDS_D
                GetForeinPropertyname = SUMMARY_KEYWORDS_E
            Case SUMMARY_COMMENTS_D
                GetForeinPropertyname = SUMMARY_COMMENTS_E
            Case DOC_SUMMARY_KATEGORIE_D
                GetForeinPropertyname = DOC_SUMMARY_KATEGORIE_E
            Case DOC_SUMMARY_MANAGER_D
                GetForeinPropertyname = DOC_SUMMARY_MANAGER_E
            Case DOC_SUMMARY_FIRMA_D
                GetForeinPropertyname = DOC_SUMMARY_FIRMA_E
            Case PROJECT_DOKUMENTNUMMER_D
                GetForeinPropertyname = PROJECT_DOKUMENTNUMMER_E
            Case PROJECT_REVISION_D
                GetForeinPropertyname = PROJECT_REVISION_E
            Case PROJECT_PROJECT_D
                GetForeinPropertyname = PROJECT_PROJECT_E
            Case MECHANICAL_MATERIAL_D
                GetForeinPropertyname = MECHANICAL_MATERIAL_E
        End Select

        ' No German match, so the name is treated as English and translated back, e.g. "Title"
        ' gives "Titel"; names in neither table return "".
        If GetForeinPropertyname = "" Then
            GetForeinPropertyname = GetGermanPropertyname(sPropertyName)
        End If

    End Function

    ''' <summary>
    ''' Get the German fieldname for a given English fieldname
    ''' </summary>
    ''' <param name="sPropertyName">String, the fieldname</param>
    ''' <returns>String, German fieldname or blank</returns>
    ''' <remarks>this function has to be changed when field names are added/renamed!</remarks>
    Private Function GetGermanPropertyname(ByVal sPropertyName As String) As String
        'returns the german property names for a given english property name

        GetGermanPropertyname = ""

        ' An unknown name returns "", which makes GetDocPropertyByName skip its second lookup.
        Select Case sPropertyName
            Case SUMMARY_TITEL_E
                GetGermanPropertyname = SUMMARY_TITEL_D
            Case SUMMARY_THEMA_E
                GetGermanPropertyname = SUMMARY_THEMA_D
            Case SUMMARY_AUTOR_E
                GetGermanPropertyname = SUMMARY_AUTOR_D
            Case SUMMARY_KEYWORDS_E
                GetGermanPropertyname = SUMMARY_KEYWORDS_D
            Case SUMMARY_COMMENTS_E
                GetGermanPropertyname = SUMMARY_COMMENTS_D
            Case DOC_SUMMARY_KATEGORIE_E
                GetGermanPropertyname = DOC_SUMMARY_KATEGORIE_D
            Case DOC_SUMMARY_MANAGER_E
                GetGermanPropertyname = DOC_SUMMARY_MANAGER_D
            Case DOC_SUMMARY_FIRMA_E
                GetGermanPropertyname = DOC_SUMMARY_FIRMA_D
            Case PROJECT_DOKUMENTNUMMER_E
                GetGermanPropertyname = PROJECT_DOKUMENTNUMMER_D
            Case PROJECT_REVISION_E
                GetGermanPropertyname = PROJECT_REVISION_D
            Case PROJECT_PROJECT_E
                GetGermanPropertyname = PROJECT_PROJECT_D
            Case MECHANICAL_MATERIAL_E
                GetGermanPropertyname = MECHANICAL_MATERIAL_D
        End Select

    End Function


    ''' <summary>
    ''' return the PropertySet for the given PropID
    ''' </summary>
    ''' <param name="SEPropSets">Object(Solid Edge Object), PropertySets</param>
    ''' <param name="PropID">Integer, PropertyID (see epbuFileProperties)</param>
    ''' <returns>Object(Solid Edge Object), return the PropertySet for the given PropID</returns>
    Private Function GetPropCollByID(ByVal SEPropSets As SolidEdgeFramework_VALRETIA.PropertySets, _
                                     ByVal PropID As epbuFileProperties) As SolidEdgeFramework_VALRETIA.Properties

        GetPropCollByID = Nothing
        Dim sName As String

        ' Maps each id to the set that holds it; the same grouping decides which literal ids are
        ' valid in GetDocPropertyByID.
        Select Case PropID
            Case epbuFileProperties.sePropsCategory, _
                 epbuFileProperties.sePropsManager, _
                 epbuFileProperties.sePropsCompany
                sName = DOC_SUMMARY_COLLECTION

            Case epbuFileProperties.sePropsSavingApplication, _
                 epbuFileProperties.sePropsStatus, _
                 epbuFileProperties.sePropsUsername, _
                 epbuFileProperties.sePropsCreationLocale, _
                 epbuFileProperties.sePropsDocumentID, _
                 epbuFileProperties.sePropsHardware
                ' This set name has no constant above and is only reachable through the id-based
                ' lookup.
                sName = "ExtendedSummaryInformation"

            Case epbuFileProperties.sePropsMaterial
                sName = MECHANICAL_COLLECTION

            Case epbuFileProperties.sePropsDocumentNumber, _
                epbuFileProperties.sePropsRevision, _
                epbuFileProperties.sePropsProjectName
                sName = PROJECT_COLLECTION

            Case epbuFileProperties.sePropsTitle, _
                epbuFileProperties.sePropsSubject, _
                epbuFileProperties.sePropsAuthor, _
                epbuFileProperties.sePropsKeywords, _
                epbuFileProperties.sePropsComments, _
                epbuFileProperties.sePropsTemplate, _
                epbuFileProperties.sePropsLastAuthor, _
                epbuFileProperties.sePropsCreationDate, _
                epbuFileProperties.sePropsLastSaveDate, _
                epbuFileProperties.sePropsApplicationName
                sName = SUMMARY_COLLECTION

            Case Else
                ' Unknown ids return before any COM access, so nothing needs releasing.
                Return Nothing

        End Select

        Dim iCounterLayerProps As Integer
        Dim cLevelProps As SolidEdgeFramework_VALRETIA.Properties = Nothing

        ' Walks the sets by 1-based index and compares each set's Name; only the matching set is
        ' returned unreleased, and the caller takes over releasing it.
        For iCounterLayerProps = 1 To SEPropSets.Count
            cLevelProps = SEPropSets.Item(iCounterLayerProps)
            If cLevelProps.Name = sName Then
                Return cLevelProps
            End If
            ' Each non-matching set is released before the next one is fetched, so only one set
            ' reference is held at a time.
            ReleaseCOM(cLevelProps) : cLevelProps = Nothing
        Next

        ReleaseCOM(cLevelProps)
        ' No set carries that name in this document; GetDocPropertyByID then logs the id as not
        ' available.
        GetPropCollByID = Nothing

    End Function

    ''' <summary>
    ''' Drops one runtime-callable-wrapper reference through Marshal.ReleaseComObject; Nothing and
    ''' non-COM objects are ignored, so callers can pass variables that were never assigned. A
    ''' released object must not be used again afterwards.
    ''' </summary>
    Private Sub ReleaseCOM(ByVal this As Object)
        If this IsNot Nothing AndAlso Marshal.IsComObject(this) Then
            Marshal.ReleaseComObject(this)
        End If
    End Sub

    ''' <summary>
    ''' Passed to WriteLog as the message kind; InfoVerbose is its only member and every log call in
    ''' this module uses it.
    ''' </summary>
    Friend Enum MsgLogType
        InfoVerbose
    End Enum

End Module
