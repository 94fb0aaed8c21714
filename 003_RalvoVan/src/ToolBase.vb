' Positions a tool form either floating on the desktop or docked inside the host's main window,
' and holds the tool's identity constants, the language folder lookup, the registry path and a COM
' release helper. SetFormMode reparents the form with SetParent and checks the position against
' the screens or the host window rectangle. When that check yields 0,0, it falls back to
' FORM_DEF_X/FORM_DEF_Y. When docked, it records in TopDelta and LeftDelta how far the form's
' reported position differs from the requested one. GetCurrentLocation adds those offsets back, so
' it relies on SetFormMode having run first.
Option Strict Off
Option Explicit On 

Module ToolBase
    Public Const MY_SE_VERSION As Integer = 105
    Public Const MY_TOOL_INDEX As Integer = 1
    Public Const MY_SHORT_NAME As String = "DimEd"
    Public Const MY_NAME As String = "Bemaßungseditor"
    Public Const MY_DESC As String = "Sonderdarstellungen von Bemaßungen einfach verändern"
    Public Const MY_TOOL_UID As String = "{E4BCB700-2476-40d2-8B57-9B8AB3C25F4E}"
    Public Const MY_TOOL_DEFAULT_LANGUAGE As String = "de-DE"

#Region "Compiler constants and Win functions to set Form mode"
    ''' <summary>
    ''' Default form position, used whenever a position check returns 0,0; FORM_DEF_X also serves as
    ''' the edge margin in GetFormAppPosition.
    ''' </summary>
    Public Const FORM_DEF_X As Integer = 10
    Public Const FORM_DEF_Y As Integer = 120
    ''' <summary>
    ''' Difference between the requested and the reported docked position, written by SetFormMode
    ''' and read by GetCurrentLocation; both start at zero.
    ''' </summary>
    Private TopDelta As Integer
    Private LeftDelta As Integer
    <Runtime.InteropServices.DllImport("user32.dll", SetLastError:=True, EntryPoint:="SetParent", CharSet:=Runtime.InteropServices.CharSet.Auto)> _
    Private Function SetParent(ByVal hWndChild As Integer, ByVal hWndNewParent As Integer) As Integer
    End Function
    <Runtime.InteropServices.DllImport("user32.dll", ExactSpelling:=True, SetLastError:=True)> _
    Private Function GetWindowRect(ByVal hwnd As Integer, ByRef lpRect As RECT) As Integer
    End Function
#End Region

#Region "Tool spezifische Routinen"
#Region "differs from tool to tool"
    ''' <summary>
    ''' Change is True when switching mode: the form's current position replaces the stored
    ''' FrmLeft/FrmTop as the start, and the final position is written back through those ByRef
    ''' arguments.
    ''' </summary>
    Public Sub SetFormMode(ByRef ThisForm As Form, ByRef SEAppl As SolidEdgeFramework_VALRETIA.Application, ByVal Change As Boolean, ByVal FrmFloating As Boolean, ByRef FrmLeft As Integer, ByRef FrmTop As Integer)
        If FrmFloating Then
            'remove SE relation if Change = True
            If Change Then
                FrmLeft = ThisForm.Left
                FrmTop = ThisForm.Top
            End If
            SetParent(ThisForm.Handle, 0)
            ' Example: a stored position of (-5000, 300) lies on no screen, is reset to 0,0 and
            ' then replaced with (10, 120).
            GetFormScreenPosition(FrmLeft, FrmTop)
            'if 0 set base position
            If FrmLeft = 0 And FrmTop = 0 Then
                FrmLeft = FORM_DEF_X
                FrmTop = FORM_DEF_Y
            End If
            ThisForm.Top = FrmTop
            ThisForm.Left = FrmLeft
        Else
            If SEAppl Is Nothing Then Exit Sub
            'make SE the owner of the form if Change = True
            If Change Then
                FrmLeft = ThisForm.Left
                FrmTop = ThisForm.Top
            End If
            SetParent(ThisForm.Handle, SEAppl.hWnd)
            'set Form position
            If Not Change Then
                GetFormAppPosition(SEAppl, FrmLeft, FrmTop)
                'if 0 set base position
                If FrmLeft = 0 And FrmTop = 0 Then
                    FrmLeft = FORM_DEF_X
                    FrmTop = FORM_DEF_Y
                End If
            End If
            ThisForm.Top = FrmTop
            ThisForm.Left = FrmLeft
            ' Reads back the position the form actually took after reparenting; asking for Top 120
            ' and getting 100 gives TopDelta 20.
            TopDelta = FrmTop - ThisForm.Top
            LeftDelta = FrmLeft - ThisForm.Left
            If Change Then
                Dim iTop As Integer
                Dim iLeft As Integer

                iTop = FrmTop + TopDelta
                iLeft = FrmLeft + LeftDelta
                GetFormAppPosition(SEAppl, iLeft, iTop)
                'if 0 set base position
                If iLeft = 0 And iTop = 0 Then
                    iLeft = FORM_DEF_X
                    iTop = FORM_DEF_Y
                End If
                ThisForm.Top = iTop
                ThisForm.Left = iLeft
                FrmLeft = ThisForm.Left
                FrmTop = ThisForm.Top
            End If
        End If
    End Sub
    ''' <summary>
    ''' Docked values are corrected by the deltas, so feeding them back into SetFormMode places the
    ''' form at the same spot.
    ''' </summary>
    Public Sub GetCurrentLocation(ByRef ThisForm As Form, ByVal FrmFloating As Boolean, ByRef FrmLeft As Integer, ByRef FrmTop As Integer)
        If FrmFloating Then
            FrmTop = ThisForm.Top
            FrmLeft = ThisForm.Left
        Else
            'Koreektur gefunden
            FrmTop = ThisForm.Top + TopDelta
            FrmLeft = ThisForm.Left + LeftDelta
        End If
    End Sub
    Public Function GetWindowRectangle(ByVal WinHandle As Integer) As Rectangle
        'Structure RECT
        Dim lpRect As RECT

        ' A failed call (return 0) yields an empty rectangle, which GetFormAppPosition treats as
        ' an unknown host window and answers with 0,0.
        If GetWindowRect(WinHandle, lpRect) = 0 Then Return New Rectangle
        ' Converts edges to size, e.g. Left 100 and Right 900 give Width 800.
        Return New Rectangle(lpRect.Left, lpRect.Top, lpRect.Right - lpRect.Left, lpRect.Bottom - lpRect.Top)
    End Function
    ''' <summary>
    ''' Only the top-left corner is tested; 0,0 tells callers to use the default position.
    ''' </summary>
    Private Sub GetFormScreenPosition(ByRef xPos As Integer, ByRef yPos As Integer)
        'check if Form is visible on Main screen
        Dim FormLocation As Point = New Point(xPos, yPos)
        Dim FormVisible As Boolean = False

        For Each scr As Screen In Screen.AllScreens
            If scr.Bounds.Contains(FormLocation) Then FormVisible = True
        Next

        If Not FormVisible Then
            xPos = 0
            yPos = 0
        End If
    End Sub
    ''' <summary>
    ''' Builds a screen point from the form offsets, fixed extra offsets and the host window origin;
    ''' an empty host rectangle, or one not containing that point, resets the offsets to 0,0.
    ''' </summary>
    Private Sub GetFormAppPosition(ByRef oApp As SolidEdgeFramework_VALRETIA.Application, ByRef xPos As Integer, ByRef yPos As Integer)
        Dim FormLocation As Point
        Dim MainWindowRect As Rectangle

        MainWindowRect = GetWindowRectangle(oApp.hWnd)
        'Bei mir befindet sich der Menübalken an der Position 357,177

        FormLocation = New Point(xPos + 4 + MainWindowRect.Left, yPos + 65 + MainWindowRect.Top)
        If MainWindowRect.Width = 0 And MainWindowRect.Height = 0 Then
            xPos = 0
            yPos = 0
        Else
            ' Shrinking width and height by FORM_DEF_X when they are larger makes a point near the
            ' right or bottom edge count as outside.
            If MainWindowRect.Width > FORM_DEF_X Then
                MainWindowRect.Width -= FORM_DEF_X
            End If
            If MainWindowRect.Height > FORM_DEF_X Then
                MainWindowRect.Height -= FORM_DEF_X
            End If
            If Not MainWindowRect.Contains(FormLocation) Then
                xPos = 0
                yPos = 0
            End If
        End If
        MainWindowRect = New Rectangle
        FormLocation = New Point
    End Sub
#End Region
    Friend Function GetLanguageSource(ByVal Startpath As String) As String
        Dim StartDir As IO.DirectoryInfo

        StartDir = New IO.DirectoryInfo(Startpath)
        Dim LangPath As String
        ' A start folder named Tools, in any letter case, resolves to its parent, so ...\App\Tools
        ' gives ...\App\Languages; any other folder gets its own Languages subfolder.
        If StartDir.Name.ToLower = "tools" Then
            LangPath = StartDir.Parent.FullName
        Else
            LangPath = StartDir.FullName
        End If
        LangPath &= "\Languages"
        StartDir = Nothing
        Return LangPath
    End Function
    Friend Function RegistryPath() As String
        ' With MY_SE_VERSION 105 this gives "PBU\SE Tools\Version 105\Tools\DimEd".
        Return "PBU\SE Tools\Version " & CStr(MY_SE_VERSION) & "\Tools\DimEd"
    End Function
    Friend Sub ReleaseCOM(ByVal this As Object)
        If Not (this Is Nothing) Then
            ' Nothing and non-COM objects are ignored; only a COM wrapper has its reference
            ' released.
            If Runtime.InteropServices.Marshal.IsComObject(this) Then Runtime.InteropServices.Marshal.ReleaseComObject(this)
            this = Nothing
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Sequential layout with four Int32 fields in Win32 RECT order lets GetWindowRect fill it by
    ''' reference.
    ''' </summary>
    <Runtime.InteropServices.StructLayoutAttribute(Runtime.InteropServices.LayoutKind.Sequential)> _
    Public Structure RECT
        Public Left As Int32
        Public Top As Int32
        Public Right As Int32
        Public Bottom As Int32
    End Structure
End Module
