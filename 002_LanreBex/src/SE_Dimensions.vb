''' <summary>
''' Reads tolerance data from Solid Edge dimensions and turns it into display strings: the nominal
''' value, the tolerance class, the upper and lower deviations, and the upper and lower limits. The
''' public GetDimTolStrings entry points chain down to GetDimTolStrings2. It screens the dimension
''' by display type, dimension type and filter, can take the nominal text from the dimension's
''' display data, and then calls GetDimTolerances for linear dimensions or GetDimAngularTolerances
''' for angular ones. Those two read tolerance strings either from the dimension's own settings or
''' through an SEClassFits lookup against the file named in SE_ClassesFile, and ParseTolerances
''' turns the strings into numbers. FormatValue renders each number with a fixed count of decimals.
''' </summary>
Module SE_Dimensions

    ''' <summary>
    ''' Path of the fits file given to each SEClassFits object before a class lookup, so it must be
    ''' set before class-fit or standard limit-and-fit dimensions are read.
    ''' </summary>
    Public SE_ClassesFile As String
    ''' <summary>
    ''' Filled from the dimension's draft document during each tolerance read in GetDimTolStrings2,
    ''' and released at the end of the path that returns True.
    ''' </summary>
    Private MyUOM As SolidEdgeFramework_VALRETIA.UnitsOfMeasure

    ''' <summary>
    ''' Short aliases for the display type constants matched in the Select Case branches below; each
    ''' alias equals exactly the library constant on its right.
    ''' </summary>
    Private Const DDTNominal As SolidEdgeFrameworkSupport_VALRETIA.DimDispTypeConstants = SolidEdgeFrameworkSupport_VALRETIA.DimDispTypeConstants.igDimDispDimension
    Private Const DDTBasic As SolidEdgeFrameworkSupport_VALRETIA.DimDispTypeConstants = SolidEdgeFrameworkSupport_VALRETIA.DimDispTypeConstants.igDimDispBasic
    Private Const DDTReference As SolidEdgeFrameworkSupport_VALRETIA.DimDispTypeConstants = SolidEdgeFrameworkSupport_VALRETIA.DimDispTypeConstants.igDimDispReference
    Private Const DDTBlank As SolidEdgeFrameworkSupport_VALRETIA.DimDispTypeConstants = SolidEdgeFrameworkSupport_VALRETIA.DimDispTypeConstants.igDimDispBlank
    Private Const DDTTolerance As SolidEdgeFrameworkSupport_VALRETIA.DimDispTypeConstants = SolidEdgeFrameworkSupport_VALRETIA.DimDispTypeConstants.igDimDispLinear
    Private Const DDTLimits As SolidEdgeFrameworkSupport_VALRETIA.DimDispTypeConstants = SolidEdgeFrameworkSupport_VALRETIA.DimDispTypeConstants.igDimDispUpperLower
    Private Const DDTUnitTolerance As SolidEdgeFrameworkSupport_VALRETIA.DimDispTypeConstants = SolidEdgeFrameworkSupport_VALRETIA.DimDispTypeConstants.igDimDispPrimaryDiscrete2
    Private Const DDTClassfit As SolidEdgeFrameworkSupport_VALRETIA.DimDispTypeConstants = SolidEdgeFrameworkSupport_VALRETIA.DimDispTypeConstants.igDimDispClassfit
    Private Const DDTClassAndTolerance As SolidEdgeFrameworkSupport_VALRETIA.DimDispTypeConstants = SolidEdgeFrameworkSupport_VALRETIA.DimDispTypeConstants.igDimDispClasfitAndTolerance
    Private Const DDTClassAndLimits As SolidEdgeFrameworkSupport_VALRETIA.DimDispTypeConstants = SolidEdgeFrameworkSupport_VALRETIA.DimDispTypeConstants.igDimDispClassfitAndNominal
    Private Const DDTHoleShaft As SolidEdgeFrameworkSupport_VALRETIA.DimDispTypeConstants = SolidEdgeFrameworkSupport_VALRETIA.DimDispTypeConstants.igDimDispHoleAndShaftClassfit
    Private Const DDTHoleShaftAndToleraces As SolidEdgeFrameworkSupport_VALRETIA.DimDispTypeConstants = SolidEdgeFrameworkSupport_VALRETIA.DimDispTypeConstants.igDimDispClassfitHoleShaftAndTolerance
    Private Const DDTHoleShaftTolerancesOnly As SolidEdgeFrameworkSupport_VALRETIA.DimDispTypeConstants = SolidEdgeFrameworkSupport_VALRETIA.DimDispTypeConstants.igDimDispClassfitHoleAndShaftTolerance

    Public AskConvertOldDim As Boolean
    Private CorrectOldDims As Boolean

    ''' <summary>
    ''' Picks which dimensions GetDimTolStrings2 reports: both kinds, only those with a class fit
    ''' (standard limit-and-fit or a class-fit display type), or only plain tolerances without a
    ''' class fit.
    ''' </summary>
    Public Enum DimFilterSelection
        TolerancesAndClasses = 1
        OnlyClasses = 2
        OnlyTolerances = 3
    End Enum

    ''' <summary>
    ''' For hole/shaft display types, this decides whether the hole class string or the shaft class
    ''' string is looked up. ReadShaft also narrows which dimensions GetDimTolStrings2 accepts at
    ''' all.
    ''' </summary>
    Public Enum ToleranceClassReadMode
        ReadTolOrHole = 0
        ReadShaft = 1
    End Enum

    Public Function GetDimTolStrings(ByVal SEDim As SolidEdgeFrameworkSupport_VALRETIA.Dimension, ByVal DimFilter As Integer, _
                                     ByVal ConvertMessage As String, ByRef DimValue As String, ByRef TolClass As String, _
                                     ByRef UpperTolerance As String, ByRef LowerTolerance As String, _
                                     ByRef UpperLimit As String, ByRef LowerLimit As String, ByVal DecValue As Integer, _
                                     ByVal DecTol As Integer, ByVal DecLimit As Integer) As Boolean

        ' DimFilter arrives as an Integer and is passed on as a DimFilterSelection, so 1, 2 and 3
        ' select the enum members. UseDisplayValue is fixed at False, so DimValue is always the
        ' formatted numeric nominal.
        Return GetDimTolStrings1(SEDim, DimFilter, ConvertMessage, DimValue, False, TolClass, UpperTolerance, _
                                 LowerTolerance, UpperLimit, LowerLimit, DecValue, DecTol, DecLimit)


    End Function

    Public Function GetDimTolStrings1(ByVal SEDim As SolidEdgeFrameworkSupport_VALRETIA.Dimension, ByVal DimFilter As DimFilterSelection, _
                                      ByVal ConvertMessage As String, ByRef DimValue As String, ByVal UseDisplayValue As Boolean, _
                                      ByRef TolClass As String, ByRef UpperTolerance As String, _
                                      ByRef LowerTolerance As String, ByRef UpperLimit As String, _
                                      ByRef LowerLimit As String, ByVal DecValue As Integer, _
                                      ByVal DecTol As Integer, ByVal DecLimit As Integer) As Boolean
        'Default edit mode 
        Return GetDimTolStrings2(SEDim, DimFilter, ToleranceClassReadMode.ReadTolOrHole, ConvertMessage, DimValue, UseDisplayValue, TolClass, _
                                 UpperTolerance, LowerTolerance, UpperLimit, LowerLimit, DecValue, DecTol, DecLimit)

    End Function

    Public Function GetDimTolStrings2(ByVal SEDim As SolidEdgeFrameworkSupport_VALRETIA.Dimension, ByVal DimFilter As DimFilterSelection, _
                                      ByVal ClassReadMode As ToleranceClassReadMode, ByVal ConvertMessage As String, ByRef DimValue As String, _
                                      ByVal UseDisplayValue As Boolean, ByRef TolClass As String, _
                                      ByRef UpperTolerance As String, ByRef LowerTolerance As String, _
                                      ByRef UpperLimit As String, ByRef LowerLimit As String, _
                                      ByVal DecValue As Integer, ByVal DecTol As Integer, ByVal DecLimit As Integer) As Boolean
        Dim SEDimDisplayData As SolidEdgeFrameworkSupport_VALRETIA.DisplayData = Nothing
        Dim SEDimStyle As SolidEdgeFrameworkSupport_VALRETIA.DimStyle = Nothing
        Dim sPrefix As String = ""

        ' Every output string is cleared first, so a return of False leaves the caller with empty
        ' strings rather than values from an earlier call.
        DimValue = ""
        TolClass = ""
        UpperTolerance = ""
        LowerTolerance = ""
        UpperLimit = ""
        LowerLimit = ""
        Dim UpperDeviation As Double
        Dim LowerDeviation As Double
        Dim AngleDim As Boolean = False
        Dim DimHasTolerance As Boolean = True
        Dim NomVal As Double, UpTol As Double, LowTol As Double

        '----------------------------------------------
        Select Case SEDim.DisplayType
            ' Dimensions shown as nominal, basic, reference or blank carry no tolerance, so they
            ' are rejected before anything is read.
            Case DDTNominal, DDTBasic, DDTReference, DDTBlank
                Return False

            Case DDTLimits
                UseDisplayValue = False  '' Her er der ikke noget er skrevet i table i DimClass delen. Så lad værdien være hvad den vil.

        End Select


        If SEDim.DimensionType = SolidEdgeFrameworkSupport_VALRETIA.DimTypeConstants.igAngular Then
            AngleDim = True
            DimHasTolerance = (SEDim.Value <> 0)

        ElseIf SEDim.DimensionType = SolidEdgeFrameworkSupport_VALRETIA.DimTypeConstants.igClassfit Then
            ' Class-fit dimensions are lengths: they keep the linear tolerance read and no degree
            ' sign.
            AngleDim = False

        ElseIf SEDim.DimensionType = SolidEdgeFrameworkSupport_VALRETIA.DimTypeConstants.igLimit Then
            DimHasTolerance = (SEDim.Value <> 0)
        End If

        ' In shaft mode, hole/shaft display types always pass. Any other display type passes only
        ' if it uses the standard limit-and-fit tolerance and is not angular. The Or does not
        ' short-circuit, so both properties are read.
        If ClassReadMode = ToleranceClassReadMode.ReadShaft Then
            'This is the edit mode 
            'Only handle shaft tolerances if the below conditions are met
            Select Case SEDim.DisplayType
                Case DDTHoleShaft, DDTHoleShaftAndToleraces, DDTHoleShaftTolerancesOnly
                    'Nothing
                Case Else
                    If SEDim.UseStandardLimitAndFitTolerance = False Or AngleDim = True Then
                        Return False
                    End If
            End Select
        End If
        '----------------------------------------------

        If UseDisplayValue = True Then
            'Nominal value with superscript/subscript (Tolerance class)
            Try
                ' The display data gives the nominal text as Solid Edge renders it, with NomVal,
                ' UpTol and LowTol as numbers. NomVal is overwritten later whenever a tolerance
                ' routine runs.
                SEDimDisplayData = SEDim.GetDisplayData

                Select Case SEDim.DimensionType
                    Case SolidEdgeFrameworkSupport_VALRETIA.DimTypeConstants.igDiameter, SolidEdgeFrameworkSupport_VALRETIA.DimTypeConstants.igRadius, _
                        SolidEdgeFrameworkSupport_VALRETIA.DimTypeConstants.igHoleshaft

                        ' Text index 0 is read for diameter, radius, hole/shaft and class-fit
                        ' types, and for limit and angular types when Value is non-zero. Index 1
                        ' is read for common and autoline, and for linear and ordinate unless the
                        ' style's AutoSuppressDiameter is set.
                        SEDimDisplayData.GetTextAtIndex(0, DimValue, NomVal, UpTol, LowTol, 0, 0, 0, 0, 0, 0)

                    Case SolidEdgeFrameworkSupport_VALRETIA.DimTypeConstants.igLimit
                        If SEDim.Value <> 0 Then
                            SEDimDisplayData.GetTextAtIndex(0, DimValue, NomVal, UpTol, LowTol, 0, 0, 0, 0, 0, 0)
                        End If
                    Case SolidEdgeFrameworkSupport_VALRETIA.DimTypeConstants.igClassfit, SolidEdgeFrameworkSupport_VALRETIA.DimTypeConstants.igPowerfit
                        AngleDim = False '' Man kunne også bruge SE DimDispTypeConstants.igDimDispClassFit.
                        SEDimDisplayData.GetTextAtIndex(0, DimValue, NomVal, UpTol, LowTol, 0, 0, 0, 0, 0, 0)

                    Case SolidEdgeFrameworkSupport_VALRETIA.DimTypeConstants.igAngular
                        AngleDim = True
                        If SEDim.Value <> 0 Then
                            SEDimDisplayData.GetTextAtIndex(0, DimValue, NomVal, UpTol, LowTol, 0, 0, 0, 0, 0, 0)
                        End If

                    Case SolidEdgeFrameworkSupport_VALRETIA.DimTypeConstants.igLinear
                        ' The style is fetched only for linear and ordinate dimensions. For other
                        ' types SEDimStyle stays Nothing when it is passed to ReleaseCOM.
                        SEDimStyle = SEDim.Style

                        If SEDimStyle.AutoSuppressDiameter = True Then
                            SEDimDisplayData.GetTextAtIndex(0, DimValue, NomVal, UpTol, LowTol, 0, 0, 0, 0, 0, 0)
                        Else
                            SEDimDisplayData.GetTextAtIndex(1, DimValue, NomVal, UpTol, LowTol, 0, 0, 0, 0, 0, 0)
                        End If

                    Case SolidEdgeFrameworkSupport_VALRETIA.DimTypeConstants.igCommon

                        SEDimDisplayData.GetTextAtIndex(1, DimValue, NomVal, UpTol, LowTol, 0, 0, 0, 0, 0, 0)

                    Case SolidEdgeFrameworkSupport_VALRETIA.DimTypeConstants.igOrdinate
                        SEDimStyle = SEDim.Style

                        If SEDimStyle.AutoSuppressDiameter = True Then
                            SEDimDisplayData.GetTextAtIndex(0, DimValue, NomVal, UpTol, LowTol, 0, 0, 0, 0, 0, 0)
                        Else
                            SEDimDisplayData.GetTextAtIndex(1, DimValue, NomVal, UpTol, LowTol, 0, 0, 0, 0, 0, 0)
                        End If

                    Case SolidEdgeFrameworkSupport_VALRETIA.DimTypeConstants.igAutoLine
                        SEDimDisplayData.GetTextAtIndex(1, DimValue, NomVal, UpTol, LowTol, 0, 0, 0, 0, 0, 0)

                End Select

                'Release pointers
                ToolBase.ReleaseCOM(SEDimDisplayData)
                ToolBase.ReleaseCOM(SEDimStyle)

            Catch SEDimDisplayDataException As Exception
                ' A failure while reading display data is swallowed, and processing continues with
                ' whatever DimValue holds at that point, possibly the empty string set at the
                ' start.
                ToolBase.ReleaseCOM(SEDimDisplayData)

            End Try
        End If

        If DimHasTolerance = False Then Return False

        '---------------------------------------------------
        '   Reset vars
        DimHasTolerance = False
        ' Each remaining output gets "?" as a placeholder. If the tolerance read below fails, the
        ' function still returns True and the caller sees "?" in these four strings.
        UpperTolerance = "?"
        LowerTolerance = "?"
        UpperLimit = "?"
        LowerLimit = "?"

        '  Copy UnitsOfMeasure object to global obj
        Dim docDraft As SolidEdgeDraft_VALRETIA.DraftDocument
        docDraft = SEDim.Document
        MyUOM = docDraft.UnitsOfMeasure
        docDraft = Nothing

        Select Case DimFilter

            ' Angular dimensions are accepted here only for the limits, linear-tolerance and
            ' PrimaryDiscrete2 display types. All other dimensions go to the linear tolerance
            ' reader, which also fills TolClass.
            Case DimFilterSelection.TolerancesAndClasses
                If AngleDim = True Then
                    ' Angular dimensions count here only for these three display types. All
                    ' others return False.
                    If (SEDim.DisplayType = SolidEdgeFrameworkSupport_VALRETIA.DimDispTypeConstants.igDimDispUpperLower Or _
                         SEDim.DisplayType = SolidEdgeFrameworkSupport_VALRETIA.DimDispTypeConstants.igDimDispLinear Or _
                         SEDim.DisplayType = SolidEdgeFrameworkSupport_VALRETIA.DimDispTypeConstants.igDimDispPrimaryDiscrete2) Then

                        DimHasTolerance = GetDimAngularTolerances(SEDim, NomVal, UpperDeviation, LowerDeviation)
                    Else
                        Return False
                    End If
                Else
                    DimHasTolerance = GetDimTolerances(SEDim, ClassReadMode, NomVal, TolClass, UpperDeviation, LowerDeviation)
                End If

            Case DimFilterSelection.OnlyClasses

                If AngleDim = True Then
                    Return False
                End If

                ' A dimension counts as having a class when it uses the standard limit-and-fit
                ' tolerance or shows a class-fit or class-fit-and-tolerance display type. Only
                ' these pass this filter, and angular ones are refused earlier.
                If SEDim.UseStandardLimitAndFitTolerance = True Or SEDim.DisplayType = SolidEdgeFrameworkSupport_VALRETIA.DimDispTypeConstants.igDimDispClassfit _
                    Or SEDim.DisplayType = SolidEdgeFrameworkSupport_VALRETIA.DimDispTypeConstants.igDimDispClasfitAndTolerance Then

                    DimHasTolerance = GetDimTolerances(SEDim, ClassReadMode, NomVal, TolClass, UpperDeviation, LowerDeviation)
                Else
                    Return False
                End If

            Case DimFilterSelection.OnlyTolerances

                ' This is the same class test as the OnlyClasses branch with the outcome reversed:
                ' anything with a class is rejected, and the rest goes to the angular or linear
                ' reader.
                If SEDim.UseStandardLimitAndFitTolerance = True Or SEDim.DisplayType = SolidEdgeFrameworkSupport_VALRETIA.DimDispTypeConstants.igDimDispClassfit _
                    Or SEDim.DisplayType = SolidEdgeFrameworkSupport_VALRETIA.DimDispTypeConstants.igDimDispClasfitAndTolerance Then

                    Return False
                Else
                    If AngleDim = True Then
                        DimHasTolerance = GetDimAngularTolerances(SEDim, NomVal, UpperDeviation, LowerDeviation)
                    Else
                        DimHasTolerance = GetDimTolerances(SEDim, ClassReadMode, NomVal, TolClass, UpperDeviation, LowerDeviation)
                    End If
                End If

        End Select

        '---------------------------------------------------
        '   Format strings according to DecValue and DecLimit
        If UseDisplayValue = False Then
            ' NomVal now holds what the tolerance routine wrote: Value times 1000 for linear
            ' dimensions, or degrees for angular ones. With DecValue 2, a nominal of 25 becomes
            ' "25.00", and an angular 30 becomes "30.00°".
            If AngleDim = True Then
                DimValue = FormatValue(NomVal, DecValue) & "°"
            Else
                DimValue = FormatValue(NomVal, DecValue)
            End If
        End If

        If DimHasTolerance = True Then

            '   TolClass is set by value in GetDimTolerances sub-rutine
            If UpperDeviation > 0 Then
                UpperTolerance = "+" & FormatValue(UpperDeviation, DecTol)
            ElseIf UpperDeviation = 0 Then
                UpperTolerance = "  " & FormatValue(0, DecTol)
            Else
                UpperTolerance = FormatValue(UpperDeviation, DecTol)
            End If

            If LowerDeviation > 0 Then
                LowerTolerance = "+" & FormatValue(LowerDeviation, DecTol)
            ElseIf LowerDeviation = 0 Then
                LowerTolerance = "  " & FormatValue(0, DecTol)
            Else
                LowerTolerance = FormatValue(LowerDeviation, DecTol)
            End If

            ' Limits are the nominal plus each signed deviation. For example, NomVal 25 with
            ' deviations +0.021 and -0.013 at DecLimit 3 gives "25.021" and "24.987".
            If AngleDim = True Then
                UpperLimit = FormatValue(NomVal + UpperDeviation, DecLimit) & "°"
                LowerLimit = FormatValue(NomVal + LowerDeviation, DecLimit) & "°"
            Else
                UpperLimit = FormatValue(NomVal + UpperDeviation, DecLimit)
                LowerLimit = FormatValue(NomVal + LowerDeviation, DecLimit)
            End If
        End If

        ToolBase.ReleaseCOM(MyUOM)
        Return True

    End Function

    Private Function GetDimTolerances(ByVal SEDim As SolidEdgeFrameworkSupport_VALRETIA.Dimension, ByVal ClassReadMode As ToleranceClassReadMode, _
                                      ByRef DimValue As Double, ByRef TolClass As String, _
                                      ByRef UpperTol As Double, ByRef LowerTol As Double) As Boolean
        Dim UpperValue As Double, LowerValue As Double
        Dim ClassObject As SEClassFits = Nothing
        Dim ErrHit As Boolean
        Dim StrUpperTol As String = "", StrLowerTol As String = ""

        ' The dimension's Value is scaled by 1000 before any lookup or arithmetic; for example
        ' 0.025 becomes 25. The caller receives this scaled figure through the ByRef DimValue.
        DimValue = SEDim.Value * 1000
        TolClass = ""

        '' Work with system standard
        If SEDim.UseStandardLimitAndFitTolerance = True Then

            Select Case SEDim.DisplayType
                Case DDTHoleShaftTolerancesOnly

                Case DDTHoleShaft

                Case DDTHoleShaftAndToleraces

                ' For these display types the class comes from the primary tolerance symbol.
                ' SEClassFits looks it up for the scaled nominal and fills the upper and lower
                ' tolerance strings.
                Case DDTTolerance, DDTClassfit, DDTLimits, DDTClassAndTolerance, DDTClassAndLimits
                    TolClass = SEDim.PrimaryToleranceSymbol
                    ClassObject = New SEClassFits
                    ClassObject.FitsFileName = SE_ClassesFile
                    'Method returns True, if the class is found else False
                    ErrHit = Not ClassObject.GetFitTolerance(DimValue, TolClass, StrUpperTol, StrLowerTol)
                    ClassObject = Nothing
            End Select

            ' Hole/shaft display types use a separate lookup. ClassReadMode chooses the hole class
            ' string or the shaft class string, and the found class is left in TolClass for the
            ' caller.
            If SEDim.DisplayType = DDTHoleShaftTolerancesOnly Or SEDim.DisplayType = DDTHoleShaft _
            Or SEDim.DisplayType = DDTHoleShaftAndToleraces Then
                ClassObject = New SEClassFits
                ClassObject.FitsFileName = SE_ClassesFile

                If ClassReadMode = ToleranceClassReadMode.ReadTolOrHole Then
                    'Default mode
                    TolClass = SEDim.HoleClassString
                    'Method returns True, if the class is found else False
                    ErrHit = Not ClassObject.GetFitTolerance(DimValue, TolClass, StrUpperTol, StrLowerTol)
                    'Else read shaft class
                ElseIf ClassReadMode = ToleranceClassReadMode.ReadShaft Then
                    TolClass = SEDim.ShaftClassString
                    'Method returns True, if the class is found else False
                    ErrHit = Not ClassObject.GetFitTolerance(DimValue, TolClass, StrUpperTol, StrLowerTol)
                End If
                ClassObject = Nothing
            End If

        Else
            '' Use Individual settings
            Select Case SEDim.DisplayType
                Case DDTTolerance
                    'Upper Tolerance
                    StrUpperTol = SEDim.PrimaryUpperTolerance

                    'Lower Tolerance
                    StrLowerTol = SEDim.PrimaryLowerTolerance

                    ' A lower tolerance typed without a sign is taken as negative: "0.1" becomes
                    ' "-0.1", while "+0.05" and "-0.02" are kept as typed.
                    If StrLowerTol.StartsWith("+") Or StrLowerTol.StartsWith("-") Then
                        'Nothing
                    Else
                        StrLowerTol = "-" & StrLowerTol
                    End If

                Case DDTLimits, DDTUnitTolerance
                    'Upper/Lower : Limits
                    StrUpperTol = "E"
                    StrLowerTol = "E"
                Case DDTClassfit
                    ClassObject = New SEClassFits
                    ClassObject.FitsFileName = SE_ClassesFile
                    'Method returns True, if the class is found else False
                    ErrHit = Not ClassObject.GetFitTolerance(DimValue, SEDim.PrimaryToleranceSymbol, StrUpperTol, StrLowerTol)
                    ClassObject = Nothing

                Case Else
            End Select
        End If

        'Default for Upper Tolerance
        If StrUpperTol = Nothing Or StrUpperTol = "E" Then
            StrUpperTol = "-"
        End If

        'Default for Lower Tolerance
        If StrLowerTol = Nothing Or StrLowerTol = "E" Then
            StrLowerTol = "-"
        End If

        ' If neither side holds a value, the dimension is reported as having no tolerance, and
        ' ParseTolerances is not called.
        If StrUpperTol = "-" And StrLowerTol = "-" Then
            Return False
        End If

        'Convert the strings to tolerance values.
        ErrHit = ParseTolerances(StrUpperTol, StrLowerTol, UpperValue, LowerValue)

        If ErrHit = False Then
            ' And binds tighter than Or here. The branch is taken for every standard limit-and-fit
            ' dimension, and for a non-standard one only when it is shown as class-and-tolerance.
            If SEDim.UseStandardLimitAndFitTolerance = True Or SEDim.UseStandardLimitAndFitTolerance = False And SEDim.DisplayType = DDTClassAndTolerance Then
                If SEDim.UseStandardLimitAndFitTolerance = True And SEDim.DisplayType = DDTClassAndTolerance Then
                    ' A parsed value above half the nominal is read as an absolute limit and
                    ' converted to a deviation. For example, nominal 25 with values 25.021 and
                    ' 24.980 gives +0.021 and -0.020 after subtracting 25 and rounding to 5
                    ' places.
                    If UpperValue > (DimValue / 2) Then
                        UpperTol = Math.Abs(UpperValue) - DimValue
                        UpperTol = Math.Round(UpperTol, 5)

                        LowerTol = Math.Abs(LowerValue) - DimValue
                        LowerTol = Math.Round(LowerTol, 5)
                    Else
                        'Convert to +/- form of Tolerances
                        UpperTol = UpperValue
                        LowerTol = LowerValue
                    End If

                Else
                    ' For class-and-limits, the upper deviation is the upper value minus the
                    ' nominal. The lower deviation is the sum of the nominal and the lower value,
                    ' negated. Both are rounded to 3 places.
                    If SEDim.DisplayType = DDTClassAndLimits Then

                        UpperTol = Math.Round(UpperValue - DimValue, 3)
                        LowerTol = Math.Round(DimValue + LowerValue, 3)

                        LowerTol = -(LowerTol)

                    Else
                        'Convert to +/- form of Tolerances
                        UpperTol = UpperValue
                        LowerTol = LowerValue

                    End If
                End If

            Else
                'Since i want to display only the tolerances & not the Class Symbol
                TolClass = ""

                If SEDim.DisplayType = DDTLimits Then
                    ' The same half-nominal test as above: larger values are treated as limits and
                    ' turned into deviations rounded to 3 places, and smaller ones are kept as
                    ' deviations.
                    If UpperValue > (DimValue / 2) Then
                        UpperTol = Math.Round(UpperValue - DimValue, 3)

                        LowerTol = Math.Round(DimValue + LowerValue, 3)
                        LowerTol = -(LowerTol)
                    Else
                        'Convert to +/- form of Tolerances
                        UpperTol = UpperValue
                        LowerTol = LowerValue
                    End If

                Else
                    UpperTol = UpperValue
                    LowerTol = LowerValue
                End If
            End If
        Else
            ' When parsing fails, the primary tolerance symbol is still handed back as the class,
            ' while the function returns False.
            TolClass = SEDim.PrimaryToleranceSymbol
        End If

        ' ParseTolerances returns True on error, so the result is inverted: True here means both
        ' tolerance values were read.
        Return Not ErrHit

    End Function

    Private Function GetDimAngularTolerances(ByVal SEDim As SolidEdgeFrameworkSupport_VALRETIA.Dimension, _
                                             ByRef DimValue As Double, ByRef UpperTol As Double, ByRef LowerTol As Double) As Boolean
        Dim ErrHit As Boolean, UpperValue As Double, LowerValue As Double
        Dim StrUpperTol As String = "", StrLowerTol As String = ""

        '' Work with system standard
        If SEDim.UseStandardLimitAndFitTolerance = True Then

        Else
            'Use Individual settings
            Select Case SEDim.DisplayType
                Case DDTTolerance
                    'Upper Tolerance
                    StrUpperTol = SEDim.PrimaryUpperTolerance

                    'Lower Tolerance
                    StrLowerTol = SEDim.PrimaryLowerTolerance

                    ' As in the linear reader, an unsigned lower tolerance is made negative: "0.5"
                    ' becomes "-0.5".
                    If StrLowerTol.StartsWith("+") Or StrLowerTol.StartsWith("-") Then
                        'Nothing
                    Else
                        StrLowerTol = "-" & StrLowerTol
                    End If

                Case DDTLimits, DDTUnitTolerance
                    'Upper/Lower : Limits
                    StrUpperTol = "E"
                    StrLowerTol = "E"

            End Select
        End If

        'Convert value to degrees
        If SEDim.Style.AngularUnits = SolidEdgeFrameworkSupport_VALRETIA.DimAngularUnitConstants.igAngularUnitRadian Then
            DimValue = 0
            UpperTol = 0
            LowerTol = 0
            Return False
        End If

        ' Value is converted to degrees; for example 0.5236 becomes about 30.
        DimValue = SEDim.Value * 180 / Math.PI

        'Check for Empty Upper Tolerance value
        If StrUpperTol = Nothing Then
            StrUpperTol = "-"
        End If
        'Check for empty Lower Tolerance value
        If StrLowerTol = Nothing Then
            StrLowerTol = "-"
        End If

        If StrUpperTol = "-" And StrLowerTol = "-" Then Return False

        ErrHit = ParseTolerances(StrUpperTol, StrLowerTol, UpperValue, LowerValue)

        If ErrHit = False Then

            If SEDim.DisplayType = DDTLimits Then

                ' Values above half the angle are treated as limits. Unlike the linear reader, the
                ' lower result is the plain sum of the angle and the lower value and is not
                ' negated.
                If UpperValue > (DimValue / 2) Then
                    UpperTol = Math.Round(UpperValue - DimValue, 3)
                    LowerTol = Math.Round(DimValue + LowerValue, 3)
                Else
                    UpperTol = UpperValue
                    LowerTol = LowerValue
                End If
            Else
                UpperTol = UpperValue
                LowerTol = LowerValue
            End If
        End If

        ' True means the tolerance strings parsed; UpperTol and LowerTol then hold degrees.
        Return Not ErrHit

    End Function

    ''' <summary>
    ''' Builds a custom format with exactly DecimalPlaces zeros after the point. For example, 3
    ''' gives "{0:0.000}", so 1.23456 becomes "1.235". String.Format uses the current culture, so
    ''' the decimal separator follows the machine settings.
    ''' </summary>
    Private Function FormatValue(ByVal Value As Double, ByVal DecimalPlaces As Integer) As String
        'Round a value to a decimal point place
        Dim szDecFormat As String

        Dim sbFormat As New System.Text.StringBuilder
        ' A negative DecimalPlaces makes StringBuilder.Insert throw, so callers must pass zero or
        ' more.
        sbFormat.Insert(0, "0", DecimalPlaces) '' Insert zeros until it equals DecimalPlaces
        szDecFormat = "{0:0." & sbFormat.ToString & "}"
        Return (String.Format(szDecFormat, Value))

    End Function

    ''' <summary>
    ''' Returns True on error. "-" means no value and yields 0 without error. Any other text is
    ''' parsed with en-US rules after commas are turned into points, so "0,05" becomes 0.05.
    ''' </summary>
    Private Function ParseTolerances(ByVal UpperTol As String, ByVal LowerTol As String, _
                                     ByRef UpperValue As Double, ByRef LowerValue As Double) As Boolean
        Dim cultureInfo As New System.Globalization.CultureInfo("en-US")
        Dim ErrHit As Boolean = False
        Dim testresult As Double

        ' An unparsable upper text sets ErrHit, and the result stays 0.
        If UpperTol = "-" Then
            UpperValue = 0
        Else
            Dim StrTol As String = UpperTol
            If StrTol.Contains(",") Then
                StrTol = StrTol.Replace(",", ".")
            End If

            ' Convert the string to a double, using the en-US culture.
            Dim result As Double
            If Double.TryParse(StrTol, System.Globalization.NumberStyles.Number, _
                cultureInfo, result) Then
                UpperValue = result
                'Conversion succeeded. result contains the value.
            Else
                'Conversion failed.
                UpperValue = 0
                ErrHit = True
            End If
        End If

        If LowerTol = "-" Then
            LowerValue = 0
        Else
            Dim StrTol As String = LowerTol
            If StrTol.Contains(",") Then
                StrTol = StrTol.Replace(",", ".")
            End If

            ' Convert the string to a double, using the en-US culture.
            If ErrHit = False And Double.TryParse(StrTol, System.Globalization.NumberStyles.Number, _
            cultureInfo, testresult) Then
                LowerValue = testresult
            Else
                'Conversion failed.
                LowerValue = 0
                ErrHit = True
            End If
        End If

        ' The caller must check this flag: on True, either value may be a forced 0 and not a real
        ' tolerance.
        Return ErrHit
    End Function
End Module
