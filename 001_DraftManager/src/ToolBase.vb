Option Explicit On

Imports System.IO

''' <summary>
''' Shared state for the add-in: tool constants, stored form position and size, the pending draft
''' list, and the helpers that place the form floating or docked.
''' </summary>
Module ToolBase
    '
'*****************************************************************************************
' Tool Base  /  114
' for Solid Edge VB AddIn
'*****************************************************************************************
' 05.10.2005  Angepasst von TOOLBASE FILE
' 30.04.2007  Angepasst für ST1
' 19.02.2010  Inventortauglichkeit gelöscht
' 08.08.2012  Angepaßt auf ST6
' 02.11.2013  Angepaßt auf STX
' 17.08.2015  Name Spaces
' 31.07.2018  Teamcenter Support
'*****************************************************************************************
'Tool Name and Version
''' <summary>
''' Compared with the major part of the Solid Edge version in CheckSEVersion and built into
''' RegistryPath, so changing it affects both.
''' </summary>
Public Const MY_SE_VERSION As Integer = 105
Public Const MY_SE_VERSION_STR As String = "105"
Public Const MY_TOOL_INDEX As Integer = 10
Public Const MY_SHORT_NAME As String = "DftMgr"
Public Const MY_NAME As String = "TC Draft Manager"
Public Const MY_DESC As String = "Manage Drawings for 3D Models"
Public Const MY_TOOL_UID As String = "{956D0F7F-2A1F-4709-B44D-F27BD21DBDFD}"
''' <summary>
''' Fallback culture when no language is given or the requested language file fails to load.
''' </summary>
Public Const MY_TOOL_DEFAULT_LANGUAGE As String = "de-DE"

''' <summary>
''' Filled by ReadUserSettings and written back by SaveUserSettings; ItemTypeFilter is only read,
''' never saved here.
''' </summary>
Friend FormTop As Integer
Friend FormLeft As Integer
Friend FormWidth As Integer
Friend FormHeight As Integer
Friend FormFloating As Boolean
Friend ItemTypeFilter As String
Friend ListColSeq As String
Friend ListColWidth As String

Private MyOptions As ClsOptions

''' <summary>
''' gLastCommandId takes the ID of every command before it runs, and gMyId copies it when the list command
''' activates. Zero in gMyId means no drafts are waiting.
''' </summary>
Public gLastCommandId As Integer
Public gMyId As Integer

''' <summary>
''' Cleared at each command start; the entries are passed unchanged to Documents.Open after the
''' command has run.
''' </summary>
Public gDraftsToOpen As New List(Of String)

Friend g_logging As DummyLogging = New DummyLogging()

''' <summary>
''' The first failing read silently ends the block. Settings read before it keep their new values,
''' and the rest keep their old ones.
''' </summary>
Public Sub ReadUserSettings(ByVal ThisOptions As ClsOptions)
        'Liest die Informationen aus der Options Datei
        'für jedes Dokument einzeln
        Try
            MyOptions = ThisOptions
            FormFloating = ThisOptions.GetOption("ModelDraftList\FormFloating")
            FormTop = ThisOptions.GetOption("ModelDraftList\Top")
            FormLeft = ThisOptions.GetOption("ModelDraftList\Left")
            FormWidth = ThisOptions.GetOption("ModelDraftList\Width")
            FormHeight = ThisOptions.GetOption("ModelDraftList\Height")
            ListColSeq = ThisOptions.GetOption("ModelDraftList\ListColSequence")
            ListColWidth = ThisOptions.GetOption("ModelDraftList\ListColWidth")
            ItemTypeFilter = ThisOptions.GetOption("Filters\ExcludeTypes")

        Catch ex As Exception
        End Try
End Sub

''' <summary>
''' Does nothing until ReadUserSettings has stored an options object.
''' </summary>
Public Sub SaveUserSettings()
    'Speichert die aktuellen Benutzereinstellungen in Registry oder Optionsdatei
    'für jedes Dokument einzeln
    If MyOptions Is Nothing = False Then
        MyOptions.SetOption("ModelDraftList\FormFloating", FormFloating)
        MyOptions.SetOption("ModelDraftList\Top", FormTop)
        MyOptions.SetOption("ModelDraftList\Left", FormLeft)
        MyOptions.SetOption("ModelDraftList\Width", FormWidth)
        MyOptions.SetOption("ModelDraftList\Height", FormHeight)
        MyOptions.SetOption("ModelDraftList\ListColSequence", ListColSeq)
        MyOptions.SetOption("ModelDraftList\ListColWidth", ListColWidth)
    End If
End Sub

''' <summary>
''' Change is True when switching modes, so the current form position replaces the stored one.
''' </summary>
Public Sub SetFormMode(ByRef ThisForm As Windows.Forms.Form, ByRef SEAppl As SolidEdgeFramework_VALRETIA.Application, _
                       ByVal Change As Boolean, ByVal FrmFloating As Boolean, ByRef FrmLeft As Integer, ByRef FrmTop As Integer)

        'set the form mode, floating or docked
        '
        If FrmFloating Then
            If Change Then
                FrmLeft = ThisForm.Left
                FrmTop = ThisForm.Top
            End If
            ' Unlink Form, schiebt sonst de Sach Floating verschwindet aifach so
            SetParent(CInt(ThisForm.Handle), 0)
            '
            'we are using an floating window
            '
            'force the form onto the screen outside solid edge parent window
            GetFormScreenPosition(FrmLeft, FrmTop)

            'supply a default position for windows that have never been shown before.
            If FrmLeft = 0 And FrmTop = 0 Then
                ' 0,0 marks "never shown or off screen", so a stored position of exactly 0,0 also
                ' ends up at the default 10,120.
                FrmLeft = ToolBase.FORM_DEF_X
                FrmTop = ToolBase.FORM_DEF_Y
            End If

            ThisForm.Top = FrmTop
            ThisForm.Left = FrmLeft
        Else
            ' Without an application the form stays where it is and the stored position is left
            ' unchanged.
            If SEAppl Is Nothing Then
                Exit Sub
            End If
            ' Get current rel. position (might be different from last saved location)
            If Change Then
                FrmLeft = ThisForm.Left
                FrmTop = ThisForm.Top
            End If
            
            'it is not already a child window of solid edge then make it one.
            SetParent(CInt(ThisForm.Handle), SEAppl.hWnd)

            ' Only the first placement checks the stored position here; on a mode switch the check
            ' follows below, with the deltas applied.
            If Change = False Then
                'force the form onto the screen inside the solid edge parent window
                GetFormAppPosition(SEAppl, FrmLeft, FrmTop)
                'supply a default position for windows that have never been shown before.
                If FrmLeft = 0 And FrmTop = 0 Then
                    FrmLeft = ToolBase.FORM_DEF_X
                    FrmTop = ToolBase.FORM_DEF_Y
                End If
            End If
            ThisForm.Top = FrmTop
            ThisForm.Left = FrmLeft

            ' Zero unless the form did not keep the assigned position; GetCurrentLocation adds
            ' these back.
            TopDelta = FrmTop - ThisForm.Top
            LeftDelta = FrmLeft - ThisForm.Left

            If Change Then
                Dim PosY As Integer = FrmTop + TopDelta
                Dim PosX As Integer = FrmLeft + LeftDelta

                GetFormAppPosition(SEAppl, PosX, PosY)
                'supply a default position for windows that have never been shown before.
                If PosX = 0 And PosY = 0 Then
                    PosX = ToolBase.FORM_DEF_X
                    PosY = ToolBase.FORM_DEF_Y
                End If
                ThisForm.Top = PosY
                ThisForm.Left = PosX

                FrmLeft = ThisForm.Left
                FrmTop = ThisForm.Top
            End If
        End If

End Sub

#Region "Form movement"
Public Const FORM_DEF_X As Integer = 10
Public Const FORM_DEF_Y As Integer = 120

''' <summary>
''' One pair for all forms, set only by the docked branch of SetFormMode.
''' </summary>
Private TopDelta As Integer
Private LeftDelta As Integer

Private Declare Auto Function SetParent Lib "user32" (ByVal hWndChild As Integer, _
   ByVal hWndNewParent As Integer) As Integer

Private Declare Function GetWindowRect Lib "user32" (ByVal hwnd As Integer, ByRef lpRect As RECT) As Integer

Public Sub GetCurrentLocation(ByRef ThisForm As Windows.Forms.Form, ByVal FrmFloating As Boolean, ByRef FrmLeft As Integer, ByRef FrmTop As Integer)

    If FrmFloating Then
        FrmTop = ThisForm.Top
        FrmLeft = ThisForm.Left
    Else
            FrmTop = ThisForm.Top + TopDelta
            FrmLeft = ThisForm.Left + LeftDelta
    End If

End Sub

''' <summary>
''' On failure an empty rectangle is returned, and callers treat zero width and height as failure.
''' For example, left 100 and right 900 give width 800.
''' </summary>
Public Function GetWindowRectangle(ByVal WinHandle As Integer) As Drawing.Rectangle
    Dim r As RECT
    If GetWindowRect(WinHandle, r) = 0 Then Return Nothing
    Return New Drawing.Rectangle(r.Left, r.Top, r.Right - r.Left, r.Bottom - r.Top)
End Function

''' <summary>
''' Only the top-left corner is tested, so the form may still hang partly off screen. A miss sets
''' 0,0 so that the caller picks the default.
''' </summary>
Private Sub GetFormScreenPosition(ByRef xPos As Integer, ByRef yPos As Integer)
    ' if the window is NOT on a screen make sure it is
    Dim FormPos As Drawing.Point
    Dim FoundOnAnyScreen As Boolean
    Dim Screen As Windows.Forms.Screen

    FormPos = New Drawing.Point(xPos, yPos)

    FoundOnAnyScreen = False
    For Each Screen In Windows.Forms.Screen.AllScreens
        If Screen.Bounds.Contains(FormPos) Then
            FoundOnAnyScreen = True
        End If
    Next

    If FoundOnAnyScreen = False Then
        ' Set to default position, since not found
        xPos = 0
        yPos = 0
    End If
End Sub

''' <summary>
''' The tested point is the position plus 4 and 65, plus the window's top-left. For a window at 0,0
''' sized 1000 by 800, position 10,120 tests 14,185, which lies inside, so the position is kept.
''' </summary>
Private Sub GetFormAppPosition(ByRef oApp As SolidEdgeFramework_VALRETIA.Application, ByRef xPos As Integer, ByRef yPos As Integer)
    ' if the window is NOT on a screen make sure it is
    Dim winRect As Drawing.Rectangle
    Dim FormPos As Point

    winRect = GetWindowRectangle(oApp.hWnd)

    FormPos = New Point(xPos + 4 + winRect.Left, yPos + 65 + winRect.Top)

    If winRect.Width = 0 And winRect.Height = 0 Then
        ' Set to default position, since not found
        xPos = 0
        yPos = 0
    Else
        ' Width and height shrink by 10 while left and top stay, so a point in the last 10 pixels
        ' on the right or bottom counts as outside.
        If winRect.Width > 10 Then
            winRect.Width = winRect.Width - 10
        End If
        If winRect.Height > 10 Then
            winRect.Height = winRect.Height - 10
        End If

        If winRect.Contains(FormPos) = False Then
            ' Set to default position, since not found
            xPos = 0
            yPos = 0
        End If
    End If
    winRect = Nothing
    FormPos = Nothing
End Sub

''' <summary>
''' Retrieves source for languagek
''' </summary>
''' <param name="Startpath">path of Toolfile</param>
''' <returns>Path of Language files</returns>
''' <remarks>
''' Tool.ini File is located in "tools"
''' Language Path is in Parentfolder parentfolder\language
'''</remarks>
Friend Function GetLanguageSource(Startpath As String) As String
    Dim Tmp As String = ""
    Dim MyFolder As IO.DirectoryInfo = New IO.DirectoryInfo(Startpath)

    ' A start folder named Tools, in any case, yields its parent plus \Languages. Any other folder
    ' gets \Languages appended directly.
    If MyFolder.Name.ToLower = "tools" Then
        Tmp = MyFolder.Parent.FullName
    Else
        Tmp = MyFolder.FullName
    End If

    Tmp += "\Languages"

    GetLanguageSource = Tmp
    MyFolder = Nothing
End Function

''' <summary>
''' The field order must stay left, top, right, bottom, because GetWindowRect fills the structure by
''' position.
''' </summary>
Public Structure RECT
    Dim Left As Integer
    Dim Top As Integer
    Dim Right As Integer
    Dim Bottom As Integer
End Structure
Friend Function RegistryPath() As String
    ' With version 105 this gives PBU\SE Tools\Version 105\Tools\DftMgr.
    Return "PBU\SE Tools\Version " & ToolBase.MY_SE_VERSION & "\Tools\DftMgr"
End Function

#End Region

''' <summary>
    ''' Free ComObjects
    ''' </summary>
    ''' <param name="this">COM Object</param>
    ''' <remarks></remarks>
    Friend Sub ReleaseCOM(ByVal this As Object)
   
        ' Because the parameter is ByVal, clearing this only clears the local copy. The caller's
        ' variable still holds the released object and must not be used again.
        If this IsNot Nothing AndAlso Runtime.InteropServices.Marshal.IsComObject(this) Then
            Runtime.InteropServices.Marshal.ReleaseComObject(this)
            this = Nothing
        End If

    End Sub

  
    ''' <summary>
    ''' Every method is empty, so logging calls have no effect.
    ''' </summary>
    Friend Class DummyLogging
        Friend LoggingModule As String

        Friend Sub IndentLog()
        End Sub

        Friend Sub UnindentLog()
        End Sub

        Friend Sub WriteLog(ByVal msg As String)
        End Sub

        Friend Sub WriteLog(ByVal m As String, ByVal l As Integer, ByVal msg As String)
        End Sub

        Friend Sub WriteLog(ByVal l As Integer, ByVal msg As String)
        End Sub
    End Class


End Module
