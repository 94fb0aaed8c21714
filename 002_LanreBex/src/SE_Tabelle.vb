''' <summary>
''' Draws a table of fit and tolerance values as bordered text boxes on a dedicated layer of a draft
''' sheet. SetupLayer must run first: it stores the currently active layer and finds or adds the
''' table layer, and these module fields are then used by PasTab_Delete, PasTab_Zeichnen and
''' RestoreOldLayer. ReleaseLayerObjects drops the stored references at the end. PasTab_Zeichnen
''' hides and clears the layer, picks a start corner and growth direction from the ClsTable
''' settings, and draws the header. It then fills m_ToleranceList with hole and shaft entries read
''' from the sheet's dimensions and draws one row per entry. ZeichneKopfzeile and ZeichneDatenZeile
''' place the columns chosen by ClsTable.TabellenForm, and TextNormal and TextHalbe create each
''' cell, with TextHalbe using half-size text.
''' </summary>
Module SE_Tabelle
    ''' <summary>
    ''' Collected tolerance rows for the current drawing run. PasTab_Zeichnen creates it on first
    ''' use and clears it on later calls, so rows never carry over between runs. ReleaseLayerObjects
    ''' sets it to Nothing.
    ''' </summary>
    Private m_ToleranceList As DimTolList
    ''' <summary>
    ''' The layer that was active when SetupLayer ran. RestoreOldLayer reactivates it.
    ''' </summary>
    Private m_UsedLayer As SolidEdgeFramework_VALRETIA.Layer
    ''' <summary>
    ''' The table layer found or added by SetupLayer. Every other layer-related method dereferences
    ''' it, so SetupLayer must have run first.
    ''' </summary>
    Private m_PMTableLayer As SolidEdgeFramework_VALRETIA.Layer

    ''' <summary>
    ''' Layer name for the table. SetupLayer compares it case-insensitively against existing layers
    ''' and returns it to the caller.
    ''' </summary>
    Private Const TABLE_LAYER_NAME As String = "Passmaß"

    ''' <summary>
    ''' initialisiert das Zeichnen eines Passmasstabelle auf einem bestimmten Modul
    ''' </summary>
    ''' <param name="DftSheet">Input: Das zu bearbeitende Zeichnungsblatt</param>
    Public Function SetupLayer(ByRef DftSheet As SolidEdgeDraft_VALRETIA.Sheet) As String

        Dim ll As Integer
        Dim lSearchName As String
        Dim lPMTableLayerindex As Integer
        Dim lPMTableLayername As String = ""
        Dim lLayers As SolidEdgeFramework_VALRETIA.Layers


        ' The sheet's layer collection. It is released at the end of this function, while the
        ' individual layers are kept in module fields.
        lLayers = DftSheet.Layers
        ' The active layer is captured before the table layer may be activated, so RestoreOldLayer
        ' can switch back to it.
        m_UsedLayer = lLayers.ActiveLayer

        ' If the sheet reports no layers, nothing is found or added. The function then returns the
        ' empty string, and m_PMTableLayer keeps whatever it held before, which is Nothing on the
        ' first call.
        If lLayers.Count >= 1 Then

            ' Both sides are lower-cased, so a layer named "PASSMAß" matches as well.
            lSearchName = LCase$(TABLE_LAYER_NAME)
            lPMTableLayerindex = 0

            ' The collection is 1-based, and the first matching layer wins.
            For ll = 1 To lLayers.Count
                If LCase$(lLayers.Item(ll).Name) = lSearchName Then
                    lPMTableLayerindex = ll
                    Exit For
                End If
            Next ll

            ' An index of 0 means that no layer with the table name was found.
            If lPMTableLayerindex > 0 Then
                m_PMTableLayer = lLayers.Item(lPMTableLayerindex)
                ' Activating the existing layer makes it the target for the table's text boxes.
                ' ClearTable later finds those boxes by this layer's name.
                m_PMTableLayer.Activate()
                lPMTableLayername = TABLE_LAYER_NAME
            Else
                ' A new layer is added under the same constant name, so the return value is the
                ' same in both branches.
                m_PMTableLayer = lLayers.Add(TABLE_LAYER_NAME)
                lPMTableLayername = TABLE_LAYER_NAME
            End If

        End If

        ' Layer so einstellen, dass die Layer-Objekte nicht automatisch vom Tool beschreibbar werden
        m_PMTableLayer.Locatable = False

        ' Only the collection wrapper is released. m_UsedLayer and m_PMTableLayer stay referenced
        ' until ReleaseLayerObjects.
        ToolBase.ReleaseCOM(lLayers)

        ' Returns the table layer name, or "" when the sheet had no layers.
        Return lPMTableLayername

    End Function


    ''' <summary>
    ''' stellt den ursprünglichen Layer wieder her
    ''' </summary>
    Public Sub RestoreOldLayer()

        ' PasTab_Delete and PasTab_Zeichnen both hide the table layer when they start. Switching
        ' Show off and on here leaves it visible whatever its state was before.
        m_PMTableLayer.Show = False
        m_PMTableLayer.Show = True
        ' Table objects stay non-locatable after drawing, matching the setting made in SetupLayer.
        m_PMTableLayer.Locatable = False
        ' Switches back to the layer captured in SetupLayer and makes sure it is shown.
        m_UsedLayer.Activate()
        m_UsedLayer.Show = True
    End Sub

    ''' <summary>
    ''' gibt die Ole-Objekte der Layer frei
    ''' </summary>
    Public Sub ReleaseLayerObjects()

        ' Dropping the list makes the next PasTab_Zeichnen create a fresh DimTolList.
        m_ToleranceList = Nothing

        ' Releases both layer references taken in SetupLayer. This is meant as the last call after
        ' drawing or deleting and restoring.
        ToolBase.ReleaseCOM(m_UsedLayer)

        ToolBase.ReleaseCOM(m_PMTableLayer)
    End Sub

    ''' <summary>
    ''' löscht die Orginial-Passmasstabelle (oder die die jeweils als Origianl erkannt wurde)
    ''' </summary>
    ''' <param name="DftDoc">Input: Das zu bearbeitende Zeichnungsdokument</param>
    ''' <param name="DftSheet">Input: Das zu bearbeitende Zeichnungsblatt</param>
    ''' <param name="ProgrBar">Input: Der zu aktualisierende Fortschrittsbalken auf dem Formular</param>
    Public Sub PasTab_Delete(ByRef DftDoc As SolidEdgeDraft_VALRETIA.DraftDocument, ByRef DftSheet As SolidEdgeDraft_VALRETIA.Sheet, ByRef ProgrBar As Windows.Forms.ProgressBar)

        ' The sheet's text box collection, which ClearTable searches for boxes on the table layer.
        Dim lTextBoxes As SolidEdgeFrameworkSupport_VALRETIA.TextBoxes

        lTextBoxes = DftSheet.TextBoxes

        ' The progress bar is only reset here; deleting does not advance it.
        ProgrBar.Value = 0

        ' den Layer erstmal einfach verstecken
        m_PMTableLayer.Show = False

        ' die Tabelle selber löschen
        ClearTable(lTextBoxes, m_PMTableLayer)


        ' The table layer stays hidden after this until RestoreOldLayer shows it again.
        ToolBase.ReleaseCOM(lTextBoxes)

    End Sub

    ''' <summary>
    ''' zeichnet die Passmasstabelle auf den Layer, die Tabelle wird neu berechnet
    ''' </summary>
    ''' <param name="DftDoc">Input: Das zu bearbeitende Zeichnungsdokument</param>
    ''' <param name="DftSheet">Input: Das zu bearbeitende Zeichnungsblatt</param>
    ''' <param name="ProgrBar">Input: Der zu aktualisierende Fortschrittsbalken auf dem Formular</param>
    ''' <param name="DimFilter">Input: Filtereinstellung 'werden Sachmaße berücksichtigt</param>
    ''' <param name="CurNLS">Input: CurNLS-Objekt von SE für eine Abfrage, ob für ein Sachmass noch das alte 'Konvertierung'-Format vorliegt</param>
    Public Sub PasTab_Zeichnen(ByVal DimFilter As SE_Dimensions.DimFilterSelection, ByRef DftDoc As SolidEdgeDraft_VALRETIA.DraftDocument, ByRef DftSheet As SolidEdgeDraft_VALRETIA.Sheet, ByRef ProgrBar As Windows.Forms.ProgressBar, ByVal CurNLS As NLS)

        ' Initialized to Nothing so that the release at the end still gets a defined value when
        ' reading Dimensions fails.
        Dim lDimensions As SolidEdgeFrameworkSupport_VALRETIA.Dimensions = Nothing
        Dim lDimCount As Integer = 0

        ' If Dimensions or Count throws, the count stays 0 and the dimension loop is skipped. The
        ' header row is still drawn.
        Try
            lDimensions = DftSheet.Dimensions
            lDimCount = lDimensions.Count
        Catch ex As Exception
            lDimCount = 0
        End Try

        Dim lTextBoxes As SolidEdgeFrameworkSupport_VALRETIA.TextBoxes
        Dim lSheetSetup As SolidEdgeDraft_VALRETIA.SheetSetup
        Dim lDimCounter As Integer
        Dim lDimension As SolidEdgeFrameworkSupport_VALRETIA.Dimension

        lTextBoxes = DftSheet.TextBoxes
        lSheetSetup = DftSheet.SheetSetup

        ' The list is created once and then reused, so its entries are cleared instead of
        ' reallocated.
        If m_ToleranceList Is Nothing Then
            m_ToleranceList = New DimTolList
        Else
            m_ToleranceList.TolList.Clear()
        End If

        ' The progress bar first counts dimensions and later counts drawn rows.
        ProgrBar.Value = 0

        ' den Layer erstmal einfach verstecken
        m_PMTableLayer.Show = False

        ' die Tabelle selber löschen
        ClearTable(lTextBoxes, m_PMTableLayer)

        '------------------------------------------------------
        ' Startwerte und Zeichenrichtung ermitteln
        '------------------------------------------------------
        Dim lXPositiveDirection As Boolean
        Dim lX As Double
        Dim lY As Double
        Dim lRowHeight As Double

        ' EinfügePunkt picks the corner: 1 bottom-left and 4 bottom-right grow upward with a
        ' positive row height, while 2 top-left and 3 top-right grow downward with a negative one.
        ' Any other value leaves X, Y and the row height at 0 and the direction False, so every
        ' row is drawn at the same height left of the origin.
        Select Case ClsTable.EinfügePunkt
            Case 1
                ' Bottom-left start: T2 is the X offset and T1 the Y offset from the sheet's
                ' lower-left corner.
                lX = ClsTable.T2
                lY = ClsTable.T1
                lXPositiveDirection = True
                lRowHeight = ClsTable.ZeilenHöhe
            Case 2
                lX = ClsTable.T3
                ' Top start: Y is the bottom edge of the header row, so the row height is
                ' subtracted. For example, a sheet height of 0.297, T4 of 0.01 and ZeilenHöhe of
                ' 0.008 put the header at 0.279 and the first data row at 0.271.
                lY = lSheetSetup.SheetHeight - ClsTable.T4 - ClsTable.ZeilenHöhe
                lXPositiveDirection = True
                lRowHeight = -ClsTable.ZeilenHöhe
            Case 3
                ' Right corners make the start X the table's right edge; with lXPositiveDirection False
                ' the column routines subtract the column widths from it.
                lX = lSheetSetup.SheetWidth - ClsTable.T6
                ' Top-right start, with Y derived as in case 2 but using T5.
                lY = lSheetSetup.SheetHeight - ClsTable.T5 - ClsTable.ZeilenHöhe
                lXPositiveDirection = False
                lRowHeight = -ClsTable.ZeilenHöhe
            Case 4
                ' Bottom-right start: X is the right edge, measured T7 in from the sheet width.
                lX = lSheetSetup.SheetWidth - ClsTable.T7
                lY = ClsTable.T8
                lXPositiveDirection = False
                lRowHeight = ClsTable.ZeilenHöhe
        End Select


        ' die Kopfzeile setzen
        ZeichneKopfzeile(lX, lY, lXPositiveDirection, lTextBoxes)
        ' The header takes the first row. Each data row then moves a further lRowHeight away from
        ' the start corner.
        lY += lRowHeight

        ' The first phase advances one step per sheet dimension.
        ProgrBar.Maximum = lDimCount

        ' eine Toleranzliste erstellen
        SE_Dimensions.AskConvertOldDim = True

        Dim lNLSRetVal As Integer
        Dim lAbfrageText As String

        ' The query text is built once from two NLS strings joined by "|" and passed to
        ' GetDimTolStrings2 for every dimension. The return code in lNLSRetVal is not checked.
        lAbfrageText = CurNLS.GetNLString("MessageText.ConvertOldDim", lNLSRetVal) & "|" & CurNLS.GetNLString("Cmd1.CmdText", lNLSRetVal)

        ' Dimensions are addressed 1-based, up to the count read above.
        For lDimCounter = 1 To lDimCount

            ' Reset so that the release in the Catch block never acts on the previous iteration's
            ' dimension.
            lDimension = Nothing
            ProgrBar.Value = lDimCounter

            Try

                ' Accessing a dimension can throw. The Catch below then skips only this dimension
                ' and continues the loop.
                lDimension = lDimensions.Item(lDimCounter)

                '-------------------------------------------------------------------------------
                ' ***** Tol- und Hole-Zeichenfolge einlesen und in die Liste speichern *****
                '-------------------------------------------------------------------------------
                Dim lTmpDisplayValue As String = ""
                ' These locals are reinitialized on every pass, so values from an earlier
                ' dimension do not leak into the hole read.
                Dim lTolClass As String = ""
                Dim lUpperTolerance As String = ""
                Dim lLowerTolerance As String = ""
                Dim lUpperDimensionString As String = ""
                Dim lLowerDimensionString As String = ""

                'Read the Hole toleranceclass.
                If SE_Dimensions.GetDimTolStrings2(lDimension, DimFilter, SE_Dimensions.ToleranceClassReadMode.ReadTolOrHole, lAbfrageText, lTmpDisplayValue, ClsTable.UseSEValueDisplay, lTolClass, lUpperTolerance, lLowerTolerance, lUpperDimensionString, lLowerDimensionString, ClsTable.RundenMass, ClsTable.RundenToleranz, ClsTable.RundenGrenze) Then
                    ' A dimension that yields a hole class gives one entry. If it also yields a
                    ' shaft class below, it gives a second entry with the same DimValue.
                    Dim lTmpTolInfo As New DimTolInfo
                    With lTmpTolInfo
                        .DimValue = lDimension.Value
                        .DimDisplayValue = lTmpDisplayValue
                        .TolClass = lTolClass
                        .UpperTolerance = lUpperTolerance
                        .LowerTolerance = lLowerTolerance
                        .UpperDim = lUpperDimensionString
                        .LowerDim = lLowerDimensionString
                    End With
                    ' Rows are later drawn from TolList.Values, so their order, and any merging of
                    ' entries, follows DimTolList.Add and its collection.
                    m_ToleranceList.Add(lTmpTolInfo)
                End If

                'Read the Shaft toleranceclass.
                If SE_Dimensions.GetDimTolStrings2(lDimension, DimFilter, SE_Dimensions.ToleranceClassReadMode.ReadShaft, lAbfrageText, lTmpDisplayValue, ClsTable.UseSEValueDisplay, lTolClass, lUpperTolerance, lLowerTolerance, lUpperDimensionString, lLowerDimensionString, ClsTable.RundenMass, ClsTable.RundenToleranz, ClsTable.RundenGrenze) Then
                    ' The same dimension is read again in shaft mode, and the result is stored as
                    ' a separate entry.
                    Dim lTmpTolInfo As New DimTolInfo
                    With lTmpTolInfo
                        .DimValue = lDimension.Value
                        .DimDisplayValue = lTmpDisplayValue
                        .TolClass = lTolClass
                        .UpperTolerance = lUpperTolerance
                        .LowerTolerance = lLowerTolerance
                        .UpperDim = lUpperDimensionString
                        .LowerDim = lLowerDimensionString
                    End With
                    m_ToleranceList.Add(lTmpTolInfo)
                End If

                ' The dimension is released right after both reads. The Catch releases it on
                ' failure.
                ToolBase.ReleaseCOM(lDimension)

            Catch ex As Exception
                'eine Bemaßung kann nicht angesprochen werden, also einfach weitermachen

                ToolBase.ReleaseCOM(lDimension)

            End Try
        Next lDimCounter

        '------------------------------------------------------
        ' daten zeichnen
        '------------------------------------------------------
        ProgrBar.Maximum = m_ToleranceList.TolList.Values.Count
        ' Counting restarts for the drawing phase, one step per collected entry.
        ProgrBar.Value = 0
        ' One table row per collected entry, placed after the header in the direction chosen
        ' above.
        For Each lTolLine As DimTolInfo In m_ToleranceList.TolList.Values
            ProgrBar.Value += 1
            With lTolLine
                ' Passung combines the display value and class, for example "20 H7". Toleranz and
                ' Grenz are two-line strings with upper over lower joined by vbLf, while
                ' Hoechstmass and Mindestmass are single values.
                ZeichneDatenZeile(lX, lY, lXPositiveDirection, .DimDisplayValue & " " & .TolClass, .UpperTolerance & vbLf & .LowerTolerance, .UpperDim, .LowerDim, .UpperDim & vbLf & .LowerDim, lTextBoxes)
            End With

            ' Steps to the next row, upward or downward depending on the sign of lRowHeight.
            lY += lRowHeight
        Next

        ' Leaves the progress bar empty once the table is complete.
        ProgrBar.Value = 0

        ' Releases the COM collections fetched at the start. lDimensions may be Nothing if reading
        ' it failed.
        ToolBase.ReleaseCOM(lDimensions)
        ToolBase.ReleaseCOM(lTextBoxes)
        ToolBase.ReleaseCOM(lSheetSetup)

    End Sub

    ''' <summary>
    ''' zeichnet die Kopfzeile in die Tabelle
    ''' </summary>
    ''' <param name="XPos">Input: x-Koordinate des Anfangs der Kopfzeile</param>
    ''' <param name="YPos">Input: y-Koordinate des Anfangs der Kopfzeile</param>
    ''' <param name="XPositiveDirection">Input: soll eine Tabelle erzeugt werden, die in x-positiver Richtung wächst?</param>
    ''' <param name="oTextBoxes">Input: pointer auf die TextBoxes</param>
    Public Sub ZeichneKopfzeile(ByVal XPos As Double _
                                , ByVal YPos As Double _
                                , ByVal XPositiveDirection As Boolean _
                                , ByVal oTextBoxes As SolidEdgeFrameworkSupport_VALRETIA.TextBoxes)

        ' XPos is kept unchanged because every column position is derived from it.
        Dim lX As Double = XPos
        Dim lY As Double = YPos

        ' When growing in positive X, XPos is the table's left edge and columns are added to the
        ' right. Otherwise XPos is the right edge, and each column starts at XPos minus its own
        ' width and the widths of all columns to its right.
        If XPositiveDirection Then
            ' Column sets per form: 0 is Mass and Abmass, 1 is Mass and Grenzmass, 2 is Mass,
            ' Abmass and Grenzmass, 3 is Mass, Abmass, Hoechstmass and Mindestmass, and 4 is Mass,
            ' Hoechstmass and Mindestmass. Any other form draws no header. Headers are always
            ' left-aligned and full-size.
            Select Case ClsTable.TabellenForm
                Case 0
                    TextNormal(oTextBoxes, lX, lY, ClsTable.TextHeader1, ClsTable.BreiteMass, SolidEdgeFrameworkSupport_VALRETIA.TextHorizontalAlignmentConstants.igTextHzAlignLeft)
                    ' The second column starts one Mass width to the right, and later columns add
                    ' the width of the previous column.
                    lX = XPos + ClsTable.BreiteMass
                    TextNormal(oTextBoxes, lX, lY, ClsTable.TextHeader2, ClsTable.BreiteAbmass, SolidEdgeFrameworkSupport_VALRETIA.TextHorizontalAlignmentConstants.igTextHzAlignLeft)
                Case 1
                    TextNormal(oTextBoxes, lX, lY, ClsTable.TextHeader1, ClsTable.BreiteMass, SolidEdgeFrameworkSupport_VALRETIA.TextHorizontalAlignmentConstants.igTextHzAlignLeft)
                    lX = XPos + ClsTable.BreiteMass
                    TextNormal(oTextBoxes, lX, lY, ClsTable.TextHeader5, ClsTable.BreiteGrenzmass, SolidEdgeFrameworkSupport_VALRETIA.TextHorizontalAlignmentConstants.igTextHzAlignLeft)
                Case 2
                    TextNormal(oTextBoxes, lX, lY, ClsTable.TextHeader1, ClsTable.BreiteMass, SolidEdgeFrameworkSupport_VALRETIA.TextHorizontalAlignmentConstants.igTextHzAlignLeft)
                    lX = XPos + ClsTable.BreiteMass
                    TextNormal(oTextBoxes, lX, lY, ClsTable.TextHeader2, ClsTable.BreiteAbmass, SolidEdgeFrameworkSupport_VALRETIA.TextHorizontalAlignmentConstants.igTextHzAlignLeft)
                    lX += ClsTable.BreiteAbmass
                    TextNormal(oTextBoxes, lX, lY, ClsTable.TextHeader5, ClsTable.BreiteGrenzmass, SolidEdgeFrameworkSupport_VALRETIA.TextHorizontalAlignmentConstants.igTextHzAlignLeft)
                Case 3
                    TextNormal(oTextBoxes, lX, lY, ClsTable.TextHeader1, ClsTable.BreiteMass, SolidEdgeFrameworkSupport_VALRETIA.TextHorizontalAlignmentConstants.igTextHzAlignLeft)
                    lX = XPos + ClsTable.BreiteMass
                    TextNormal(oTextBoxes, lX, lY, ClsTable.TextHeader2, ClsTable.BreiteAbmass, SolidEdgeFrameworkSupport_VALRETIA.TextHorizontalAlignmentConstants.igTextHzAlignLeft)
                    lX += ClsTable.BreiteAbmass
                    TextNormal(oTextBoxes, lX, lY, ClsTable.TextHeader3, ClsTable.BreiteHoechstmass, SolidEdgeFrameworkSupport_VALRETIA.TextHorizontalAlignmentConstants.igTextHzAlignLeft)
                    lX += ClsTable.BreiteHoechstmass
                    TextNormal(oTextBoxes, lX, lY, ClsTable.TextHeader4, ClsTable.BreiteMindestmass, SolidEdgeFrameworkSupport_VALRETIA.TextHorizontalAlignmentConstants.igTextHzAlignLeft)
                Case 4
                    TextNormal(oTextBoxes, lX, lY, ClsTable.TextHeader1, ClsTable.BreiteMass, SolidEdgeFrameworkSupport_VALRETIA.TextHorizontalAlignmentConstants.igTextHzAlignLeft)
                    lX = XPos + ClsTable.BreiteMass
                    TextNormal(oTextBoxes, lX, lY, ClsTable.TextHeader3, ClsTable.BreiteHoechstmass, SolidEdgeFrameworkSupport_VALRETIA.TextHorizontalAlignmentConstants.igTextHzAlignLeft)
                    lX += ClsTable.BreiteHoechstmass
                    TextNormal(oTextBoxes, lX, lY, ClsTable.TextHeader4, ClsTable.BreiteMindestmass, SolidEdgeFrameworkSupport_VALRETIA.TextHorizontalAlignmentConstants.igTextHzAlignLeft)
            End Select
        Else
            Select Case ClsTable.TabellenForm
                Case 0
                    ' Example for form 0: with XPos 0.4, BreiteMass 0.03 and BreiteAbmass 0.02,
                    ' the first cell starts at 0.35 and the second at 0.38, so the table ends
                    ' exactly at 0.4.
                    lX = XPos - ClsTable.BreiteMass - ClsTable.BreiteAbmass
                    TextNormal(oTextBoxes, lX, lY, ClsTable.TextHeader1, ClsTable.BreiteMass, SolidEdgeFrameworkSupport_VALRETIA.TextHorizontalAlignmentConstants.igTextHzAlignLeft)
                    lX = XPos - ClsTable.BreiteAbmass
                    TextNormal(oTextBoxes, lX, lY, ClsTable.TextHeader2, ClsTable.BreiteAbmass, SolidEdgeFrameworkSupport_VALRETIA.TextHorizontalAlignmentConstants.igTextHzAlignLeft)
                Case 1
                    lX = XPos - ClsTable.BreiteMass - ClsTable.BreiteGrenzmass
                    TextNormal(oTextBoxes, lX, lY, ClsTable.TextHeader1, ClsTable.BreiteMass, SolidEdgeFrameworkSupport_VALRETIA.TextHorizontalAlignmentConstants.igTextHzAlignLeft)
                    lX = XPos - ClsTable.BreiteGrenzmass
                    TextNormal(oTextBoxes, lX, lY, ClsTable.TextHeader5, ClsTable.BreiteGrenzmass, SolidEdgeFrameworkSupport_VALRETIA.TextHorizontalAlignmentConstants.igTextHzAlignLeft)
                Case 2
                    lX = XPos - ClsTable.BreiteMass - ClsTable.BreiteAbmass - ClsTable.BreiteGrenzmass
                    TextNormal(oTextBoxes, lX, lY, ClsTable.TextHeader1, ClsTable.BreiteMass, SolidEdgeFrameworkSupport_VALRETIA.TextHorizontalAlignmentConstants.igTextHzAlignLeft)
                    lX = XPos - ClsTable.BreiteAbmass - ClsTable.BreiteGrenzmass
                    TextNormal(oTextBoxes, lX, lY, ClsTable.TextHeader2, ClsTable.BreiteAbmass, SolidEdgeFrameworkSupport_VALRETIA.TextHorizontalAlignmentConstants.igTextHzAlignLeft)
                    lX = XPos - ClsTable.BreiteGrenzmass
                    TextNormal(oTextBoxes, lX, lY, ClsTable.TextHeader5, ClsTable.BreiteGrenzmass, SolidEdgeFrameworkSupport_VALRETIA.TextHorizontalAlignmentConstants.igTextHzAlignLeft)
                Case 3
                    ' For form 3, the first column starts the sum of all four column widths left
                    ' of the right edge.
                    lX = XPos - ClsTable.BreiteMass - ClsTable.BreiteAbmass - ClsTable.BreiteHoechstmass - ClsTable.BreiteMindestmass
                    TextNormal(oTextBoxes, lX, lY, ClsTable.TextHeader1, ClsTable.BreiteMass, SolidEdgeFrameworkSupport_VALRETIA.TextHorizontalAlignmentConstants.igTextHzAlignLeft)
                    lX = XPos - ClsTable.BreiteAbmass - ClsTable.BreiteHoechstmass - ClsTable.BreiteMindestmass
                    TextNormal(oTextBoxes, lX, lY, ClsTable.TextHeader2, ClsTable.BreiteAbmass, SolidEdgeFrameworkSupport_VALRETIA.TextHorizontalAlignmentConstants.igTextHzAlignLeft)
                    lX = XPos - ClsTable.BreiteHoechstmass - ClsTable.BreiteMindestmass
                    TextNormal(oTextBoxes, lX, lY, ClsTable.TextHeader3, ClsTable.BreiteHoechstmass, SolidEdgeFrameworkSupport_VALRETIA.TextHorizontalAlignmentConstants.igTextHzAlignLeft)
                    lX = XPos - ClsTable.BreiteMindestmass
                    TextNormal(oTextBoxes, lX, lY, ClsTable.TextHeader4, ClsTable.BreiteMindestmass, SolidEdgeFrameworkSupport_VALRETIA.TextHorizontalAlignmentConstants.igTextHzAlignLeft)
                Case 4
                    lX = XPos - ClsTable.BreiteMass - ClsTable.BreiteHoechstmass - ClsTable.BreiteMindestmass
                    TextNormal(oTextBoxes, lX, lY, ClsTable.TextHeader1, ClsTable.BreiteMass, SolidEdgeFrameworkSupport_VALRETIA.TextHorizontalAlignmentConstants.igTextHzAlignLeft)
                    lX = XPos - ClsTable.BreiteHoechstmass - ClsTable.BreiteMindestmass
                    TextNormal(oTextBoxes, lX, lY, ClsTable.TextHeader3, ClsTable.BreiteHoechstmass, SolidEdgeFrameworkSupport_VALRETIA.TextHorizontalAlignmentConstants.igTextHzAlignLeft)
                    lX = XPos - ClsTable.BreiteMindestmass
                    TextNormal(oTextBoxes, lX, lY, ClsTable.TextHeader4, ClsTable.BreiteMindestmass, SolidEdgeFrameworkSupport_VALRETIA.TextHorizontalAlignmentConstants.igTextHzAlignLeft)
            End Select
        End If

    End Sub

    ''' <summary>
    ''' zeichnet eine Datenzeile in die Tabelle
    ''' </summary>
    ''' <param name="XPos">Input: x-Koordinate des Anfangs der Datenzeile</param>
    ''' <param name="YPos">Input: y-Koordinate des Anfangs der Datenzeile</param>
    ''' <param name="XPositiveDirection">Input: soll eine sich in x-positiver Richtung erweiternde Tabelle erzeugt werden</param>
    ''' <param name="Passung">Input: Text für die Passung</param>
    ''' <param name="Toleranz">Input: Text für die Toleranz</param>
    ''' <param name="Hoechstmass">Input: Text für das obere Maß</param>
    ''' <param name="Mindestmass">Input: Text für das untere Maß</param>
    ''' <param name="Grenz">Input: Text für das Grenzmass</param>
    ''' <param name="oTextBoxes">Input: pointer auf die TextBoxes</param>
    Public Sub ZeichneDatenZeile(ByVal XPos As Double _
                                ,ByVal YPos As Double _
                                ,ByVal XPositiveDirection As Boolean _
                                ,ByVal Passung As String _
                                ,ByVal Toleranz As String _
                                ,ByVal Hoechstmass As String _
                                ,ByVal Mindestmass As String _
                                ,ByVal Grenz As String _
                                ,ByVal oTextBoxes As SolidEdgeFrameworkSupport_VALRETIA.TextBoxes)

        ' Column order and widths must match ZeichneKopfzeile for the same TabellenForm, or data
        ' cells will not line up under their headers.
        Dim lX As Double = XPos
        Dim lY As Double = YPos

        ' The same direction rule as the header applies: in positive direction the columns
        ' accumulate from XPos, and otherwise they are subtracted from it.
        If XPositiveDirection Then
            ' Forms outside 0 to 4 draw nothing, as in the header.
            Select Case ClsTable.TabellenForm
                Case 0
                    TextNormal(oTextBoxes, lX, lY, Passung, ClsTable.BreiteMass, ClsTable.HAlignMass)
                    lX = XPos + ClsTable.BreiteMass
                    ' The two-line tolerance text goes through TextHalbe, which uses half the text
                    ' size, so both lines sit in one row of the same height as single-line cells.
                    TextHalbe(oTextBoxes, lX, lY, Toleranz, ClsTable.BreiteAbmass, ClsTable.HAlignAbmass)
                Case 1
                    TextNormal(oTextBoxes, lX, lY, Passung, ClsTable.BreiteMass, ClsTable.HAlignMass)
                    lX = XPos + ClsTable.BreiteMass
                    ' The limit-dimension column also holds two lines (upper over lower), so it is
                    ' drawn half-size as well.
                    TextHalbe(oTextBoxes, lX, lY, Grenz, ClsTable.BreiteGrenzmass, ClsTable.HAlignGrenzmass)
                Case 2
                    TextNormal(oTextBoxes, lX, lY, Passung, ClsTable.BreiteMass, ClsTable.HAlignMass)
                    lX = XPos + ClsTable.BreiteMass
                    TextHalbe(oTextBoxes, lX, lY, Toleranz, ClsTable.BreiteAbmass, ClsTable.HAlignAbmass)
                    lX += ClsTable.BreiteAbmass
                    TextHalbe(oTextBoxes, lX, lY, Grenz, ClsTable.BreiteGrenzmass, ClsTable.HAlignGrenzmass)
                Case 3
                    TextNormal(oTextBoxes, lX, lY, Passung, ClsTable.BreiteMass, ClsTable.HAlignMass)
                    lX = XPos + ClsTable.BreiteMass
                    TextHalbe(oTextBoxes, lX, lY, Toleranz, ClsTable.BreiteAbmass, ClsTable.HAlignAbmass)
                    lX += ClsTable.BreiteAbmass
                    ' Hoechstmass and Mindestmass are single values and use full-size text, each
                    ' with its own alignment setting.
                    TextNormal(oTextBoxes, lX, lY, Hoechstmass, ClsTable.BreiteHoechstmass, ClsTable.HAlignHoechstmass)
                    lX += ClsTable.BreiteHoechstmass
                    TextNormal(oTextBoxes, lX, lY, Mindestmass, ClsTable.BreiteMindestmass, ClsTable.HAlignMindestmass)
                Case 4
                    TextNormal(oTextBoxes, lX, lY, Passung, ClsTable.BreiteMass, ClsTable.HAlignMass)
                    lX = XPos + ClsTable.BreiteMass
                    TextNormal(oTextBoxes, lX, lY, Hoechstmass, ClsTable.BreiteHoechstmass, ClsTable.HAlignHoechstmass)
                    lX += ClsTable.BreiteHoechstmass
                    TextNormal(oTextBoxes, lX, lY, Mindestmass, ClsTable.BreiteMindestmass, ClsTable.HAlignMindestmass)
            End Select
        Else
            Select Case ClsTable.TabellenForm
                Case 0
                    ' Right-aligned table: the row starts the combined width of its columns left
                    ' of XPos.
                    lX = XPos - ClsTable.BreiteMass - ClsTable.BreiteAbmass
                    TextNormal(oTextBoxes, lX, lY, Passung, ClsTable.BreiteMass, ClsTable.HAlignMass)
                    lX = XPos - ClsTable.BreiteAbmass
                    TextHalbe(oTextBoxes, lX, lY, Toleranz, ClsTable.BreiteAbmass, ClsTable.HAlignAbmass)
                Case 1
                    lX = XPos - ClsTable.BreiteMass - ClsTable.BreiteGrenzmass
                    TextNormal(oTextBoxes, lX, lY, Passung, ClsTable.BreiteMass, ClsTable.HAlignMass)
                    lX = XPos - ClsTable.BreiteGrenzmass
                    TextHalbe(oTextBoxes, lX, lY, Grenz, ClsTable.BreiteGrenzmass, ClsTable.HAlignGrenzmass)
                Case 2
                    lX = XPos - ClsTable.BreiteMass - ClsTable.BreiteAbmass - ClsTable.BreiteGrenzmass
                    TextNormal(oTextBoxes, lX, lY, Passung, ClsTable.BreiteMass, ClsTable.HAlignMass)
                    lX = XPos - ClsTable.BreiteAbmass - ClsTable.BreiteGrenzmass
                    TextHalbe(oTextBoxes, lX, lY, Toleranz, ClsTable.BreiteAbmass, ClsTable.HAlignAbmass)
                    lX = XPos - ClsTable.BreiteGrenzmass
                    TextHalbe(oTextBoxes, lX, lY, Grenz, ClsTable.BreiteGrenzmass, ClsTable.HAlignGrenzmass)
                Case 3
                    ' Form 3 spans four columns, so the Mass cell starts BreiteMass + BreiteAbmass
                    ' + BreiteHoechstmass + BreiteMindestmass left of the right edge.
                    lX = XPos - ClsTable.BreiteMass - ClsTable.BreiteAbmass - ClsTable.BreiteHoechstmass - ClsTable.BreiteMindestmass
                    TextNormal(oTextBoxes, lX, lY, Passung, ClsTable.BreiteMass, ClsTable.HAlignMass)
                    lX = XPos - ClsTable.BreiteAbmass - ClsTable.BreiteHoechstmass - ClsTable.BreiteMindestmass
                    TextHalbe(oTextBoxes, lX, lY, Toleranz, ClsTable.BreiteAbmass, ClsTable.HAlignAbmass)
                    lX = XPos - ClsTable.BreiteHoechstmass - ClsTable.BreiteMindestmass
                    TextNormal(oTextBoxes, lX, lY, Hoechstmass, ClsTable.BreiteHoechstmass, ClsTable.HAlignHoechstmass)
                    lX = XPos - ClsTable.BreiteMindestmass
                    TextNormal(oTextBoxes, lX, lY, Mindestmass, ClsTable.BreiteMindestmass, ClsTable.HAlignMindestmass)
                Case 4
                    lX = XPos - ClsTable.BreiteMass - ClsTable.BreiteHoechstmass - ClsTable.BreiteMindestmass
                    TextNormal(oTextBoxes, lX, lY, Passung, ClsTable.BreiteMass, ClsTable.HAlignMass)
                    lX = XPos - ClsTable.BreiteHoechstmass - ClsTable.BreiteMindestmass
                    TextNormal(oTextBoxes, lX, lY, Hoechstmass, ClsTable.BreiteHoechstmass, ClsTable.HAlignHoechstmass)
                    lX = XPos - ClsTable.BreiteMindestmass
                    TextNormal(oTextBoxes, lX, lY, Mindestmass, ClsTable.BreiteMindestmass, ClsTable.HAlignMindestmass)
            End Select
        End If

    End Sub


    ''' <summary>
    ''' löscht die Passmasstabelle auf dem Layer (die Objekte des Layers sollten zweckmässigerweise vorher versteckt (Off) geschaltet sein)
    ''' </summary>
    ''' <param name="oTextBoxes">Input: pointer auf die TextBoxes</param>
    ''' <param name="TableLayer">Input: der Layer, auf dem die Tabelle gezeichnet wird</param>
    Private Sub ClearTable(ByVal oTextBoxes As SolidEdgeFrameworkSupport_VALRETIA.TextBoxes, ByVal TableLayer As SolidEdgeFramework_VALRETIA.Layer)
        ' Boxes are found by layer name, not by remembered references, so boxes from earlier runs
        ' or sessions are also removed.
        Dim lTextBoxIndex As Integer

        ' If the layer reports that it is empty, the scan over all text boxes is skipped.
        If TableLayer.IsEmpty = False Then

            Dim lLayerName As String = TableLayer.Name

            ' The scan runs backward because deleting an item shifts the indices after it. In a
            ' forward scan, after deleting box 1, the old box 2 would become box 1 and be skipped.
            For lTextBoxIndex = oTextBoxes.Count To 1 Step -1
                If oTextBoxes.Item(lTextBoxIndex).Layer = lLayerName Then
                    oTextBoxes.Item(lTextBoxIndex).Delete()
                End If
            Next

        End If

    End Sub

    ''' <summary>
    ''' ermittelt die minimale Boxsize durch Zeichnen eines Boxes mit kleinen Groesse
    ''' </summary>
    ''' <param name="TestText">der Text, der in die Box gezeichnet werden soll</param>
    ''' <param name="oTextBoxes">Input: pointer auf die TextBoxes</param>
    ''' <param name="Schriftart">Input: Schriftart</param>
    ''' <param name="Schriftgrad">Input: Schriftgroesse</param>
    ''' <param name="BoxWidth">Output: Boxbreite</param>
    ''' <param name="BoxHeight">Output: Boxhoehe</param>
    Public Sub GetMinimumTextBoxSize(ByVal TestText As String _
                                    , ByRef oTextBoxes As SolidEdgeFrameworkSupport_VALRETIA.TextBoxes _
                                    , ByVal Schriftart As String _
                                    , ByVal Schriftgrad As Double _
                                    , ByRef BoxWidth As Double _
                                    , ByRef BoxHeight As Double)

        ' Nothing is drawn permanently. A temporary box is created, measured and deleted again.
        Dim oTextBox As SolidEdgeFrameworkSupport_VALRETIA.TextBox = Nothing

        ' Any failure is swallowed, and BoxWidth and BoxHeight then keep whatever values the
        ' caller passed in.
        Try
            ' The temporary box is placed at the origin, because only its fitted size matters.
            oTextBox = oTextBoxes.Add(0, 0, 0)
            oTextBox.Edit.Font = Schriftart
            oTextBox.Edit.TextSize = Schriftgrad
            oTextBox.BorderOffset = ClsTable.RandOffset
            oTextBox.Text = TestText
            oTextBox.PlacementType = 2 '=igTextPlacementFit  'Output: the width and height of the text placed in this text box
            ' The border offset is added on both sides. For example, a fitted width of 0.02 with
            ' an offset of 0.001 gives 0.022.
            BoxWidth = oTextBox.Width + 2.0! * oTextBox.BorderOffset
            BoxHeight = oTextBox.Height + 2.0! * oTextBox.BorderOffset
            ' The box is deleted before leaving, so the measurement leaves no object on the sheet.
            oTextBox.Delete()

        Catch ex As Exception

        Finally
            ' The wrapper is released even when creation or measuring failed and oTextBox is still
            ' Nothing.
            ToolBase.ReleaseCOM(oTextBox)

        End Try

    End Sub


    ''' <summary>
    ''' zeichnet ein normales Wort in einem bestimmten Feld
    ''' </summary>
    ''' <param name="oTextBoxes">Input: pointer auf die TextBoxes</param>
    ''' <param name="X">Input: die x-Koordinate des Anfangs des Feldes</param>
    ''' <param name="Y">Input: die y-Koordinate des Anfangs des Feldes</param>
    ''' <param name="Text">Input: der zu zeichnende Text</param>
    ''' <param name="FeldBreite">Input: Die Breite des Feldes, in das gezeichnet werden soll</param>
    ''' <param name="HAlign">Input: Offset-Convention für das Zeichnen in ein Feld</param>
    Public Sub TextNormal(oTextBoxes As SolidEdgeFrameworkSupport_VALRETIA.TextBoxes _
                    , ByVal X As Double _
                    , ByVal Y As Double, ByVal Text As String _
                    , ByVal FeldBreite As Double _
                    , ByVal HAlign As SolidEdgeFrameworkSupport_VALRETIA.TextHorizontalAlignmentConstants)

        ' Both wrappers start as Nothing so the Finally block can release them whether or not
        ' creation succeeded.
        Dim oTextBox As SolidEdgeFrameworkSupport_VALRETIA.TextBox = Nothing
        Dim oTextEdit As SolidEdgeFrameworkSupport_VALRETIA.TextEdit = Nothing

        ' Errors are swallowed, so a failed cell leaves a gap in the table but does not stop the
        ' remaining cells or rows.
        Try
            ' The box corners are the field inset by RandOffset on every side. For X 0.1, Y 0.05,
            ' FeldBreite 0.03, ZeilenHöhe 0.008 and RandOffset 0.001, the corners are (0.101,
            ' 0.051) and (0.129, 0.057).
            oTextBox = oTextBoxes.AddByTwoPoints(X + ClsTable.RandOffset, Y + ClsTable.RandOffset, 0, _
                                                        X + FeldBreite - ClsTable.RandOffset, Y + ClsTable.ZeilenHöhe - ClsTable.RandOffset, 0)
            oTextEdit = oTextBox.Edit
            oTextBox.Text = Text
            oTextBox.BorderLineStyle = "Continuous"
            oTextBox.BorderLineWidth = ClsTable.Linienbreite
            oTextBox.BorderType = 1
            ' The border offset equals the inset used for the corners, which brings the visible
            ' border back out toward the field edge.
            oTextBox.BorderOffset = ClsTable.RandOffset
            oTextEdit.TextSize = ClsTable.Schriftgrad
            oTextEdit.Font = ClsTable.Schriftart
            oTextEdit.HorizontalAlignment = HAlign
            ' The height is set last to the font size, replacing the height given by the two
            ' corner points.
            oTextBox.Height = ClsTable.Schriftgrad

        Catch ex As Exception

        Finally
            ' The edit object is released before the box it was taken from.
            ToolBase.ReleaseCOM(oTextEdit)
            ToolBase.ReleaseCOM(oTextBox)

        End Try
    End Sub

    ''' <summary>
    ''' zeichnet halbhohes Wort in einem bestimmten Feld
    ''' </summary>
    ''' <param name="SETextBoxes">Input: pointer auf die TextBoxes</param>
    ''' <param name="X">Input: die x-Koordinate des Anfangs des Feldes</param>
    ''' <param name="Y">Input: die y-Koordinate des Anfangs des Feldes</param>
    ''' <param name="Text">Input: der zu zeichnende Text</param>
    ''' <param name="FeldBreite">Input: Die Breite des Feldes, in das gezeichnet werden soll</param>
    ''' <param name="HAlign">Input: Offset-Convention für das Zeichnen in ein Feld</param>
    Public Sub TextHalbe(ByVal SETextBoxes As SolidEdgeFrameworkSupport_VALRETIA.TextBoxes _
                    , ByVal X As Double _
                    , ByVal Y As Double, ByVal Text As String _
                    , ByVal FeldBreite As Double _
                    , ByVal HAlign As SolidEdgeFrameworkSupport_VALRETIA.TextHorizontalAlignmentConstants)

        ' This works the same way as TextNormal except that the text size is half of Schriftgrad.
        ' It is used for the two-line tolerance and limit columns.
        Dim oTextBox As SolidEdgeFrameworkSupport_VALRETIA.TextBox = Nothing
        Dim oTextEdit As SolidEdgeFrameworkSupport_VALRETIA.TextEdit = Nothing

        Try
            ' Uses the same inset field rectangle as TextNormal, so half-size and full-size cells
            ' in a row share borders.
            oTextBox = SETextBoxes.AddByTwoPoints(X + ClsTable.RandOffset, Y + ClsTable.RandOffset, 0, _
                                                        X + FeldBreite - ClsTable.RandOffset, Y + ClsTable.ZeilenHöhe - ClsTable.RandOffset, 0)
            oTextEdit = oTextBox.Edit
            oTextBox.Text = Text
            oTextBox.BorderLineStyle = "Continuous"
            oTextBox.BorderLineWidth = ClsTable.Linienbreite
            oTextBox.BorderType = 1
            ' Half size lets two lines fit in one row. For example, a Schriftgrad of 0.0035 gives
            ' a text size of 0.00175.
            oTextBox.Edit.TextSize = ClsTable.Schriftgrad / 2
            oTextBox.BorderOffset = ClsTable.RandOffset
            oTextBox.Edit.Font = ClsTable.Schriftart
            oTextBox.Edit.HorizontalAlignment = HAlign
            ' The box height stays at the full font size, as in TextNormal. Only the text is
            ' halved.
            oTextBox.Height = ClsTable.Schriftgrad

        Catch ex As Exception

        Finally
            ' Released in the same order as in TextNormal, edit first and then box.
            ToolBase.ReleaseCOM(oTextEdit)
            ToolBase.ReleaseCOM(oTextBox)

        End Try
    End Sub

End Module
