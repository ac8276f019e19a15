' Converts CSV files into GIS formats by running the ogr2ogr executable from the folder typed in
' txtOSGeo4W64. It also exports the rows shown in DataGridView1 through ExportShapeFiles2 into a
' new folder under My Documents, fills in zone depths in a database table over ODBC, and opens
' help pages in the default browser. Both conversion methods fill a template with <IN> and <OUT>
' placeholders, delete the old output first, and wait for the external process to end before
' continuing. The GeoPackage path stages each CSV as features.csv so that ogr2ogr always writes
' features.gpkg, then copies that result to a prefixed name. CRA_Process_ShovelTest relies on
' TransRomanN to turn zone labels into array positions.
Imports System.Data.Odbc

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Help menu items; DArticlesToolStripMenuItem_Click tells them apart by their Name strings to
    ''' pick the page to open.
    ''' </summary>
    Friend WithEvents DArticlesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents helpGOPlusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents helpPublishingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents helpDataManagementToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents helpFieldFormsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents helpQuickStartToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Converts one CSV to a shapefile, passing argCSVFile as the source and argOutFolder as the
    ''' destination, and tags the result with a WGS84 longitude/latitude reference. A path ending in
    ''' .csvt, the column-type companion, is skipped. Errors while starting or running the process
    ''' are caught with no message, so callers get no signal of success or failure.
    ''' </summary>
    Private Sub ProcessCSVtoSHP(argCSVFile As String, argOutFolder As String)


        Dim strOSGeo4w As String
        Dim strCSVFullName As String

        ' The executable path is the folder in the text box plus \ogr2ogr.exe. If that file is
        ' missing, frmMessage is shown modally and nothing is converted.
        strOSGeo4w = Me.txtOSGeo4W64.Text & "\ogr2ogr.exe"

        'throw away error when osgeo4w not installed
        If System.IO.File.Exists(strOSGeo4w) = False Then

            Dim frm As frmMessage
            frm = New frmMessage

            frm.Label1.Text = "Can't find program. " & strOSGeo4w
            frm.ShowDialog()

        Else

            ' -f picks the output driver and -a_srs assigns a coordinate system without
            ' reprojecting. ogr2ogr takes the destination before the source, hence <OUT> before
            ' <IN>. Both placeholders are inside quotes so that paths with spaces stay whole.
            Dim strCmdSHP As String = "-f ""ESRI Shapefile"" -a_srs ""+proj=longlat +datum=WGS84 +no_defs"" ""<OUT>"" ""<IN>"""

            strCSVFullName = argCSVFile
            Dim strNoExt As String
            Dim strPath As String

            'ignore csvt file
            If strCSVFullName.ToLower.EndsWith(".csvt") = False Then

                GetFileName(strCSVFullName, strNoExt, strPath)
                Dim strNoExt2() As String = strNoExt.Split(CType(".", Char))
                Dim strOut As String = strNoExt2(0)

                Dim strPathCSVIn As String = argCSVFile
                Dim strPathCSVOut As String = argOutFolder
                ' The destination is cleared first so that a result from an earlier run is not
                ' left in its place.
                DeleteFile2(strPathCSVOut)
                Dim strConvert As String = strCmdSHP
                strConvert = strConvert.Replace("<IN>", strPathCSVIn)
                strConvert = strConvert.Replace("<OUT>", strPathCSVOut)

                Try
                    Dim myProcess As New System.Diagnostics.Process
                    'Assign the path and name of the executable program that you want to run
                    myProcess.StartInfo.FileName = strOSGeo4w
                    myProcess.StartInfo.Arguments = strConvert
                    myProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                    myProcess.Start()
                    ' WaitForExit blocks the UI thread until the conversion ends; the Dispose that
                    ' follows releases the process handle.
                    myProcess.WaitForExit()
                    myProcess.Dispose()
                    myProcess = Nothing
                Catch ex As Exception

                End Try


            End If
        End If

    End Sub

    ''' <summary>
    ''' Converts every CSV in argFolder into a GeoPackage in the same folder. The new file is named
    ''' with argPrefix in lower case, then the part of GetFileName's name before its first dot. For
    ''' example, prefix "GIS1-" and name "Site.v2" give gis1-Site.gpkg.
    ''' </summary>
    Private Sub ProcessCSVtoGPKG(argFolder As String, Optional argPrefix As String = "gis1-")


        Dim strOSGeo4w As String
        Dim strCSVFullName As String

        strOSGeo4w = Me.txtOSGeo4W64.Text & "\ogr2ogr.exe"

        'throw away error when osgeo4w not installed
        If System.IO.File.Exists(strOSGeo4w) = False Then

            Dim frm As frmMessage
            frm = New frmMessage

            frm.Label1.Text = "Can't find program. " & strOSGeo4w
            frm.ShowDialog()

        Else

            Dim strCmd As String = "-f GPKG -a_srs ""+proj=longlat +datum=WGS84 +no_defs"" ""<OUT>"" ""<IN>"""

            ' A three-letter extension pattern such as *.csv also matches longer extensions, so
            ' .csvt files can appear here; the check below filters them out.
            Dim strCSVFiles() As String = IO.Directory.GetFiles(argFolder, "*.csv")

            For Each strCSVFullName In strCSVFiles
                'ignore csvt file
                If strCSVFullName.ToLower.EndsWith(".csvt") = False Then

                    Dim strNoExt As String
                    Dim strPath As String
                    GetFileName(strCSVFullName, strNoExt, strPath)
                    Dim strNoExt2() As String = strNoExt.Split(CType(".", Char))
                    Dim strOut As String = strNoExt2(0)

                    ' The staging names are fixed, so leftovers from the previous loop pass or an
                    ' earlier run are removed. Otherwise File.Copy, called without overwrite,
                    ' would throw and the old staged file would be converted again.
                    DeleteFile2(strPath & "features.csv")
                    DeleteFile2(strPath & "features.csvt")

                    Try
                        System.IO.File.Copy(strCSVFullName, strPath & "features.csv")
                    Catch ex As Exception

                    End Try


                    Try
                        ' The companion is found by appending "t" to the CSV path. When it does
                        ' not exist, the copy fails silently and the CSV is converted with no type
                        ' file beside it.
                        System.IO.File.Copy(strCSVFullName & "t", strPath & "features.csvt")
                    Catch ex As Exception

                    End Try

                    Dim strPathCSVIn = strPath & "features.csv"
                    Dim strPathCSVOut = strPath & "features.gpkg"

                    ' The old features.gpkg is removed so that the Exists check below cannot
                    ' mistake the previous file's GeoPackage for this file's result.
                    DeleteFile2(strPathCSVOut)

                    Dim strConvert As String = strCmd
                    strConvert = strConvert.Replace("<IN>", strPathCSVIn)
                    strConvert = strConvert.Replace("<OUT>", strPathCSVOut)

                    Try
                        Dim myProcess As New System.Diagnostics.Process
                        'Assign the path and name of the executable program that you want to run
                        myProcess.StartInfo.FileName = strOSGeo4w
                        myProcess.StartInfo.Arguments = strConvert
                        myProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                        myProcess.Start()
                        ' Waiting here ensures that the Exists check below runs only after ogr2ogr
                        ' has finished writing.
                        myProcess.WaitForExit()
                        myProcess.Dispose()
                        myProcess = Nothing
                    Catch ex As Exception

                    End Try

                    ' The output is renamed only if ogr2ogr produced it. The copy overwrites an
                    ' existing prefixed file, and the staging GeoPackage is then deleted. Unlike
                    ' the earlier steps, a failure here is reported in a message box.
                    If System.IO.File.Exists(strPathCSVOut) Then
                        Try

                            System.IO.File.Copy(strPathCSVOut, strPath & argPrefix.ToLower & strOut & ".gpkg", True)
                            DeleteFile2(strPathCSVOut)
                        Catch ex As Exception
                            MessageBox.Show(ex.Message)

                        End Try
                    End If
                End If

            Next


        End If


    End Sub

    ''' <summary>
    ''' Exports the grid's current rows as shapefiles into a new, uniquely named folder under My
    ''' Documents. Two separate copies of the table are passed to ExportShapeFiles2, and the layer
    ''' name joins the selected TreeView2 node's text with the folder suffix. Completion is reported
    ''' only when ExportShapeFiles2 returns True.
    ''' </summary>
    Private Sub butDashExportShp_Click(sender As System.Object, e As System.EventArgs) Handles butDashExportShp.Click
        Me.labelRunning.Visible = False
        Dim m_oSQLTools As New clsSQLTools

        Dim exportResult As Boolean = False
        Dim folderExport As String
        Dim ds2ForDownoad As DataSet
        Dim ds3ForDownoad As DataSet
        Dim dtForDownoad As DataTable
        Dim strGeoType As String
        folderExport = ""


        ' Both parent folders are created before the export subfolder is checked or made.
        CreateFolder(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\Export")
        CreateFolder(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\Export\ShapeFiles")
        Dim strExportSHPFolder As String
        ' The suffix is year, month, day and millisecond with no zero padding; for example, month
        ' 3, day 7 and millisecond 45 give a name ending in -3-7-45. The millisecond part makes a
        ' repeat name unlikely but not impossible, which is why the existence check follows.
        strExportSHPFolder = Date.Now.Year.ToString & "-" &
                    Date.Now.Month.ToString & "-" &
                    Date.Now.Day.ToString & "-" &
                    Date.Now.Millisecond.ToString

        Dim boolDirectoryExists As Boolean = System.IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\Export\ShapeFiles\exp-" & strExportSHPFolder)

        If boolDirectoryExists = True Then
            ' A counter is appended until the name is free.
            Dim n As Integer = 1
            Do While System.IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\Export\ShapeFiles\exp-" & strExportSHPFolder & "-" & n.ToString)
                n += 1
            Loop
            ' Worked case: if exp-…-45 and exp-…-45-1 exist but exp-…-45-2 does not, the loop
            ' stops at n = 2 and the suffix becomes …-45-2.
            strExportSHPFolder = strExportSHPFolder & "-" & n.ToString

            CreateFolder(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\Export\ShapeFiles\exp-" & strExportSHPFolder)
        Else
            CreateFolder(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\Export\ShapeFiles\exp-" & strExportSHPFolder)
        End If


        ' This is the same full path that was created above; it is used as the export destination
        ' and is also shown by ShowExportComplete.
        folderExport = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\Export\ShapeFiles\exp-" & strExportSHPFolder


        ' ToTable makes a copy, so the grid keeps its columns. When the source is a DataTable, a
        ' copy is taken as well.
        If TypeOf DataGridView1.DataSource Is DataView Then
            dtForDownoad = DataGridView1.DataSource.totable
        Else
            dtForDownoad = CType(DataGridView1.DataSource, DataTable).Copy
        End If


        ' The editselect and geo columns are dropped here so that neither is in the tables passed
        ' to the export.
        If DataTableColumnExists(dtForDownoad, "editselect") Then
            dtForDownoad.Columns.Remove("editselect")
        End If

        If DataTableColumnExists(dtForDownoad, "geo") Then
            dtForDownoad.Columns.Remove("geo")
        End If
        ds2ForDownoad = New DataSet
        ds2ForDownoad.Tables.Add(dtForDownoad.Copy)

        ds3ForDownoad = New DataSet
        ds3ForDownoad.Tables.Add(dtForDownoad.Copy)

        If DataTableColumnExists(ds2ForDownoad.Tables(0), "geometrytype") AndAlso ds2ForDownoad.Tables(0).Rows.Count > 0 Then
            ' The geometry type comes from the first row when the table has one.
            ' A node must be selected in TreeView2.
            strGeoType = ds2ForDownoad.Tables(0).Rows(0)("geometrytype")
            exportResult = Me.ExportShapeFiles2(ds2ForDownoad, ds3ForDownoad, TreeView2.SelectedNode.Text & "-" & strExportSHPFolder, strGeoType, folderExport, strExportSHPFolder, False)
        Else
            ' With no geometrytype column, or with an empty table, the export assumes point
            ' geometry.
            exportResult = Me.ExportShapeFiles2(ds2ForDownoad, ds3ForDownoad, TreeView2.SelectedNode.Text & "-" & strExportSHPFolder, "point", folderExport, strExportSHPFolder, False)
        End If

        If exportResult = True Then
            Me.ShowExportComplete(folderExport, "")
        End If

    End Sub


    ''' <summary>
    ''' Maps the Roman numerals i to v, in any letter case, to 1 to 5. Any other text returns 0, the
    ''' Integer default. Callers then compute colindx - 1 = -1, so the array access throws.
    ''' </summary>
    Private Function TransRomanN(argRoman As String) As Integer
        Dim iReturn As Integer
        Select Case argRoman.ToLower
            Case "i"
                iReturn = 1
            Case "ii"
                iReturn = 2
            Case "iii"
                iReturn = 3
            Case "iv"
                iReturn = 4
            Case "v"
                iReturn = 5
            Case Else
                'do nothing
        End Select

        Return iReturn

    End Function


    ''' <summary>
    ''' Loads rows with argSQL over ODBC, optionally filtered by the project in txtProjectFilter.
    ''' For each row it fills zone tops and missing artifact depths, then writes the changes back
    ''' with adapt.Update. The command builder derives the update statements from the select,
    ''' quoting names in square brackets, so the select has to return a primary key for Update to
    ''' work.
    ''' </summary>
    Private Function CRA_Process_ShovelTest(argCS As String, argSQL As String) As DataSet

        If Me.txtProjectFilter.Text <> "" Then
            ' The filter is appended as an ODBC ? placeholder and bound as a parameter below, so
            ' argSQL must not already contain a WHERE clause.
            argSQL = argSQL & " where projectid = ?"
        End If

        Dim adapt As New OdbcDataAdapter(argSQL, New OdbcConnection(argCS))

        If Me.txtProjectFilter.Text <> "" Then
            adapt.SelectCommand.Parameters.AddWithValue("projectid", Me.txtProjectFilter.Text)
        End If

        Dim ds As New DataSet
        adapt.Fill(ds, "import")
        ' The builder must be created before Update is called; it attaches to the adapter and
        ' supplies the UPDATE command that writes changed rows back.
        Dim bldImport As New OdbcCommandBuilder(adapt)
        bldImport.QuotePrefix = "["
        bldImport.QuoteSuffix = "]"

        ' Indexes 0 to 4 stand for zones 1 to 5. zoneBottoms holds each zone's bottom and zoneTops its
        ' top; zone 1's top is fixed at "0" for every row.
        Dim zoneBottoms(4) As String
        Dim zoneTops(4) As String
        zoneTops(0) = "0"
        Dim i As Integer = 0

        For Each row As Object In ds.Tables(0).Rows
            For Each col As DataColumn In ds.Tables(0).Columns
                Select Case col.Caption.ToLower
                    Case "z1_bottom"
                        zoneBottoms(0) = row(col.Caption).ToString
                    Case "z2_bottom"
                        zoneBottoms(1) = row(col.Caption).ToString
                    Case "z3_bottom"
                        zoneBottoms(2) = row(col.Caption).ToString
                    Case "z4_bottom"
                        zoneBottoms(3) = row(col.Caption).ToString
                    Case "z5_bottom"
                        zoneBottoms(4) = row(col.Caption).ToString
                End Select

                i = i + 1
            Next

            ' Each zone's top is the bottom of the zone above it. For example, bottoms 10, 25 and
            ' 40 for zones 1 to 3 give tops 0, 10 and 25. When a bottom is empty or below zero,
            ' that zone's top is left unchanged. The bottom is compared with 0 through a
            ' late-bound conversion, so text that is not a number throws here.
            For i = 1 To 4
                If zoneBottoms(i) <> "" AndAlso zoneBottoms(i) >= 0 Then
                    zoneTops(i) = zoneBottoms(i - 1)
                End If
            Next


            For Each col As DataColumn In ds.Tables(0).Columns
                Select Case col.Caption.ToLower
                    Case "z1_top"
                        ' A top is written only when it is smaller than the zone's bottom. Empty
                        ' depths are skipped; others must parse as integers, because a failed
                        ' conversion here is not caught and stops the method before Update.
                        If zoneTops(0) <> "" AndAlso zoneBottoms(0) <> "" AndAlso CType(zoneTops(0), Integer) < CType(zoneBottoms(0), Integer) Then
                            row(col.Caption) = zoneTops(0)
                        End If
                    Case "z2_top"
                        If zoneTops(1) <> "" AndAlso zoneBottoms(1) <> "" AndAlso CType(zoneTops(1), Integer) < CType(zoneBottoms(1), Integer) Then
                            row(col.Caption) = zoneTops(1)
                        End If
                    Case "z3_top"
                        If zoneTops(2) <> "" AndAlso zoneBottoms(2) <> "" AndAlso CType(zoneTops(2), Integer) < CType(zoneBottoms(2), Integer) Then
                            row(col.Caption) = zoneTops(2)
                        End If
                    Case "z4_top"
                        If zoneTops(3) <> "" AndAlso zoneBottoms(3) <> "" AndAlso CType(zoneTops(3), Integer) < CType(zoneBottoms(3), Integer) Then
                            row(col.Caption) = zoneTops(3)
                        End If
                    Case "z5_top"
                        If zoneTops(4) <> "" AndAlso zoneBottoms(4) <> "" AndAlso CType(zoneTops(4), Integer) < CType(zoneBottoms(4), Integer) Then
                            row(col.Caption) = zoneTops(4)
                        End If
                End Select
            Next


            ' A top of "-1" in an artifact's cN_top column marks depths that are not yet filled.
            ' Those depths are copied from the computed top and bottom of the zone named in
            ' cN_zone. For example, a c2_zone of "iii" gives index 2, so c2_top and c2_bottom take
            ' zoneTops(2) and zoneBottoms(2). An unknown label gives index -1; the exception is
            ' caught and the row keeps its values.
            For Each col As DataColumn In ds.Tables(0).Columns
                Select Case col.Caption.ToLower
                    Case "c1_zone"
                        ' A c1_zone value of "na", in any letter case, is skipped before any
                        ' conversion is tried.
                        If row(col.Caption).ToString.ToLower <> "na" Then
                            Try
                                Dim colindx As Integer = TransRomanN(row(col.Caption))
                                If row("c1_top") = "-1" Then
                                    row("c1_top") = zoneTops(colindx - 1)
                                    row("c1_bottom") = zoneBottoms(colindx - 1)

                                End If
                            Catch ex As Exception

                            End Try
                        End If
                    Case "c2_zone"
                        Try
                            Dim colindx As Integer = TransRomanN(row(col.Caption))
                            If row("c2_top") = "-1" Then
                                row("c2_top") = zoneTops(colindx - 1)
                                row("c2_bottom") = zoneBottoms(colindx - 1)
                            End If
                        Catch ex As Exception

                        End Try
                    Case "c3_zone"
                        Try
                            Dim colindx As Integer = TransRomanN(row(col.Caption))
                            If row("c3_top") = "-1" Then
                                row("c3_top") = zoneTops(colindx - 1)
                                row("c3_bottom") = zoneBottoms(colindx - 1)
                            End If
                        Catch ex As Exception

                        End Try
                    Case "c4_zone"
                        Try
                            Dim colindx As Integer = TransRomanN(row(col.Caption))
                            If row("c4_top") = "-1" Then
                                row("c4_top") = zoneTops(colindx - 1)
                                row("c4_bottom") = zoneBottoms(colindx - 1)
                            End If
                        Catch ex As Exception

                        End Try
                    Case "c5_zone"
                        Try
                            Dim colindx As Integer = TransRomanN(row(col.Caption))
                            If row("c5_top") = "-1" Then
                                row("c5_top") = zoneTops(colindx - 1)
                                row("c5_bottom") = zoneBottoms(colindx - 1)
                            End If
                        Catch ex As Exception

                        End Try
                End Select
            Next
        Next


        ' Update writes only rows whose values changed during the loop; the adapter and data set
        ' are then released.
        adapt.Update(ds, "import")
        adapt.Dispose()
        adapt = Nothing
        ds.Dispose()
        ds = Nothing


    End Function

    Private Sub m_workerCountStorage_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles m_workerCountStorage.DoWork

    End Sub

    Private Sub m_workerCountStorage_RunWorkerCompleted(sender As System.Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_workerCountStorage.RunWorkerCompleted

    End Sub

    ''' <summary>
    ''' Opens the help page in the default browser. UseShellExecute must be True so that the shell
    ''' opens the URL instead of trying to run it as a program.
    ''' </summary>
    Private Sub butHelp_Click(sender As System.Object, e As System.EventArgs) Handles butHelp.Click

        Dim browser As New Process


        browser.StartInfo.FileName = "https://gis-app.example/site/docs/help"
        browser.StartInfo.UseShellExecute = True
        browser.Start()
        browser.Dispose()
        browser = Nothing


    End Sub

    Private Sub DArticlesToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DArticlesToolStripMenuItem.Click
        Dim browser As New Process
        Dim cmnuHelp As ToolStripMenuItem
        cmnuHelp = CType(sender, ToolStripMenuItem)
        ' The page is chosen by the clicked item's Name, not its text, so renaming an item in the
        ' designer changes which case it matches.
        Select Case cmnuHelp.Name
            Case "DArticlesToolStripMenuItem"
                browser.StartInfo.FileName = "https://gis-app.example/site/docs/tags/am-tools"
            Case "helpDataManagementToolStripMenuItem"
                browser.StartInfo.FileName = "https://gis-app.example/site/docs/tags/data-management"
            Case "helpGOPlusToolStripMenuItem"
                browser.StartInfo.FileName = "https://gis-app.example/site/docs/tags/plus"
            Case "helpFieldFormsToolStripMenuItem"
                browser.StartInfo.FileName = "https://gis-app.example/site/docs/tags/field-forms"
            Case "helpPublishingToolStripMenuItem"
                browser.StartInfo.FileName = "https://gis-app.example/site/docs/tags/publishing"
            Case "helpQuickStartToolStripMenuItem"
                browser.StartInfo.FileName = "https://gis-app.example/site/docs/tags/quickstart"
        End Select


        browser.StartInfo.UseShellExecute = True
        browser.Start()
        browser.Dispose()
        browser = Nothing

    End Sub

    Private Sub butgalverio_Click(sender As System.Object, e As System.EventArgs) Handles butgalverio.Click

        Dim browser As New Process


        ' Like the other link handlers, this hands a URL to the shell, which opens it in the
        ' default browser.
        browser.StartInfo.FileName = "https://gis-app.example"
        browser.StartInfo.UseShellExecute = True
        browser.Start()
        browser.Dispose()
        browser = Nothing

    End Sub

    Private Sub Panel13_DragDrop(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles Panel13.DragDrop
    End Sub

End Class
