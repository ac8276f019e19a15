''' <summary>
''' Collects a name and proposes a folder value from it, offering group, reference and source
''' choices taken from the first table of a supplied DataSet. SetAddForm must be called before any
''' drop-down opens, because every handler reads m_Data. The caller reads Cancel after the form
''' closes; only Button1 sets it to False.
''' </summary>
Public Class frmAdd3dFolder
    ''' <summary>
    ''' Starts True so that any close other than through Button1 counts as cancelled.
    ''' </summary>
    Private m_Cancel As Boolean = True
    Private m_Data As DataSet = Nothing
    ''' <summary>
    ''' Existing folder values, checked against each newly proposed folder value.
    ''' </summary>
    Private m_List As New List(Of String)

    Friend ReadOnly Property Cancel() As Boolean
        Get
            Return m_Cancel
        End Get
    End Property


    Friend Sub SetAddForm(ByVal argData As DataSet)
        m_Data = argData
        ' Calling this twice appends the same folder values again.
        For Each drTemp As Object In m_Data.Tables(0).Rows
            m_List.Add(drTemp("folder"))
        Next
    End Sub

    Private Sub cboGroup_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.DropDown
        ' The list is rebuilt each time it opens, and the IndexOf check keeps each group value
        ' only once.
        cboGroup.Items.Clear()
        For Each drTemp As Object In m_Data.Tables(0).Rows
            If cboGroup.Items.IndexOf(drTemp("group")) < 0 Then
                cboGroup.Items.Add(drTemp("group"))
            End If
        Next
    End Sub

    Private Sub cboReference_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboReference.DropDown
        cboReference.Items.Clear()
        For Each drTemp As Object In m_Data.Tables(0).Rows
            If cboReference.Items.IndexOf(drTemp("reference")) < 0 Then
                cboReference.Items.Add(drTemp("reference"))
            End If
        Next
    End Sub

    Private Sub cboSource_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSource.DropDown
        cboSource.Items.Clear()
        For Each drTemp As Object In m_Data.Tables(0).Rows
            If cboSource.Items.IndexOf(drTemp("source")) < 0 Then
                cboSource.Items.Add(drTemp("source"))
            End If
        Next
    End Sub

    Private Sub txtName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        Dim strFolder As String = ""
        strFolder = txtName.Text
        strFolder = strFolder.Replace(" ", "_")
        strFolder = strFolder.ToLower
        ' For "My Box" this gives "my_box_" followed by GenerateRandomNumber's result, and it is
        ' redrawn on every keystroke.
        Dim strNewFolder As String = strFolder & "_" & GenerateRandomNumber()
        ' On a clash with m_List, one more number is drawn and not checked again.
        If m_List.IndexOf(strNewFolder) < 0 Then
        Else
            'Pick another random number.
            'In the unlikely chance that this is a duplicate we will catch it when the database is saved.
            strNewFolder = strFolder & "_" & GenerateRandomNumber()
        End If
        txtFolder.Text = strNewFolder
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        m_Cancel = False
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
