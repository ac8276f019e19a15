' A dialog for composing or editing a post, posting it, and optionally emailing a notification to
' a group. The caller assigns NewPost or EditPost before showing the form, because Load reads the
' shared post at once. Load fills the fields and finds notification groups in a GsNotifications
' folder beside the root web ID path. Button2 copies the fields back into the post, calls
' PostMessage, then may send the email, and Cancel tells the caller whether a post was made.
' Button4 opens frmLinkMedia for the post's MessageID.
Imports JaldeLix.GalveRio

Friend Class frmPostMessage
    Private m_DList As New List(Of GoDeviceEntity)
    Private m_PList As New List(Of GoProjectEntity)
    ''' <summary>
    ''' Starts True and becomes False only after a post in Button2, so any other way of closing the
    ''' form reports a cancel.
    ''' </summary>
    Dim m_Cancel As Boolean = True
    ''' <summary>
    ''' Both EditPost and NewPost read and write this one post.
    ''' </summary>
    Dim m_NewPost As GoPostEntity

    ''' <summary>
    ''' Fills the sender, subject and message boxes, so the value must not be Nothing.
    ''' </summary>
    Friend Property EditPost() As GoPostEntity
        Get
            Return m_NewPost
        End Get
        Set(value As GoPostEntity)
            m_NewPost = value
            TextBox3.Text = m_NewPost.SenderName
            TextBox1.Text = m_NewPost.SenderID
            TextBox8.Text = m_NewPost.Subject
            TextBox2.Text = m_NewPost.Message
        End Set
    End Property
    ''' <summary>
    ''' Fills only the sender boxes. Subject and message are loaded later by Load.
    ''' </summary>
    Friend Property NewPost() As GoPostEntity
        Get
            Return m_NewPost
        End Get
        Set(value As GoPostEntity)
            m_NewPost = value
            TextBox3.Text = m_NewPost.SenderName
            TextBox1.Text = m_NewPost.SenderID
        End Set
    End Property

    Friend ReadOnly Property Cancel() As Boolean
        Get
            Return m_Cancel
        End Get
    End Property

    Private Sub frmPostMessage_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    Private Sub frmPostMessage_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        MessageType.Text = "Message Type = " & m_NewPost.MsgType
        ProjectID.Text = "ProjectID = " & g_GoProject.GoProjectID & "- >" & g_GoProject.Description

        ' Keeps only projects whose ProjectType is "private", in any letter case.
        For Each goProj In g_Blob.QueryGoProjects(True)
            If goProj.ProjectType.ToLower = "private" Then
                m_PList.Add(goProj)
            End If
        Next
        Dim pDetails As String = ""
        Dim goTeam2 As GoProjectEntity


        If g_Blob.GoUser IsNot Nothing Then
        Else
        End If
        ' Replaces whatever sender name a property setter wrote with the machine name in brackets,
        ' such as "(PC01)".
        TextBox3.Text = "(" & My.Computer.Name & ")"
        TextBox4.Text = m_NewPost.Address
        TextBox5.Text = m_NewPost.City
        TextBox6.Text = m_NewPost.State
        TextBox7.Text = m_NewPost.AddressSource
        TextBox9.Text = m_NewPost.County
        TextBox10.Text = m_NewPost.Country
        TextBox2.Text = m_NewPost.Message
        TextBox8.Text = m_NewPost.Subject
        Dim path As String
        Dim folder As String
        ' The notification folder name is made by appending "GsNotifications" straight to the
        ' folder part that this call returns.
        GetFileName(g_RootWebIDPath, path, folder)

        Dim foldername As String = (folder & "GsNotifications")
        ' Stays off unless the project's ini file is active and at least one valid group file is
        ' found.
        Me.chkSendNotification.Enabled = False
        If IO.Directory.Exists(foldername) Then
            Dim files() As String = IO.Directory.GetFiles(foldername)
            If IO.File.Exists(foldername & "\" & "Notify." & g_GoProject.GoProjectID & ".ini") Then
                ' The [active] value must read "true" in any case, and only then is [mapurl] used
                ' as the map link template.
                If ReadINI(foldername & "\" & "Notify." & g_GoProject.GoProjectID & ".ini", "[active]").ToLower = "true" Then
                    txtURL.Text = ReadINI(foldername & "\" & "Notify." & g_GoProject.GoProjectID & ".ini", "[mapurl]")
                    For Each member In files
                        GetFileName(member, path, folder)
                        If path.ToLower.StartsWith("notifygroup") Then
                            ' "NotifyGroup.Sales.txt" splits into three parts and adds "Sales". A
                            ' name with more dots, such as "NotifyGroup.A.B.txt", gives four parts
                            ' and is skipped.
                            Dim fn() As String = path.Split(".")
                            If fn.Length = 3 Then
                                cboGroup.Items.Add(fn(1))
                                chkSendNotification.Enabled = True
                            End If
                        End If
                    Next
                End If
            End If

        End If


    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click


    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        m_Cancel = True
        Me.Close()
    End Sub


    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' An empty TextBox1 shows Label3 and stops before posting, so Cancel keeps its value.
        If TextBox1.Text = "" Then
            Label3.Visible = True
            Exit Sub
        Else
            With Me.NewPost
                .Message = TextBox2.Text
                .SenderName = TextBox3.Text
                .Address = TextBox4.Text
                .City = TextBox5.Text
                .State = TextBox6.Text
                .AddressSource = TextBox7.Text
                .Subject = TextBox8.Text
                .County = TextBox9.Text
                .Country = TextBox10.Text
                .ZipCode = m_NewPost.ZipCode
            End With
        End If
        Me.Cursor = Cursors.WaitCursor
        ' The post is made before any notification, so a later email failure cannot undo it.
        PostMessage(Me.NewPost)
        m_Cancel = False
        ' Any failure while building or sending the notification is reported to the user. The post has
        ' already been made and the form still closes.
        Try
            If Me.chkSendNotification.Checked Then
                ' If no group is selected, a checked box sends nothing and shows no message.
                If Me.cboGroup.SelectedIndex >= 0 Then
                    Dim path As String
                    Dim folder As String
                    GetFileName(g_RootWebIDPath, path, folder)
                    Dim foldername As String = (folder & "GsNotifications")
                    ' The whole text of the selected group's file is passed as the second argument
                    ' to SendEmail.
                    Dim txt As String = IO.File.ReadAllText(foldername & "\NotifyGroup." & Me.cboGroup.Text & ".txt")
                    Dim linkvar As String = " <a href='" & Me.txtURL.Text & "'>Map</a>!"
                    ' Placeholders are replaced case-insensitively, so a typed "[LAT]" is also
                    ' replaced while the rest of the map URL keeps its case.
                    linkvar = Strings.Replace(linkvar, "[lat]", Me.NewPost.Latitude.ToString, Compare:=CompareMethod.Text)
                    ' With the template "map?q=[LAT],[lng]", a latitude of 12.5 and a longitude of
                    ' 3, the link target becomes "map?q=12.5,3".
                    linkvar = Strings.Replace(linkvar, "[lng]", Me.NewPost.Longitude.ToString, Compare:=CompareMethod.Text)
                    ' The body is HTML: the message, a location line, then the map link.
                    Dim msg As String = Me.NewPost.Message & "  <br/>"
                    msg &= "Location: " & Me.NewPost.Address & "<br/> <br/>"
                    msg &= linkvar
                    SendEmail("GeoSnap Updated - " & Me.NewPost.Subject, txt, "alerts@mailer.example", msg, True, "")
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(Me, "The notification could not be sent: " & ex.Message)
        End Try
        Me.Cursor = Cursors.Default
        Me.Close()
    End Sub

    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        ' The media file list is loaded for the post's MessageID before IdisMap is set and
        ' CheckIDS runs. The form is disposed after its modal dialog closes.
        Dim frm As New frmLinkMedia
        frm.MapMuidg = Me.m_NewPost.MessageID
        frm.GetMediaFiles(frm.MapMuidg)
        frm.IdisMap = True
        frm.CheckIDS()
        frm.ShowDialog(Me)
        frm.Dispose()
        frm = Nothing
    End Sub
End Class
