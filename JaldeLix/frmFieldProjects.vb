Imports ZalraDor.Common
Imports ZalraDor.WorkFlowManager.Files

''' <summary>
''' Manages encrypted field project files (.amd) in a FieldProjects folder under My Documents
''' through a list view and a set of editing controls. The constructor decrypts each file with
''' g_Key, splits it on "|", and lists only files whose first field equals the current user's WebID.
''' Selecting a row copies its subitems into the controls. Button3 writes the controls back to the
''' row and to a freshly encrypted file. Button1 adds an unsaved row, and Button2 deletes the
''' selected file and row. All handlers rely on one subitem order: expiry, project id, edit flag,
''' pass phrase, workflows.
''' </summary>
Public Class frmFieldProjects
      
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click

        ' The Ticks suffix keeps placeholder names distinct. The row's Name (its file path) stays
        ' empty until saved, so Button3 finds no old file to delete.
        Dim item As ListViewItem = ListView1.Items.Add("New_" & Date.Now.Ticks.ToString)
        ' Subitems are added in the same order the constructor uses. The default expiry is the
        ' account's expiry.
        item.SubItems.Add(g_Blob.GoUser.Expires.ToString)
        item.SubItems.Add("")
        item.SubItems.Add("False")
        item.SubItems.Add("")
        item.SubItems.Add("")


    End Sub

    Private Sub ListView1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListView1.SelectedIndexChanged

        ' Controls are cleared first, so deselecting a row leaves no stale project id, name or
        ' workflow checks.
        txtName.Text = ""
        txtProjectID.Text = ""

        For i = 0 To CheckedListBox1.Items.Count - 1

            CheckedListBox1.SetItemChecked(i, False)
        Next

        If ListView1.SelectedItems.Count > 0 Then

            Dim hLI As ListViewItem = ListView1.SelectedItems(0)

            txtName.Text = hLI.Text

            ' The subitem text is converted implicitly back to a Date, and on the next line to a
            ' Boolean. It round-trips because Button3 and the constructor store values produced by
            ' ToString.
            DateTimePicker1.Value = hLI.SubItems(1).Text

            txtProjectID.Text = hLI.SubItems(2).Text

            chkEdit.Checked = hLI.SubItems(3).Text

            txtPassPhrase.Text = hLI.SubItems(4).Text

            Dim wf As String = hLI.SubItems(5).Text

            ' Workflows are stored comma-joined and matched case-insensitively, so a stored
            ' "survey" checks an item shown as "Survey". An empty string gives one empty entry.
            Dim wfs() As String = wf.Split(",")

            For Each hWF In wfs

                For i = 0 To CheckedListBox1.Items.Count - 1
                    If CheckedListBox1.Items(i).ToString.ToLower = hWF.ToLower Then
                        CheckedListBox1.SetItemChecked(i, True)
                    End If
                Next

            Next

        End If

    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click

        Dim hLI As ListViewItem = Nothing
        Dim hName As String
        Dim hValue As String
        Dim Folder As String
        Dim workflows As String
        Dim sectionValue As String

        If ListView1.SelectedItems.Count > 0 Then
            hLI = ListView1.SelectedItems(0)
        Else
            Exit Sub
        End If

        ' This path must match the constructor's, or saved files would not be reloaded.
        Folder = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\FieldProjects"

        CreateFolder(Folder)

        'section 1 WebID, GoUID and account expiry
        sectionValue = ""
        hValue = g_Blob.GoUser.WebID
        sectionValue = sectionValue & hValue & "|"
        hValue = g_Blob.GoUser.GoUID
        sectionValue = sectionValue & hValue & "|"
        hValue = g_Blob.GoUser.Expires.ToString
        sectionValue = sectionValue & hValue & "|"

        hValue = ""
        'section 2 Get Workflows
        For Each Workflow As Object In CheckedListBox1.CheckedItems
            hValue = hValue & Workflow & ","
        Next

        hValue = hValue.TrimEnd(",")
        workflows = hValue

        sectionValue = sectionValue & hValue & "|"

        'section 3 - project id
        hValue = txtProjectID.Text
        sectionValue = sectionValue & hValue & "|"

        'section 4 can edit
        hValue = chkEdit.Checked.ToString
        sectionValue = sectionValue & hValue & "|"

        'section 5 Pass Phrase
        hValue = txtPassPhrase.Text
        If hValue.Contains("|") Then
            MessageBox.Show("The pass phrase cannot contain the | character.")
            Exit Sub
        End If
        sectionValue = sectionValue & hValue & "|"

        'section 6 Expiry Date
        hValue = DateTimePicker1.Value.ToString
        ' A later expiry is replaced by the account's expiry, so the stored project expiry never
        ' exceeds the account's.
        If CDate(hValue) > g_Blob.GoUser.Expires Then
            hValue = g_Blob.GoUser.Expires.ToString
        End If
        sectionValue = sectionValue & hValue & "|"

        'section 7 Name
        hName = txtName.Text
        ' Forcing the .amd extension keeps the file visible to the constructor's "*.amd" search.
        If hName.ToLower.EndsWith(".amd") Then
        Else
            hName = hName & ".amd"
        End If
        Dim oldFile As String = hLI.Name
        hLI.Text = hName
        hLI.Name = Folder & "\" & hName

        hLI.SubItems(1).Text = DateTimePicker1.Value.ToString
        hLI.SubItems(2).Text = txtProjectID.Text
        hLI.SubItems(3).Text = chkEdit.Checked.ToString
        hLI.SubItems(4).Text = txtPassPhrase.Text
        hLI.SubItems(5).Text = workflows

        Dim thisGuid = System.Guid.NewGuid()
        Dim ivK As String = thisGuid.ToString

        ' Field layout after Split: 0 WebID, 1 GoUID, 2 account expiry, 3 workflows, 4 project id,
        ' 5 edit flag, 6 pass phrase, 7 project expiry, 8 GUID, 9 g_pwd encrypted with the GUID's
        ' first 8 characters. The trailing "|" leaves an empty field 10.
        sectionValue = sectionValue & ivK & "|" & Encrypt(g_pwd, Mid(ivK, 1, 8)) & "|"

        IO.File.WriteAllText(Folder & "\" & hName, Encrypt(sectionValue, g_Key))
        ' The new file is written before the old one is removed. The old file is deleted only when
        ' the name differs case-insensitively, so re-saving under the same name keeps the file
        ' just written.
        If oldFile <> "" AndAlso IO.Path.GetFileName(oldFile).ToLower <> hName.ToLower Then
            DeleteFile2(oldFile)
        End If

    End Sub

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim Folder As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\FieldProjects"
        CreateFolder(Folder)
        Dim files() As String = IO.Directory.GetFiles(Folder, "*.amd")
        Dim name As String = Nothing
        Dim value As String
        Dim t As String = Nothing
        Dim pwdInfo() As String

        Dim hLI As ListViewItem

        For Each File As String In files
            GetFileName(File, name, t)
            value = IO.File.ReadAllText(File)
            value = Decrypt(value, g_Key)
            pwdInfo = value.Split("|")
            ' Indices follow the layout built in Button3. Files belonging to other WebIDs are
            ' skipped entirely.
            If pwdInfo(0) = g_Blob.GoUser.WebID Then
                hLI = ListView1.Items.Add(name)
                hLI.Name = File
                hLI.SubItems.Add(pwdInfo(7))
                hLI.SubItems.Add(pwdInfo(4))
                hLI.SubItems.Add(pwdInfo(5))
                hLI.SubItems.Add(pwdInfo(6))
                hLI.SubItems.Add(pwdInfo(3))


            End If
        Next

    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click

        If ListView1.SelectedItems.Count > 0 Then
            ' The row's Name holds the full file path set at load or save.
            Dim FileName As String = ListView1.SelectedItems(0).Name
            DeleteFile2(FileName)
            ListView1.Items.Remove(ListView1.SelectedItems(0))
            txtName.Text = ""
            txtProjectID.Text = ""

            For i = 0 To CheckedListBox1.Items.Count - 1

                CheckedListBox1.SetItemChecked(i, False)
            Next
        End If
    End Sub
      
    
End Class
