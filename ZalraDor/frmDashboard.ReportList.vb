' Builds the dashboard's report navigator and exports tables to CSV. FillReportList clears the
' three tree views and refills TreeView1 with groups whose leaf nodes each carry a clsPanel in
' Tag; the panel holds the connection key, the view or SQL text, Panel2 and the tooltip for later
' display. Dashboard entries come from the gsdashboard table or, when g_LocalDashboard is set,
' from a text file. When g_AllowTools is set, workflow, GIS layer, mobile database and schema
' groups follow. ExportCSV writes a DataTable to disk, and GetColumnList adds one child node per
' column under a table node.
Imports System.Text
Imports System.IO

Partial Public Class frmDashboard
    Inherits System.Windows.Forms.Form

#Region "Event"
#End Region
    ''' <summary>
    ''' Writes argDT to argPath\argNm.csv as a header line plus one line per row, every value in
    ''' double quotes. Any exception is shown in a message and no file is written.
    ''' </summary>
    Friend Sub ExportCSV(argPath As String, argNm As String, argDT As DataTable, Optional ByVal ShowMsg As Boolean = True)
        Try
            Dim recExists As Boolean = False
            Dim pFieldName As String = ""
            ' The target is always argPath, a backslash and argNm with ".csv" appended, so argPath
            ' should not end in a separator. The same expression is rebuilt for writing and for
            ' the message.
            recExists = File.Exists(argPath & "\" & argNm & ".csv")
            Dim lcnt As Integer = 0

            If recExists = True Then
                ' Declining returns at once, before the cursor is changed, so nothing needs
                ' restoring.
                If MsgBox("Output file already exists. Do you want to overwrite?", MsgBoxStyle.YesNo, "Data Manager") = MsgBoxResult.Yes Then
                    recExists = False
                Else
                    Exit Sub
                End If
            End If

            If recExists = False Then
                g_Form.Cursor = Cursors.WaitCursor

                Dim pStr As StringBuilder = New StringBuilder()
                Dim dt = argDT

                lcnt = 0
                ' lcnt counts every column, including the ones skipped below, so the number it
                ' adds to renamed headers is the column's 1-based position in argDT.
                For Each dc As DataColumn In dt.Columns
                    lcnt = lcnt + 1
                    ' Columns whose caption starts with "m_arc" or "geometry" (any case) are left
                    ' out of both the header and the data rows. The two loops must apply the same
                    ' tests or values would shift under the wrong headers.
                    If Not dc.Caption.ToLower.StartsWith("m_arc") Then
                        If Not dc.Caption.ToLower.StartsWith("geometry") Then
                            Select Case dc.Caption.ToLower
                                Case "m_x", "m_y", "m_arctype", "m_append", "m_fid"
                                    ' Replace swaps every lowercase "m" in the caption, not just
                                    ' the prefix. For example "m_x" in the third column becomes
                                    ' "exp3_x" and "m_fid" in the fifth becomes "exp5_fid".
                                    pFieldName = dc.Caption.ToLower.Replace("m", "exp" & lcnt.ToString) & ","
                                Case Else
                                    ' Header names are written unquoted with their original case,
                                    ' unlike the data values.
                                    pFieldName = dc.Caption & ","
                            End Select
                            pStr = pStr.Append(pFieldName)
                        End If
                    End If
                Next
                ' Turns the final comma into the line break. This needs at least one exported
                ' column: with none, the start index is -1, Replace throws, and the Catch shows
                ' the message.
                pStr.Replace(",", vbCrLf, pStr.Length - 1, 1)

                lcnt = 0
                For Each dr As DataRow In dt.Rows
                    lcnt = lcnt + 1
                    For i = 0 To dt.Columns.Count - 1
                        pFieldName = ""

                        If Not dt.Columns(i).Caption.ToLower.StartsWith("m_arc") Then
                            If Not dt.Columns(i).Caption.ToLower.StartsWith("geometry") Then
                                ' Columns typed as Object are written as an empty quoted value
                                ' whatever they hold, which keeps the field count equal to the
                                ' header's.
                                If Not dt.Columns(i).DataType Is GetType(System.Object) Then
                                    If Not IsDBNull(dr(i)) Then
                                        ' Embedded quotes are doubled per CSV convention. A value
                                        ' of 5" pipe becomes "5"" pipe" followed by a comma.
                                        pFieldName = """" & dr(i).ToString.Replace("""", """""") & ""","
                                        pStr = pStr.Append(pFieldName)
                                    Else
                                        ' DBNull is written as "" so the row keeps its column
                                        ' count.
                                        pFieldName = """"","
                                        pStr = pStr.Append(pFieldName)
                                    End If
                                Else
                                    pFieldName = """"","
                                    pStr = pStr.Append(pFieldName)
                                End If
                            End If
                        End If
                    Next


                    ' Same trailing-comma swap as the header. The range covers only the last
                    ' character, so a row that added no fields changes nothing.
                    pStr.Replace(",", vbCrLf, pStr.Length - 1, 1)

                Next
                If Not recExists Then
                    ' Trim drops the final line break. ASCII encoding replaces any character
                    ' outside ASCII with "?". Passing False overwrites rather than appends.
                    My.Computer.FileSystem.WriteAllText(argPath & "\" & argNm & ".csv", pStr.ToString.Trim, False, UnicodeEncoding.ASCII)
                    If ShowMsg = True Then
                        MsgBox("File exported." & vbCrLf & argPath & "\" & argNm & ".csv", MsgBoxStyle.OkCancel, "Data Manager")
                    End If
                End If
            End If

        Catch ex As Exception
            ' Any failure, including an unwritable path, is reported here and the file is not
            ' written.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Data Manager")
        End Try
        ' Restores the cursor on both the success and the error paths.
        g_Form.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Adds one child node per column of the table named by argNode.Text. Each child is keyed by
    ''' the lowercase caption and labelled like "depth &lt;Double&gt;". Any error is swallowed,
    ''' leaving the node with whatever children were added before it.
    ''' </summary>
    Private Sub GetColumnList(argNode As TreeNode)
        Try
            Dim iCN As New clsCN
            Dim pDS As DataSet
            ' The node text is concatenated straight into the query, so it must be a valid table
            ' name for the connection.
            pDS = iCN.modGetOdbcDataSetSchema(g_CN, "Select * from " + argNode.Text, argNode.Text, "")
            Dim tNode As TreeNode
            Dim pText As String
            If Not pDS Is Nothing Then
                For i = 0 To pDS.Tables(0).Columns.Count - 1
                    Select Case pDS.Tables(0).Columns(i).Caption.ToLower
                        ' These bookkeeping columns get no node.
                        Case "gsid", "muid_g", "gpsinfo", "formid", "deviceid", "lastupdated", "reportdate", "created"
                        Case Else
                            pText = ""
                            pText = pDS.Tables(0).Columns(i).Caption.ToLower + " <" + pDS.Tables(0).Columns(i).DataType.Name + ">"
                            tNode = argNode.Nodes.Add(pDS.Tables(0).Columns(i).Caption.ToLower, pText)
                            tNode.SelectedImageIndex = 1
                            tNode.ImageIndex = 3
                    End Select
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds every tree from scratch, so calling it again does not duplicate nodes. TreeView1 is
    ''' sorted, so groups appear alphabetically whatever order they are added in.
    ''' </summary>
    Friend Sub FillReportList()
        Try
            Dim iCN As New clsCN
            Dim pDS As DataSet
            Dim pDT As DataTable
            Dim tNode As TreeNode
            Dim pText As String
            Dim pChildNode As TreeNode
            Dim pRootNode As TreeNode
            TreeView2.Nodes.Clear()
            TreeView3.Nodes.Clear()
            ' TreeView3 is greyed and Button1 re-enabled on every refresh. ToolStripButton1
            ' follows g_AllowTools.
            TreeView3.BackColor = Color.DarkGray
            Button1.Enabled = True
            TreeView1.Nodes.Clear()
            TreeView1.Sorted = True
            DataGridView1.DataSource = Nothing
            ToolStripButton1.Enabled = g_AllowTools

            If g_LocalDashboard = False Then
                Try
                    ' Each gsdashboard row becomes one leaf under a group keyed by its lowercase
                    ' "group" value. Rows sharing a group, in any case, join one node, while the
                    ' group's label keeps the first row's spelling.
                    pDS = iCN.modGetOdbcDataSet(g_CN, "Select * from gsdashboard", "dashboard", "")
                    pDT = pDS.Tables(0)
                    For Each r As DataRow In pDT.Rows
                        pText = r("group").ToString.ToLower
                        ' Looking up a missing key returns Nothing, which is what triggers
                        ' creating the group.
                        tNode = TreeView1.Nodes(pText)
                        If tNode Is Nothing Then tNode = TreeView1.Nodes.Add(pText, CType(r("group"), String))
                        tNode.ImageIndex = 2

                        pChildNode = tNode.Nodes.Add(r("description"))
                        pChildNode.ImageIndex = 0

                        Dim pPanel As New clsPanel
                        pPanel.CN = g_CN
                        pPanel.Grid = Nothing
                        pPanel.ToolTip = Me.ToolTip1
                        pPanel.View = CType(r("gsview"), String)
                        pPanel.Panel = Me.Panel2
                        ' Nothing is loaded here. The panel in Tag only records what to show when
                        ' the leaf is used later.
                        pChildNode.Tag = pPanel
                    Next
                Catch ex As Exception

                End Try

            Else
                '20141219
                '20160519 ,,change DashBoardReportList.txt. json was nice but the internal created class names needs to be specific and number of files can be variable
                Dim pRootFile As String
                Dim pFolder As String
                ' The report list file is read from the folder GetFileName derives from
                ' g_RootWebIDPath. A missing file leaves pContent empty, so only "User Reports"
                ' and "<Default>" appear.
                GetFileName(g_RootWebIDPath.TrimEnd("\"), pRootFile, pFolder)
                Dim pFileAlias As String = pFolder
                pFolder = CheckforSlash(pFolder) + "DashboardReportList.go.txt"
                Dim pContent As String = ""
                If File.Exists(pFolder) Then pContent = File.ReadAllText(pFolder)
                pRootNode = TreeView1.Nodes.Add("User Reports")
                tNode = pRootNode.Nodes.Add("<Default>", "<Default>")
                tNode.ImageIndex = 2
                ' Records are split on "|" and fields on "^", in the order description^view^group.
                ' For example "Open Jobs^jobs.sql.txt^Work" adds leaf "Open Jobs" under group
                ' "Work". A non-blank record with fewer than three fields throws, and the outer
                ' Catch stops the whole refresh.
                For Each ln As String In pContent.Split("|")
                    ' The split is evaluated once before the loop starts, so reusing pContent for
                    ' each record does not disturb the iteration.
                    pContent = ln
                    If pContent.Trim <> "" Then

                        Dim itm() As String = pContent.Split("^")
                        pText = itm(2).ToLower
                        tNode = pRootNode.Nodes(pText)
                        If tNode Is Nothing Then tNode = pRootNode.Nodes.Add(pText, itm(2))
                        tNode.ImageIndex = 2
                        pChildNode = tNode.Nodes.Add(itm(0))
                        pChildNode.ImageIndex = 0
                        Dim pPanel As New clsPanel
                        pPanel.CN = g_CN
                        pPanel.Grid = Nothing
                        pPanel.ToolTip = Me.ToolTip1
                        pPanel.ViewName = itm(1)
                        ' A view ending in ".sql.txt" names a file beside the report list whose
                        ' text becomes the query. If it cannot be read, View stays empty. Any
                        ' other value is used as the view name directly.
                        If itm(1).ToLower.EndsWith(".sql.txt") Then
                            pPanel.View = ""
                            Try
                                pPanel.View = File.ReadAllText(CheckforSlash(pFileAlias) + itm(1))
                            Catch

                            End Try
                        Else
                            pPanel.View = itm(1)
                        End If
                        pPanel.Panel = Me.Panel2
                        pChildNode.Tag = pPanel

                    End If
                Next
            End If
            ' Without tools, the tree ends after the dashboard entries.
            If g_AllowTools = False Then Exit Sub

            pDS = iCN.modGetOdbcDataSet(g_CN, "Select * from gsworkflows", "dashboard", "")
            ' A null result shows the bare "nothing" message and skips only the workflow section.
            If pDS Is Nothing Then MsgBox("nothing")
            If Not pDS Is Nothing Then
            pDT = pDS.Tables(0)

            pRootNode = TreeView1.Nodes.Add("Workflow Reports")
            Dim pChildNode2 As TreeNode
            For Each r As DataRow In pDT.Rows
                ' TreeView2 and TreeView3 get identical subtrees per workflow table. For wftable
                ' "Hydrant" the children are Hydrant, vwHydrant, HydrantInspection and
                ' vwHydrantInspection.
                pChildNode = TreeView2.Nodes.Add(r("wftable") & " Workflow")
                pChildNode.ImageIndex = 0
                pChildNode.SelectedImageIndex = 0
                pChildNode2 = pChildNode.Nodes.Add(r("wftable"))
                pChildNode2.ImageIndex = 2
                pChildNode2.SelectedImageIndex = 2
                pChildNode2 = pChildNode.Nodes.Add("vw" & r("wftable"))
                pChildNode2.ImageIndex = 2
                pChildNode2.SelectedImageIndex = 2
                pChildNode2 = pChildNode.Nodes.Add(r("wftable") & "Inspection")
                pChildNode2.ImageIndex = 2
                pChildNode2.SelectedImageIndex = 2
                pChildNode2 = pChildNode.Nodes.Add("vw" & r("wftable") & "Inspection")
                pChildNode2.ImageIndex = 2
                pChildNode2.SelectedImageIndex = 2

                pChildNode = TreeView3.Nodes.Add(r("wftable") & " Workflow")
                pChildNode.ImageIndex = 0
                pChildNode.SelectedImageIndex = 0
                pChildNode2 = pChildNode.Nodes.Add(r("wftable"))
                pChildNode2.ImageIndex = 2
                pChildNode2.SelectedImageIndex = 2
                pChildNode2 = pChildNode.Nodes.Add("vw" & r("wftable"))
                pChildNode2.ImageIndex = 2
                pChildNode2.SelectedImageIndex = 2
                pChildNode2 = pChildNode.Nodes.Add(r("wftable") & "Inspection")
                pChildNode2.ImageIndex = 2
                pChildNode2.SelectedImageIndex = 2
                pChildNode2 = pChildNode.Nodes.Add("vw" & r("wftable") & "Inspection")
                pChildNode2.ImageIndex = 2
                pChildNode2.SelectedImageIndex = 2


                ' In TreeView1 each workflow gets four report leaves. For "Hydrant" they are
                ' repNewHydrant, repNewHydrantInspection, repHydrant and repHydrantInspection.
                pText = CType(r("wftable") & " Workflow", String)
                tNode = pRootNode.Nodes(pText.ToLower)
                If tNode Is Nothing Then tNode = pRootNode.Nodes.Add(pText.ToLower, pText)
                tNode.ImageIndex = 2
                pChildNode = tNode.Nodes.Add("New Features")
                pChildNode.ImageIndex = 0
                Dim pPanel As New clsPanel
                pPanel.CN = g_CN
                pPanel.Grid = Nothing
                pPanel.IsSchema = False
                pPanel.ToolTip = Me.ToolTip1
                pPanel.View = CType("repNew" & r("wftable"), String)
                pPanel.Panel = Me.Panel2
                pChildNode.Tag = pPanel

                pChildNode = tNode.Nodes.Add("New Inspections")
                pChildNode.ImageIndex = 0
                pPanel = New clsPanel
                pPanel.CN = g_CN
                pPanel.Grid = Nothing
                pPanel.IsSchema = False
                pPanel.ToolTip = Me.ToolTip1
                pPanel.View = CType("repNew" & r("wftable") & "Inspection", String)
                pPanel.Panel = Me.Panel2
                pChildNode.Tag = pPanel

                pChildNode = tNode.Nodes.Add("Feature Records")
                pChildNode.ImageIndex = 0
                pPanel = New clsPanel
                pPanel.CN = g_CN
                pPanel.Grid = Nothing
                pPanel.IsSchema = False
                pPanel.ToolTip = Me.ToolTip1
                pPanel.View = CType("rep" & r("wftable"), String)
                pPanel.Panel = Me.Panel2
                pChildNode.Tag = pPanel

                pChildNode = tNode.Nodes.Add("Inspection Records")
                pChildNode.ImageIndex = 0
                pPanel = New clsPanel
                pPanel.CN = g_CN
                pPanel.Grid = Nothing
                pPanel.IsSchema = False
                pPanel.ToolTip = Me.ToolTip1
                pPanel.View = CType("rep" & r("wftable") & "Inspection", String)
                pPanel.Panel = Me.Panel2
                pChildNode.Tag = pPanel

            Next
            End If
            ' One "Features" leaf per gslayers row, with the layer id as the panel's view. Rows
            ' with the same layer name (any case) add several "Features" leaves under one node.
            pDS = iCN.modGetOdbcDataSet(g_CN, "Select * from gslayers", "dashboard", "")
            If Not pDS Is Nothing Then
                pDT = pDS.Tables(0)
                pRootNode = TreeView1.Nodes.Add("GIS Layers")
                For Each r As DataRow In pDT.Rows
                    pText = CType(r("layername"), String)
                    tNode = pRootNode.Nodes(pText.ToLower)
                    If tNode Is Nothing Then tNode = pRootNode.Nodes.Add(pText.ToLower, pText)

                    tNode.ImageIndex = 2
                    pChildNode = tNode.Nodes.Add("Features")
                    pChildNode.ImageIndex = 0

                    Dim pPanel As New clsPanel
                    pPanel.CN = g_CN
                    pPanel.Grid = Nothing
                    pPanel.IsSchema = False
                    pPanel.ToolTip = Me.ToolTip1
                    pPanel.View = CType(r("layerid"), String)
                    pPanel.Panel = Me.Panel2
                    pChildNode.Tag = pPanel
                Next
            End If

            '20150127 add gisdatabases mobile layers
            'get list of mdf in gis directory
            Dim CurDir As String
            Dim pFileName As String
            Dim pFile() As String
            Dim pDbAlias As String
            Dim pParentFolder As String
            ' Mobile databases are looked for in a "GISDatabases" folder appended to the parent
            ' folder GetFileName returns for the root path.
            GetFileName(g_RootWebIDPath.TrimEnd("\"), pDbAlias, pParentFolder)
            CurDir = pParentFolder + "GISDatabases"
            CreateFolder(CurDir)
            pFile = Directory.GetFiles(CurDir)

            'loop
            'process each file and  use connection to get query from gslayers
            For Each ln As String In pFile
                pFileName = ln
                ' Only .mdf files are used. Each file's alias, prefixed with "mobile:", replaces
                ' g_CN as the connection key, both for reading its gslayers table and in its
                ' panels.
                If pFileName.ToLower.EndsWith(".mdf") Then
                    GetFileName(pFileName, pDbAlias, pParentFolder)
                    Dim iCN1 As New clsCN
                    Dim CNString As String
                    CNString = iCN1.GetConnectionString("mobile:" + pDbAlias)
                    pDS = iCN.modGetOdbcDataSet("mobile:" + pDbAlias, "Select * from gslayers", "dashboard", "")
                    If Not pDS Is Nothing Then
                        pDT = pDS.Tables(0)
                        ' Each mobile database gets its own root group, for example
                        ' "Mobile:field1" for field1.mdf, built the same way as the GIS Layers
                        ' group.
                        pRootNode = TreeView1.Nodes.Add("Mobile:" + pDbAlias)
                        For Each r As DataRow In pDT.Rows
                            pText = CType(r("layername"), String)
                            tNode = pRootNode.Nodes(pText.ToLower)
                            If tNode Is Nothing Then tNode = pRootNode.Nodes.Add(pText.ToLower, pText)
                            tNode.ImageIndex = 2
                            pChildNode = tNode.Nodes.Add("Features")
                            pChildNode.ImageIndex = 0

                            Dim pPanel As New clsPanel
                            pPanel.CN = "mobile:" + pDbAlias
                            pPanel.Grid = Nothing
                            pPanel.IsSchema = False
                            pPanel.ToolTip = Me.ToolTip1
                            pPanel.View = CType(r("layerid"), String)
                            pPanel.Panel = Me.Panel2
                            pChildNode.Tag = pPanel
                        Next
                    End If
                End If
            Next


            ' Only objects whose name starts with "vw" get nodes, all under a single "Schema" >
            ' "schema" group. Names starting with rep, usr or lyr, and all others, are skipped.
            ' These are the only panels flagged IsSchema.
            pDT = iCN.modGetOdbcCNSchema(g_CN, "", True)
            pRootNode = TreeView1.Nodes.Add("Schema")
            For Each r As DataRow In pDT.Rows
                If r("table_name").ToString.ToLower.StartsWith("vw") Then
                    pText = "Schema"
                    tNode = pRootNode.Nodes(pText.ToLower)
                    If tNode Is Nothing Then tNode = pRootNode.Nodes.Add(pText.ToLower, pText)
                    tNode.ImageIndex = 2
                    pChildNode = tNode.Nodes.Add(r("table_name"))
                    pChildNode.ImageIndex = 0
                    Dim pPanel As New clsPanel
                    pPanel.CN = g_CN
                    pPanel.Grid = Nothing
                    pPanel.IsSchema = True
                    pPanel.ToolTip = Me.ToolTip1
                    pPanel.View = CType(r("table_name"), String)
                    pPanel.Panel = Me.Panel2
                    pChildNode.Tag = pPanel
                ElseIf r("table_name").ToString.ToLower.StartsWith("rep") Then
                ElseIf r("table_name").ToString.ToLower.StartsWith("usr") Then
                ElseIf r("table_name").ToString.ToLower.StartsWith("lyr") Then
                End If
            Next
            iCN = Nothing

        Catch ex As Exception
            ' Any exception ends the refresh with this message, and the trees keep whatever was
            ' added before the failure.
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Forwards the coordinates to ZoomToEvent subscribers, latitude first.
    ''' </summary>
    Friend Sub ZoomTo(argLat As Double, argLong As Double)
        RaiseEvent ZoomToEvent(argLat, argLong)
    End Sub
End Class
