' Publishes layer files to blob storage and sets up the auto-publish form's state when it loads.
' PublishLayer takes two lists of "url|path" entries. In the first list, .gse files are uploaded
' as they are; any other file is read as an XML dataset whose settings describe an ODBC source,
' which is exported to a local XML file and then uploaded. Entries in the second list are uploaded
' as they are. LoadTable restores the timer and checkbox preferences, applies the publish
' override, and enables the publishing controls when publishing security allows, possibly starting
' a publish at once.
Imports System.IO

Partial Public Class frmAutoPublish
    Inherits System.Windows.Forms.Form

    Friend ReadOnly Property PubRunning() As Boolean
        Get
            Return m_PubRunning
        End Get
    End Property
    ''' <summary>
    ''' When set to True, LoadTable ticks the auto-publish checkbox whatever the saved preference
    ''' says.
    ''' </summary>
    Friend Property PublishOverride() As Boolean
        Get
            Return m_PublishOverride
        End Get
        Set(ByVal value As Boolean)
            m_PublishOverride = value
        End Set
    End Property

    Private Sub butHide_Click(sender As System.Object, e As System.EventArgs) Handles butHide.Click
        Me.Hide()

    End Sub

    ''' <summary>
    ''' Every entry in both lists must have the form "url|localpath". Any exception goes to the
    ''' outer Catch, which logs it and skips all remaining entries in both lists.
    ''' </summary>
    Private Sub PublishLayer(ByVal argPubList As List(Of String), ByVal argPubList2 As List(Of String))

        Try
            ' Exported XML files are written here under the source file's name before they are
            ' uploaded.
            Dim aProjectsFolder As String = CheckforSlash(g_RootData) & "_Temp"
            ' The global edit flags are captured once, before the loop. Each file's Finally block
            ' restores them from these copies.
            Dim aXMLOK As Boolean = g_AllowXMLEdit
            Dim aODBCOK As Boolean = g_AllowODBCEdit

            For Each aPubItem As String In argPubList

                ' An entry with no "|" has no SF(1), so it throws and ends the whole run.
                Dim SF() As String = aPubItem.Split("|")
                Dim aURL As String = SF(0)
                Dim aFile As String = SF(1)
                Dim aName As String = ""
                Dim aExt As String = ""
                GetFileName(aFile, aName, aExt)

                If aFile.ToLower.EndsWith(".gse") = True Then
                    If File.Exists(aFile) Then
                        g_Blob.UploadTo(aURL, aFile, "", "")
                    End If
                Else

                    Dim OurDataset As New DataSet
                    ' Tables(0) holds the layer's fields and Tables(1) holds the settings. Only
                    ' row 0 of the settings table is read.
                    OurDataset.ReadXml(aFile, Data.XmlReadMode.ReadSchema)
                    ' A file with fewer than two tables is skipped without error, as is one with
                    ' no connectionstring column.
                    If OurDataset.Tables.Count > 1 Then
                        Dim aTable As DataTable = OurDataset.Tables(1)
                        Dim StoreString As String = ""
                        Dim ConnString As String

                        If DataTableColumnExists(aTable, "connectionstring") = True Then
                            If IsDBNull(aTable.Rows(0)("connectionstring")) = False Then
                                'Got a connectionstring

                                ConnString = CStr(aTable.Rows(0)("connectionstring"))
                                ' If decryption yields an empty string, Exit Sub leaves the method
                                ' entirely, so later entries in both lists are not published.
                                ConnString = Decrypt(ConnString, g_EncKey)
                                If ConnString = "" Then
                                    Exit Sub
                                End If
                            Else
                                'No DSN and no connectionstring - bad file
                                ConnString = ""
                                Exit Sub
                            End If
                            Dim ODBC_Table As String 'REM look for table here
                            ' The table, xsourcefield and ysourcefield values are all required. A
                            ' null in any of them also exits the whole method, not just this
                            ' entry.
                            If IsDBNull(aTable.Rows(0)("table")) = False Then
                                ODBC_Table = CStr(aTable.Rows(0)("table"))
                            Else
                                ODBC_Table = "" 'Bad file
                                Exit Sub
                            End If

                            Dim ODBC_Xcol As String
                            If IsDBNull(aTable.Rows(0)("xsourcefield")) = False Then
                                ODBC_Xcol = CStr(aTable.Rows(0)("xsourcefield"))
                            Else
                                ODBC_Xcol = "" 'Bad file
                                Exit Sub
                            End If

                            Dim ODBC_Ycol As String
                            If IsDBNull(aTable.Rows(0)("ysourcefield")) = False Then
                                ODBC_Ycol = CStr(aTable.Rows(0)("ysourcefield"))
                            Else
                                ODBC_Ycol = "" 'Bad file
                                Exit Sub
                            End If

                            Dim ODBC_Filter As String = ""
                            If DataTableColumnExists(aTable, "filter") = True Then
                                If IsDBNull(aTable.Rows(0)("filter")) = False Then
                                    ODBC_Filter = CStr(aTable.Rows(0)("filter"))
                                End If
                            End If

                            ' StoreString builds a comma-separated list with a trailing comma.
                            ' Settings 5, 18, 500 and Roads give "5,18,500,Roads,".
                            StoreString = StoreString & aTable.Rows(0)("minimumzoom") & ","
                            StoreString = StoreString & aTable.Rows(0)("maximumzoom") & ","
                            StoreString = StoreString & aTable.Rows(0)("maxdrawfeatures") & ","
                            StoreString = StoreString & aTable.Rows(0)("group") & ","

                            Dim ODBC_Relates As String = ""
                            If IsDBNull(aTable.Rows(0)("relates")) = False Then
                                ODBC_Relates = aTable.Rows(0)("relates")
                            End If

                            Try
                            ' The global edit flags are cleared and then set from this file's
                            ' settings, so the export runs under them. Finally restores the
                            ' captured values even if the export throws.
                            g_AllowODBCEdit = False
                            g_AllowXMLEdit = False

                            If IsDBNull(aTable.Rows(0)("allowodbcedit")) = False Then
                                g_AllowODBCEdit = CBool(aTable.Rows(0)("allowodbcedit"))
                            End If

                            If IsDBNull(aTable.Rows(0)("allowxmledit")) = False Then
                                g_AllowXMLEdit = CBool(aTable.Rows(0)("allowxmledit"))
                            End If

                            ' Select Case 1 always enters Case 1.
                            Select Case 1
                                Case 1
                                    Dim aType As String = ""
                                    aTable = OurDataset.Tables(0)
                                    ' Each column becomes a "caption^(type)" definition. Scanning
                                    ' stops at the first column captioned muid_g in any letter
                                    ' case, so columns after it are left out.
                                    For Each col As DataColumn In aTable.Columns
                                        If col.Caption.ToLower <> "muid_g" Then
                                            Dim DataType As String = col.DataType.Name.ToLower
                                            ' Type names come from the .NET type's Name in lower
                                            ' case. A Double column Depth gives "Depth^(number)",
                                            ' a DateTime column gives "^(date)", and any other
                                            ' type, such as String or Boolean, falls through to
                                            ' "^(string)".
                                            If DataType = "double" OrElse DataType = "integer" OrElse DataType = "int32" Then
                                                aType = aType & col.Caption & "^(number),"
                                            ElseIf DataType = "date" OrElse DataType = "datetime" Then
                                                aType = aType & col.Caption & "^(date),"
                                            Else
                                                aType = aType & col.Caption & "^(string),"
                                            End If
                                        Else
                                            Exit For
                                        End If
                                    Next
                                    ' Removes the trailing comma left by the loop, so Split does
                                    ' not produce an empty last definition.
                                    aType = aType.TrimEnd(",")

                                    Dim FieldDefs() As String = aType.Split(",")
                                    Dim LatLon(1) As String
                                    LatLon(0) = ODBC_Xcol
                                    LatLon(1) = ODBC_Ycol
                                    Dim results As New List(Of String)

                                    ' The export keys on MUID_G, uses the X and Y source columns
                                    ' as coordinates, and writes to the temp folder under the
                                    ' source file's name.
                                    WriteODBCtoXML(FieldDefs, ConnString, ODBC_Table, 1, "MUID_G", aProjectsFolder & "\" & aName, LatLon, results, StoreString, ODBC_Relates, ODBC_Filter, "", 0)
                                    ' The upload happens only if the export actually produced the
                                    ' file.
                                    If File.Exists(aProjectsFolder & "\" & aName) Then
                                        g_Blob.UploadTo(aURL, aProjectsFolder & "\" & aName, "", "")
                                    End If

                            End Select
                            Finally
                            g_AllowODBCEdit = aODBCOK
                            g_AllowXMLEdit = aXMLOK
                            End Try

                        End If
                    End If
                End If
            Next

            ' Second-list entries are uploaded unchanged. A missing local file is skipped.
            For Each aPubItem As String In argPubList2
                Dim SF() As String = aPubItem.Split("|")
                Dim aURL As String = SF(0)
                Dim aFile As String = SF(1)
                Dim aName As String = ""
                Dim aExt As String = ""
                GetFileName(aFile, aName, aExt)

                If File.Exists(aFile) Then
                    g_Blob.UploadTo(aURL, aFile, "", "")
                End If
            Next

        Catch ex As Exception
            ' Logs the error only. Entries already uploaded stay published.
            AddGsGOErr("frmAutoPublish", "PublishLayer", ex.Message)
        End Try

    End Sub


    Friend Sub LoadTable()
        Try
            Try
                ' Falls back to "15 Minutes" when no saved timer preference exists.
                ComboBox1.Text = GetSetting("GalveRio", "Preferences", "PublishTimer", "15 Minutes")
            Catch ex As Exception
                AddGsGOErr("frmAutoPublish", "LoadTable", ex.Message)
                ' If setting the text fails, the fourth list item is selected instead.
                ComboBox1.SelectedIndex = 3
            End Try
            ' Reports publishing as not running when the form loads.
            RaiseEvent PublishStatus(False)
        Catch ex As Exception
            AddGsGOErr("frmAutoPublish", "LoadTable_2", ex.Message)
        End Try
        BuildTree()

        ' Both checkboxes are cleared first, so a missing or malformed preference file leaves them
        ' unchecked.
        chkASProcess.Checked = False
        chkASPublish.Checked = False

        Try
            Dim ResultNT As String = ""
            ' The per-user file holds "processflag|publishflag", for example "True|False". A
            ' missing file is logged and leaves the defaults.
            ResultNT = System.IO.File.ReadAllText(CheckforSlash(g_RootData) & "common\preferences\" & g_Blob.GoUser.GoUID & "_AutoPublish.txt")
            Dim PSS() As String = ResultNT.Split("|")
            ' With fewer than two parts the checkboxes stay cleared. CBool throws on text that is
            ' not boolean, which the Catch logs.
            If PSS.Length > 1 Then
                chkASProcess.Checked = CBool(PSS(0))
                chkASPublish.Checked = CBool(PSS(1))
            End If
        Catch ex As Exception
            AddGsGOErr("frmAutoPublish", "LoadTable_3", ex.Message)
        End Try
        ' The override is applied after the saved preference, so it always wins.
        If m_PublishOverride = True Then
            chkASPublish.Checked = True
        End If
        CheckProcessSecurity()
        If CheckPublishingSecurity() = True Then
            If chkASPublish.Checked = True Then
                ' A publish starts automatically only when auto-publish is ticked and the publish
                ' button's FlatStyle is System.
                If butPublish.FlatStyle = System.Windows.Forms.FlatStyle.System Then
                    butPublish_Click(butPublish, New EventArgs)
                End If
            End If
            ' These publishing controls are enabled only when CheckPublishingSecurity returns True
            ' and disabled otherwise.
            Button4.Enabled = True
            butPublish.Enabled = True
            chkAllowPublish.Checked = True
            TreeView1.Enabled = True
        Else
            Button4.Enabled = False
            butPublish.Enabled = False
            chkAllowPublish.Checked = False
            TreeView1.Enabled = False
        End If
    End Sub


End Class
