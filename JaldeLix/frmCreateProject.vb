' Creates a new project record from the form's organization, description and optional prefix, then
' hands it back to the caller. Callers set the public and shared flags through the Friend setters
' before the create button is pressed, and read NewProject after the form closes. The record is
' added by ID, fetched back, filled in and then saved, all through the shared g_Blob object.
Imports JaldeLix.GalveRio

Public Class frmCreateProject

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private m_DS As DataSet = Nothing, m_NewProject As GoProjectEntity

    ''' <summary>
    ''' Set only after UpdateGoProject succeeds, so Nothing means the form was closed without
    ''' creating a project or creation failed.
    ''' </summary>
    Friend ReadOnly Property NewProject() As GoProjectEntity
        Get
            Return m_NewProject
        End Get
    End Property

    Private m_IsPublic As Boolean = False, m_IsShared As Boolean = False
    Friend Sub SetIsShared(argTrue As Boolean)
        m_IsShared = argTrue
    End Sub

    Friend Sub SetIsPublic(argTrue As Boolean)
        m_IsPublic = argTrue
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Try
            m_DS = Nothing
            Dim tString As String = DateTime.Now.Year()
            tString = Mid(tString, tString.Length, 1)
            tString += Now.DayOfYear.ToString.PadLeft(3, "0") + "-"
            Dim tVal As String = "CBMTXNKGHP"
            Dim cVal() As Char
            cVal = tVal.ToCharArray
            Dim i As Integer
            Dim tP As String = ""
            For i = 0 To tString.Length - 2
                tP = tP & cVal(Mid(tString, i + 1, 1))
            Next
            tString = tP & "-"
            tString += Now.Hour.ToString
            tString += Now.Minute.ToString
            tString += Now.Second.ToString
            tP = tString
            tP = GenerateProjectID()

            ' A non-empty prefix is trimmed and joined with a hyphen, so prefix "Farm" gives
            ' "Farm-" plus the generated ID, which is lowercased below.
            If txtPrefix.Text <> "" Then
                tP = txtPrefix.Text.Trim & "-" & tP
            End If

            ' The same lowercased ID is used for both add and query, so the fetched record is the
            ' one just added; if either step fails no message appears and the form stays open.
            If g_Blob.AddGoProject(tP.ToLower) Then

                Dim p As GoProjectEntity = g_Blob.QueryGoProject(tP.ToLower)
                If p IsNot Nothing Then
                    With p
                        .Country = "USA"
                        .County = ""
                        .Organization = txtOrganization.Text
                        .Description = txtDescription.Text
                        .IsActive = 1
                        .KeyWord = "Private Map"
                        .State = ""
                        If m_IsPublic Then
                            .ProjectType = "Public"
                        Else
                            .ProjectType = "Private"
                        End If
                        ' Shared takes precedence over the public flag: with both flags True the
                        ' type ends as "shared".
                        If m_IsShared Then .ProjectType = "shared"
                        ' The web ID, owner web ID and sync type all come from the current user
                        ' held by g_Blob.
                        .WebID = g_Blob.GoUser.WebID
                        .OwnerWebID = g_Blob.GoUser.WebID
                        .MapSyncType = g_Blob.GoUser.MapSyncType

                    End With

                    If g_Blob.UpdateGoProject(p) Then

                        m_NewProject = p
                        Me.Close()
                    Else
                        MsgBox("Add Project Failed")
                    End If

                End If

            End If


        Catch ex As Exception
            ' On any error the form stays open and NewProject keeps its previous value.
            MsgBox("Error: " & ex.Message)
        End Try

   
    End Sub

    Private Sub frmAddPublicMap_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
