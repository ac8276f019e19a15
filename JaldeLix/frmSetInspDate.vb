''' <summary>
''' Picks an inspection date. SetDate shows the current date, or today plus the inspection
''' frequency (days) when one is given; changing the frequency moves the date. CheckBox1 marks the
''' date as past due and follows the date. Cancel stays True unless OK closes the dialog.
''' </summary>
Public Class frmSetInspDate

    Private m_Cancel As Boolean = True

    Friend ReadOnly Property Cancel() As Boolean
        Get
            Return m_Cancel
        End Get
    End Property

    ''' <summary>
    ''' argFreq is the frequency in days ("" for none); argCurrent the date now in the field.
    ''' </summary>
    Friend Sub SetDate(ByVal argFreq As String, ByVal argCurrent As String)
        If IsDate(argCurrent) Then
            DateTimePicker1.Value = CDate(argCurrent)
        Else
            DateTimePicker1.Value = Date.Today
        End If
        TextBox1.Text = argFreq
        CheckBox1.Checked = DateTimePicker1.Value.Date < Date.Today
    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        Dim iDays As Integer
        If Integer.TryParse(TextBox1.Text, iDays) Then
            DateTimePicker1.Value = Date.Today.AddDays(iDays)
        End If
    End Sub

    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker1.ValueChanged
        CheckBox1.Checked = DateTimePicker1.Value.Date < Date.Today
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        m_Cancel = True
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        m_Cancel = False
        Me.Close()
    End Sub
End Class

''' <summary>
''' The date picker of frmSetInspDate (short format). Its Text stays the date shown after the dialog
''' has closed, when the caller reads it; Mono empties a DateTimePicker's Text with its window.
''' </summary>
Friend Class InspDatePicker
    Inherits DateTimePicker

    Public Overrides Property Text As String
        Get
            Return Value.ToShortDateString
        End Get
        Set(ByVal value As String)
            MyBase.Text = value
        End Set
    End Property
End Class
