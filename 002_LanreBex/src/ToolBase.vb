Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices


''' <summary>
''' Shared constants and window-placement helpers for the tool and its form.
''' </summary>
Module ToolBase

    ' Tool
    ' ****
    Public Const MY_SE_VERSION As Integer = 105
    ''' <summary>
    ''' GetToolIndex returns this value. Per that method's remarks, it must be unique because the
    ''' tool is referenced by it.
    ''' </summary>
    Public Const MY_TOOL_INDEX As Integer = 4
    Public Const MY_SHORT_NAME As String = "ClsTab"
    Public Const MY_NAME As String = "Passmaßtabelle"
    Public Const MY_DESC As String = "Erzeugt eine Tabelle der Passungen auf der Zeichnung"
    Public Const MY_TOOL_UID As String = "{E09F1CA6-8902-413e-A2F4-EEC3C46D4392}"
    Public Const MY_TOOL_DEFAULT_LANGUAGE As String = "de-DE"

    ' Form
    ' ****
    Public Const FORM_DEF_X As Integer = 10
    ''' <summary>
    ''' FORM_DEF_X/FORM_DEF_Y are the fallback position whenever a check resets a position to 0,0.
    ''' </summary>
    Public Const FORM_DEF_Y As Integer = 120

    ''' <summary>
    ''' Offset between the requested and the resulting docked position. Only the docked branch of
    ''' SetFormMode sets it, and it keeps its last value while floating. Until then it is 0.
    ''' </summary>
    Private TopDelta As Integer
    Private LeftDelta As Integer

    ''' <summary>
    ''' Setzt die Form auf eine Floating Form oder integriert sie in Solid Edge.
    ''' </summary>
    ''' <param name="ThisForm"></param>
    ''' <param name="SEAppl"></param>
    ''' <param name="Change"></param>
    ''' <param name="FrmFloating"></param>
    ''' <remarks>FrmTop/FrmLeft sind die zu setzenden Positionen auf dem Bildschirm</remarks>
    Public Sub SetFormMode(ByRef ThisForm As System.Windows.Forms.Form, ByRef SEAppl As SolidEdgeFramework_VALRETIA.Application, ByVal Change As Boolean, ByVal FrmFloating As Boolean, ByRef FrmLeft As Integer, ByRef FrmTop As Integer)

        ' Wenn als Form schwebend angezeigt wird, wird die Form von Solid Edge gelöst.
        ' Ansonsten wird sie neu in Solid Edge integriert.

        If FrmFloating Then
            ' Form soll schwebend sein

            If Change Then
                ' Die aktuelle Location der Form ermitteln und damit FrmTop/FrmLeft setzen
                FrmLeft = ThisForm.Left
                ' On a mode switch the current position is captured before the form is detached.
                FrmTop = ThisForm.Top
            End If

            ' Form in Solid Edge lösen und schwebend machen
            SetParent(ThisForm.Handle, 0)

            ' Pruefen ob Y-/X-Position richtig sind
            GetFormScreenPosition(FrmLeft, FrmTop)

            ' 0,0 is the "not on any monitor" result, so a real position of exactly 0,0 also falls
            ' back to 10,120.
            If FrmLeft = 0 And FrmTop = 0 Then
                FrmLeft = FORM_DEF_X
                FrmTop = FORM_DEF_Y
            End If

            ThisForm.Top = FrmTop
            ThisForm.Left = FrmLeft

        Else
            ' Form soll in SE integriert sein

            If SEAppl Is Nothing Then
                ' Without the application, docking does nothing: the form and the ByRef positions
                ' stay unchanged.
                Exit Sub
            End If

            If Change Then
                ' Die aktuelle Location der Form Relativ zu Solid Edge ermitteln und damit FrmTop/FrmLeft setzen
                FrmLeft = ThisForm.Left
                FrmTop = ThisForm.Top
            End If

            ' Form in Solid Edge integrieren

            ' Integrieren als Child von Solid Edge
            SetParent(ThisForm.Handle, SEAppl.hWnd)

            ' Only on first placement is the stored position treated as relative to Solid Edge and
            ' checked against its window.
            If Not Change Then
                ' FrmTop der Form wird als relativ zu Solid Edge angesehen
                GetFormAppPosition(SEAppl, FrmLeft, FrmTop)

                If FrmLeft = 0 And FrmTop = 0 Then
                    FrmLeft = FORM_DEF_X
                    FrmTop = FORM_DEF_Y
                End If
            End If

            ThisForm.Top = FrmTop
            ThisForm.Left = FrmLeft

            ' Records how far the resulting Top/Left differ from the requested values. For
            ' example, requested 120 with resulting 100 gives TopDelta 20, and GetCurrentLocation
            ' then reports 100 + 20 = 120.
            TopDelta = FrmTop - ThisForm.Top
            LeftDelta = FrmLeft - ThisForm.Left

            If Change Then

                ' On a switch the delta is added once more before the position is checked against
                ' the Solid Edge window.
                Dim lTmpTop As Integer = FrmTop + TopDelta
                Dim lTmpLeft As Integer = FrmLeft + LeftDelta

                GetFormAppPosition(SEAppl, lTmpLeft, lTmpTop)

                If lTmpLeft = 0 And lTmpTop = 0 Then
                    lTmpLeft = FORM_DEF_X
                    lTmpTop = FORM_DEF_Y
                End If

                ThisForm.Top = lTmpTop
                ThisForm.Left = lTmpLeft
                ' The ByRef arguments receive the form's resulting position, not the corrected
                ' candidate.
                FrmLeft = ThisForm.Left
                FrmTop = ThisForm.Top

            End If

        End If ' form schwebend

    End Sub

    ''' <summary>
    ''' Ermittelt die aktuelle Position (FrmTop/FrmLeft) einer Form.
    ''' </summary>
    ''' <param name="ThisForm"></param>
    ''' <param name="FrmFloating"></param>
    ''' <param name="FrmLeft"></param>
    ''' <param name="FrmTop"></param>
    ''' <remarks>FrmTop/FrmLeft sind die zu setzenden Positionen auf dem Bildschirm</remarks>
    Public Sub GetCurrentLocation(ByRef ThisForm As System.Windows.Forms.Form, ByVal FrmFloating As Boolean, ByRef FrmLeft As Integer, ByRef FrmTop As Integer)

        ' Docked forms add the deltas from the last docked SetFormMode, so the caller gets back
        ' the position it originally asked for.
        If FrmFloating Then
            ' schwebende Form
            FrmTop = ThisForm.Top
            FrmLeft = ThisForm.Left
        Else
            ' integrierte Form
            FrmTop = ThisForm.Top + TopDelta
            FrmLeft = ThisForm.Left + LeftDelta
        End If

    End Sub

    ''' <summary>
    ''' Gibt die Rectangle eines bestimmten Windows-Handles zurück
    ''' </summary>
    ''' <param name="WinHandle">Das Windows-Handle</param>
    Public Function GetWindowRectangle(ByVal WinHandle As Integer) As System.Drawing.Rectangle
        Dim rect As RECT

        ' GetWindowRect returns 0 on failure. Returning Nothing from a Structure function yields
        ' an all-zero Rectangle, which GetFormAppPosition treats as a failure.
        If GetWindowRect(WinHandle, rect) = 0 Then Return Nothing 'Keine Rect bekommen

        ' Converts Win32 edges into width and height, e.g. Left 100 and Right 900 give Width 800.
        Return New Rectangle(rect.Left, rect.Top, rect.Right - rect.Left, rect.Bottom - rect.Top)
    End Function

    ''' <summary>
    ''' Prüft ob eine Position auf dem Monitor liegen würde und setzt sie sonst auf 0,0
    ''' </summary>
    ''' <param name="xPos"></param>
    ''' <param name="yPos"></param>
    ''' <remarks></remarks>
    Private Sub GetFormScreenPosition(ByRef xPos As Integer, ByRef yPos As Integer)
        Dim pnt As Point
        Dim scr As Screen
        Dim fOk As Boolean

        pnt = New Point(xPos, yPos)

        fOk = False

        ' Only the top-left point is tested. It is accepted if it lies on any monitor, and
        ' Contains excludes the right and bottom edges.
        For Each scr In Screen.AllScreens
            If scr.Bounds.Contains(pnt) Then
                fOk = True
            End If
        Next

        If Not fOk Then
            xPos = 0
            yPos = 0
        End If

    End Sub

    ''' <summary>
    ''' Prüft ob eine Position auf SE liegen würde und setzt sie sonst auf 0,0
    ''' </summary>
    ''' <param name="xPos"></param>
    ''' <param name="yPos"></param>
    ''' <remarks></remarks>
    Private Sub GetFormAppPosition(ByRef oApp As SolidEdgeFramework_VALRETIA.Application,
                                   ByRef xPos As Integer, ByRef yPos As Integer)

        Dim appRect As Rectangle
        Dim pnt As Point

        appRect = GetWindowRectangle(oApp.hWnd)
        ' The form offset is turned into screen coordinates using the Solid Edge window's top-left
        ' corner. For example, xPos 10 and yPos 120 with the window at 100,50 give the point
        ' 114,235.
        pnt = New Point(xPos + 4 + appRect.Left, yPos + 65 + appRect.Top)

        ' An empty rectangle means the window rectangle could not be read.
        If appRect.Width = 0 And appRect.Height = 0 Then
            xPos = 0
            yPos = 0
        Else
            ' Nur vermindern, wenn mehr als Default vorhanden ist
            If appRect.Width > FORM_DEF_X Then appRect.Width = appRect.Width - FORM_DEF_X
            If appRect.Height > FORM_DEF_X Then appRect.Height = appRect.Height - FORM_DEF_X

            If Not appRect.Contains(pnt) Then
                xPos = 0
                yPos = 0
            End If
        End If

        appRect = Nothing
        pnt = Nothing

    End Sub

    ''' <summary>
    ''' Versucht den Language Ordner zu ermitteln. Tut er es nicht, so wird der StartPath returniert.
    ''' </summary>
    ''' <param name="Startpath">Der Kopfpfad der Anwendung</param>
    ''' <returns>Den vom Kopfpfad aus erreichbaren Language Ordner oder den StartPath</returns>
    Friend Function GetLanguageSource(ByVal Startpath As String) As String
        Dim dirInf As System.IO.DirectoryInfo
        Dim filPath As String

        dirInf = New System.IO.DirectoryInfo(Startpath)

        ' Sehen wir dass wir im Tools Verzeichnus sind
        If dirInf.Name.ToLower = "tools" Then
            filPath = dirInf.Parent.FullName
        Else
            filPath = dirInf.FullName
        End If

        filPath = filPath & "\Languages"

        dirInf = Nothing
        Return filPath
    End Function

    Friend Function RegistryPath() As String
        ' With the current constants this gives "VALRETIA\SE Tools\Version 105\Tools\ClsTab".
        Return "VALRETIA\SE Tools\Version " & MY_SE_VERSION & "\Tools\" & MY_SHORT_NAME
    End Function

    ''Gibt ein COM Objekt frei
    Friend Sub ReleaseCOM(ByVal this As Object)
        ''Wenn das Object nicht verfügbar ist, ist es ja okay
        If this Is Nothing Then
            ' Nothing is accepted without error.
            Exit Sub
        End If

        ''Object freigeben
        If Marshal.IsComObject(this) Then Marshal.ReleaseComObject(this)

        ''Referenz löschen
        this = Nothing
    End Sub

#Region "WinApi"


    ''' <summary>
    ''' Setzt eine Form als Kind eines anderen Prozesses oder lösst sie davon
    ''' </summary>
    ''' <param name="hWndChild">Die kindliche Hauptform/ dessen Handle</param>
    ''' <param name="hWndNewParent">Das Elternhandle. 0 für Freistellung</param>
    ''' <returns>0 für Fehlschlag</returns>
    ''' <remarks></remarks>
    <DllImport("user32.dll", ExactSpelling:=False, CharSet:=CharSet.Auto,
                EntryPoint:="SetParent", SetLastError:=True)>
    Private Function SetParent _
        (ByVal hWndChild As Integer, ByVal hWndNewParent As Integer) As Integer

    End Function


    ''' <summary>
    ''' On success lpRect receives the window edges in screen coordinates and the return value is
    ''' nonzero.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)>
    Private Function GetWindowRect(ByVal hwnd As Integer, ByRef lpRect As RECT) As Integer
    End Function

    ''' <summary>
    ''' Field order must stay Left, Top, Right, Bottom to match the Win32 RECT layout used by
    ''' GetWindowRect.
    ''' </summary>
    Public Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

#End Region


End Module
