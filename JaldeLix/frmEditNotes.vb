''' <summary>
''' Edits a line's note marker: the label text (TextBox1), whether the label always shows
''' (CheckBox1), moving it to the picked point (CheckBox2), and the line's colour (ComboBox1) and
''' width (NumericUpDown1). Delete sets markerDelete and closes; the caller applies the rest.
''' </summary>
Public Class frmEditNotes

    Friend markerDelete As Boolean = False

    ''' <summary>
    ''' Shows a line's current width and colour. The colour is the name of the stroke colour;
    ''' SaddleBrown is listed as Brown, and a colour not in the list leaves no selection.
    ''' </summary>
    Friend Sub SetColorandWidth(ByVal argWidth As Single, ByVal argColor As String)
        Dim w As Decimal = CDec(argWidth)
        If w < NumericUpDown1.Minimum Then w = NumericUpDown1.Minimum
        If w > NumericUpDown1.Maximum Then w = NumericUpDown1.Maximum
        NumericUpDown1.Value = w

        If argColor.ToLower = "saddlebrown" Then argColor = "Brown"
        ComboBox1.SelectedIndex = -1
        For i As Integer = 0 To ComboBox1.Items.Count - 1
            If ComboBox1.Items(i).ToString.ToLower = argColor.ToLower Then
                ComboBox1.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub

    Private Sub butDelete_Click(sender As Object, e As EventArgs) Handles butDelete.Click
        markerDelete = True
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        markerDelete = False
        Me.Close()
    End Sub
End Class
