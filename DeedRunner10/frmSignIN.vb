Option Compare Text

Class frmSignIN
    ''' <summary>
    ''' Root folder under the current user's Documents folder; every folder and file this form
    ''' writes is built below it, and under Manager.
    ''' </summary>
    Dim m_Root As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go"

    ''' <summary>
    ''' One blob client is shared by the constructor and every handler, so its GoUser and
    ''' m_LastSPassword reflect whichever query ran last.
    ''' </summary>
    Private WithEvents m_PubBlob As New clsPublicBlob
    ''' <summary>
    ''' Returns True only when the connection succeeds, a user record is found for the user ID and
    ''' GUID, and its Settings text contains argName. Settings is lowercased but String.Contains is
    ''' ordinal, so argName must already be lowercase to match: "mypc" matches a setting of "MyPC",
    ''' while "MyPC" does not.
    ''' </summary>
    Friend Function CheckforComputerName(ByVal argName As String, argUserID As String, argGOUID As String) As Boolean
        If m_PubBlob.ConnecttoAzure = True Then
            Dim aNote As GoContainerEntity = m_PubBlob.QueryGoUser(argUserID, argGOUID)
            If aNote Is Nothing Then
                Return False
            Else
                Dim s As String = aNote.Settings.ToString()
                If s.ToLower.Contains(argName) Then
                    Return True
                Else
                    Return False
                End If
            End If
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Resets the status label, expiry checkbox and expiry text first, so a failed sign-in leaves
    ''' the form showing "Not Connected". The button stays disabled and the wait cursor stays on
    ''' until the end of the handler.
    ''' </summary>
    Private Sub butConnect_Click(sender As System.Object, e As System.EventArgs) Handles butConnect.Click
        Me.Cursor = Cursors.WaitCursor
        butConnect.Enabled = False
        Label2.Text = "Not Connected"
        Label2.ForeColor = System.Drawing.Color.Red
        CheckBox2.Checked = False
        TextBox1.Text = ""
        If m_PubBlob.ConnecttoAzure = True Then
            ' Nothing is returned here; the result is read afterwards through m_PubBlob.GoUser.
            m_PubBlob.QueryGoUserbyWebID2(txtWebID.Text, txtPwd.Text)

            Dim aRoot As String = m_Root
            CreateFolder(aRoot)

            aRoot = m_Root & "\Manager"
            CreateFolder(aRoot)

            CreateFolder(aRoot & "\_GoTools")

            Dim aCfgLoc As String = aRoot & "\_GoTools"

            ' The old config file is removed before the user check, so a failed sign-in leaves no
            ' config behind. If the delete fails, the error is swallowed and a later WriteAllText
            ' overwrites the file anyway.
            If IO.File.Exists(aCfgLoc & "\GoTools.cfg") Then
                Try
                    IO.File.Delete(aCfgLoc & "\GoTools.cfg")
                Catch ex As Exception

                End Try
            End If

            If m_PubBlob.GoUser IsNot Nothing Then

                Label2.Text = "Connected"
                Label2.ForeColor = System.Drawing.Color.Green

                ' Both stored values are cleared and then written again. They end up holding the
                ' typed web ID and the secret the blob client kept from the query.
                SaveSetting("GalveRioPublish", "Startup", "LinkMediaUser", "")
                SaveSetting("GalveRioPublish", "Startup", "LinkMedia2", "")

                SaveSetting("GalveRioPublish", "Startup", "LinkMediaUser", txtWebID.Text)
                SaveSetting("GalveRioPublish", "Startup", "LinkMedia2", m_PubBlob.m_LastSPassword)


                Dim aString As String = ""

                ' Pipe-delimited record with six fields in this order: computer name, plan, web
                ' ID, expiry, current time, GoUID. A field that contains "|" would shift every
                ' field after it.
                aString = My.Computer.Name & "|" & m_PubBlob.GoUser.GoPlan & "|" & m_PubBlob.GoUser.WebID & "|" & m_PubBlob.GoUser.Expires.ToString & "|" & Date.Now.ToString & "|" & m_PubBlob.GoUser.GoUID
                ' The comparison is strict, so an expiry equal to the current time counts as
                ' expired.
                If m_PubBlob.GoUser.Expires > Date.Now Then
                    CheckBox2.Checked = True
                Else
                    CheckBox2.Checked = False
                End If

                TextBox1.Text = m_PubBlob.GoUser.Expires.ToString


                ' The record is encrypted with a fixed literal key before it is written to
                ' GoTools.cfg.
                Dim aEncrypted As String = Encrypt(aString, "gps2gis2")

                IO.File.WriteAllText(aCfgLoc & "\GoTools.cfg", aEncrypted)


                aRoot = aRoot & "\GsGo"
                CreateFolder(aRoot)

                ' Each user gets a folder named by GoUID under GsGo. Each project gets its own
                ' folder there, with a GeoSearchLayers subfolder inside it.
                aRoot = aRoot & "\" & m_PubBlob.GoUser.GoUID

                CreateFolder(aRoot)

                Dim aGPs As List(Of GoProjectEntity) = m_PubBlob.QueryGoProjects(True)

                For Each aGP As GoProjectEntity In aGPs

                    CreateFolder(aRoot & "\" & aGP.GoProjectID)
                    CreateFolder(aRoot & "\" & aGP.GoProjectID & "\GeoSearchLayers")


                    ' Info text takes the form "user description|project description(project ID)",
                    ' for example "Field Team|Roads(42)".
                    Dim aInfo As String = m_PubBlob.GoUser.Description & "|" & aGP.Description & "(" & aGP.GoProjectID & ")"

                    IO.File.WriteAllText(aRoot & "\" & aGP.GoProjectID & "\GsGo.info.txt", aInfo)

                Next

                Label2.Text = "Connected"
                Label2.ForeColor = System.Drawing.Color.Green


                ' A negative result means the account is out of space. Zero falls through to the
                ' Else branch and shows 0.00 MB.
                Dim aSize As Double = m_PubBlob.SpaceAvailable()

                If aSize < 0 Then
                    MsgBox("Account is out of space.")
                Else
                    ' Divides by 1,000,000, so 2,500,000 becomes "Available (2.50 MB)". The
                    ' letters MB pass through the format string as literal text.
                    Label4.Text = "Available (" & Format(aSize / 1000000, "0.00 MB") & ")"

                End If

            End If

        End If
        Me.Cursor = Cursors.Default
        butConnect.Enabled = True

    End Sub
    ''' <summary>
    ''' CreateDirectory also succeeds when the folder already exists, so repeated calls are
    ''' harmless. Any exception is turned into False, and the callers here ignore the result.
    ''' </summary>
    Friend Function CreateFolder(ByVal argPath As String) As Boolean
        Try
            System.IO.Directory.CreateDirectory(argPath)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' Shows the update dialog modally. If the dialog sets m_Close, this form closes too; the
    ''' dialog is disposed either way.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim frmCheckforUp As New frmCheckforUpdate

        frmCheckforUp.ShowDialog()

        If frmCheckforUp.m_Close = True Then
            Me.Close()
        End If

        frmCheckforUp.Dispose()

        frmCheckforUp = Nothing

    End Sub
    ''' <summary>
    ''' Does the same work as the connect handler while the form is built, but signs in with the web
    ''' ID and secret stored from the last successful sign-in and uses QueryGoUserbyWebID4.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Cursor = Cursors.WaitCursor
        Me.Text = Me.Text & " " & Application.ProductVersion
        Me.Cursor = Cursors.WaitCursor
        butConnect.Enabled = False
        Label2.Text = "Not Connected"
        Label2.ForeColor = System.Drawing.Color.Red

        Dim aLast As String = GetSetting("GalveRioPublish", "Startup", "LinkMediaUser", "")
        Dim aLast2 As String = GetSetting("GalveRioPublish", "Startup", "LinkMedia2", "")
        txtWebID.Text = aLast

        If m_PubBlob.ConnecttoAzure = True Then
            ' When no web ID is stored, the query is skipped, and the next branch depends only on
            ' whatever GoUser the blob client already holds.
            If aLast <> "" Then
                m_PubBlob.QueryGoUserbyWebID4(aLast, aLast2)
            End If

            If m_PubBlob.GoUser IsNot Nothing Then
                Label2.Text = "Connected"
                Label2.ForeColor = System.Drawing.Color.Green

                SaveSetting("GalveRioPublish", "Startup", "LinkMediaUser", "")
                SaveSetting("GalveRioPublish", "Startup", "LinkMedia2", "")

                SaveSetting("GalveRioPublish", "Startup", "LinkMediaUser", txtWebID.Text)
                SaveSetting("GalveRioPublish", "Startup", "LinkMedia2", m_PubBlob.m_LastSPassword)

                Dim aString As String = ""

                aString = My.Computer.Name & "|" & m_PubBlob.GoUser.GoPlan & "|" & m_PubBlob.GoUser.WebID & "|" & m_PubBlob.GoUser.Expires.ToString & "|" & Date.Now.ToString & "|" & m_PubBlob.GoUser.GoUID
                Dim aRoot As String = m_Root
                CreateFolder(aRoot)

                aRoot = m_Root & "\Manager"

                CreateFolder(aRoot)
                CreateFolder(aRoot & "\_GoTools")

                Dim aCfgLoc As String = aRoot & "\_GoTools"

                ' Unlike the connect handler, no delete runs here first; the file is only written
                ' when a user is found, so a failed sign-in at startup leaves any earlier
                ' GoTools.cfg in place.
                Dim aEncrypted As String = Encrypt(aString, "gps2gis2")

                IO.File.WriteAllText(aCfgLoc & "\GoTools.cfg", aEncrypted)

                If m_PubBlob.GoUser.Expires > Date.Now Then
                    CheckBox2.Checked = True
                Else
                    CheckBox2.Checked = False
                End If

                TextBox1.Text = m_PubBlob.GoUser.Expires.ToString


                aRoot = aRoot & "\GsGo"
                CreateFolder(aRoot)

                aRoot = aRoot & "\" & m_PubBlob.GoUser.GoUID

                CreateFolder(aRoot)

                ' QueryGoProjects(True) is the same call the connect handler makes, so both paths
                ' produce the same project folders and info files.
                Dim aGPs As List(Of GoProjectEntity) = m_PubBlob.QueryGoProjects(True)

                For Each aGP As GoProjectEntity In aGPs

                    CreateFolder(aRoot & "\" & aGP.GoProjectID)
                    CreateFolder(aRoot & "\" & aGP.GoProjectID & "\GeoSearchLayers")


                    Dim aInfo As String = m_PubBlob.GoUser.Description & "|" & aGP.Description & "(" & aGP.GoProjectID & ")"

                    IO.File.WriteAllText(aRoot & "\" & aGP.GoProjectID & "\GsGo.info.txt", aInfo)

                Next

                Label2.Text = "Connected"
                Label2.ForeColor = System.Drawing.Color.Green

                Dim aSize As Double = m_PubBlob.SpaceAvailable()

                If aSize < 0 Then
                    MsgBox("Account is out of space.")
                Else
                    Label4.Text = "Available (" & Format(aSize / 1000000, "0.00 MB") & ")"

                End If
            End If
        End If

        ' The cursor and button are restored whether or not the stored credentials produced a
        ' user.
        Me.Cursor = Cursors.Default
        butConnect.Enabled = True


    End Sub
End Class
