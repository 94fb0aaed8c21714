' Lets the user pick a line, circle or arc on a draft sheet, or inside a drawing view, and draws a
' row of small arcs (weld beads) along it, grouped and named after the bead size.
' GetSelectedObject classifies the pick, computes the bead count and seeds the shared geometry
' fields. ShowSectionStart, ShowSectionEnd, UpdateDirection and ShowDirection then draw temporary
' arrows and highlight elements for the chosen section and side. DrawBead reads the same fields to
' place the beads and then clears the point fields. InitSEEnvironment must run first, because it
' fills goUom, gdBeadSize, the colours and the base line-style names, and RestoreSEEnvironment
' brings back the line style it saved.
Imports SolidEdgeConstants_VALRETIA
Imports SolidEdgeFramework_VALRETIA
Imports SolidEdgeFrameworkSupport_VALRETIA
Imports SolidEdgeDraft_VALRETIA
Imports VALRETIA_Arithmetik2D

Module SE_DrawBead

    ''' <summary>
    ''' FormatUnit uses this unit type when it builds the group name, turning the bead size back
    ''' into a readable distance.
    ''' </summary>
    Public Const UnitDistance As SolidEdgeConstants_VALRETIA.UnitTypeConstants = SolidEdgeConstants_VALRETIA.UnitTypeConstants.igUnitDistance 'Einheit: mm
    Public Const BEAD_GROUP As String = "Schweißung"
    Public Const BEAD_LINE_STYLE As String = "Schweißung"
    Public Const BEAD_HIDDEN_LINE_STYLE As String = "Schweißung verdeckt"
    Public Const STD_LINE_STYLE As String = "Sichtbar"
    ''' <summary>
    ''' Set by InitSEEnvironment from the active document and released by ReleaseObjects, so it must
    ''' be set again before DrawBead names a group.
    ''' </summary>
    Public goUom As UnitsOfMeasure
    ''' <summary>
    ''' Bead width in document units. InitSEEnvironment divides Weld2D.BeadSize by 1000 and
    ''' multiplies it by the square root of 2, so 5 becomes 0.0070711. It sets the arrow length, the
    ''' bead spacing and the bead arc size.
    ''' </summary>
    Public gdBeadSize As Double
    ''' <summary>
    ''' The picked line, circle or arc. When the pick was a drawing-view reference, this is the
    ''' object inside the view, not the reference itself.
    ''' </summary>
    Private m_oSelectedObject As Object
    Private m_oSelectedView As DrawingView

    ''' <summary>
    ''' True when the pick came through a drawing-view reference. All stored points are then in view
    ''' coordinates, and every temporary element drawn on the sheet goes through ViewToSheet first.
    ''' </summary>
    Private m_bObjectInView As Boolean
    ''' <summary>
    ''' Active linear style found by InitSEEnvironment, written back by RestoreSEEnvironment.
    ''' </summary>
    Private m_sOldLinearStyle As String
    ''' <summary>
    ''' Side picked by UpdateDirection. ShowDirection and DrawBead only act on the values 1, 2 and
    ''' 3. For circles and arcs, 1 puts the beads inside the radius, 2 outside, and 3 across it.
    ''' </summary>
    Private m_nBeadSide As Short
    ''' <summary>
    ''' Raw sheet clicks for the start and end of a partial section. They are converted to view
    ''' coordinates when m_bObjectInView is set.
    ''' </summary>
    Private m_pSectionStartClick As cls2DArithmetik.Point2D
    Private m_pSectionEndClick As cls2DArithmetik.Point2D
    ''' <summary>
    ''' Angles from the circle centre to the section clicks. GetSelectedObject seeds them with the
    ''' arc's own angles so that a whole arc works without section clicks.
    ''' </summary>
    Private m_dSectionStartAngle As Double
    Private m_dSectionEndAngle As Double

    'Highligt-Elemente
    Private m_pStart As cls2DArithmetik.Point2D
    ''' <summary>
    ''' m_pStart and m_pEnd are the ends of the bead run. For a line they start as the line's
    ''' endpoints and are moved to the projected section clicks. For an arc they are ordered so that
    ''' start comes first in the increasing-angle direction.
    ''' </summary>
    Private m_pEnd As cls2DArithmetik.Point2D
    Private m_dLineAngle As Double
    ''' <summary>
    ''' Centre and radius of a picked circle or arc, in the picked object's own coordinates.
    ''' </summary>
    Private m_pCenter As cls2DArithmetik.Point2D
    Private m_dCircleRadius As Double
    ''' <summary>
    ''' Temporary section/direction marks drawn on the sheet. Every delete routine removes them from
    ''' the sheet before releasing them.
    ''' </summary>
    Private m_oArrow1 As Line2d
    Private m_oArrow2 As Line2d
    ''' <summary>
    ''' m_oHighlight1 outlines the whole picked element. m_oHighlight2 marks the bead edge between
    ''' the two arrows. Both are plain sheet elements and must be deleted to vanish.
    ''' </summary>
    Private m_oHighlight1 As Object
    Private m_oHighlight2 As Object
    ''' <summary>
    ''' Base line styles that InitLineStyle copies when it has to create the bead styles.
    ''' InitSEEnvironment picks them based on which styles exist.
    ''' </summary>
    Private m_LineStyleSichtbar As String
    Private m_LineStyleVerdeckt As String
    Private m_SelectedElementColor As Integer
    Private m_HighlightedElementColor As Integer = RGB(0, 255, 255)
    ''' <summary>
    ''' Number of beads to draw. It is recomputed for partial sections, and zero means nothing is
    ''' drawn.
    ''' </summary>
    Private m_BeadCount As Short
    ''' <summary>
    ''' Length the bead count is based on: line length, circumference, or sweep angle times radius.
    ''' </summary>
    Private m_LineLength As Double
    ''' <summary>
    ''' Centre line of a line pick, or a radius line for circles and arcs. Its direction vector pV
    ''' supplies the perpendicular used for arrows and bead chords.
    ''' </summary>
    Private m_lLine As cls2DArithmetik.Line2D
    ''' <summary>
    ''' Arc angle range after the ordering in GetSelectedObject. The start angle can be negative
    ''' while the end angle stays at or below 2 pi, which is why ForceInsideArcInterval handles a
    ''' negative low bound.
    ''' </summary>
    Private m_dArcStartAngle As Double
    Private m_dArcEndAngle As Double
    ''' <summary>
    ''' Circle radius in sheet units: the view radius times the view's ScaleFactor, or the plain
    ''' radius on a sheet. ShowDirection uses it for the highlight arc.
    ''' </summary>
    Private m_dScaledRadius As Double

    'Neue Objekte
    Private m_pArrowStart1 As cls2DArithmetik.Point2D
    ''' <summary>
    ''' Arrow geometry in object coordinates. Start is the point on the element. EndLeft and
    ''' EndRight lie one bead size to either side of it, across the line or along the radius.
    ''' ShowDirection joins them according to the chosen side.
    ''' </summary>
    Private m_pArrowEndLeft1 As cls2DArithmetik.Point2D
    Private m_pArrowEndRight1 As cls2DArithmetik.Point2D
    Private m_pArrowStart2 As cls2DArithmetik.Point2D
    Private m_pArrowEndLeft2 As cls2DArithmetik.Point2D
    Private m_pArrowEndRight2 As cls2DArithmetik.Point2D


    ''' <summary>
    ''' Prepares module state for one command run: the units object, bead size, the application's
    ''' selection and highlight colours, and an active visible line style. The style already active
    ''' is saved in m_sOldLinearStyle.
    ''' </summary>
    Public Sub InitSEEnvironment(ByRef oAppl As SolidEdgeFramework_VALRETIA.Application)

        Dim ActiveDoc As Object = Nothing
        Dim oStyles As SolidEdgeFramework_VALRETIA.LinearStyles = Nothing
        Dim LastError As Exception
        ActiveDoc = oAppl.ActiveDocument
        goUom = ActiveDoc.UnitsOfMeasure
        ' Converts the bead size before any geometry is built. Every later offset is a multiple of
        ' this value.
        gdBeadSize = Weld2D.BeadSize / 1000 * Math.Sqrt(2)
        ' m_SelectedElementColor receives the application's selected-element colour and
        ' m_HighlightedElementColor its highlighted-element colour. The cyan default only stands
        ' until this call.
        oAppl.GetGlobalParameter(SolidEdgeFramework_VALRETIA.ApplicationGlobalConstants.seApplicationGlobalSelectedElementColor, m_SelectedElementColor)
        oAppl.GetGlobalParameter(SolidEdgeFramework_VALRETIA.ApplicationGlobalConstants.seApplicationGlobalHighlightedElementColor, m_HighlightedElementColor)
        oStyles = ActiveDoc.LinearStyles
        ' Saved before any change so that RestoreSEEnvironment can put back exactly what was
        ' active.
        m_sOldLinearStyle = oStyles.Active
        m_LineStyleSichtbar = STD_LINE_STYLE
        m_LineStyleVerdeckt = "Verdeckt"
        ' Tries the visible style named in STD_LINE_STYLE, then "Visible". If neither exists, the
        ' first style in the collection is used for both visible and hidden bead bases.
        Try
            oStyles.Active = STD_LINE_STYLE
        Catch exLinearStyle As Exception
            LastError = exLinearStyle
            Try
                oStyles.Active = "Visible"
                m_LineStyleSichtbar = "Visible"
                m_LineStyleVerdeckt = "Hidden"
            Catch ex As Exception
                ' Last fallback. Both base names become the same style, so a hidden bead style
                ' created later copies the visible base.
                oStyles.Active = oStyles.Item(1).Name
                m_LineStyleSichtbar = oStyles.Item(1).Name
                m_LineStyleVerdeckt = m_LineStyleSichtbar
            End Try
        End Try
        ' The document and styles collection are COM objects taken from the application and
        ' released right after use.
        ToolBase.ReleaseCOM(oStyles)
        ToolBase.ReleaseCOM(ActiveDoc)
    End Sub

    ''' <summary>
    ''' Counterpart of InitSEEnvironment. It only resets the active linear style, so it relies on
    ''' m_sOldLinearStyle having been set.
    ''' </summary>
    Public Sub RestoreSEEnvironment(ByRef oAppl As SolidEdgeFramework_VALRETIA.Application)
        Dim ActiveDoc As Object = Nothing
        Dim oStyles As SolidEdgeFramework_VALRETIA.LinearStyles = Nothing
        ActiveDoc = oAppl.ActiveDocument
        oStyles = ActiveDoc.LinearStyles
        oStyles.Active = m_sOldLinearStyle
        ToolBase.ReleaseCOM(oStyles)
        ToolBase.ReleaseCOM(ActiveDoc)
    End Sub

    ''' <summary>
    ''' Full teardown after a command. It deletes all temporary sheet elements, releases the picked
    ''' object, the view and goUom, and drops every stored point. InitSEEnvironment and
    ''' GetSelectedObject must run again before the next bead.
    ''' </summary>
    Public Sub ReleaseObjects()

        If Not m_oArrow1 Is Nothing Then
            m_oArrow1.Delete()
            If System.Runtime.InteropServices.Marshal.IsComObject(m_oArrow1) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(m_oArrow1)
            m_oArrow1 = Nothing
        End If

        If Not m_oArrow2 Is Nothing Then
            m_oArrow2.Delete()
            If System.Runtime.InteropServices.Marshal.IsComObject(m_oArrow2) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(m_oArrow2)
            m_oArrow2 = Nothing
        End If

        If Not m_oHighlight1 Is Nothing Then
            m_oHighlight1.Delete()
            If System.Runtime.InteropServices.Marshal.IsComObject(m_oHighlight1) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(m_oHighlight1)
            m_oHighlight1 = Nothing
        End If

        If Not m_oHighlight2 Is Nothing Then
            m_oHighlight2.Delete()
            If System.Runtime.InteropServices.Marshal.IsComObject(m_oHighlight2) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(m_oHighlight2)
            m_oHighlight2 = Nothing
        End If


        ' goUom is released here as well, so DrawBead cannot name a group after this call until
        ' InitSEEnvironment runs again.
        ToolBase.ReleaseCOM(m_oSelectedObject)
        ToolBase.ReleaseCOM(m_oSelectedView)
        ToolBase.ReleaseCOM(goUom)

        m_pStart = Nothing
        m_pEnd = Nothing
        m_lLine = Nothing
        m_pCenter = Nothing
        m_pSectionEndClick = Nothing
        m_pSectionStartClick = Nothing
        m_pArrowStart1 = Nothing
        m_pArrowEndLeft1 = Nothing
        m_pArrowEndRight1 = Nothing
        m_pArrowStart2 = Nothing
        m_pArrowEndLeft2 = Nothing
        m_pArrowEndRight2 = Nothing

    End Sub

    ''' <summary>
    ''' Removes the temporary arrows and highlights and drops the picked object. Unlike
    ''' ReleaseObjects, it keeps the view, goUom and the stored points.
    ''' </summary>
    Public Sub DeleteHighlight()

        If Not m_oArrow1 Is Nothing Then
            m_oArrow1.Delete()
            If System.Runtime.InteropServices.Marshal.IsComObject(m_oArrow1) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(m_oArrow1)
            m_oArrow1 = Nothing
        End If

        If Not m_oArrow2 Is Nothing Then
            m_oArrow2.Delete()
            If System.Runtime.InteropServices.Marshal.IsComObject(m_oArrow2) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(m_oArrow2)
            m_oArrow2 = Nothing
        End If

        If Not m_oHighlight1 Is Nothing Then
            m_oHighlight1.Delete()
            If System.Runtime.InteropServices.Marshal.IsComObject(m_oHighlight1) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(m_oHighlight1)
            m_oHighlight1 = Nothing
        End If

        If Not m_oHighlight2 Is Nothing Then
            m_oHighlight2.Delete()
            If System.Runtime.InteropServices.Marshal.IsComObject(m_oHighlight2) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(m_oHighlight2)
            m_oHighlight2 = Nothing
        End If

        If Not m_oSelectedObject Is Nothing Then
            If System.Runtime.InteropServices.Marshal.IsComObject(m_oSelectedObject) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(m_oSelectedObject)
            m_oSelectedObject = Nothing
        End If

    End Sub

    ''' <summary>
    ''' With an element, restyles it in the highlight colour at width 0.0005. Without one, it
    ''' deletes both arrows and the bead-edge highlight but leaves m_oHighlight1, so the pick stays
    ''' outlined while the section is chosen again.
    ''' </summary>
    Public Sub UpdateHighlight(ByRef oAppl As SolidEdgeFramework_VALRETIA.Application, Optional ByRef oObject As Object = Nothing)
        Dim oStyle As GeometryStyle2d = Nothing
        If Not oObject Is Nothing Then
            oStyle = oObject.Style
            oStyle.LinearColor = m_HighlightedElementColor
            oStyle.Width = 0.0005
        Else
            ' m_oHighlight1 is deliberately left on the sheet in this branch.
            If Not m_oArrow1 Is Nothing Then
                m_oArrow1.Delete()
                If System.Runtime.InteropServices.Marshal.IsComObject(m_oArrow1) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(m_oArrow1)
                m_oArrow1 = Nothing
            End If
            If Not m_oArrow2 Is Nothing Then
                m_oArrow2.Delete()
                If System.Runtime.InteropServices.Marshal.IsComObject(m_oArrow2) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(m_oArrow2)
                m_oArrow2 = Nothing
            End If

            If Not m_oHighlight2 Is Nothing Then
                m_oHighlight2.Delete()
                If System.Runtime.InteropServices.Marshal.IsComObject(m_oHighlight2) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(m_oHighlight2)
                m_oHighlight2 = Nothing
            End If

        End If
    End Sub

    ''' <summary>
    ''' Handles the section-start click. It converts the click to object coordinates, deletes the
    ''' end arrow, and draws a new start arrow across the element at the nearest point. Relies on
    ''' GetSelectedObject having created m_pStart, m_lLine, m_pCenter and the EndLeft/EndRight
    ''' points.
    ''' </summary>
    Public Sub ShowSectionStart(ByRef nMode As Short, ByRef oDoc As DraftDocument, ByVal dXClick As Double, ByVal dYClick As Double, ByVal FunctionName As String)
        Dim lGeneralLine As New cls2DArithmetik.Line2D
        Dim pViewPoint As New cls2DArithmetik.Point2D
        Dim pSheetLeft As New cls2DArithmetik.Point2D
        Dim pSheetRight As New cls2DArithmetik.Point2D
        Dim dSin, dCos As Double
        Dim oSheet As Sheet = Nothing
        Dim oLines2d As Lines2d = Nothing
        Dim oStyle As GeometryStyle2d = Nothing

        If m_pSectionStartClick Is Nothing Then m_pSectionStartClick = New cls2DArithmetik.Point2D
        m_pSectionStartClick.x = dXClick
        m_pSectionStartClick.y = dYClick
        ' The click arrives in sheet coordinates, while the stored geometry is in view coordinates
        ' when the pick lies in a view.
        If m_bObjectInView Then
            m_oSelectedView.SheetToView(m_pSectionStartClick.x, m_pSectionStartClick.y, pViewPoint.x, pViewPoint.y)
        Else
            pViewPoint.Copy(m_pSectionStartClick)
        End If

        'Pfeil 2 löschen
        If Not m_oArrow2 Is Nothing Then
            m_oArrow2.Delete()
            ToolBase.ReleaseCOM(m_oArrow2)
            m_oArrow2 = Nothing
        End If

        If m_pArrowStart1 Is Nothing Then m_pArrowStart1 = New cls2DArithmetik.Point2D
        oSheet = oDoc.ActiveSheet
        oLines2d = oSheet.Lines2d
        If nMode = Weld2D.DrawMode.MODE_LINE Then
            'Punkt auf Linie bestimmen
            m_pArrowStart1.Copy(m_lLine.PointOnLineNearestPoint(pViewPoint))
            ' Moving m_pStart to the projected click makes DrawBead start the bead run here
            ' instead of at the line's own endpoint.
            m_pStart.Copy(m_pArrowStart1)
            'Linie durch schnittpunkt der Section und senkrecht zur Mittellinie
            lGeneralLine.SetExplicit(m_pArrowStart1, m_lLine.pV.Perpendicular.Normalize)
            'in der gleichen richtung nach innen verschieben
            m_pArrowEndRight1.x = lGeneralLine.pU.x - lGeneralLine.pV.x * gdBeadSize
            m_pArrowEndRight1.y = lGeneralLine.pU.y - lGeneralLine.pV.y * gdBeadSize
            'nach außen verschieben
            m_pArrowEndLeft1.x = lGeneralLine.pU.x + lGeneralLine.pV.x * gdBeadSize
            m_pArrowEndLeft1.y = lGeneralLine.pU.y + lGeneralLine.pV.y * gdBeadSize

            ' The arrow spans 2 times gdBeadSize across the line, from the right end to the left
            ' end. It is drawn on the sheet, so view points are converted first.
            If m_bObjectInView Then
                m_oSelectedView.ViewToSheet(m_pArrowEndLeft1.x, m_pArrowEndLeft1.y, pSheetLeft.x, pSheetLeft.y)
                m_oSelectedView.ViewToSheet(m_pArrowEndRight1.x, m_pArrowEndRight1.y, pSheetRight.x, pSheetRight.y)
                m_oArrow1 = oLines2d.AddBy2Points(pSheetRight.x, pSheetRight.y, pSheetLeft.x, pSheetLeft.y)
            Else
                m_oArrow1 = oLines2d.AddBy2Points(m_pArrowEndRight1.x, m_pArrowEndRight1.y, m_pArrowEndLeft1.x, m_pArrowEndLeft1.y)
            End If

        ElseIf (nMode = Weld2D.DrawMode.MODE_CIRCLE Or nMode = Weld2D.DrawMode.MODE_ARC) Then
            ' Only the click's angle around the centre matters. The arrow is rebuilt on the circle
            ' at that angle, whatever the click's distance from the centre.
            m_dSectionStartAngle = m_pCenter.LineAngle(pViewPoint)
            dSin = Math.Sin(m_dSectionStartAngle)
            dCos = Math.Cos(m_dSectionStartAngle)

            m_pArrowStart1.x = m_pCenter.x + dCos * m_dCircleRadius
            m_pArrowStart1.y = m_pCenter.y + dSin * m_dCircleRadius

            ' Right end lies one bead size outside the radius and left end one bead size inside.
            ' For radius 0.05 and bead 0.0070711, that gives 0.0570711 and 0.0429289.
            m_pArrowEndRight1.x = m_pCenter.x + dCos * (m_dCircleRadius + gdBeadSize)
            m_pArrowEndRight1.y = m_pCenter.y + dSin * (m_dCircleRadius + gdBeadSize)

            m_pArrowEndLeft1.x = m_pCenter.x + dCos * (m_dCircleRadius - gdBeadSize)
            m_pArrowEndLeft1.y = m_pCenter.y + dSin * (m_dCircleRadius - gdBeadSize)


            If m_bObjectInView Then
                m_oSelectedView.ViewToSheet(m_pArrowEndLeft1.x, m_pArrowEndLeft1.y, pSheetLeft.x, pSheetLeft.y)
                m_oSelectedView.ViewToSheet(m_pArrowEndRight1.x, m_pArrowEndRight1.y, pSheetRight.x, pSheetRight.y)
                m_oArrow1 = oLines2d.AddBy2Points(pSheetRight.x, pSheetRight.y, pSheetLeft.x, pSheetLeft.y)
            Else
                m_oArrow1 = oLines2d.AddBy2Points(m_pArrowEndRight1.x, m_pArrowEndRight1.y, m_pArrowEndLeft1.x, m_pArrowEndLeft1.y)
            End If
        End If
        ' Shown in the selection colour at width 0.0005 so that it differs from the highlight
        ' colour of the picked element.
        oStyle = m_oArrow1.Style
        oStyle.LinearColor = m_SelectedElementColor
        oStyle.Width = 0.0005

        lGeneralLine = Nothing
        pViewPoint = Nothing
        pSheetLeft = Nothing
        pSheetRight = Nothing
        ToolBase.ReleaseCOM(oStyle)
        ToolBase.ReleaseCOM(oLines2d)
        ToolBase.ReleaseCOM(oSheet)
    End Sub
    ''' <summary>
    ''' Handles the section-end click. For a line, it moves m_pEnd to the projected click, re-aims
    ''' m_lLine from start to end and redraws the end arrow. For circles and arcs, it only stores
    ''' the end angle and arrow points, which ShowDirection draws later.
    ''' </summary>
    Public Sub ShowSectionEnd(ByRef nMode As Short, ByRef oDoc As DraftDocument, ByVal dXClick As Double, ByVal dYClick As Double, ByVal FunctionName As String)
        Dim lGeneralLine As New cls2DArithmetik.Line2D
        Dim pViewPoint As New cls2DArithmetik.Point2D
        Dim pSheetLeft As New cls2DArithmetik.Point2D
        Dim pSheetRight As New cls2DArithmetik.Point2D
        Dim dSin, dCos As Double
        Dim oSheet As Sheet = Nothing
        Dim oLines2d As Lines2d = Nothing
        Dim oStyle As GeometryStyle2d = Nothing

        If m_pSectionEndClick Is Nothing Then m_pSectionEndClick = New cls2DArithmetik.Point2D
        m_pSectionEndClick.x = dXClick
        m_pSectionEndClick.y = dYClick
        If m_bObjectInView Then
            m_oSelectedView.SheetToView(m_pSectionEndClick.x, m_pSectionEndClick.y, pViewPoint.x, pViewPoint.y)
        Else
            pViewPoint.Copy(m_pSectionEndClick)
        End If

        If m_pArrowStart2 Is Nothing Then m_pArrowStart2 = New cls2DArithmetik.Point2D
        If m_pArrowEndRight2 Is Nothing Then m_pArrowEndRight2 = New cls2DArithmetik.Point2D
        If m_pArrowEndLeft2 Is Nothing Then m_pArrowEndLeft2 = New cls2DArithmetik.Point2D
        oSheet = oDoc.ActiveSheet
        oLines2d = oSheet.Lines2d
        If nMode = Weld2D.DrawMode.MODE_LINE Then
            'Punkt auf Linie bestimmen
            m_pArrowStart2.Copy(m_lLine.PointOnLineNearestPoint(pViewPoint))
            ' With m_pStart and m_pEnd both on the original line, the angle and line direction
            ' flip when the end click lies before the start. Both arrows' end points are therefore
            ' recomputed from the new perpendicular.
            m_pEnd.Copy(m_pArrowStart2)
            m_dLineAngle = m_pStart.LineAngle(m_pEnd)
            m_lLine.ThroughTwoPoints(m_pStart, m_pEnd)
            'Linie durch schnittpunkt der Section und senkrecht zur Mittellinie
            lGeneralLine.SetExplicit(m_pArrowStart1, m_lLine.pV.Perpendicular.Normalize)
            'in der gleichen richtung nach innen verschieben
            m_pArrowEndRight1.x = lGeneralLine.pU.x - lGeneralLine.pV.x * gdBeadSize
            m_pArrowEndRight1.y = lGeneralLine.pU.y - lGeneralLine.pV.y * gdBeadSize
            'nach außen verschieben
            m_pArrowEndLeft1.x = lGeneralLine.pU.x + lGeneralLine.pV.x * gdBeadSize
            m_pArrowEndLeft1.y = lGeneralLine.pU.y + lGeneralLine.pV.y * gdBeadSize
            'Linie durch schnittpunkt der Section und senkrecht zur Mittellinie
            lGeneralLine.SetExplicit(m_pArrowStart2, m_lLine.pV.Perpendicular.Normalize)
            'in der gleichen richtung nach innen verschieben
            m_pArrowEndRight2.x = lGeneralLine.pU.x - lGeneralLine.pV.x * gdBeadSize
            m_pArrowEndRight2.y = lGeneralLine.pU.y - lGeneralLine.pV.y * gdBeadSize
            'nach außen verschieben
            m_pArrowEndLeft2.x = lGeneralLine.pU.x + lGeneralLine.pV.x * gdBeadSize
            m_pArrowEndLeft2.y = lGeneralLine.pU.y + lGeneralLine.pV.y * gdBeadSize

            ' Only the end arrow is added here. The start arrow keeps the element drawn by
            ' ShowSectionStart.
            If m_bObjectInView Then
                m_oSelectedView.ViewToSheet(m_pArrowEndLeft2.x, m_pArrowEndLeft2.y, pSheetLeft.x, pSheetLeft.y)
                m_oSelectedView.ViewToSheet(m_pArrowEndRight2.x, m_pArrowEndRight2.y, pSheetRight.x, pSheetRight.y)
                m_oArrow2 = oLines2d.AddBy2Points(pSheetRight.x, pSheetRight.y, pSheetLeft.x, pSheetLeft.y)
            Else
                m_oArrow2 = oLines2d.AddBy2Points(m_pArrowEndRight2.x, m_pArrowEndRight2.y, m_pArrowEndLeft2.x, m_pArrowEndLeft2.y)
            End If

        ElseIf (nMode = Weld2D.DrawMode.MODE_CIRCLE Or nMode = Weld2D.DrawMode.MODE_ARC) Then
            ' Angle from the centre to the end click, later clamped or wrapped by ShowDirection
            ' and DrawBead.
            m_dSectionEndAngle = m_pCenter.LineAngle(pViewPoint)
            dSin = Math.Sin(m_dSectionEndAngle)
            dCos = Math.Cos(m_dSectionEndAngle)

            m_pArrowStart2.x = m_pCenter.x + dCos * m_dCircleRadius
            m_pArrowStart2.y = m_pCenter.y + dSin * m_dCircleRadius

            m_pArrowEndRight2.x = m_pCenter.x + dCos * (m_dCircleRadius + gdBeadSize)
            m_pArrowEndRight2.y = m_pCenter.y + dSin * (m_dCircleRadius + gdBeadSize)

            m_pArrowEndLeft2.x = m_pCenter.x + dCos * (m_dCircleRadius - gdBeadSize)
            m_pArrowEndLeft2.y = m_pCenter.y + dSin * (m_dCircleRadius - gdBeadSize)

        End If

        lGeneralLine = Nothing
        pViewPoint = Nothing
        pSheetLeft = Nothing
        pSheetRight = Nothing
        ToolBase.ReleaseCOM(oStyle)
        ToolBase.ReleaseCOM(oLines2d)
        ToolBase.ReleaseCOM(oSheet)
    End Sub


    ''' <summary>
    ''' Turns a mouse position into a bead side and redraws the direction marks. For a line, the
    ''' side comes from the point's position relative to the line's angle. For circles and arcs, it
    ''' comes from the position relative to the radius. Both use a tolerance of half a bead size.
    ''' </summary>
    Public Sub UpdateDirection(ByVal oDoc As DraftDocument, ByVal dXClick As Double, ByVal dYClick As Double, ByVal FunctionName As String)
        Dim pViewPoint As New cls2DArithmetik.Point2D
        If m_bObjectInView Then
            'Pfeile setzen
            m_oSelectedView.SheetToView(dXClick, dYClick, pViewPoint.x, pViewPoint.y)
        Else
            pViewPoint.x = dXClick
            pViewPoint.y = dYClick
        End If

        ' Reads the object type set by GetSelectedObject. With MODE_NONE, no case matches and
        ' m_nBeadSide keeps its last value.
        Select Case Weld2D.gObjectType
            Case Weld2D.DrawMode.MODE_LINE
                m_nBeadSide = m_pStart.PointPositonToVectorAngle(pViewPoint, m_dLineAngle, gdBeadSize / 2)
            Case Weld2D.DrawMode.MODE_ARC, Weld2D.DrawMode.MODE_CIRCLE
                m_nBeadSide = m_pCenter.PointPositionToCircle(pViewPoint, m_dCircleRadius, gdBeadSize / 2)
        End Select

        ' ShowDirection needs sheet coordinates, so the side is passed on and every point is
        ' converted there.
        ShowDirection(oDoc, m_nBeadSide, FunctionName)

        pViewPoint = Nothing
    End Sub

    ''' <summary>
    ''' Draws or moves the arrows and the bead-edge highlight to show the chosen side. Side 1 joins
    ''' the on-curve point to the left arrow end, side 2 to the right end, and side 3 spans left to
    ''' right. The edge highlight joins the two arrow tips, as a line or as an arc around the
    ''' centre.
    ''' </summary>
    Private Sub ShowDirection(ByRef oDoc As DraftDocument, ByRef nSide As Short, ByVal FunctionName As String)
        Dim dArcRadius As Double
        Dim dPointOffsetToSelectedSide As Double
        Dim oArcs2d As Arcs2d = Nothing
        Dim oLines2d As Lines2d = Nothing
        Dim oSheet As Sheet = Nothing
        Dim oStyle As GeometryStyle2d = Nothing
        Dim pScreenCenter As New cls2DArithmetik.Point2D
        Dim pHighlight1ScreenStart As New cls2DArithmetik.Point2D
        Dim pHighlight2ScreenStart As New cls2DArithmetik.Point2D
        Dim pArrow1ScreenEnd As New cls2DArithmetik.Point2D
        Dim pArrow2ScreenEnd As New cls2DArithmetik.Point2D
        Dim pArrow1ScreenStart As New cls2DArithmetik.Point2D
        Dim pArrow2ScreenStart As New cls2DArithmetik.Point2D
        Dim pHighlight1ScreenEnd As New cls2DArithmetik.Point2D
        Dim pHighlight2ScreenEnd As New cls2DArithmetik.Point2D


        ' Converts every stored arrow point and the centre to sheet coordinates. Points that were
        ' never created are skipped and keep their zero defaults.
        If m_bObjectInView Then
            'umrechnen ins Blatt
            m_oSelectedView.ViewToSheet(m_pArrowStart1.x, m_pArrowStart1.y, pHighlight1ScreenStart.x, pHighlight1ScreenStart.y)
            If Not m_pArrowStart2 Is Nothing Then
                m_oSelectedView.ViewToSheet(m_pArrowStart2.x, m_pArrowStart2.y, pHighlight2ScreenStart.x, pHighlight2ScreenStart.y)
            End If

            m_oSelectedView.ViewToSheet(m_pArrowEndLeft1.x, m_pArrowEndLeft1.y, pArrow1ScreenEnd.x, pArrow1ScreenEnd.y)
            If Not m_pArrowEndLeft2 Is Nothing Then
                m_oSelectedView.ViewToSheet(m_pArrowEndLeft2.x, m_pArrowEndLeft2.y, pArrow2ScreenEnd.x, pArrow2ScreenEnd.y)
            End If
            m_oSelectedView.ViewToSheet(m_pArrowEndRight1.x, m_pArrowEndRight1.y, pArrow1ScreenStart.x, pArrow1ScreenStart.y)
            If Not m_pArrowEndRight2 Is Nothing Then
                m_oSelectedView.ViewToSheet(m_pArrowEndRight2.x, m_pArrowEndRight2.y, pArrow2ScreenStart.x, pArrow2ScreenStart.y)
            End If

            If Not m_pCenter Is Nothing Then
                m_oSelectedView.ViewToSheet(m_pCenter.x, m_pCenter.y, pScreenCenter.x, pScreenCenter.y)
            End If
        Else
            pHighlight1ScreenStart.Copy(m_pArrowStart1)
            If Not m_pArrowStart2 Is Nothing Then
                pHighlight2ScreenStart.Copy(m_pArrowStart2)
            End If
            pArrow1ScreenEnd.Copy(m_pArrowEndLeft1)
            If Not m_pArrowEndLeft2 Is Nothing Then
                pArrow2ScreenEnd.Copy(m_pArrowEndLeft2)
            End If
            pArrow1ScreenStart.Copy(m_pArrowEndRight1)
            If Not m_pArrowEndRight2 Is Nothing Then
                pArrow2ScreenStart.Copy(m_pArrowEndRight2)
            End If
            If Not m_pCenter Is Nothing Then
                pScreenCenter.Copy(m_pCenter)
            End If
        End If

        ' From here, any failing COM call is skipped and the next statement runs, so a missing
        ' arrow or highlight does not stop the redraw.
        On Error Resume Next
        dArcRadius = m_dScaledRadius
        If m_bObjectInView Then
            ' The radius offset is used against m_dScaledRadius, which is in sheet units, so the
            ' bead size is scaled by the view's factor in the same way.
            dPointOffsetToSelectedSide = gdBeadSize * m_oSelectedView.ScaleFactor
        Else
            dPointOffsetToSelectedSide = gdBeadSize
        End If

        oSheet = oDoc.ActiveSheet
        oLines2d = oSheet.Lines2d
        ' On the first call the arrows are created. On later calls the existing line elements only
        ' get new end points, so the sheet is not filled with copies.
        If m_oArrow1 Is Nothing Then
            ' Partial sections and arcs have two bounding arrows. A whole line or circle shows a
            ' single arrow at its midpoint or at 45 degrees.
            If (Weld2D.DoPartial) Or (Weld2D.gObjectType = Weld2D.DrawMode.MODE_ARC) Then
                ' Each side also picks which arrow tip the edge highlight runs through and the
                ' matching highlight arc radius. Side 3 on an arc keeps the arc on the element's
                ' own radius.
                Select Case nSide
                    Case 1
                        'Start oben
                        m_oArrow1 = oLines2d.AddBy2Points(pHighlight1ScreenStart.x, pHighlight1ScreenStart.y, pArrow1ScreenEnd.x, pArrow1ScreenEnd.y)
                        m_oArrow2 = oLines2d.AddBy2Points(pHighlight2ScreenStart.x, pHighlight2ScreenStart.y, pArrow2ScreenEnd.x, pArrow2ScreenEnd.y)
                        pHighlight1ScreenEnd.Copy(pArrow1ScreenEnd)
                        pHighlight2ScreenEnd.Copy(pArrow2ScreenEnd)
                        dArcRadius = m_dScaledRadius + dPointOffsetToSelectedSide

                    Case 2
                        'Start unten
                        m_oArrow1 = oLines2d.AddBy2Points(pHighlight1ScreenStart.x, pHighlight1ScreenStart.y, pArrow1ScreenStart.x, pArrow1ScreenStart.y)
                        m_oArrow2 = oLines2d.AddBy2Points(pHighlight2ScreenStart.x, pHighlight2ScreenStart.y, pArrow2ScreenStart.x, pArrow2ScreenStart.y)
                        pHighlight1ScreenEnd.Copy(pArrow1ScreenStart)
                        pHighlight2ScreenEnd.Copy(pArrow2ScreenStart)
                        dArcRadius = m_dScaledRadius - dPointOffsetToSelectedSide ' zurückgesetzt
                    Case 3
                        'Start mitte
                        m_oArrow1 = oLines2d.AddBy2Points(pArrow1ScreenEnd.x, pArrow1ScreenEnd.y, pArrow1ScreenStart.x, pArrow1ScreenStart.y)
                        m_oArrow2 = oLines2d.AddBy2Points(pArrow2ScreenEnd.x, pArrow2ScreenEnd.y, pArrow2ScreenStart.x, pArrow2ScreenStart.y)
                        If Weld2D.gObjectType = Weld2D.DrawMode.MODE_LINE Then
                            pHighlight1ScreenEnd.Copy(pArrow1ScreenEnd)
                            pHighlight2ScreenEnd.Copy(pArrow2ScreenStart)
                        Else
                            dArcRadius = m_dScaledRadius
                            pHighlight1ScreenEnd.Copy(pHighlight1ScreenStart)
                            pHighlight2ScreenEnd.Copy(pHighlight2ScreenStart)
                        End If
                End Select
                oStyle = m_oArrow1.Style
                oStyle.LinearColor = m_SelectedElementColor
                oStyle.Width = 0.0005
                ToolBase.ReleaseCOM(oStyle)
                oStyle = m_oArrow2.Style
                oStyle.LinearColor = m_SelectedElementColor
                oStyle.Width = 0.0005
                ToolBase.ReleaseCOM(oStyle)
            Else
                Select Case nSide
                    Case 1
                        'Start oben
                        m_oArrow1 = oLines2d.AddBy2Points(pHighlight1ScreenStart.x, pHighlight1ScreenStart.y, pArrow1ScreenEnd.x, pArrow1ScreenEnd.y)

                    Case 2
                        'Start unten
                        m_oArrow1 = oLines2d.AddBy2Points(pHighlight1ScreenStart.x, pHighlight1ScreenStart.y, pArrow1ScreenStart.x, pArrow1ScreenStart.y)
                    Case 3
                        'Start mitte
                        m_oArrow1 = oLines2d.AddBy2Points(pArrow1ScreenEnd.x, pArrow1ScreenEnd.y, pArrow1ScreenStart.x, pArrow1ScreenStart.y)
                End Select
                oStyle = m_oArrow1.Style
                oStyle.LinearColor = m_SelectedElementColor
                oStyle.Width = 0.0005
                ToolBase.ReleaseCOM(oStyle)
            End If
        Else
            ' Same side choices as the creation branch, applied to the existing elements through
            ' SetStartPoint and SetEndPoint.
            If Weld2D.DoPartial Or Weld2D.gObjectType = Weld2D.DrawMode.MODE_ARC Then
                Select Case nSide
                    Case 1
                        'Start oben
                        m_oArrow1.SetStartPoint(pHighlight1ScreenStart.x, pHighlight1ScreenStart.y)
                        m_oArrow2.SetStartPoint(pHighlight2ScreenStart.x, pHighlight2ScreenStart.y)
                        m_oArrow1.SetEndPoint(pArrow1ScreenEnd.x, pArrow1ScreenEnd.y)
                        m_oArrow2.SetEndPoint(pArrow2ScreenEnd.x, pArrow2ScreenEnd.y)
                        pHighlight1ScreenEnd.Copy(pArrow1ScreenEnd)
                        pHighlight2ScreenEnd.Copy(pArrow2ScreenEnd)
                        dArcRadius = m_dScaledRadius - dPointOffsetToSelectedSide

                    Case 2
                        'Start unten
                        m_oArrow1.SetStartPoint(pHighlight1ScreenStart.x, pHighlight1ScreenStart.y)
                        m_oArrow2.SetStartPoint(pHighlight2ScreenStart.x, pHighlight2ScreenStart.y)
                        m_oArrow1.SetEndPoint(pArrow1ScreenStart.x, pArrow1ScreenStart.y)
                        m_oArrow2.SetEndPoint(pArrow2ScreenStart.x, pArrow2ScreenStart.y)
                        pHighlight1ScreenEnd.Copy(pArrow1ScreenStart)
                        pHighlight2ScreenEnd.Copy(pArrow2ScreenStart)
                        dArcRadius = m_dScaledRadius + dPointOffsetToSelectedSide ' zurückgesetzt
                    Case 3
                        'Start mitte
                        m_oArrow1.SetStartPoint(pArrow1ScreenStart.x, pArrow1ScreenStart.y)
                        m_oArrow2.SetStartPoint(pArrow2ScreenStart.x, pArrow2ScreenStart.y)
                        m_oArrow1.SetEndPoint(pArrow1ScreenEnd.x, pArrow1ScreenEnd.y)
                        m_oArrow2.SetEndPoint(pArrow2ScreenEnd.x, pArrow2ScreenEnd.y)
                        If Weld2D.gObjectType = Weld2D.DrawMode.MODE_LINE Then
                            pHighlight1ScreenEnd.Copy(pArrow1ScreenEnd)
                            pHighlight2ScreenEnd.Copy(pArrow2ScreenStart)
                        Else
                            dArcRadius = m_dScaledRadius
                            pHighlight1ScreenEnd.Copy(pHighlight1ScreenStart)
                            pHighlight2ScreenEnd.Copy(pHighlight2ScreenStart)
                        End If

                End Select
            Else
                Select Case nSide
                    Case 1
                        'Start oben
                        m_oArrow1.SetStartPoint(pHighlight1ScreenStart.x, pHighlight1ScreenStart.y)
                        m_oArrow1.SetEndPoint(pArrow1ScreenEnd.x, pArrow1ScreenEnd.y)
                    Case 2
                        'Start unten
                        m_oArrow1.SetStartPoint(pHighlight1ScreenStart.x, pHighlight1ScreenStart.y)
                        m_oArrow1.SetEndPoint(pArrow1ScreenStart.x, pArrow1ScreenStart.y)
                    Case 3
                        'Start mitte
                        m_oArrow1.SetStartPoint(pArrow1ScreenEnd.x, pArrow1ScreenEnd.y)
                        m_oArrow1.SetEndPoint(pArrow1ScreenStart.x, pArrow1ScreenStart.y)
                End Select
            End If
        End If


        ' Highlight-Bogen
        If (Weld2D.DoPartial) Or (Weld2D.gObjectType = Weld2D.DrawMode.MODE_ARC) Then
            ' The edge highlight is created only once. Later calls update its end points for a
            ' line, or only its radius for an arc or circle.
            If m_oHighlight2 Is Nothing Then
                Select Case Weld2D.gObjectType
                    Case Weld2D.DrawMode.MODE_LINE
                        m_oHighlight2 = oLines2d.AddBy2Points(pHighlight1ScreenEnd.x, pHighlight1ScreenEnd.y, pHighlight2ScreenEnd.x, pHighlight2ScreenEnd.y)
                    Case Weld2D.DrawMode.MODE_ARC, Weld2D.DrawMode.MODE_CIRCLE
                        oArcs2d = oSheet.Arcs2d
                        Dim dHighlight1Angle As Double
                        Dim dHighlight2Angle As Double = 0
                        Dim dSweepAngle As Double
                        dHighlight1Angle = 0
                        ' The highlight angles come from the section clicks, clamped into the arc
                        ' for a partial arc, or from the arc's own range when the whole arc is
                        ' used.
                        If Weld2D.DoPartial Then
                            If Weld2D.gObjectType = Weld2D.DrawMode.MODE_ARC Then
                                dHighlight2Angle = ForceInsideArcInterval(m_dSectionStartAngle, m_dArcStartAngle, m_dArcEndAngle)
                                dHighlight1Angle = ForceInsideArcInterval(m_dSectionEndAngle, m_dArcStartAngle, m_dArcEndAngle)
                            Else
                                dHighlight2Angle = m_dSectionStartAngle
                                dHighlight1Angle = m_dSectionEndAngle
                            End If
                        Else
                            dHighlight2Angle = m_dArcStartAngle
                            dHighlight1Angle = m_dArcEndAngle
                        End If
                        ' A sweep below 1e-8 radians would give a degenerate arc, so no highlight
                        ' is created and m_oHighlight2 stays empty.
                        dSweepAngle = dHighlight1Angle - dHighlight2Angle
                        If Weld2D.gObjectType = Weld2D.DrawMode.MODE_CIRCLE Then
                            If Math.Abs(dSweepAngle) < 0.00000001 Then Exit Select
                            m_oHighlight2 = oArcs2d.AddByCenterStartEnd(pScreenCenter.x, pScreenCenter.y, pHighlight2ScreenEnd.x, pHighlight2ScreenEnd.y, pHighlight1ScreenEnd.x, pHighlight1ScreenEnd.y)

                        Else
                            If Math.Abs(dSweepAngle) < 0.00000001 Then Exit Select
                            ' The order of the two end points depends on the sign of the sweep, so
                            ' the highlight arc spans the same part that DrawBead fills.
                            If dSweepAngle > 0 Then
                                m_oHighlight2 = oArcs2d.AddByCenterStartEnd(pScreenCenter.x, pScreenCenter.y, pHighlight1ScreenEnd.x, pHighlight1ScreenEnd.y, pHighlight2ScreenEnd.x, pHighlight2ScreenEnd.y)
                            Else
                                m_oHighlight2 = oArcs2d.AddByCenterStartEnd(pScreenCenter.x, pScreenCenter.y, pHighlight2ScreenEnd.x, pHighlight2ScreenEnd.y, pHighlight1ScreenEnd.x, pHighlight1ScreenEnd.y)
                            End If

                        End If
                End Select

                ' Only styled when an element was actually created. A skipped zero-sweep arc
                ' leaves nothing to style.
                If Not m_oHighlight2 Is Nothing Then
                    oStyle = m_oHighlight2.Style
                    oStyle.LinearColor = m_SelectedElementColor
                    oStyle.Width = 0.0005
                    ToolBase.ReleaseCOM(oStyle)
                End If
            Else
                Select Case Weld2D.gObjectType
                    Case Weld2D.DrawMode.MODE_LINE
                        m_oHighlight2.SetStartPoint(pHighlight1ScreenEnd.x, pHighlight1ScreenEnd.y)
                        m_oHighlight2.SetEndPoint(pHighlight2ScreenEnd.x, pHighlight2ScreenEnd.y)
                    Case Weld2D.DrawMode.MODE_ARC, Weld2D.DrawMode.MODE_CIRCLE
                        ' Only the radius changes. The arc keeps the end angles it was created
                        ' with, so a new section needs the highlight deleted through
                        ' UpdateHighlight first.
                        m_oHighlight2.Radius = dArcRadius

                End Select
            End If
        End If

        pHighlight1ScreenStart = Nothing
        pHighlight2ScreenStart = Nothing
        pArrow1ScreenEnd = Nothing
        pArrow2ScreenEnd = Nothing
        pArrow1ScreenStart = Nothing
        pArrow2ScreenStart = Nothing
        pScreenCenter = Nothing
        pHighlight1ScreenEnd = Nothing
        pHighlight2ScreenEnd = Nothing

        ToolBase.ReleaseCOM(oStyle)
        ToolBase.ReleaseCOM(oLines2d)
        ToolBase.ReleaseCOM(oArcs2d)
        ToolBase.ReleaseCOM(oSheet)
    End Sub

    ''' <summary>
    ''' Classifies a pick and prepares all shared state. It returns True only for a line, circle or
    ''' arc, on the sheet or inside a drawing view, whose bead count is above zero. It also sets
    ''' Weld2D.gObjectType, the start/end or centre/radius fields, default arrow points, and an
    ''' outline highlight in the highlight colour.
    ''' </summary>
    Public Function GetSelectedObject(ByRef oDraftDoc As DraftDocument, ByRef oIn As Object, ByVal FunctionName As String) As Boolean
        Dim oArcs2d As Arcs2d = Nothing
        Dim nObjectType As SolidEdgeFramework_VALRETIA.ObjectType
        Dim oCircles2d As Circles2d = Nothing
        Dim oLines2d As Lines2d = Nothing
        Dim oSheet As Sheet = Nothing
        Dim oStyle As GeometryStyle2d = Nothing
        Dim oObject As Object
        Dim pDirection As cls2DArithmetik.Point2D
        Dim pSwap As New cls2DArithmetik.Point2D

        ' Any earlier pick is dropped first, so a failed call leaves no stale object and the
        ' object type is MODE_NONE.
        ToolBase.ReleaseCOM(m_oSelectedObject)
        ToolBase.ReleaseCOM(m_oSelectedView)
        m_oSelectedObject = Nothing
        m_oSelectedView = Nothing
        GetSelectedObject = False
        Weld2D.gObjectType = Weld2D.DrawMode.MODE_NONE

        ' Errors from the late-bound calls below are skipped, so an unexpected object only leaves
        ' m_oSelectedObject empty and the function returns False.
        On Error Resume Next
        ' The Type property is read through reflection because oIn is late-bound and can be either
        ' a reference or a plain sheet element.
        nObjectType = oIn.GetType.InvokeMember("Type", System.Reflection.BindingFlags.GetProperty, Nothing, oIn, Nothing)
        Select Case nObjectType
            ' A reference wraps an element inside a drawing view. The element itself is kept, and
            ' the view comes from ImmediateParent so that points can be converted between view and
            ' sheet.
            Case SolidEdgeConstants_VALRETIA.ObjectType.igReference
                oObject = oIn.object
                nObjectType = oObject.GetType.InvokeMember("Type", System.Reflection.BindingFlags.GetProperty, Nothing, oObject, Nothing)
                Select Case oIn.object.Type
                    Case SolidEdgeConstants_VALRETIA.ObjectType.igDVLine2d, SolidEdgeConstants_VALRETIA.ObjectType.igDVCircle2d, SolidEdgeConstants_VALRETIA.ObjectType.igDVArc2d, SolidEdgeConstants_VALRETIA.ObjectType.igLine2d, SolidEdgeConstants_VALRETIA.ObjectType.igArc2d, SolidEdgeConstants_VALRETIA.ObjectType.igCircle2d

                        m_oSelectedObject = oIn.Object
                        m_bObjectInView = True
                        m_oSelectedView = oIn.ImmediateParent
                        oSheet = m_oSelectedView.Parent
                End Select
                ToolBase.ReleaseCOM(oObject)
            ' An element picked directly on the sheet already uses sheet coordinates, so no view
            ' is stored.
            Case SolidEdgeConstants_VALRETIA.ObjectType.igLine2d, SolidEdgeConstants_VALRETIA.ObjectType.igArc2d, SolidEdgeConstants_VALRETIA.ObjectType.igCircle2d
                m_oSelectedObject = oIn
                m_bObjectInView = False
                oSheet = oDraftDoc.ActiveSheet
        End Select

        ' No supported type was found, so the function ends with False and MODE_NONE.
        If m_oSelectedObject Is Nothing Then
            Exit Function
        End If

        oSheet = oDraftDoc.ActiveSheet
        nObjectType = m_oSelectedObject.GetType.InvokeMember("Type", System.Reflection.BindingFlags.GetProperty, Nothing, m_oSelectedObject, Nothing)
        Select Case nObjectType
            ' View lines and sheet lines share this branch. Only m_bObjectInView tells their
            ' coordinate systems apart.
            Case SolidEdgeConstants_VALRETIA.ObjectType.igLine2d, SolidEdgeConstants_VALRETIA.ObjectType.igDVLine2d
                Weld2D.gObjectType = Weld2D.DrawMode.MODE_LINE
                m_LineLength = m_oSelectedObject.Length
                ' A zero count, which GetBeadArcCount has already reported to the user, ends the
                ' pick with False before any highlight is drawn.
                m_BeadCount = GetBeadArcCount(Weld2D.gObjectType, m_LineLength, gdBeadSize, FunctionName)
                If m_BeadCount = 0 Then
                    Exit Function
                Else
                    GetSelectedObject = True
                End If

                If m_pStart Is Nothing Then m_pStart = New cls2DArithmetik.Point2D
                If m_pEnd Is Nothing Then m_pEnd = New cls2DArithmetik.Point2D
                m_oSelectedObject.GetStartPoint(m_pStart.x, m_pStart.y)
                m_oSelectedObject.GetEndPoint(m_pEnd.x, m_pEnd.y)

                m_dLineAngle = m_pStart.LineAngle(m_pEnd)
                'aufrechte durch den Mittelpunkt
                m_pArrowStart1 = m_pStart.LinearInterpolatedVector(m_pEnd, 0.5)

                ' The arrow sits at the line midpoint and reaches one bead size to each side along
                ' the unit perpendicular of this line.
                m_lLine = New cls2DArithmetik.Line2D(m_pStart, m_pEnd)

                pDirection = m_lLine.pV.Perpendicular.Normalize
                'in der gleichen richtung nach innen verschieben
                m_pArrowEndRight1 = New cls2DArithmetik.Point2D(m_pArrowStart1.x - pDirection.x * gdBeadSize, m_pArrowStart1.y - pDirection.y * gdBeadSize)
                'nach außen verschieben
                m_pArrowEndLeft1 = New cls2DArithmetik.Point2D(m_pArrowStart1.x + pDirection.x * gdBeadSize, m_pArrowStart1.y + pDirection.y * gdBeadSize)

                Dim pTemp1ScreenStart As New cls2DArithmetik.Point2D
                Dim pTemp1ScreenEnd As New cls2DArithmetik.Point2D
                ' The outline highlight is drawn on the sheet, so line endpoints from a view are
                ' converted first.
                If m_bObjectInView Then
                    m_oSelectedView.ViewToSheet(m_pStart.x, m_pStart.y, pTemp1ScreenStart.x, pTemp1ScreenStart.y)
                    m_oSelectedView.ViewToSheet(m_pEnd.x, m_pEnd.y, pTemp1ScreenEnd.x, pTemp1ScreenEnd.y)
                Else
                    pTemp1ScreenStart.Copy(m_pStart)
                    pTemp1ScreenEnd.Copy(m_pEnd)
                End If
                ' Highlight-Linie erzeugen
                If m_oHighlight1 Is Nothing Then
                    oLines2d = oSheet.Lines2d
                    'Highlight Anfangslinie
                    m_oHighlight1 = oLines2d.AddBy2Points(pTemp1ScreenStart.x, pTemp1ScreenStart.y, pTemp1ScreenEnd.x, pTemp1ScreenEnd.y)
                    oStyle = m_oHighlight1.Style
                    oStyle.LinearColor = m_HighlightedElementColor
                    oStyle.Width = 0.0005

                End If
            ' A circle's bead count uses its circumference and rounds down, so whole beads fit
            ' around it without overlap.
            Case SolidEdgeConstants_VALRETIA.ObjectType.igCircle2d, SolidEdgeConstants_VALRETIA.ObjectType.igDVCircle2d
                Weld2D.gObjectType = Weld2D.DrawMode.MODE_CIRCLE
                m_LineLength = m_oSelectedObject.Circumference
                m_BeadCount = GetBeadArcCount(Weld2D.gObjectType, m_LineLength, gdBeadSize, FunctionName)
                If m_BeadCount = 0 Then
                    Exit Function
                Else
                    GetSelectedObject = True
                End If


                If m_pCenter Is Nothing Then m_pCenter = New cls2DArithmetik.Point2D
                m_oSelectedObject.GetCenterPoint(m_pCenter.x, m_pCenter.y)
                m_dCircleRadius = m_oSelectedObject.Radius

                ' Default arrow position at 45 degrees: both offsets are r times 0.7071, so radius
                ' 0.05 gives a point 0.035355 right of and above the centre.
                m_pArrowStart1 = New cls2DArithmetik.Point2D(m_pCenter.x + (Math.Sin(Math.PI / 4) * m_dCircleRadius), m_pCenter.y + (Math.Cos(Math.PI / 4) * m_dCircleRadius))

                m_lLine = New cls2DArithmetik.Line2D(m_pCenter, m_pArrowStart1)
                'Halbierende
                pDirection = New cls2DArithmetik.Point2D(m_lLine.pV)
                ' The arrow runs along the radius direction held in m_lLine.pV, one bead size
                ' outward and one inward.
                m_pArrowEndRight1 = New cls2DArithmetik.Point2D(m_pArrowStart1.x + pDirection.x * gdBeadSize, m_pArrowStart1.y + pDirection.y * gdBeadSize)
                m_pArrowEndLeft1 = New cls2DArithmetik.Point2D(m_pArrowStart1.x - pDirection.x * gdBeadSize, m_pArrowStart1.y - pDirection.y * gdBeadSize)

                Dim pTempScreenCenter As New cls2DArithmetik.Point2D
                ' The outline circle goes on the sheet, so the centre is converted and the radius
                ' is multiplied by the view's ScaleFactor.
                If m_bObjectInView Then
                    m_oSelectedView.ViewToSheet(m_pCenter.x, m_pCenter.y, pTempScreenCenter.x, pTempScreenCenter.y)
                    m_dScaledRadius = m_dCircleRadius * m_oSelectedView.ScaleFactor
                Else
                    pTempScreenCenter.Copy(m_pCenter)
                    m_dScaledRadius = m_dCircleRadius
                End If
                If m_oHighlight1 Is Nothing Then
                    oCircles2d = oSheet.Circles2d
                    m_oHighlight1 = oCircles2d.AddByCenterRadius(pTempScreenCenter.x, pTempScreenCenter.y, m_dScaledRadius)
                    oStyle = m_oHighlight1.Style
                    oStyle.LinearColor = m_HighlightedElementColor
                    oStyle.Width = 0.0005
                End If
            ' An arc's length is sweep angle times radius, e.g. a sweep of 1.5708 at radius 0.05
            ' gives 0.07854.
            Case SolidEdgeConstants_VALRETIA.ObjectType.igArc2d, SolidEdgeConstants_VALRETIA.ObjectType.igDVArc2d
                Weld2D.gObjectType = Weld2D.DrawMode.MODE_ARC
                m_dCircleRadius = m_oSelectedObject.Radius
                m_LineLength = m_oSelectedObject.SweepAngle * m_dCircleRadius

                m_BeadCount = GetBeadArcCount(Weld2D.gObjectType, m_LineLength, gdBeadSize, FunctionName)
                If m_BeadCount = 0 Then
                    Exit Function
                Else
                    GetSelectedObject = True
                End If

                If m_pCenter Is Nothing Then m_pCenter = New cls2DArithmetik.Point2D
                If m_pStart Is Nothing Then m_pStart = New cls2DArithmetik.Point2D
                If m_pEnd Is Nothing Then m_pEnd = New cls2DArithmetik.Point2D
                m_oSelectedObject.GetCenterPoint(m_pCenter.x, m_pCenter.y)
                m_oSelectedObject.GetStartPoint(m_pStart.x, m_pStart.y)
                m_oSelectedObject.GetEndPoint(m_pEnd.x, m_pEnd.y)

                m_dArcStartAngle = m_oSelectedObject.StartAngle

                ' When Orientation is 0, start and end points are swapped and the start angle is
                ' moved back by the sweep, so start always comes first in the increasing-angle
                ' direction.
                If m_oSelectedObject.Orientation = 0 Then
                    pSwap.Copy(m_pStart)
                    m_pStart.Copy(m_pEnd)
                    m_pEnd.Copy(pSwap)

                    m_dArcEndAngle = m_dArcStartAngle
                    m_dArcStartAngle = m_dArcEndAngle - m_oSelectedObject.SweepAngle
                Else
                    m_dArcEndAngle = m_dArcStartAngle + m_oSelectedObject.SweepAngle
                    ' Keeps the end angle at or below 2 pi. Start 5.5 with sweep 1.5 gives end
                    ' 7.0, so both are lowered to -0.7832 and 0.7168.
                    If m_dArcEndAngle > 2 * Math.PI Then
                        m_dArcStartAngle = m_dArcStartAngle - 2 * Math.PI
                        m_dArcEndAngle = m_dArcEndAngle - 2 * Math.PI
                    End If
                End If

                ' Seeding the section angles with the arc's own range lets ShowDirection and
                ' DrawBead treat a whole arc like a section.
                m_dSectionStartAngle = m_dArcStartAngle
                m_dSectionEndAngle = m_dArcEndAngle
                ' Unlike lines and circles, an arc gets both arrows at once, one at each end, each
                ' along its own radius.
                m_pArrowStart1 = New cls2DArithmetik.Point2D(m_pStart)
                m_pArrowStart2 = New cls2DArithmetik.Point2D(m_pEnd)

                m_lLine = New cls2DArithmetik.Line2D(m_pCenter, m_pArrowStart1)
                'Halbierende
                pDirection = New cls2DArithmetik.Point2D(m_lLine.pV)
                m_pArrowEndRight1 = New cls2DArithmetik.Point2D(m_pArrowStart1.x + pDirection.x * gdBeadSize, m_pArrowStart1.y + pDirection.y * gdBeadSize)
                m_pArrowEndLeft1 = New cls2DArithmetik.Point2D(m_pArrowStart1.x - pDirection.x * gdBeadSize, m_pArrowStart1.y - pDirection.y * gdBeadSize)

                ' m_lLine is reused for the end radius. Afterwards it holds the centre-to-end
                ' direction, not the start one.
                m_lLine.ThroughTwoPoints(m_pCenter, m_pArrowStart2)
                'Halbierende
                pDirection.Copy(m_lLine.pV)
                m_pArrowEndRight2 = New cls2DArithmetik.Point2D(m_pArrowStart2.x + pDirection.x * gdBeadSize, m_pArrowStart2.y + pDirection.y * gdBeadSize)
                m_pArrowEndLeft2 = New cls2DArithmetik.Point2D(m_pArrowStart2.x - pDirection.x * gdBeadSize, m_pArrowStart2.y - pDirection.y * gdBeadSize)

                Dim pTempScreenCenter As New cls2DArithmetik.Point2D
                Dim pTempStart As New cls2DArithmetik.Point2D
                Dim pTempEnd As New cls2DArithmetik.Point2D
                ' The outline arc is drawn from the ordered start to end points around the
                ' converted centre.
                If m_bObjectInView Then
                    m_oSelectedView.ViewToSheet(m_pCenter.x, m_pCenter.y, pTempScreenCenter.x, pTempScreenCenter.y)
                    m_oSelectedView.ViewToSheet(m_pStart.x, m_pStart.y, pTempStart.x, pTempStart.y)
                    m_oSelectedView.ViewToSheet(m_pEnd.x, m_pEnd.y, pTempEnd.x, pTempEnd.y)
                    m_dScaledRadius = m_dCircleRadius * m_oSelectedView.ScaleFactor
                Else
                    pTempScreenCenter.Copy(m_pCenter)
                    pTempStart.Copy(m_pStart)
                    pTempEnd.Copy(m_pEnd)
                    m_dScaledRadius = m_dCircleRadius
                End If
                If m_oHighlight1 Is Nothing Then
                    oArcs2d = oSheet.Arcs2d
                    m_oHighlight1 = oArcs2d.AddByCenterStartEnd(pTempScreenCenter.x, pTempScreenCenter.y, pTempStart.x, pTempStart.y, pTempEnd.x, pTempEnd.y)
                    oStyle = m_oHighlight1.Style
                    oStyle.LinearColor = m_HighlightedElementColor
                    oStyle.Width = 0.0005
                End If
        End Select
        ' Applies the highlight colour and width to the outline once more, after all branches.
        UpdateHighlight(oSheet.Application, m_oHighlight1)

        pSwap = Nothing
        pDirection = Nothing
        ToolBase.ReleaseCOM(oStyle)
        ToolBase.ReleaseCOM(oLines2d)
        ToolBase.ReleaseCOM(oArcs2d)
        ToolBase.ReleaseCOM(oCircles2d)
        ToolBase.ReleaseCOM(oSheet)

    End Function

    ''' <summary>
    ''' Returns how many beads fit the length. Lines and arcs round to nearest, e.g. 0.1 / 0.0070711
    ''' = 14.14 gives 14. Circles round down. A bead size of zero returns 1. A result of zero, or
    ''' above 998 (which is turned into zero), is reported in a message box, and callers then skip
    ''' drawing.
    ''' </summary>
    Private Function GetBeadArcCount(ByRef nObjectType As Short, ByRef LengthIn As Double, ByRef BeadSizeMeter As Double, ByVal FunctionName As String) As Short
        Dim RC As Integer
        GetBeadArcCount = 0
        If BeadSizeMeter = 0 Then
            GetBeadArcCount = 1
        Else
            Select Case nObjectType
                Case Weld2D.DrawMode.MODE_LINE, Weld2D.DrawMode.MODE_ARC
                    ' Adding 0.5 before Int rounds to nearest, so 14.6 beads becomes 15.
                    GetBeadArcCount = Int((LengthIn / BeadSizeMeter) + 0.5)
                Case Weld2D.DrawMode.MODE_CIRCLE
                    GetBeadArcCount = Int(LengthIn / BeadSizeMeter)
            End Select
            ' Checked after rounding, so any length shorter than half a bead on a line or arc
            ' gives zero and the "too small" message.
            Select Case GetBeadArcCount
                Case 0
                    MsgBox(Weld2D.gCmdNLS.GetNLString("Cmd1.MsgBeadLengthTooSmall", RC), MsgBoxStyle.Information, FunctionName)
                Case Is > 998
                    GetBeadArcCount = 0
                    MsgBox(Weld2D.gCmdNLS.GetNLString("Cmd1.MsgBeadLengthTooLarge", RC), MsgBoxStyle.Information, FunctionName)
            End Select
        End If
    End Function


    ''' <summary>
    ''' Makes the visible or hidden bead line style active, creating it on first use. A new visible
    ''' style copies the visible base style and gets half its width. A new hidden style copies the
    ''' hidden base. Relies on InitSEEnvironment for the base names.
    ''' </summary>
    Public Sub InitLineStyle(ByRef oDoc As DraftDocument, ByVal DrawHidden As Boolean)
        Dim oStyles As SolidEdgeFramework_VALRETIA.LinearStyles = Nothing
        Dim oStyle As SolidEdgeFramework_VALRETIA.LinearStyle = Nothing
        Dim dBaseWidth As Object

        ' Item throws when the style does not exist yet, and only that path creates it.
        Try
            oStyles = oDoc.LinearStyles
            If DrawHidden Then
                oStyle = oStyles.Item(BEAD_HIDDEN_LINE_STYLE)
                Exit Try
            Else
                oStyle = oStyles.Item(BEAD_LINE_STYLE)
                Exit Try
            End If
        Catch exLinearStyle As Exception
            ' Errors while creating a style are swallowed here. The Finally block below still
            ' tries to make the named style active.
            Try
                If DrawHidden Then
                    oStyles.Add(BEAD_HIDDEN_LINE_STYLE, m_LineStyleVerdeckt)
                    Exit Try
                Else
                    ' The width is copied from the base, then halved on the new style, so beads
                    ' look thinner than normal visible lines.
                    oStyles.Add(BEAD_LINE_STYLE, m_LineStyleSichtbar)
                    oStyle = oStyles.Item(m_LineStyleSichtbar)
                    dBaseWidth = oStyle.Width
                    ToolBase.ReleaseCOM(oStyle)
                    oStyle = oStyles.Item(BEAD_LINE_STYLE)
                    oStyle.Width = dBaseWidth / 2
                End If
            Catch ex As Exception

            End Try
        Finally
            ' Runs on both the lookup and creation paths, so the requested bead style ends up
            ' active whenever it exists.
            If DrawHidden Then
                oStyles.Active = BEAD_HIDDEN_LINE_STYLE
            Else
                oStyles.Active = BEAD_LINE_STYLE
            End If
        End Try
        ToolBase.ReleaseCOM(oStyle)
        ToolBase.ReleaseCOM(oStyles)
    End Sub


    ''' <summary>
    ''' Draws the beads as arcs, all collected into one group named after the bead size. Each arc
    ''' spans a chord of one bead size between two points, with its centre set off from the chord's
    ''' midpoint. Lines, arcs or partial circles, and full circles each have their own placement.
    ''' Afterwards, the stored points are cleared, so GetSelectedObject must run again before the
    ''' next bead.
    ''' </summary>
    Public Sub DrawBead(ByRef oDraftDoc As DraftDocument, ByVal FunctionName As String)
        Dim nBeadCounter As Short
        Dim dBeadArcRadius, dArcCenterOffset As Double
        Dim dStartAngle, dEndAngle As Double
        Dim dHighAngle, dLowAngle As Double
        Dim dArcSweepAngle As Double
        Dim dBeadStepAngle As Double
        Dim dStartFraction As Double
        Dim dMarginAngle As Double
        Dim dOutRadius As Double
        Dim dInRadius As Double
        Dim dStepX As Double
        Dim dStepY As Double
        Dim lPerpendicularLine As New cls2DArithmetik.Line2D
        Dim lGeneralLine As New cls2DArithmetik.Line2D
        Dim pTemp As cls2DArithmetik.Point2D
        Dim pTempEnd As New cls2DArithmetik.Point2D
        Dim pTempInEnd As New cls2DArithmetik.Point2D
        Dim oSheet As Sheet = Nothing
        Dim oArc2d() As Arc2d
        Dim oArcs2d As Arcs2d = Nothing
        Dim oGroups As Groups = Nothing
        Dim oGroup() As Group

        ' One-element arrays, because AddToGroup takes a count and an array of elements.
        ReDim oArc2d(1)
        ReDim oGroup(1)

        ' When the pick lies in a view, beads are added to the sheet obtained from that view,
        ' otherwise to the active sheet.
        If m_bObjectInView Then
            oSheet = m_oSelectedView.Sheet
        Else
            oSheet = oDraftDoc.ActiveSheet
        End If
        ' Beads are drawn in the hidden or visible bead style depending on Weld2D.DoHidden.
        InitLineStyle(oDraftDoc, Weld2D.DoHidden)
        ' Bead arc radius is 0.6 times the bead size. The centre offset is sqrt(0.36 - 0.25) times
        ' the bead size, about 0.33166 times it. This way a chord of one bead size at that offset
        ' from the centre lies on the arc. For bead 0.0070711, that is radius 0.0042426 and offset
        ' 0.0023452.
        dBeadArcRadius = gdBeadSize * 1.2 / 2 'Halbkreis 120% der Schweißnahtdicke
        dArcCenterOffset = Math.Sqrt(dBeadArcRadius * dBeadArcRadius - gdBeadSize * gdBeadSize * 0.25) 'Höhe bei Schweißgriff

        oArcs2d = oSheet.Arcs2d
        oGroups = oSheet.Groups
        ' For a line, beads step along the line from a start point chosen to centre the whole row
        ' between m_pStart and m_pEnd.
        If Weld2D.gObjectType = Weld2D.DrawMode.MODE_LINE Then
            Dim pDrawEnd As cls2DArithmetik.Point2D
            Dim pDrawStart As cls2DArithmetik.Point2D
            Dim pSwap As cls2DArithmetik.Point2D
            pDrawStart = New cls2DArithmetik.Point2D(m_pStart)
            pDrawEnd = New cls2DArithmetik.Point2D(m_pEnd)
            ' A partial section has its own length, so the count from GetSelectedObject is
            ' replaced, and a count of zero draws nothing.
            If Weld2D.DoPartial Then
                m_LineLength = pDrawStart.DistanceBetweenPoints(pDrawEnd)
                m_BeadCount = GetBeadArcCount(Weld2D.gObjectType, m_LineLength, gdBeadSize, FunctionName)
            End If
            If m_BeadCount > 0 Then
                'Punkte vertauschen, wenn oberer Strich gewählt ist
                If m_nBeadSide = 2 Then
                    ' Reversing the direction flips the perpendicular, so side 2 puts the beads on
                    ' the opposite side of the line from side 1.
                    pSwap = pDrawStart
                    pDrawStart = pDrawEnd
                    pDrawEnd = pSwap
                End If
                m_lLine.ThroughTwoPoints(pDrawStart, pDrawEnd)
                ' dStepX and dStepY hold the x and y step between beads: the line direction
                ' scaled to one bead size.
                dStepX = (pDrawEnd.x - pDrawStart.x) * gdBeadSize / m_LineLength 'Winkel
                dStepY = (pDrawEnd.y - pDrawStart.y) * gdBeadSize / m_LineLength
                ' Fraction of the line left before the first bead so that the row is centred.
                ' Length 0.1 with 14 beads of 0.0070711 leaves 0.1 - 0.091924 = 0.008076, so the
                ' first bead sits at 0.04038 of the line.
                dStartFraction = (m_LineLength - gdBeadSize * (m_BeadCount - 1)) / (2 * m_LineLength) 'auf linie bezogen
                pTemp = pDrawStart.LinearInterpolatedVector(pDrawEnd, dStartFraction) 'Startpunkt der Start-linie
                lGeneralLine.SetExplicit(pTemp, m_lLine.pV.Perpendicular.Normalize)
                ' Side 3 centres each bead chord on the line, from half a bead size on one side to
                ' half on the other. Its arc centre moves along the line by the offset.
                If m_nBeadSide = 3 Then 'seitenmitte
                    pTemp.x = lGeneralLine.pU.x - lGeneralLine.pV.x * gdBeadSize / 2
                    pTemp.y = lGeneralLine.pU.y - lGeneralLine.pV.y * gdBeadSize / 2
                    pTempEnd.x = lGeneralLine.pU.x + lGeneralLine.pV.x * gdBeadSize / 2
                    pTempEnd.y = lGeneralLine.pU.y + lGeneralLine.pV.y * gdBeadSize / 2
                    lPerpendicularLine.SetExplicit(lGeneralLine.pU, lGeneralLine.pV.Perpendicular.Normalize)
                    pTempInEnd.x = lPerpendicularLine.pU.x + lPerpendicularLine.pV.x * dArcCenterOffset  'Endpunkt halbkreis
                    pTempInEnd.y = lPerpendicularLine.pU.y + lPerpendicularLine.pV.y * dArcCenterOffset
                Else
                    pTempEnd.x = lGeneralLine.pU.x + lGeneralLine.pV.x * gdBeadSize
                    pTempEnd.y = lGeneralLine.pU.y + lGeneralLine.pV.y * gdBeadSize
                    ' The arc centre sits halfway along the chord, moved along the line by
                    ' dArcCenterOffset.
                    lPerpendicularLine.SetExplicit(lGeneralLine.pU + (lGeneralLine.pV * (gdBeadSize / 2)), lGeneralLine.pV.Perpendicular.Normalize)
                    pTempInEnd.x = lPerpendicularLine.pU.x + lPerpendicularLine.pV.x * dArcCenterOffset  'Endpunkt halbkreis
                    pTempInEnd.y = lPerpendicularLine.pU.y + lPerpendicularLine.pV.y * dArcCenterOffset
                End If

                ' All beads go into one new group so that they can be selected and renamed
                ' together.
                oGroup(0) = oGroups.Add
                For nBeadCounter = 0 To m_BeadCount - 1
                    ' Each bead is the first bead's centre, start and end shifted by the counter
                    ' times one bead step along the line.
                    oArc2d(0) = oArcs2d.AddByCenterStartEnd(pTempInEnd.x + nBeadCounter * dStepX, pTempInEnd.y + nBeadCounter * dStepY, pTemp.x + nBeadCounter * dStepX, pTemp.y + nBeadCounter * dStepY, pTempEnd.x + nBeadCounter * dStepX, pTempEnd.y + nBeadCounter * dStepY)
                    oGroup(0).AddToGroup(1, oArc2d)
                    ToolBase.ReleaseCOM(oArc2d(0))
                Next nBeadCounter
                ' Group name is the word used for welds plus the bead size formatted through
                ' goUom, so goUom must still be valid here.
                oGroup(0).UserDefinedName = "Schweißung " & goUom.FormatUnit(UnitDistance, Weld2D.BeadSize / 1000)
            End If
        ElseIf Weld2D.gObjectType = Weld2D.DrawMode.MODE_ARC Or (Weld2D.gObjectType = Weld2D.DrawMode.MODE_CIRCLE And Weld2D.DoPartial) Then

            dStartAngle = 0
            dEndAngle = 0
            ' For a partial circle, the beads run counterclockwise from the end click to the start
            ' click. Start 2.0 and end 1.0 give a sweep of 1.0. Start 1.0 and end 2.0 give low =
            ' 2.0 - 2 pi = -4.2832 and a sweep of 5.2832.
            If Weld2D.gObjectType = Weld2D.DrawMode.MODE_CIRCLE Then
                dStartAngle = m_dSectionStartAngle
                dEndAngle = m_dSectionEndAngle
                dArcSweepAngle = dEndAngle - dStartAngle
                If Math.Abs(dArcSweepAngle) < 0.000001 Then
                    'Abbrechen
                Else
                    If dArcSweepAngle < 0 Then
                        dHighAngle = dStartAngle
                        dLowAngle = dEndAngle
                        dArcSweepAngle = -dArcSweepAngle
                    Else
                        dHighAngle = dStartAngle
                        dLowAngle = dEndAngle - 2 * Math.PI 'Sweep ermitteln
                        dArcSweepAngle = dHighAngle - dLowAngle
                    End If
                End If
            Else
                ' For a partial arc, the section angles are clamped into the arc and ordered to
                ' match the arc's own direction before the sweep is taken.
                If Weld2D.DoPartial Then
                    dStartAngle = ForceInsideArcInterval(m_dSectionStartAngle, m_dArcStartAngle, m_dArcEndAngle)
                    dEndAngle = ForceInsideArcInterval(m_dSectionEndAngle, m_dArcStartAngle, m_dArcEndAngle)

                    If m_dArcStartAngle < m_dArcEndAngle Then
                        If dStartAngle > dEndAngle Then dSwap(dStartAngle, dEndAngle)
                    Else
                        If dStartAngle < dEndAngle Then dSwap(dStartAngle, dEndAngle)
                    End If
                Else
                    dStartAngle = m_dArcStartAngle
                    dEndAngle = m_dArcEndAngle
                End If
                dArcSweepAngle = dEndAngle - dStartAngle
                If Math.Abs(dArcSweepAngle) < 0.000001 Then
                    'Abbrechen
                Else
                    ' A negative sweep wraps the low angle down by 2 pi, so the sweep is measured
                    ' from low up to the end angle.
                    If dArcSweepAngle > 0 Then
                        dHighAngle = dEndAngle
                        dLowAngle = dStartAngle
                    Else
                        dHighAngle = dEndAngle
                        dLowAngle = dStartAngle - 2 * Math.PI 'Sweep ermitteln
                        dArcSweepAngle = dEndAngle - dLowAngle
                    End If
                End If
            End If
            ' A sweep below 1e-6 leaves the high and low angles at zero, and the tiny length then
            ' gives a bead count of zero, so nothing is drawn.
            m_LineLength = m_dCircleRadius * dArcSweepAngle
            ' Partial sections always round like arcs. The floor rule for circles applies only
            ' when the object type itself is passed.
            If Weld2D.DoPartial Then
                m_BeadCount = GetBeadArcCount(Weld2D.DrawMode.MODE_ARC, m_LineLength, gdBeadSize, FunctionName)
            Else
                m_BeadCount = GetBeadArcCount(Weld2D.gObjectType, m_LineLength, gdBeadSize, FunctionName)
            End If

            If m_BeadCount > 0 Then
                'Winkelgröße errechenen
                dBeadStepAngle = dArcSweepAngle * gdBeadSize / m_LineLength
                ' dMarginAngle is half the sweep not used by the bead steps.
                ' Example: sweep pi/2 with 4 beads gives (1.5708 - 3 * 0.35355) / 2 = 0.25507 rad.
                dMarginAngle = (dArcSweepAngle - dBeadStepAngle * (m_BeadCount - 1)) / 2 'auf Kurve bezogen
                Select Case m_nBeadSide
                    ' Side 1 starts at the low angle and steps up with the arc centre set inward.
                    ' Side 2 starts at the high angle and steps down. Both sides move the margin
                    ' and step sign together, so the beads cover the same span.
                    Case 1
                        'Start oben
                        dHighAngle = dLowAngle
                        dOutRadius = m_dCircleRadius - gdBeadSize / 2
                        dInRadius = m_dCircleRadius - gdBeadSize
                        dArcCenterOffset = -dArcCenterOffset 'nach innen

                    Case 2
                        'Start unten
                        dOutRadius = m_dCircleRadius + gdBeadSize / 2
                        dInRadius = m_dCircleRadius + gdBeadSize
                        dBeadStepAngle = -dBeadStepAngle
                        dMarginAngle = -dMarginAngle
                    Case 3
                        'center
                        dOutRadius = m_dCircleRadius
                        dInRadius = m_dCircleRadius + gdBeadSize / 2
                        ' The shared radius is lowered by half a bead size, so each chord runs
                        ' from r - s/2 to r + s/2 across the original circle. This changed value
                        ' stays in m_dCircleRadius after the call.
                        m_dCircleRadius = m_dCircleRadius - gdBeadSize / 2 '_ zurückstezen
                        dBeadStepAngle = -dBeadStepAngle
                        dMarginAngle = -dMarginAngle

                End Select

                ' Bead points in a local frame at angle zero. The start lies on the radius, the
                ' end at the inner or outer radius, and the centre at the chord midpoint set off
                ' tangentially by dArcCenterOffset.
                pTemp = New cls2DArithmetik.Point2D
                pTemp.x = m_dCircleRadius
                pTemp.y = 0
                pTempEnd.x = dInRadius
                pTempEnd.y = 0
                pTempInEnd.x = dOutRadius
                pTempInEnd.y = dArcCenterOffset 'Verfügbare Breite bis Linie

                ' The margin is added once to the starting angle so that the steps are centred in
                ' the sweep.
                dHighAngle = dHighAngle + dMarginAngle
                Dim pTempCurve As New cls2DArithmetik.Point2D
                Dim pTempEndCurve As New cls2DArithmetik.Point2D
                Dim pTempInEndCurve As New cls2DArithmetik.Point2D
                Dim dCreatedArcEndAngle As Double

                oGroup(0) = oGroups.Add
                ' Each bead's local points are turned by its angle with RotatePoint and then
                ' offset by the circle centre before the arc is added.
                For nBeadCounter = 0 To m_BeadCount - 1
                    dCreatedArcEndAngle = dHighAngle + nBeadCounter * dBeadStepAngle
                    pTempCurve.Copy(pTemp.RotatePoint(dCreatedArcEndAngle))
                    pTempEndCurve.Copy(pTempEnd.RotatePoint(dCreatedArcEndAngle))
                    pTempInEndCurve.Copy(pTempInEnd.RotatePoint(dCreatedArcEndAngle))

                    oArc2d(0) = oArcs2d.AddByCenterStartEnd(m_pCenter.x + pTempInEndCurve.x, m_pCenter.y + pTempInEndCurve.y, m_pCenter.x + pTempCurve.x, m_pCenter.y + pTempCurve.y, m_pCenter.x + pTempEndCurve.x, m_pCenter.y + pTempEndCurve.y)
                    oGroup(0).AddToGroup(1, oArc2d)
                    ToolBase.ReleaseCOM(oArc2d(0))
                Next nBeadCounter
                oGroup(0).UserDefinedName = "Schweißung " & goUom.FormatUnit(UnitDistance, Weld2D.BeadSize / 1000)

            End If
        ElseIf Weld2D.gObjectType = Weld2D.DrawMode.MODE_CIRCLE Then
            'Vollständiger Kreis
            dBeadStepAngle = 2 * Math.PI / m_BeadCount
            ' A full circle needs no margin: the beads start at angle zero and are spaced 2 pi
            ' over the count, so 14 beads step 0.4488 rad.
            Select Case m_nBeadSide
                Case 1
                    'Start oben
                    dOutRadius = m_dCircleRadius - gdBeadSize / 2
                    dInRadius = m_dCircleRadius - gdBeadSize
                    dArcCenterOffset = -dArcCenterOffset 'nach innen
                Case 2
                    'Start unten
                    dOutRadius = m_dCircleRadius + gdBeadSize / 2
                    dInRadius = m_dCircleRadius + gdBeadSize
                Case 3
                    'center
                    dOutRadius = m_dCircleRadius
                    dInRadius = m_dCircleRadius + gdBeadSize / 2
                    m_dCircleRadius = m_dCircleRadius - gdBeadSize / 2 '_ zurückstezen
            End Select

            ' Same local frame as for arcs. Side 3 uses the lowered m_dCircleRadius from the case
            ' above.
            pTemp = New cls2DArithmetik.Point2D
            pTemp.x = m_dCircleRadius
            pTemp.y = 0
            pTempEnd.x = dInRadius
            pTempEnd.y = 0
            pTempInEnd.x = dOutRadius
            pTempInEnd.y = dArcCenterOffset 'Verfügbare Breite bis Linie

            Dim pTempCurve As New cls2DArithmetik.Point2D
            Dim pTempEndCurve As New cls2DArithmetik.Point2D
            Dim pTempInEndCurve As New cls2DArithmetik.Point2D
            Dim dCreatedArcEndAngle As Double

            oGroup(0) = oGroups.Add
            ' Angles go from 0 up to 2 pi minus one step, so the last bead does not repeat the
            ' first.
            For nBeadCounter = 0 To m_BeadCount - 1
                dCreatedArcEndAngle = nBeadCounter * dBeadStepAngle
                pTempCurve.Copy(pTemp.RotatePoint(dCreatedArcEndAngle))
                pTempEndCurve.Copy(pTempEnd.RotatePoint(dCreatedArcEndAngle))
                pTempInEndCurve.Copy(pTempInEnd.RotatePoint(dCreatedArcEndAngle))

                oArc2d(0) = oArcs2d.AddByCenterStartEnd(m_pCenter.x + pTempInEndCurve.x, m_pCenter.y + pTempInEndCurve.y, m_pCenter.x + pTempCurve.x, m_pCenter.y + pTempCurve.y, m_pCenter.x + pTempEndCurve.x, m_pCenter.y + pTempEndCurve.y)
                oGroup(0).AddToGroup(1, oArc2d)
                ToolBase.ReleaseCOM(oArc2d(0))
            Next nBeadCounter
            oGroup(0).UserDefinedName = "Schweißung " & goUom.FormatUnit(UnitDistance, Weld2D.BeadSize / 1000)
        End If
        ' After drawing, the visible bead style is left active. The style from before the command
        ' comes back only through RestoreSEEnvironment.
        InitLineStyle(oDraftDoc, False)


        ToolBase.ReleaseCOM(oArcs2d)
        ToolBase.ReleaseCOM(oArc2d(0))
        ToolBase.ReleaseCOM(oGroups)
        ToolBase.ReleaseCOM(oGroup(0))

        ' Clearing these points means DrawBead cannot run twice for one pick without calling
        ' GetSelectedObject again.
        m_pStart = Nothing
        m_pEnd = Nothing
        m_lLine = Nothing
        m_pCenter = Nothing
        m_pSectionEndClick = Nothing
        m_pSectionStartClick = Nothing
        m_pArrowStart1 = Nothing
        m_pArrowEndLeft1 = Nothing
        m_pArrowEndRight1 = Nothing
        m_pArrowStart2 = Nothing
        m_pArrowEndLeft2 = Nothing
        m_pArrowEndRight2 = Nothing

    End Sub


    ''' <summary>
    ''' Clamps an angle into the arc range from low to high. Values below the range return low and
    ''' values above return high. When low is negative, the range is shifted to start at 0 and a
    ''' value more than 2 pi past low is wrapped down once. For example, low -0.5, high 1.0 and
    ''' value 6.0 return -0.2832.
    ''' </summary>
    Private Function ForceInsideArcInterval(ByVal val As Double, ByVal low As Double, ByVal high As Double) As Double
        Dim dStartAngle As Double
        Dim dEndAngle As Double
        Dim ResAngle As Double
        'kreis
        If high - low > 2 * Math.PI Then
            ForceInsideArcInterval = val
        End If
        ' The shifted range runs from 0 to high - low, so the comparison below uses ResAngle while
        ' the returned value stays in the caller's frame.
        If low < 0 Then
            dEndAngle = high - low
            ResAngle = val - low
            If ResAngle > 2 * Math.PI Then
                ResAngle = ResAngle - 2 * Math.PI
                val = val - 2 * Math.PI
            End If
            dStartAngle = 0
        Else
            dStartAngle = low
            dEndAngle = high
            ResAngle = val
        End If
        ' For low 0.5 and high 1.5, a value of 2.0 returns 1.5 and a value of 0.2 returns 0.5.
        If (ResAngle >= dStartAngle) And (ResAngle <= dEndAngle) Then
            ForceInsideArcInterval = val
        ElseIf ResAngle < dStartAngle Then
            ForceInsideArcInterval = low
        ElseIf ResAngle > dEndAngle Then
            ForceInsideArcInterval = high
        End If
    End Function

    ''' <summary>
    ''' Swaps two angles in place. DrawBead uses it to order the clamped section angles.
    ''' </summary>
    Private Sub dSwap(ByRef a As Double, ByRef b As Double)
        Dim x As Double

        x = a
        a = b
        b = x
    End Sub
End Module
