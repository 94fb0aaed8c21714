Imports System.IO

Module ToolBase

    ''' <summary>
    ''' Solid Edge version compatibility
    ''' </summary>
#If SEVer = 105 Then
    ''' <summary>
    ''' The build symbol SEVer must be 105 or 106. With any other value these constants are not
    ''' compiled and every reference to MY_SE_VERSION fails to build.
    ''' </summary>
    Public Const MY_SE_VERSION = 105
    Private Const ADDIN_SE_VERSION As String = "105"
#ElseIf SEVer = 106 Then
    Public Const MY_SE_VERSION = 106
    Private Const ADDIN_SE_VERSION As String = "106"
#End If

    ''' <summary>
    ''' The index of the tool, this value has to be unique.
    ''' </summary>
    ''' <remarks>For 104 tool indexes, under 100 reserved tool index</remarks>
    Public Const MY_TOOL_INDEX As Integer = 8

    ''' <summary>
    ''' The key of the tool:
    ''' - is used for the registry path (tool specific settings)
    ''' - is passed via the command line to the tool
    ''' </summary>
    ''' <remarks>MUST NOT CONTAIN CHARACTERS INVALID FOR A FILE NAME</remarks>
    Public Const MY_SHORT_NAME As String = "Weld2D"

    ''' <summary>
    ''' The default name of the tool, the names are provided by the
    ''' language resource file. This name can be used during initialization
    ''' if reading from the language file fails.
    ''' </summary>
    ''' <remarks>Recommendation: Use no space characters in the tool name</remarks>
    Public Const MY_NAME As String = "Schweißnähte 2D"

    ''' <summary>
    ''' The default description of the tool, the descriptions are
    ''' provided by the language resource file. This description can be used during
    ''' initialization if reading from the language file fails.
    ''' </summary>
    Public Const MY_DESC As String = "Generate 2D weld lines along lines, arcs and circles"

    ''' <summary>
    ''' The unique ID (GUID) for the tool.
    ''' </summary>
    ''' <remarks>Has to be unique and must exist once only for each loadable tool or command</remarks>
    Public Const MY_TOOL_UID As String = "{DDF5D768-24A9-4cdf-8292-73E2EB9CB676}"

    ''' <summary>
    ''' The default language for the tool
    ''' </summary>
    Public Const MY_TOOL_DEFAULT_LANGUAGE As String = "de-DE"


    Public Const FORM_DEF_X = 10
    Public Const FORM_DEF_Y = 120

    ''' <summary>
    ''' A new parent of 0 detaches the form to the desktop. That is how SetFormMode switches it to
    ''' floating.
    ''' </summary>
    Private Declare Auto Function SetParent Lib "user32.dll" _
    (ByVal hWndChild As Integer, ByVal hWndNewParent As Integer) As Integer

    Private Declare Function GetWindowRect Lib "user32.dll" (ByVal hwnd As Int32, ByRef lpRect As RECT) As Int32
    Public Structure RECT
        Dim Left As Int32
        Dim Top As Int32
        Dim Right As Int32
        Dim Bottom As Int32
    End Structure

    Private TopDelta As Integer
    Private LeftDelta As Integer
    ''' <summary>
    ''' Floating places the form in screen coordinates. Docked makes it a child of the Solid Edge
    ''' main window. Change = True means the mode is being switched, so the form's current position
    ''' is taken over first. FrmLeft and FrmTop return the position that was applied.
    ''' </summary>
    Public Sub SetFormMode(ByRef ThisForm As System.Windows.Forms.Form, ByRef SEAppl As SolidEdgeFramework_VALRETIA.Application, _
                           ByVal Change As Boolean, ByVal FrmFloating As Boolean, ByRef FrmLeft As Integer, ByRef FrmTop As Integer)
        Dim lngRetValue As Integer
        If FrmFloating = True Then
            If Change = True Then
                FrmLeft = ThisForm.Left
                FrmTop = ThisForm.Top
            End If
            lngRetValue = SetParent(ThisForm.Handle, 0)
            GetFormScreenPosition(FrmLeft, FrmTop)
            ' 0,0 doubles as the "not on any screen" marker, so a stored position of exactly 0,0
            ' also falls back to the defaults.
            If FrmLeft = 0 And FrmTop = 0 Then
                FrmLeft = FORM_DEF_X
                FrmTop = FORM_DEF_Y
            End If
            ThisForm.Top = FrmTop
            ThisForm.Left = FrmLeft
        Else
            If Not (SEAppl Is Nothing) Then
                If Change = True Then
                    FrmLeft = ThisForm.Left
                    FrmTop = ThisForm.Top
                End If
                lngRetValue = SetParent(ThisForm.Handle, SEAppl.hWnd)
                ' Without a mode switch, the stored position is checked against the application
                ' window before it is used.
                If Change = False Then
                    GetFormAppPosition(SEAppl, FrmLeft, FrmTop)
                    If FrmLeft = 0 And FrmTop = 0 Then
                        FrmLeft = FORM_DEF_X
                        FrmTop = FORM_DEF_Y
                    End If
                End If
                ThisForm.Top = FrmTop
                ThisForm.Left = FrmLeft
                ' These record how far the form's reported position differs from the requested one
                ' after reparenting. For example, a request of Top 120 that reads back as 100
                ' gives TopDelta 20. GetCurrentLocation adds the delta back, so saved values
                ' round-trip.
                TopDelta = FrmTop - ThisForm.Top
                LeftDelta = FrmLeft - ThisForm.Left
                If Change = True Then
                    Dim NewLeft As Integer
                    Dim NewTop As Integer = FrmTop + TopDelta
                    NewLeft = FrmLeft + LeftDelta
                    GetFormAppPosition(SEAppl, NewLeft, NewTop)
                    If NewLeft = 0 And NewTop = 0 Then
                        NewLeft = FORM_DEF_X
                        NewTop = FORM_DEF_Y
                    End If
                    ThisForm.Top = NewTop
                    ThisForm.Left = NewLeft
                    FrmLeft = ThisForm.Left
                    FrmTop = ThisForm.Top
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' In docked mode this adds the deltas from the last docked SetFormMode. They stay 0 until that
    ''' has run.
    ''' </summary>
    Public Sub GetCurrentLocation(ByRef ThisForm As System.Windows.Forms.Form, ByVal FrmFloating As Boolean, _
                                  ByRef FrmLeft As Integer, ByRef FrmTop As Integer)
        If FrmFloating = True Then
            FrmTop = ThisForm.Top
            FrmLeft = ThisForm.Left
        Else
            FrmTop = ThisForm.Top + TopDelta
            FrmLeft = ThisForm.Left + LeftDelta
        End If
    End Sub


    ''' <summary>
    ''' GetWindowRect returns 0 on failure. The all-zero rectangle returned then is what
    ''' GetFormAppPosition treats as failure.
    ''' </summary>
    Public Function GetWindowRectangle(ByVal WinHandle As Integer) As System.Drawing.Rectangle
        Dim ShellRect As RECT
        Dim lngRetValue As Integer
        Dim thisrect As System.Drawing.Rectangle

        lngRetValue = GetWindowRect(WinHandle, ShellRect)
        If lngRetValue = 0 Then
            thisrect = New System.Drawing.Rectangle()
        Else
            thisrect = New System.Drawing.Rectangle(ShellRect.Left, ShellRect.Top, _
                            ShellRect.Right - ShellRect.Left, ShellRect.Bottom - ShellRect.Top)
        End If
        Return thisrect
    End Function

    ''' <summary>
    ''' Only the top-left point is tested, so a form partly off-screen still passes. An invalid
    ''' point is reset to 0,0, which callers read as "use defaults".
    ''' </summary>
    Private Sub GetFormScreenPosition(ByRef xPos As Integer, ByRef yPos As Integer)
        Dim oPoint As New System.Drawing.Point(xPos, yPos)
        Dim blnLocationOK As Boolean

        blnLocationOK = False
        For Each oScreen As System.Windows.Forms.Screen In System.Windows.Forms.Screen.AllScreens
            If oScreen.Bounds.Contains(oPoint) = True Then blnLocationOK = True
        Next
        If blnLocationOK = False Then
            xPos = 0
            yPos = 0
        End If

    End Sub

    ''' <summary>
    ''' Adds the fixed offsets 4 and 65 plus the window origin, then tests the point against the
    ''' window shrunk by FORM_DEF_X on the right and bottom. Example: window at 100,50 sized 800x600
    ''' with xPos 10, yPos 120 gives the point 114,235. That lies inside 100..890 by 50..640, so the
    ''' position is kept.
    ''' </summary>
    Private Sub GetFormAppPosition(ByRef oApp As SolidEdgeFramework_VALRETIA.Application, ByRef xPos As Integer, ByRef yPos As Integer)
        Dim rectWnd As System.Drawing.Rectangle
        Dim oPoint As System.Drawing.Point

        rectWnd = GetWindowRectangle(oApp.hWnd)
        oPoint = New System.Drawing.Point(xPos + 4 + rectWnd.Left, yPos + 65 + rectWnd.Top)
        If rectWnd.Width = 0 And rectWnd.Height = 0 Then
            xPos = 0
            yPos = 0
        Else
            If rectWnd.Width > FORM_DEF_X Then rectWnd.Width = rectWnd.Width - FORM_DEF_X
            If rectWnd.Height > FORM_DEF_X Then rectWnd.Height = rectWnd.Height - FORM_DEF_X
            If rectWnd.Contains(oPoint) = False Then
                xPos = 0
                yPos = 0
            End If
        End If
        rectWnd = Nothing
        oPoint = Nothing
    End Sub

    ''' <summary>
    ''' Failures are swallowed so that a status text can never abort the command.
    ''' </summary>
    Friend Sub SetStatusBar(ByRef SEAppl As SolidEdgeFramework_VALRETIA.Application, ByVal text As String)
        Try
            SEAppl.StatusBar = text
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' A start folder named "tools" (in any case) means Languages sits beside it, so
    ''' "...\Addin\Tools" gives "...\Addin\Languages". Any other folder gets Languages as a
    ''' subfolder.
    ''' </summary>
    Friend Function GetLanguageSource(ByVal Startpath As String) As String
        Dim WorkDir As New DirectoryInfo(Startpath)

        Dim DirStr As String
        If WorkDir.Name.ToLower = "tools" Then
            DirStr = WorkDir.Parent.FullName
        Else
            DirStr = WorkDir.FullName
        End If
        DirStr = DirStr & "\Languages"
        WorkDir = Nothing
        Return DirStr
    End Function
    Friend Function RegistryPath() As String
        ' The key includes the compiled Solid Edge version, so each version keeps its own
        ' settings.
        Return "VALRETIA\SE Tools\Version " & CStr(GardaZo.MY_SE_VERSION) & "\Tools\" & MY_SHORT_NAME
    End Function
    ''' <summary>
    ''' A Nothing argument is ignored, so it is safe to call on references that were never set.
    ''' </summary>
    Friend Sub ReleaseCOM(ByVal this As Object)
        If this IsNot Nothing Then
            If Runtime.InteropServices.Marshal.IsComObject(this) Then Runtime.InteropServices.Marshal.ReleaseComObject(this)
        End If
    End Sub
End Module
