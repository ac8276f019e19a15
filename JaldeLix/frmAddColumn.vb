''' <summary>
''' Dialog that collects a new column's name, type and width. The caller reads Cancel after it
''' closes, which is False only when OK accepts a name of ASCII letters, digits, underscore or
''' hyphen that IsFieldProtected does not reject.
''' </summary>
Public Class frmAddColumn

    ''' <summary>
    ''' Starts True so closing the window any other way reports a cancel.
    ''' </summary>
    Private m_Cancel As Boolean = True

    Friend ReadOnly Property Cancel()
        Get
            Return m_Cancel
        End Get
    End Property

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        m_Cancel = True
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        'case sensitive(65-90:A-Z, 97-122:a-z) 95:_ 45:- 48-57:0-9
        Dim chars() As Char = txtColname.Text.ToCharArray
        Dim AllChars As Boolean = True
        For Each c As Char In chars
            ' Asc returns an ANSI code, so accented letters fall outside these ranges; for example
            ' "my_col-2" passes, while "my col" fails on the space (32).
            Dim a As Integer = Asc(c)
            If (a >= 65 And a <= 90) Then Continue For
            If (a >= 97 And a <= 122) Then Continue For
            If (a >= 48 And a <= 57) Then Continue For
            If (a = 95) Then Continue For
            If (a = 45) Then Continue For
            AllChars = False
        Next
        ' A rejected name returns silently, leaving the dialog open.
        If Not AllChars Then Exit Sub
        If IsFieldProtected(txtColname.Text) Then
            Exit Sub
        End If
        m_Cancel = False
        Me.Close()
    End Sub

    Public Sub New()
        InitializeComponent()
        ComboBox1.Text = "String"
        txtWidth.Text = 50
        ' OK stays disabled until the name box holds at least one character.
        Button2.Enabled = False

        txtColname.Focus()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        If ComboBox1.Text <> "String" Then
            txtWidth.Text = ""
            txtWidth.Enabled = False
        Else
            txtWidth.Text = 50
            txtWidth.Enabled = True
        End If
    End Sub

    Private Sub txtColname_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtColname.TextChanged
        If txtColname.Text.Length > 0 Then
            Button2.Enabled = True
        Else
            Button2.Enabled = False
        End If
    End Sub

End Class
