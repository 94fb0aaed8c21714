' Lets the user pick two straight lines on a draft sheet, either free sheet lines or lines inside
' one drawing view, and draws two new lines from chosen ends of those lines to the point where
' their extensions cross. The new lines are tied to the originals by keypoint and collinear
' relations. GetSelectedObject runs once per command step and routes each pick to
' SaveAndHighlightLine or SaveAndHighlightDVLine, which store line objects, end points and
' infinite lines in module fields that DrawTangents later reads. InitEnvironment records the
' active line style and sheet before work, and RestoreEnvironment puts the style back.
Imports System.Reflection
Imports SolidEdgeFramework_VALRETIA
Imports SolidEdgeFrameworkSupport_VALRETIA

Module SE_Draw


#Region "Dieses Modul enthält alle Funktionen für direkten Zugriff auf das SolidEdge API"


    ''' <summary>
    ''' Name of the line style that InitLineStyle creates when missing and makes active for the new
    ''' lines.
    ''' </summary>
    Public Const TANGENT_LINE_STYLE As String = "Rundungstangente"
    ''' <summary>
    ''' The standard style is activated under this name first and under STD_LINE_STYLE_ENG next;
    ''' InitEnvironment falls back to the previously active style if neither can be activated.
    ''' </summary>
    Public Const STD_LINE_STYLE As String = "Sichtbar"
    Public Const STD_LINE_STYLE_ENG As String = "Visible"

    ''' <summary>
    ''' Sheet that was active when InitEnvironment ran; DrawTangents reactivates it at the end, and
    ''' ReleaseSEObjects drops it.
    ''' </summary>
    Public oDrawingSheet As SolidEdgeDraft_VALRETIA.Sheet
    ''' <summary>
    ''' View of the first picked view line; a second view line is accepted only from a view with the
    ''' same Name.
    ''' </summary>
    Public oSelectedView As SolidEdgeDraft_VALRETIA.DrawingView

    ''' <summary>
    ''' True when the first pick was a view line. It decides whether DrawTangents relates the new
    ''' lines to the DV fields or the sheet line fields, and it makes SaveAndHighlightLine reject a
    ''' sheet line as the second pick.
    ''' </summary>
    Public bLineInView As Boolean

    ''' <summary>
    ''' Filled by InitEnvironment from the application's highlight colour setting.
    ''' </summary>
    Public lHighlightColor As Integer
    Public sLineName1 As String
    Public sLineName2 As String

    Private oSelectedLine1 As Line2d
    Private oSelectedLine2 As Line2d
    Private oSelectedDVLine1 As SolidEdgeDraft_VALRETIA.DVLine2d
    Private oSelectedDVLine2 As SolidEdgeDraft_VALRETIA.DVLine2d
    Private oHighlight As HighlightSet
    Private sOldLinearStyle As String
    Private sStandardLineStyle As String
    ''' <summary>
    ''' End points and infinite lines of both picks are captured at selection time, so DrawTangents
    ''' works from these coordinates rather than reading the line objects again.
    ''' </summary>
    Private pStart1 As Point2
    Private pStart2 As Point2
    Private pEnd1 As Point2
    Private pEnd2 As Point2
    Private InfiniteLine1 As Line2
    Private InfiniteLine2 As Line2

#Region "Lokale Funktionen"
    ''' <summary>
    ''' Releases both picks and then the sheet. ReleaseSELine1 also ends the highlight and drops the
    ''' view, so this resets all selection state held as references.
    ''' </summary>
    Public Sub ReleaseSEObjects()
        ReleaseSELine1()
        ReleaseSELine2()

        ' -- Referenz auf Zeichenblatt entfernen
        ReleaseCOM(oDrawingSheet)
        oDrawingSheet = Nothing
    End Sub
    Public Sub ReleaseSELine1()
        ' -- Referenzen entfernen
        ReleaseCOM(oSelectedLine1)
        oSelectedLine1 = Nothing
        ReleaseCOM(oSelectedDVLine1)
        oSelectedDVLine1 = Nothing

        ' -- In der gewählten Zeichnungsansicht das Highlight aufheben
        StopHighlight()
        ' -- Referenz auf Ansicht entfernen
        ReleaseCOM(oSelectedView)
        oSelectedView = Nothing
    End Sub
    ''' <summary>
    ''' Drops only the second pick and leaves the first line, its highlight and its view in place.
    ''' </summary>
    Public Sub ReleaseSELine2()
        ReleaseCOM(oSelectedLine2)
        oSelectedLine2 = Nothing
        ReleaseCOM(oSelectedDVLine2)
        oSelectedDVLine2 = Nothing
    End Sub

    ''' <summary>
    ''' Must run before InitLineStyle, because it fills sStandardLineStyle, which InitLineStyle
    ''' copies from, and sOldLinearStyle, which RestoreEnvironment restores. Errors while reading
    ''' the document are swallowed and leave the fields unchanged.
    ''' </summary>
    Public Sub InitEnvironment(ByRef oAppl As SolidEdgeFramework_VALRETIA.Application)
        Dim oDraftDoc As SolidEdgeDraft_VALRETIA.DraftDocument = Nothing
        Dim ocolLineStyles As LinearStyles = Nothing

        Try
            oDraftDoc = oAppl.ActiveDocument
            ocolLineStyles = oDraftDoc.LinearStyles

            ' -- Anwendungsfarbe HighLightingColor abfragen
            oAppl.GetGlobalParameter(ApplicationGlobalConstants.seHighLightedItemColor, lHighlightColor)
            ' -- Die momentane Linienart und das aktuelle Zeichenblatt aufnehmen
            sOldLinearStyle = ocolLineStyles.Active
            ' Preset to the old style so sStandardLineStyle holds a value even if the activation
            ' attempts below throw before assigning it.
            sStandardLineStyle = sOldLinearStyle
            oDrawingSheet = oDraftDoc.ActiveSheet
        Catch Ex As Exception
        End Try

        Try
            ' -- Und die Standard Linienart für dieses Werkzeug setzen
            sStandardLineStyle = STD_LINE_STYLE
            ocolLineStyles.Active = STD_LINE_STYLE
        Catch Ex As Exception
            ' Activating a style by name throws when no such style exists, so the English name is
            ' tried next, then the style that was active before.
            Try
                ocolLineStyles.Active = STD_LINE_STYLE_ENG
                sStandardLineStyle = STD_LINE_STYLE_ENG
            Catch Ex2 As Exception
                ocolLineStyles.Active = sOldLinearStyle
                sStandardLineStyle = sOldLinearStyle
            End Try
        End Try

        ' Only the local wrappers are released; oDrawingSheet stays referenced for the rest of the
        ' command.
        ReleaseCOM(ocolLineStyles)
        ReleaseCOM(oDraftDoc)
    End Sub
    ''' <summary>
    ''' Reactivates the style recorded by InitEnvironment; any failure is ignored.
    ''' </summary>
    Public Sub RestoreEnvironment(ByRef oAppl As SolidEdgeFramework_VALRETIA.Application)
        Dim oDraftDoc As SolidEdgeDraft_VALRETIA.DraftDocument = Nothing
        Dim ocolLineStyles As LinearStyles = Nothing

        Try
            oDraftDoc = oAppl.ActiveDocument
            ocolLineStyles = oDraftDoc.LinearStyles
            ' -- Die eingestellte Linienart für den Zeichnungsmodus wiederherstellen
            ocolLineStyles.Active = sOldLinearStyle
        Catch Ex As Exception
        End Try

        ReleaseCOM(ocolLineStyles)
        ReleaseCOM(oDraftDoc)
    End Sub

    ''' <summary>
    ''' Makes the tangent style active, creating it first when the lookup by name throws. The new
    ''' style is derived from sStandardLineStyle at half its width, so a standard width of 0.5 gives
    ''' 0.25. The Finally activates the tangent style whether it was found, created, or creation
    ''' failed.
    ''' </summary>
    Public Sub InitLineStyle(ByRef oDoc As SolidEdgeDraft_VALRETIA.DraftDocument)
        Dim ocolLineStyles As LinearStyles = Nothing
        Dim oLineStyle As LinearStyle = Nothing

        Try
            ocolLineStyles = oDoc.LinearStyles
            oLineStyle = ocolLineStyles.Item(TANGENT_LINE_STYLE)
        Catch ex As Exception
            Try
                oLineStyle = ocolLineStyles.Item(sStandardLineStyle)

                ' The new style is added on top of the base style; the width is read from the base
                ' style before that reference is released and the new style is fetched by name.
                ocolLineStyles.Add(TANGENT_LINE_STYLE, sStandardLineStyle)
                Dim StdWidth As Object = oLineStyle.Width
                ReleaseCOM(oLineStyle)
                oLineStyle = ocolLineStyles.Item(TANGENT_LINE_STYLE)
                oLineStyle.Width = StdWidth / 2
            Catch
            End Try
        Finally
            ocolLineStyles.Active = TANGENT_LINE_STYLE
        End Try

        ReleaseCOM(oLineStyle)
        ReleaseCOM(ocolLineStyles)
    End Sub

    ''' <summary>
    ''' Returns True when oObject is a sheet line or view line accepted for the given step; any
    ''' other object type, or any error, yields False.
    ''' </summary>
    Public Function GetSelectedObject(ByRef oObject As Object, ByVal CmdStep As CommandStep) As Boolean
        Dim ReturnValue As Boolean = False

        If CmdStep = CommandStep.STEP_START Then
            ' -- Alle Referenzen auf alte SE Objekte entfernen (hier wichtig, wenn der User für die zweite Linie eine andere Ansicht anklickt)
            ReleaseSEObjects()
        End If

        Try
            Dim nSelectionType As ObjectType

            ' oObject is late bound, so its Type property is read through reflection; an object
            ' without that property throws, and the Catch leaves the result False.
            nSelectionType = oObject.GetType.InvokeMember("Type", BindingFlags.GetProperty, Nothing, oObject, Nothing)

            Select Case nSelectionType
                Case ObjectType.igLine2d
                    ReturnValue = SaveAndHighlightLine(oObject, CmdStep)
                Case ObjectType.igDVLine2d
                    ReturnValue = SaveAndHighlightDVLine(oObject, CmdStep)
            End Select
        Catch
        End Try

        Return ReturnValue
    End Function
    ''' <summary>
    ''' Builds the two tangent lines from the stored picks. The extensions must cross, and the
    ''' crossing's parameter must be negative on both picked lines; otherwise a message is shown and
    ''' False is returned. Returns True once both lines and the relation joining them exist.
    ''' </summary>
    Public Function DrawTangents(ByRef oDraftDoc As SolidEdgeDraft_VALRETIA.DraftDocument, ByRef oSheet As SolidEdgeDraft_VALRETIA.Sheet) As Boolean
        Dim lRet As Integer

        Dim oLine1 As Line2d = Nothing
        Dim oLine2 As Line2d = Nothing
        Dim oLines As Lines2d = Nothing
        Dim oRelations As Relations2d = Nothing

        Dim RetVal As Boolean = False

        Call InitLineStyle(oDraftDoc)

        Dim dParameter1 As Double
        Dim dParameter2 As Double
        Dim oPointOfIntersection As Point2

        ' False here means no single intersection exists, which is reported to the user as
        ' parallel lines.
        If (V2PointOfIntersectionLineLine(InfiniteLine1, InfiniteLine2, oPointOfIntersection) = True) Then
            dParameter1 = V2ParameterOfPointOnLineFromPointToPoint(oPointOfIntersection, pStart1, pEnd1)
            dParameter2 = V2ParameterOfPointOnLineFromPointToPoint(oPointOfIntersection, pStart2, pEnd2)

            ' A parameter of 0 or more on either line rejects the pair; only negative parameters
            ' on both lines pass.
            If ((dParameter1 >= 0) Or (dParameter2 >= 0)) Then
                MsgBox(gCmdNLS.GetNLString("Cmd1.MsgIntersectOnLine", lRet), MsgBoxStyle.Critical Or MsgBoxStyle.Question Or MsgBoxStyle.SystemModal, gsLocalToolName)
            Else
                oLines = oSheet.Lines2d
                ' A parameter of exactly -1 starts the new line at pStart1, and any other negative
                ' value starts it at pEnd1. The same test chooses keypoint 0 or 1 in the relations
                ' below, so both places must stay in step.
                If (dParameter1 = -1) Then
                    oLine1 = oLines.AddBy2Points(pStart1.x, pStart1.y, oPointOfIntersection.x, oPointOfIntersection.y)
                Else
                    oLine1 = oLines.AddBy2Points(pEnd1.x, pEnd1.y, oPointOfIntersection.x, oPointOfIntersection.y)
                End If
                If (dParameter2 = -1) Then
                    oLine2 = oLines.AddBy2Points(pStart2.x, pStart2.y, oPointOfIntersection.x, oPointOfIntersection.y)
                Else
                    oLine2 = oLines.AddBy2Points(pEnd2.x, pEnd2.y, oPointOfIntersection.x, oPointOfIntersection.y)
                End If

                oRelations = oSheet.Relations2d
                ' Joins the two new lines at keypoint 1 of each.
                oRelations.AddKeypoint(oLine1, 1, oLine2, 1)

                RetVal = True

                ' -- Geometriebezug beider Linien
                If bLineInView = True Then
                    If (dParameter1 = -1) Then
                        oRelations.AddKeypoint(oLine1, 0, oSelectedDVLine1, 0)
                    Else
                        oRelations.AddKeypoint(oLine1, 0, oSelectedDVLine1, 1)
                    End If
                    If (dParameter2 = -1) Then
                        oRelations.AddKeypoint(oLine2, 0, oSelectedDVLine2, 0)
                    Else
                        oRelations.AddKeypoint(oLine2, 0, oSelectedDVLine2, 1)
                    End If

                    ' Collinear relations keep each new line on the extension of its source line.
                    oRelations.AddColinear(oSelectedDVLine1, oLine1)
                    oRelations.AddColinear(oSelectedDVLine2, oLine2)
                    oSelectedView.Update()
                Else
                    If (dParameter1 = -1) Then
                        oRelations.AddKeypoint(oLine1, 0, oSelectedLine1, 0)
                    Else
                        oRelations.AddKeypoint(oLine1, 0, oSelectedLine1, 1)
                    End If

                    If (dParameter2 = -1) Then
                        oRelations.AddKeypoint(oLine2, 0, oSelectedLine2, 0)
                    Else
                        oRelations.AddKeypoint(oLine2, 0, oSelectedLine2, 1)
                    End If

                    oRelations.AddColinear(oSelectedLine1, oLine1)
                    oRelations.AddColinear(oSelectedLine2, oLine2)
                End If
            End If
        Else
            MsgBox(gCmdNLS.GetNLString("Cmd1.MsgParallel", lRet), MsgBoxStyle.Critical Or MsgBoxStyle.Question Or MsgBoxStyle.SystemModal, gsLocalToolName)
        End If

        ' Reactivates the sheet recorded by InitEnvironment on every path, including the paths
        ' that only show a message.
        oDrawingSheet.Activate()

        ' Only the references are released here; the new lines remain on the sheet.
        ReleaseCOM(oLines)
        ReleaseCOM(oRelations)
        ReleaseCOM(oLine1)
        ReleaseCOM(oLine2)

        Return RetVal
    End Function

    ''' <summary>
    ''' Prepares the highlight set for a new pick. When none is held, it reuses the document's first
    ''' highlight set after clearing it, or adds one, and then sets its colour. When one is already
    ''' held, that set is deleted instead and the field keeps the reference.
    ''' </summary>
    Public Sub StartHighlight(ByRef oAppl As SolidEdgeFramework_VALRETIA.Application, ByVal Color As Long)
        Dim oDoc As SolidEdgeFramework_VALRETIA.SolidEdgeDocument = Nothing
        Dim oHighlightSets As HighlightSets = Nothing

        If oHighlight Is Nothing Then
            Try
                oDoc = oAppl.ActiveDocument
                oHighlightSets = oDoc.HighlightSets

                ' -- Falls ein Highlight vorhanden ist, diesen nutzen
                If oHighlightSets.Count = 0 Then
                    oHighlight = oHighlightSets.Add()
                Else
                    oHighlight = oHighlightSets.Item(1)
                    oHighlight.RemoveAll()
                End If
                oHighlight.Color = Color

                ReleaseCOM(oHighlightSets)
                ReleaseCOM(oDoc)
            Catch Ex As Exception
            End Try
        Else
            oHighlight.Delete()
        End If
    End Sub
    ''' <summary>
    ''' Deletion failures are ignored, and the field is always reset so the next StartHighlight
    ''' builds a set again.
    ''' </summary>
    Public Sub StopHighlight()
        ' -- Das aktive Highlight beseitigen
        If Not oHighlight Is Nothing Then
            Try
                oHighlight.Delete()
            Catch
            End Try
        End If
        ReleaseCOM(oHighlight)
        oHighlight = Nothing
    End Sub
    ''' <summary>
    ''' Needs oHighlight from StartHighlight. A view line is added through its Reference, and a
    ''' Nothing object deletes the set instead of drawing.
    ''' </summary>
    Public Sub Do2DHighlight(ByRef oObject As Object, ByVal IsInView As Boolean)
        If Not oObject Is Nothing Then
            If (IsInView) Then
                oHighlight.AddItem(oObject.Reference)
            Else
                oHighlight.AddItem(oObject)
            End If
            oHighlight.Draw()
        Else
            Try
                oHighlight.Delete()
            Catch Ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Handles a pick inside a drawing view. The first step records the view, the line, its name
    ''' and its geometry, and highlights the line. The second step accepts a view line only if the
    ''' first pick was also a view line in a view with the same Name.
    ''' </summary>
    Private Function SaveAndHighlightDVLine(ByRef oLineRef As SolidEdgeFramework_VALRETIA.Reference, ByVal CmdStep As CommandStep) As Boolean
        Dim lRet As Integer
        Dim oView As SolidEdgeDraft_VALRETIA.DrawingView = Nothing
        Dim ReturnValue As Boolean = False

        If CmdStep = CommandStep.STEP_FIRST_LINE Then
            bLineInView = True
            ' The reference's ImmediateParent is taken as the owning view, and its Object as the
            ' line itself.
            oSelectedView = oLineRef.ImmediateParent
            oSelectedDVLine1 = oLineRef.Object
            sLineName1 = oSelectedDVLine1.Name

            Do2DHighlight(oSelectedDVLine1, True)
            ReturnValue = True

            oSelectedDVLine1.GetStartPoint(pStart1.x, pStart1.y)
            oSelectedDVLine1.GetEndPoint(pEnd1.x, pEnd1.y)
            InfiniteLine1 = V2LineThroughTwoPoints(pStart1, pEnd1)
        ElseIf CmdStep = CommandStep.STEP_SECOND_LINE Then
            If bLineInView = True Then
                ' -- Anlegen einer Bemaßung setzt stets bemaßbare 2D-Grafik (ungleich Blöcke/Symbole) einer Ansicht voraus
                ' -- Zur ersten Linie müssen wir die zweite Linie in einer Ansicht auswählen
                ' -- Eine zweite Linie sollte auch in der gleichen Ansicht wie die erste Ansicht liegen
                oView = oLineRef.ImmediateParent

                ' -- Überprüfen ob die zweite Linie in der vorher gewählten Ansicht liegt
                If (oView.Name) <> (oSelectedView.Name) Then
                    MsgBox(gCmdNLS.GetNLString("Cmd1.MsgWrongView", lRet), MsgBoxStyle.Critical Or MsgBoxStyle.Question Or MsgBoxStyle.SystemModal, gsLocalToolName)
                    ' Jumps to the release of oView with ReturnValue still False, so the second
                    ' pick is rejected and the stored first pick stays.
                    GoTo ReturnValue
                End If

                oSelectedDVLine2 = oLineRef.Object
                sLineName2 = oSelectedDVLine2.Name
                ReturnValue = True

                oSelectedDVLine2.GetStartPoint(pStart2.x, pStart2.y)
                oSelectedDVLine2.GetEndPoint(pEnd2.x, pEnd2.y)
                InfiniteLine2 = V2LineThroughTwoPoints(pStart2, pEnd2)
            Else
                MsgBox(gCmdNLS.GetNLString("Cmd1.MsgNoViewAllowed", lRet), MsgBoxStyle.Critical Or MsgBoxStyle.Question Or MsgBoxStyle.SystemModal, gsLocalToolName)
            End If
        End If

ReturnValue:
        ' oView holds a reference only on the second step; oSelectedView keeps its own.
        ReleaseCOM(oView)

        SaveAndHighlightDVLine = ReturnValue
    End Function
    ''' <summary>
    ''' Handles a pick of a sheet line. The second step is refused when the first pick was a view
    ''' line, because DrawTangents relates both new lines through the same pair of fields.
    ''' </summary>
    Private Function SaveAndHighlightLine(ByRef oLine As SolidEdgeFrameworkSupport_VALRETIA.Line2d, ByVal CmdStep As CommandStep) As Boolean
        Dim lRet As Integer
        Dim ReturnValue As Boolean = False

        If CmdStep = CommandStep.STEP_FIRST_LINE Then
            ' Clearing the flag makes the second step take the Else branch and makes DrawTangents
            ' use oSelectedLine1 and oSelectedLine2.
            bLineInView = False
            oSelectedLine1 = oLine
            sLineName1 = oSelectedLine1.Name

            Do2DHighlight(oSelectedLine1, False)
            ReturnValue = True

            oSelectedLine1.GetStartPoint(pStart1.x, pStart1.y)
            oSelectedLine1.GetEndPoint(pEnd1.x, pEnd1.y)
            InfiniteLine1 = V2LineThroughTwoPoints(pStart1, pEnd1)
        ElseIf CmdStep = CommandStep.STEP_SECOND_LINE Then
            If bLineInView = True Then
                ' -- Die erste Linie ist in einer Ansicht, somit muss die zweite Linie in der selben Ansicht sein 
                ' -- Sonst nutzt unser Tool nichts. Deshalb hier eine Abfrage
                ' -- Für den ersten Wurf raussnehmen
                MsgBox(gCmdNLS.GetNLString("Cmd1.MsgWrongView", lRet), MsgBoxStyle.Critical Or MsgBoxStyle.Question Or MsgBoxStyle.SystemModal, gsLocalToolName)
            Else
                oSelectedLine2 = oLine
                sLineName2 = oSelectedLine2.Name
                ReturnValue = True

                oSelectedLine2.GetStartPoint(pStart2.x, pStart2.y)
                oSelectedLine2.GetEndPoint(pEnd2.x, pEnd2.y)
                InfiniteLine2 = V2LineThroughTwoPoints(pStart2, pEnd2)
            End If
        End If

        SaveAndHighlightLine = ReturnValue
    End Function

#End Region

#End Region
End Module
