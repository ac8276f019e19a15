Partial Public Class WorkflowWizard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lets the user pick a dBase file and columns from it, then adds each new picked column to the
    ''' list and to both the feature table and its inspection table. Only string, Int32 and double
    ''' columns are offered; columns of any other type are left out of the pick list.
    ''' </summary>
    Private Sub ImportDBF()

        'added 8/26/2013

        Try
            Dim OFD As System.Windows.Forms.OpenFileDialog = New OpenFileDialog
            With OFD
                .Filter = "DBF files (*.dbf)|*.dbf"
                .FilterIndex = 1
                .Title = "Pick Source File"
                .Multiselect = False
            End With

            Dim newName As String = "", tmpName, newFolder As String
            Dim sourceFC As String = ""

            If OFD.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                sourceFC = OFD.FileName
                GetFileName(sourceFC, tmpName, newFolder)
                ' The file is copied under the fixed name temp99 so the query below can name the
                ' table as "temp99" whatever the source file was called. The copy overwrites any
                ' temp99.dbf already in that folder.
                System.IO.File.Copy(sourceFC, newFolder & "temp99.dbf", True)
                Try
                sourceFC = newFolder & "temp99.dbf"
                newName = "temp99" 'have to work with ESRI shapefile format on export
                If newName <> "" Then
                    Dim frmPick As New frmPickTable
                    Try
                    frmPick.Text = "Select Columns..."

                    frmPick.ListBox1.SelectionMode = SelectionMode.MultiSimple
                    ' The table name in this query must match the copied file name, so newName and
                    ' the copy name have to change together.
                    Dim ds As DataSet = GetDBFDataSetSchema(sourceFC, "select * from " & newName)
                    If Not (ds Is Nothing) Then
                        Dim t As DataTable = ds.Tables(0)
                        For Each dc As DataColumn In t.Columns
                            Select Case dc.DataType.Name.ToLower
                                Case "string"
                                    ' Each entry is "name,type,length" and is split on commas
                                    ' after the pick. MaxLength is -1 for columns that are not
                                    ' strings, so those entries carry "-1" as the length.
                                    frmPick.ListBox1.Items.Add(dc.Caption & ",string," & dc.MaxLength.ToString)
                                Case "integer", "int32"
                                    frmPick.ListBox1.Items.Add(dc.Caption & ",integer," & dc.MaxLength.ToString)
                                Case "double"
                                    frmPick.ListBox1.Items.Add(dc.Caption & ",double," & dc.MaxLength.ToString)
                                Case Else
                            End Select
                        Next
                        frmPick.ShowDialog()
                        If frmPick.Cancel = False Then
                            Dim pWorkFlow As clsWorkFlows = New clsWorkFlows
                            Dim itm As ListViewItem
                            For Each itmStr As String In frmPick.ListBox1.SelectedItems
                                ' For "OWNER,string,40" this gives sStr = {"OWNER", "string",
                                ' "40"}: name, type and length.
                                Dim sStr() As String = itmStr.Split(",") 'if it is the string (name, string, length) if not we are done
                                Dim sCol As String = sStr(0)
                                ' The list is keyed by lower-cased name, so the lookup is
                                ' lower-cased too. A column already in the list, under any casing,
                                ' is skipped and neither table is changed.
                                itm = lsvFeature.Items(sCol.ToLower)
                                If itm Is Nothing Then
                                    ' Columns rejected here are dropped without any message.
                                    If pWorkFlow.IsUserColumn(sCol) Then 'make sure it is not an required column
                                        itm = lsvFeature.Items.Add(sCol)
                                        itm.Name = sCol.ToLower
                                        itm.SubItems.Add(sStr(1)) 'add the type and length
                                        itm.SubItems.Add(sStr(2))
                                        ' The item is added to the list before AddField runs. If
                                        ' AddField fails, the item is taken out of the list, the
                                        ' error is reported, and the remaining selections are still
                                        ' added.
                                        itm.Checked = True
                                        ' The same name, type and length go to both tables, so the
                                        ' feature and inspection schemas stay parallel. For a
                                        ' workflow table "Poles" the second call targets
                                        ' "PolesInspection".
                                        If Not (pWorkFlow.AddField(m_ODBC.CS, txtWFTable.Text, itm.Text, itm.SubItems(1).Text, itm.SubItems(2).Text) AndAlso
                                                pWorkFlow.AddField(m_ODBC.CS, txtWFTable.Text & "Inspection", itm.Text, itm.SubItems(1).Text, itm.SubItems(2).Text)) Then 'add to table and add new field to inspection schema
                                            lsvFeature.Items.Remove(itm)
                                            MsgBox("Error: " + itm.Text)
                                        End If
                                    Else
                                    End If
                                Else
                                    'do nothing the user wants to rename it and read it in via a different name
                                End If
                            Next
                            pWorkFlow = Nothing
                        End If
                    End If
                    Finally
                    frmPick.Dispose()
                    End Try
                    frmPick = Nothing
                End If
                Finally
                System.IO.File.Delete(newFolder & "temp99.dbf")
                End Try
            End If

            OFD.Dispose()
            OFD = Nothing

        Catch ex As Exception
            AddGsGOErr("WorkflowWizard", "ImportDBF", ex.Message)
            MsgBox("Error: " + ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Same flow as ImportDBF, but the columns come from the schema in a .gse.xml file, read with
    ''' ReadXmlSchema. DateTime columns are offered here as "datetime".
    ''' </summary>
    Private Sub ImportGSEXML()

        'added 9/18/2013

        Try
            Dim OFD As System.Windows.Forms.OpenFileDialog = New OpenFileDialog
            With OFD
                .Filter = "GSE.XML files (*.gse.xml)|*.gse.xml"
                .FilterIndex = 1
                .Title = "Pick Source File"
                .Multiselect = False
            End With

            Dim newName As String = "", newFolder As String
            Dim sourceFC As String = ""

            If OFD.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                sourceFC = OFD.FileName
                newName = "temp99" 'have to work with ESRI shapefile format on export
                If newName <> "" Then
                    Dim frmPick As New frmPickTable
                    frmPick.Text = "Select Columns..."

                    frmPick.ListBox1.SelectionMode = SelectionMode.MultiSimple
                    Dim ds As DataSet = New DataSet()
                    ds.ReadXmlSchema(sourceFC)
                    If Not (ds Is Nothing) Then
                        ' The schema must define at least one table. If it defines none, this
                        ' throws and the Catch reports the error.
                        Dim t As DataTable = ds.Tables(0)
                        For Each dc As DataColumn In t.Columns
                            Select Case dc.DataType.Name.ToLower
                                Case "string"
                                    frmPick.ListBox1.Items.Add(dc.Caption & ",string," & dc.MaxLength.ToString)
                                Case "integer", "int32"
                                    frmPick.ListBox1.Items.Add(dc.Caption & ",integer," & dc.MaxLength.ToString)
                                Case "double"
                                    frmPick.ListBox1.Items.Add(dc.Caption & ",double," & dc.MaxLength.ToString)
                                Case "datetime"
                                    frmPick.ListBox1.Items.Add(dc.Caption & ",datetime," & dc.MaxLength.ToString)
                                Case Else
                            End Select
                        Next
                        frmPick.ShowDialog()
                        If frmPick.Cancel = False Then
                            Dim pWorkFlow As clsWorkFlows = New clsWorkFlows
                            Dim itm As ListViewItem
                            For Each itmStr As String In frmPick.ListBox1.SelectedItems
                                Dim sStr() As String = itmStr.Split(",") 'if it is the string (name, string, length) if not we are done
                                If sStr.Length > 3 Then sStr = New String() {String.Join(",", sStr, 0, sStr.Length - 2), sStr(sStr.Length - 2), sStr(sStr.Length - 1)}
                                Dim sCol As String = sStr(0)
                                'Adjust column names to be acceptable in esri personal geodatabase
                                sCol = sCol.Replace(" ", "_")
                                ' Names are cleaned before the duplicate lookup, so the lookup and
                                ' the new field both use the cleaned name. "Pole Height/m" becomes
                                ' "Pole_Height_m".
                                sCol = sCol.Replace("/", "_")
                                sCol = sCol.Replace("\", "_")
                                sCol = sCol.Replace(",", "_")
                                itm = lsvFeature.Items(sCol.ToLower)
                                If itm Is Nothing Then
                                    If pWorkFlow.IsUserColumn(sCol) Then 'make sure it is not an required column
                                        itm = lsvFeature.Items.Add(sCol)
                                        itm.Name = sCol.ToLower
                                        itm.SubItems.Add(sStr(1))
                                        If sStr(1).ToLower() = "string" Then
                                            ' A string column with no length in the schema has
                                            ' MaxLength -1, so it gets 250. "NOTES,string,-1" is
                                            ' added as a string field of length 250.
                                            If sStr(2) = "-1" Then
                                                itm.SubItems.Add("250") 'add the length
                                            Else
                                                itm.SubItems.Add(sStr(2))
                                            End If
                                        Else
                                            itm.SubItems.Add(sStr(2)) 'add the length

                                        End If
                                        itm.Checked = True
                                        pWorkFlow.AddField(m_ODBC.CS, txtWFTable.Text, itm.Text, itm.SubItems(1).Text, itm.SubItems(2).Text)
                                        pWorkFlow.AddField(m_ODBC.CS, txtWFTable.Text & "Inspection", itm.Text, itm.SubItems(1).Text, itm.SubItems(2).Text) 'add to table and add new field to inspection schema
                                    Else
                                    End If
                                Else
                                    'do nothing the user wants to rename it and read it in via a different name
                                End If
                            Next
                            pWorkFlow = Nothing
                        End If
                    End If
                    frmPick.Dispose()
                    frmPick = Nothing
                End If
                If newFolder <> "" Then System.IO.File.Delete(newFolder & "temp99.dbf")
            End If

            OFD.Dispose()
            OFD = Nothing

        Catch ex As Exception
            AddGsGOErr("WorkflowWizard", "ImportGSEXML", ex.Message)
            MsgBox("Error: " + ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Lets the user pick a table in an Access file, then its columns. Date and DateTime columns
    ''' are offered as "date".
    ''' </summary>
    Private Sub ImportMDB()

        'added 8/26/2013

        Try
            Dim OFD As System.Windows.Forms.OpenFileDialog = New OpenFileDialog
            With OFD
                .Filter = "MDB files (*.mdb)|*.mdb"
                .FilterIndex = 1
                .Title = "Pick Source File"
                .Multiselect = False
            End With

            Dim sourceFC As String = "", newName As String = ""
            Dim dt As DataTable

            If OFD.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                sourceFC = OFD.FileName
                dt = GetListofMDBTables(OFD.FileName)
                Dim frmPick As New frmPickTable
                If Not (dt Is Nothing) Then
                    ' The third column of each row is taken as the table name.
                    For Each dr In dt.Rows
                        frmPick.ListBox1.Items.Add(dr(2).ToString)
                    Next
                End If
                frmPick.ShowDialog()
                If frmPick.Cancel = False Then
                    ' With nothing selected, SelectedItem is Nothing. VB compares a Nothing string
                    ' as equal to "", so the column step below is skipped.
                    newName = CType(frmPick.ListBox1.SelectedItem, String)
                End If
                frmPick.Dispose()
                frmPick = Nothing
                If newName <> "" Then
                    frmPick = New frmPickTable
                    frmPick.Text = "Select Columns..."

                    frmPick.ListBox1.SelectionMode = SelectionMode.MultiSimple
                    ' The table name is bracketed in the query, so a name containing spaces or
                    ' other special characters reaches the provider as one name.
                    Dim ds As DataSet = GetMDBDataSetSchema(sourceFC, "select * from [" & newName & "]", newName)
                    If Not (ds Is Nothing) Then
                        Dim t As DataTable = ds.Tables(0)
                        For Each dc As DataColumn In t.Columns
                            Select Case dc.DataType.Name.ToLower
                                Case "string"
                                    frmPick.ListBox1.Items.Add(dc.Caption & ",string," & dc.MaxLength.ToString)
                                Case "integer", "int32"
                                    frmPick.ListBox1.Items.Add(dc.Caption & ",integer," & dc.MaxLength.ToString)
                                Case "double"
                                    frmPick.ListBox1.Items.Add(dc.Caption & ",double," & dc.MaxLength.ToString)
                                Case "date", "datetime"
                                    frmPick.ListBox1.Items.Add(dc.Caption & ",date," & dc.MaxLength.ToString)
                                Case Else
                            End Select
                        Next
                        frmPick.ShowDialog()
                        If frmPick.Cancel = False Then
                            Dim pWorkFlow As clsWorkFlows = New clsWorkFlows
                            Dim itm As ListViewItem
                            For Each itmStr As String In frmPick.ListBox1.SelectedItems
                                Dim sStr() As String = itmStr.Split(",") 'if it is the string (name, string, length) if not we are done
                                Dim sCol As String = sStr(0)
                                itm = lsvFeature.Items(sCol.ToLower)
                                If itm Is Nothing Then
                                    If pWorkFlow.IsUserColumn(sCol) Then 'make sure it is not an required column
                                        itm = lsvFeature.Items.Add(sCol)
                                        itm.Name = sCol.ToLower
                                        itm.SubItems.Add(sStr(1)) 'add the type and length
                                        itm.SubItems.Add(sStr(2))
                                        itm.Checked = True
                                        pWorkFlow.AddField(m_ODBC.CS, txtWFTable.Text, itm.Text, itm.SubItems(1).Text, itm.SubItems(2).Text)
                                        pWorkFlow.AddField(m_ODBC.CS, txtWFTable.Text & "Inspection", itm.Text, itm.SubItems(1).Text, itm.SubItems(2).Text) 'add to table and add new field to inspection schema
                                    Else
                                    End If
                                Else
                                    'do nothing the user wants to rename it and read it in via a different name
                                End If
                            Next

                        End If
                    End If
                    frmPick.Dispose()
                    frmPick = Nothing
                End If
            End If

            OFD.Dispose()
            OFD = Nothing

        Catch ex As Exception
            ' As in ImportDBF and ImportGSEXML, failures here are logged and shown to the user.
            AddGsGOErr("WorkflowWizard", "ImportMDB", ex.Message)
            MsgBox("Error: " + ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Adds a fixed set of nine GNSS fields, each a string of length 50, to the list and to both
    ''' tables.
    ''' </summary>
    Private Sub ImportGNSSItems()
        Dim WFDataBase = New clsWorkFlows 'added 5/26/2014

        Dim itm As ListViewItem
        Dim fName As String = "altitude"
        ' Unlike the file imports, nothing here checks the list for an existing name, so every
        ' call adds all nine fields again.
        itm = lsvFeature.Items.Add(fName)
        itm.Name = fName.ToLower
        itm.SubItems.Add("string")
        itm.SubItems.Add("50")
        itm.Checked = True
        'to match column in tblWorkUnits and tblWorkUnits2
        WFDataBase.AddField(m_ODBC.CS, txtWFTable.Text, itm.Text, itm.SubItems(1).Text, itm.SubItems(2).Text)
        WFDataBase.AddField(m_ODBC.CS, txtWFTable.Text & "Inspection", itm.Text, itm.SubItems(1).Text, itm.SubItems(2).Text) 'add to table and add new field to inspection schema

        fName = "sourceType"
        itm = lsvFeature.Items.Add(fName)
        itm.Name = fName.ToLower
        itm.SubItems.Add("string")
        itm.SubItems.Add("50")
        itm.Checked = True
        'to match column in tblWorkUnits and tblWorkUnits2
        WFDataBase.AddField(m_ODBC.CS, txtWFTable.Text, itm.Text, itm.SubItems(1).Text, itm.SubItems(2).Text)
        WFDataBase.AddField(m_ODBC.CS, txtWFTable.Text & "Inspection", itm.Text, itm.SubItems(1).Text, itm.SubItems(2).Text) 'add to table and add new field to inspection schema

        fName = "engineType"
        itm = lsvFeature.Items.Add(fName)
        itm.Name = fName.ToLower
        itm.SubItems.Add("string")
        itm.SubItems.Add("50")
        itm.Checked = True
        'to match column in tblWorkUnits and tblWorkUnits2
        WFDataBase.AddField(m_ODBC.CS, txtWFTable.Text, itm.Text, itm.SubItems(1).Text, itm.SubItems(2).Text)
        WFDataBase.AddField(m_ODBC.CS, txtWFTable.Text & "Inspection", itm.Text, itm.SubItems(1).Text, itm.SubItems(2).Text) 'add to table and add new field to inspection schema


        fName = "corrType"
        itm = lsvFeature.Items.Add(fName)
        itm.Name = fName.ToLower
        itm.SubItems.Add("string")
        itm.SubItems.Add("50")
        itm.Checked = True
        'to match column in tblWorkUnits and tblWorkUnits2
        WFDataBase.AddField(m_ODBC.CS, txtWFTable.Text, itm.Text, itm.SubItems(1).Text, itm.SubItems(2).Text)
        WFDataBase.AddField(m_ODBC.CS, txtWFTable.Text & "Inspection", itm.Text, itm.SubItems(1).Text, itm.SubItems(2).Text) 'add to table and add new field to inspection schema

        fName = "satellites"
        itm = lsvFeature.Items.Add(fName)
        itm.Name = fName.ToLower
        itm.SubItems.Add("string")
        itm.SubItems.Add("50")
        itm.Checked = True
        'to match column in tblWorkUnits and tblWorkUnits2
        WFDataBase.AddField(m_ODBC.CS, txtWFTable.Text, itm.Text, itm.SubItems(1).Text, itm.SubItems(2).Text)
        WFDataBase.AddField(m_ODBC.CS, txtWFTable.Text & "Inspection", itm.Text, itm.SubItems(1).Text, itm.SubItems(2).Text) 'add to table and add new field to inspection schema


        fName = "horAccuracy"
        itm = lsvFeature.Items.Add(fName)
        itm.Name = fName.ToLower
        itm.SubItems.Add("string")
        itm.SubItems.Add("50")
        itm.Checked = True
        'to match column in tblWorkUnits and tblWorkUnits2
        WFDataBase.AddField(m_ODBC.CS, txtWFTable.Text, itm.Text, itm.SubItems(1).Text, itm.SubItems(2).Text)
        WFDataBase.AddField(m_ODBC.CS, txtWFTable.Text & "Inspection", itm.Text, itm.SubItems(1).Text, itm.SubItems(2).Text) 'add to table and add new field to inspection schema


        fName = "vertAccuracy"
        itm = lsvFeature.Items.Add(fName)
        itm.Name = fName.ToLower
        itm.SubItems.Add("string")
        itm.SubItems.Add("50")
        itm.Checked = True
        'to match column in tblWorkUnits and tblWorkUnits2
        WFDataBase.AddField(m_ODBC.CS, txtWFTable.Text, itm.Text, itm.SubItems(1).Text, itm.SubItems(2).Text)
        WFDataBase.AddField(m_ODBC.CS, txtWFTable.Text & "Inspection", itm.Text, itm.SubItems(1).Text, itm.SubItems(2).Text) 'add to table and add new field to inspection schema

        fName = "accuracy"
        itm = lsvFeature.Items.Add(fName)
        itm.Name = fName.ToLower
        itm.SubItems.Add("string")
        itm.SubItems.Add("50")
        itm.Checked = True
        'to match column in tblWorkUnits and tblWorkUnits2
        WFDataBase.AddField(m_ODBC.CS, txtWFTable.Text, itm.Text, itm.SubItems(1).Text, itm.SubItems(2).Text)
        WFDataBase.AddField(m_ODBC.CS, txtWFTable.Text & "Inspection", itm.Text, itm.SubItems(1).Text, itm.SubItems(2).Text) 'add to table and add new field to inspection schema


        fName = "timestamp"
        itm = lsvFeature.Items.Add(fName)
        itm.Name = fName.ToLower
        itm.SubItems.Add("string")
        itm.SubItems.Add("50")
        itm.Checked = True
        'to match column in tblWorkUnits and tblWorkUnits2
        WFDataBase.AddField(m_ODBC.CS, txtWFTable.Text, itm.Text, itm.SubItems(1).Text, itm.SubItems(2).Text)
        WFDataBase.AddField(m_ODBC.CS, txtWFTable.Text & "Inspection", itm.Text, itm.SubItems(1).Text, itm.SubItems(2).Text) 'add to table and add new field to inspection schema

    End Sub

    ''' <summary>
    ''' Lets the user pick one of the layers in g_PostLayers, then its columns. Columns are read
    ''' through g_PostGIS, but the fields are added through m_ODBC.CS.
    ''' </summary>
    Private Sub ImportPOSTGIS()

        'added 8/26/2013

        Try
            Dim newName As String = "", newURL As String, tmpName As String = ""
            newURL = g_PostGIS

            Dim frmPick As New frmPickTable
            Dim tStr() As String
            For Each TS As String In g_PostLayers
                ' Only the part after the first colon is shown. "public:roads" lists "roads". An
                ' entry with no colon throws here, and the Catch ends the import.
                tStr = TS.Split(":")
                frmPick.ListBox1.Items.Add(tStr(1))
            Next
            frmPick.ShowDialog()
            If frmPick.Cancel = False Then
                newName = CType(frmPick.ListBox1.SelectedItem, String)
            End If
            frmPick.Dispose()
            frmPick = Nothing
            If newName <> "" Then
                frmPick = New frmPickTable
                frmPick.Text = "Select Columns..."

                frmPick.ListBox1.SelectionMode = SelectionMode.MultiSimple
                Dim ds As DataSet = GetODBCDataSetSchema(g_PostGIS, "select * from " & newName, newName)
                If Not (ds Is Nothing) Then
                    Dim t As DataTable = ds.Tables(0)
                    For Each dc As DataColumn In t.Columns
                        ' geom, muid_g and id are never offered, in any casing.
                        Select Case dc.Caption.ToLower
                            Case "geom", "muid_g"

                            Case "id"

                            Case Else
                                Select Case dc.DataType.Name.ToLower
                                    Case "string"
                                        frmPick.ListBox1.Items.Add(dc.Caption & ",string," & dc.MaxLength.ToString)
                                    ' Int16 is widened to integer and decimal is stored as double,
                                    ' so a picked column may get a wider type than its source.
                                    Case "integer", "int32", "int16"
                                        frmPick.ListBox1.Items.Add(dc.Caption & ",integer," & dc.MaxLength.ToString)
                                    Case "double", "decimal"
                                        frmPick.ListBox1.Items.Add(dc.Caption & ",double," & dc.MaxLength.ToString)
                                    Case "datetime"
                                        frmPick.ListBox1.Items.Add(dc.Caption & ",date," & dc.MaxLength.ToString)
                                    Case Else
                                End Select
                        End Select

                    Next
                    frmPick.ShowDialog()
                    If frmPick.Cancel = False Then
                        Dim pWorkFlow As clsWorkFlows = New clsWorkFlows
                        Dim itm As ListViewItem
                        For Each itmStr As String In frmPick.ListBox1.SelectedItems
                            Dim sStr() As String = itmStr.Split(",") 'if it is the string (name, string, length) if not we are done
                            Dim sCol As String = sStr(0)
                            itm = lsvFeature.Items(sCol.ToLower)
                            If itm Is Nothing Then
                                If pWorkFlow.IsUserColumn(sCol) Then 'make sure it is not an required column
                                    itm = lsvFeature.Items.Add(sCol)
                                    itm.Name = sCol.ToLower
                                    itm.SubItems.Add(sStr(1)) 'add the type and length
                                    itm.SubItems.Add(sStr(2))
                                    itm.Checked = True
                                    pWorkFlow.AddField(m_ODBC.CS, txtWFTable.Text, itm.Text, itm.SubItems(1).Text, itm.SubItems(2).Text)
                                    pWorkFlow.AddField(m_ODBC.CS, txtWFTable.Text & "Inspection", itm.Text, itm.SubItems(1).Text, itm.SubItems(2).Text) 'add to table and add new field to inspection schema
                                Else
                                End If
                            Else
                                'do nothing the user wants to rename it and read it in via a different name
                            End If
                        Next

                    End If
                End If
                frmPick.Dispose()
                frmPick = Nothing
            End If
        Catch ex As Exception
            ' As in ImportMDB, errors are logged and shown to the user.
            AddGsGOErr("WorkflowWizard", "ImportPOSTGIS", ex.Message)
            MsgBox("Error: " + ex.Message)
        End Try

    End Sub

End Class
