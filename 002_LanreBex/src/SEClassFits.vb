''' <summary>
''' Reads the deviations of a fit class from the host's fits file (its path comes from
''' GetGlobalParameter(99)). The file is plain text, one line per class and size range:
''' "class;over mm;up to mm;upper deviation mm;lower deviation mm", e.g. "H7;18;30;+0.021;0";
''' lines starting with "#" are comments. A range holds the nominals above "over" up to and
''' including "up to". Classes are told apart by case (H7 is a hole, h7 a shaft).
''' </summary>
Friend Class SEClassFits

    Public Property FitsFileName As String = ""

    ''' <summary>
    ''' Gives the deviations (as written in the file) of FitClass at Nominal (in mm). Returns False,
    ''' leaving both strings as they are, when the file cannot be read or holds no line for the
    ''' class and size.
    ''' </summary>
    Public Function GetFitTolerance(ByVal Nominal As Double, ByVal FitClass As String, ByRef UpperTolerance As String, ByRef LowerTolerance As String) As Boolean
        Dim Inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
        Dim Lines() As String
        ' Rounded so that a nominal read in metres and scaled (0.018 * 1000) stays in its range.
        Nominal = Math.Round(Nominal, 6)
        Try
            Lines = IO.File.ReadAllLines(FitsFileName)
        Catch ex As Exception
            Return False
        End Try
        For Each Line As String In Lines
            Dim Fields() As String = Line.Split(";"c)
            If Line.StartsWith("#") Or Fields.Length < 5 Then Continue For
            Dim Over As Double, UpTo As Double
            If Fields(0).Trim() = FitClass AndAlso Double.TryParse(Fields(1), Globalization.NumberStyles.Float, Inv, Over) _
                AndAlso Double.TryParse(Fields(2), Globalization.NumberStyles.Float, Inv, UpTo) AndAlso Nominal > Over And Nominal <= UpTo Then
                UpperTolerance = Fields(3).Trim()
                LowerTolerance = Fields(4).Trim()
                Return True
            End If
        Next
        Return False
    End Function

End Class
