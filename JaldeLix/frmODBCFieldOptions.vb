''' <summary>
''' A dialog for choosing one of ten numbered options for a column, and whether the user accepted or
''' cancelled. A caller sets column details with SetColumn, shows the form, then reads Cancel and
''' fOption once it closes. Checking any radio button copies that button's Tag into fOption. Cancel
''' starts True, and only Button2 sets it False. The list-building button opens frmEditField
''' preloaded from txtList and writes the edited list back only when that editor isn't cancelled.
''' </summary>
Public Class frmODBCFieldOptions
    Private m_fOption As Integer = 0
    Private m_Cancel As Boolean = True
    Private m_ColName As String = ""
    Private m_ColType As String = ""
    Private m_ColAlias As String = ""

    Friend Sub SetColumn(ByVal argName As String, ByVal argType As String, ByVal argAlias As String)
        m_ColName = argName
        m_ColType = argType
        m_ColAlias = argAlias
    End Sub
    Friend Property Cancel() As Boolean
        Get
            Return m_Cancel
        End Get
        Set(ByVal value As Boolean)
            m_Cancel = value
        End Set
    End Property
    Friend Property fOption() As Integer
        Get
            Return m_fOption
        End Get
        Set(ByVal value As Integer)
            m_fOption = value
        End Set
    End Property

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' All ten buttons share one handler, so the Tag of the sending button, not the handler,
        ' decides the option value.
        AddHandler RadioButton1.CheckedChanged, New System.EventHandler(AddressOf RadioChecked)
        AddHandler RadioButton2.CheckedChanged, New System.EventHandler(AddressOf RadioChecked)
        AddHandler RadioButton3.CheckedChanged, New System.EventHandler(AddressOf RadioChecked)
        AddHandler RadioButton4.CheckedChanged, New System.EventHandler(AddressOf RadioChecked)
        AddHandler RadioButton5.CheckedChanged, New System.EventHandler(AddressOf RadioChecked)
        AddHandler RadioButton6.CheckedChanged, New System.EventHandler(AddressOf RadioChecked)
        AddHandler RadioButton7.CheckedChanged, New System.EventHandler(AddressOf RadioChecked)
        AddHandler RadioButton8.CheckedChanged, New System.EventHandler(AddressOf RadioChecked)
        AddHandler RadioButton9.CheckedChanged, New System.EventHandler(AddressOf RadioChecked)
        AddHandler RadioButton10.CheckedChanged, New System.EventHandler(AddressOf RadioChecked)
        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Private Sub RadioChecked(ByVal sender As Object, ByVal e As System.EventArgs)
        ' CheckedChanged fires on the button losing its check as well as the one gaining it, so
        ' only the newly checked button updates m_fOption.
        If (sender.checked) Then
            m_fOption = sender.tag
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        m_Cancel = True
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        m_Cancel = False
        Me.Close()
    End Sub

    Private Sub butBuildList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBuildList.Click
        Dim _tParms As New frmEditField
        _tParms.cboType.Text = "List"
        _tParms.txtName.Text = m_ColName
        _tParms.txtPrompt.Text = txtAlias.Text
        _tParms.txtName.Enabled = False
        _tParms.txtPrompt.Enabled = False
        _tParms.cboType.Enabled = False
        _tParms.txtDefault.Enabled = False
        _tParms.CheckBox1.Enabled = False
        _tParms.CheckBox2.Enabled = False
        ' Blank entries are skipped. An entry without a semicolon is doubled, so "A" becomes
        ' "A;A".
        For Each _str As String In txtList.Text.Split(",")
            If _str.Trim <> "" Then
                If Not _str.Contains(";") Then
                    _str = _str & ";" & _str
                End If
                Call _tParms.ListBox1.Items.Add(_str)
            End If
        Next
        Call _tParms.ShowDialog()
        If Not _tParms.Cancel Then
            txtList.Text = ""
            ' A comma follows every item, so "A;A" and "B;C" give "A;A,B;C,". The trailing comma
            ' yields an empty entry that the split skips next time.
            For Each _str As Object In _tParms.ListBox1.Items
                txtList.Text = txtList.Text & _str & ","
            Next
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
        Call _tParms.Dispose()
        _tParms = Nothing
    End Sub
End Class
