''' <summary>
''' Reads every .amd file from a FieldProjects folder under the user's documents, decrypts each with
''' g_Key, and splits it on "|" into fields. Some fields become list columns, and all of them fill a
''' clsFieldProject that is stored in the list item's Tag. Picking an item clears the pass phrase
''' box, and Open is enabled only when the project's pass phrase is empty or is typed exactly.
''' m_Cancel starts True and is set False only by Button1, so a caller reads it after the form
''' closes.
''' </summary>
Friend Class frmPIckFieldProject
    Friend m_Cancel As Boolean = True

    Friend Sub New()
        MyBase.New
        ' This call is required by the designer.
        InitializeComponent()

        Dim sPath As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\DalneRex Go\FieldProjects"
        Dim Files() As String
        ' If the folder does not exist, GetFiles throws and the form is never built.
        Files = IO.Directory.GetFiles(sPath, "*.amd")

        For Each sFile As String In Files
            Dim Name As String
            Dim Ext As String
            GetFileName(sFile, Name, Ext)
            Dim FileData As String = IO.File.ReadAllText(sFile)
            FileData = Decrypt(FileData, g_Key)
            ' Fields 0 to 7 are read outside any Try, so a decrypted file with fewer than eight
            ' fields throws here during construction.
            Dim Temp() As String = FileData.Split("|"c)
            Dim Item As ListViewItem = ListView1.Items.Add(Name)
            ' The item's Name holds the full path, while its Text shows only the name from
            ' GetFileName.
            Item.Name = sFile
            Item.SubItems.Add(Temp(7))
            Item.SubItems.Add(Temp(4))
            Item.SubItems.Add(Temp(5))
            Item.SubItems.Add(Temp(3))

            Dim FP As New clsFieldProject
            With FP
                .FileName = sFile
                .AcctExpires = Temp(2)
                .Edit = Temp(5)
                .Expires = Temp(7)
                .GoUID = Temp(1)
                .WebID = Temp(0)
                .PassPhrase = Temp(6)
                .Workflows = Temp(3)
                .ProjectID = Temp(4)
                Try
                    ' The key is the first eight characters of field 8. If field 8 or 9 is missing
                    ' or decryption throws, the exception is swallowed and Connection stays unset.
                    .Connection = Decrypt(Temp(9), Mid(Temp(8), 1, 8))
                Catch ex As Exception

                End Try
            End With

            Item.Tag = FP
        Next

    End Sub

    Private Sub Button1_Click(sender As Object, e As System.EventArgs) Handles Button1.Click
        m_Cancel = False
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As System.EventArgs) Handles Button2.Click
        m_Cancel = True
        Me.Close()
    End Sub

    Private Sub txtPassPhrase_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtPassPhrase.TextChanged
        If ListView1.SelectedItems.Count > 0 Then
            Dim Project As clsFieldProject = CType(ListView1.SelectedItems(0).Tag, clsFieldProject)
            If Project.PassPhrase = txtPassPhrase.Text Then
                Button1.Enabled = True
            Else
                ' When the project has no pass phrase, Open stays enabled whatever text is typed.
                Button1.Enabled = (Project.PassPhrase = "")
            End If
        End If
    End Sub

    Private Sub ListView1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        txtPassPhrase.Text = ""
        ' Clearing the box raises TextChanged, which can enable Open, so Open is disabled
        ' only after the clear.
        Button1.Enabled = False
        If ListView1.SelectedItems.Count > 0 Then
            Dim Project As clsFieldProject = CType(ListView1.SelectedItems(0).Tag, clsFieldProject)
            If Project.PassPhrase = "" Then
                Button1.Enabled = True
            End If
        End If
    End Sub
End Class
