''' <summary>
''' Small modal dialog of the count functions "(nx)" (1002) and "nx" (1202): the user enters the count n.
''' OK stores it in DimEdFunctions.DimCountNumber and sets the count strings; Cancel keeps the count.
''' The caller sets DimCountNLS (texts), XPos/YPos (screen position) and GetPrefix (which function asks).
''' </summary>
Friend Class frmDimCount
    Inherits System.Windows.Forms.Form

    Friend DimCountNLS As NLS
    Friend XPos As Integer
    Friend YPos As Integer
    Friend GetPrefix As Boolean

    Friend WithEvents CountBox As New NumericUpDown With {.Minimum = 1, .Maximum = 999, .Location = New Point(12, 30), .Width = 176}
    Friend WithEvents ButtonOK As New Button With {.DialogResult = DialogResult.OK, .Location = New Point(12, 62), .Width = 84}
    Friend WithEvents ButtonCancel As New Button With {.DialogResult = DialogResult.Cancel, .Location = New Point(104, 62), .Width = 84}
    Private LabelCount As New Label With {.Location = New Point(12, 9), .AutoSize = True}

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        StartPosition = FormStartPosition.Manual
        ShowInTaskbar = False
        ClientSize = New Size(200, 96)
        Controls.AddRange(New Control() {LabelCount, CountBox, ButtonOK, ButtonCancel})
        AcceptButton = ButtonOK
        CancelButton = ButtonCancel
    End Sub

    ''' <summary>The dialog is reused: each showing takes the current count, position and texts.</summary>
    Private Sub frmDimCount_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        Dim ErrNum As Integer
        If Not Visible Then Exit Sub
        Location = New Point(XPos, YPos)
        Text = DimCountNLS.GetNLString("DimCount.Caption", ErrNum)
        LabelCount.Text = DimCountNLS.GetNLString(If(GetPrefix, "DimCount.PrefixCount", "DimCount.SuffixCount"), ErrNum)
        ButtonOK.Text = DimCountNLS.GetNLString("DimCount.OK", ErrNum)
        ButtonCancel.Text = DimCountNLS.GetNLString("DimCount.Cancel", ErrNum)
        Dim Count As Integer
        If Integer.TryParse(DimEdFunctions.DimCountNumber, Count) AndAlso Count >= CountBox.Minimum AndAlso Count <= CountBox.Maximum Then CountBox.Value = Count
        CountBox.Select(0, CountBox.Text.Length)
        CountBox.Focus()
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonOK.Click
        DimEdFunctions.DimCountNumber = CInt(CountBox.Value).ToString()
        DimEdFunctions.GenerateCountStrings(DimEdFunctions.DimCountNumber)
    End Sub
End Class
