' Keeps one entry per dimension and tolerance in a list sorted by a text key made of the nominal
' value plus the tolerance class, or plus the upper and lower tolerances when no class is set. Add
' sets the caller's reference to Nothing when the key already exists.
Imports SolidEdgeDraft
Imports SolidEdgeFramework
Imports System.Linq

Friend Class DimTolList
  Friend TolList As New Generic.SortedList(Of String, DimTolInfo)
  Friend Sub New()

  End Sub
  Friend Sub Add(ByRef TolInfo As DimTolInfo)
    If TolInfo Is Nothing Then
      Exit Sub
    End If
    With TolInfo
      Dim dblDimVal As Double
      Dim ResKey As String
      Try
        ' A non-digit ending is cut off and the rest is parsed, so "25H" gives 25. Otherwise, or
        ' when parsing fails, DimValue × 1000 is used.
        If Char.IsDigit(.DimDisplayValue.Last) Then
          dblDimVal = .DimValue * 1000
        Else
          dblDimVal = CDbl(.DimDisplayValue.Substring(0, .DimDisplayValue.Length - 1))
        End If
      Catch ex As Exception
        dblDimVal = .DimValue * 1000
      End Try
      If .TolClass = "" Then
        ResKey = Format(dblDimVal, "0000000000.0000") & ":" & .UpperTolerance & ":" & .LowerTolerance
      Else
        ResKey = Format(dblDimVal, "0000000000.0000") & .TolClass
      End If
      If TolList.ContainsKey(ResKey) Then
        TolInfo = Nothing
      Else
        TolList.Add(ResKey, TolInfo)
      End If
    End With
  End Sub

End Class

Friend Class DimTolInfo
  Friend DimValue As Double
  Friend DimDisplayValue As String
  Friend TolClass As String
  Friend UpperTolerance As String
  Friend LowerTolerance As String
  Friend UpperDim As String
  Friend LowerDim As String
End Class
