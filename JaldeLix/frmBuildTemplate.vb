' Edits a print-layout template that is stored as a schema-bearing XML DataSet in a configured
' folder, under a name ending in ".wfprint.xml". Opening a template loads or creates four tables
' into shared fields, and every handler reads and rewrites those fields: header rows, two column
' slots per row keyed "1-" or "2-" plus the RowID, field definitions per slot, and one settings
' row. Header edits flow from ListView1 through SaveHeaders, and the fields of the selected header
' flow from ListView2 and ListView3 through SaveDefinition. Both, like the settings button, end by
' writing the whole DataSet to disk. Callers set the folder and the pickable field list before
' opening, and the last tab renders an HTML preview from a copy of the DataSet.
Imports System.IO
Imports Xipton.Razor

Class frmBuildTemplate
    ''' <summary>
    ''' The open template; m_dt1 to m_dt4 are its tables 0 to 3 (Rows, Columns, Fields, Settings),
    ''' and SaveXML writes m_ds as a whole, so edits must go into these attached tables.
    ''' </summary>
    Dim m_ds As DataSet = Nothing
    Dim m_dt1 As DataTable
    Dim m_dt2 As DataTable
    Dim m_dt3 As DataTable
    Dim m_dt4 As DataTable
    ''' <summary>
    ''' File name of the current template, always carrying the ".wfprint.xml" suffix once opened,
    ''' joined to m_Pth with a backslash.
    ''' </summary>
    Dim m_Name As String
    Dim m_Pth As String = "c:\temp"
    ''' <summary>
    ''' Entries are "first|second" strings that the add-field handlers split on "|"; the
    ''' GetFieldList methods fill both halves with the same caption.
    ''' </summary>
    Dim m_FList As List(Of String)
    Dim m_CurItem As ListViewItem = Nothing
    Friend Sub SetFieldList(ByVal argList As List(Of String))
        m_FList = argList
    End Sub
    Friend Sub Setpath(ByVal argPath As String)
        m_Pth = argPath
    End Sub
    ''' <summary>
    ''' Lets callers run the same open path as the button, using whatever name is already in
    ''' cboTemplate.
    ''' </summary>
    Friend Sub OpenTemplate()
        butOpen_Click(butOpen, New EventArgs)
    End Sub
    Private Sub butOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOpen.Click
        m_ds = Nothing
        m_dt1 = Nothing
        m_dt2 = Nothing
        m_dt3 = Nothing
        cboHeaders.Items.Clear()
        cboHeaders.Text = ""
        txtPrintReportName.Text = ""
        ListView2.Items.Clear()
        ListView3.Items.Clear()
        m_Name = cboTemplate.Text
        ' The check is case-insensitive, so "Site" becomes "Site.wfprint.xml" while
        ' "Site.WFPRINT.xml" is kept unchanged.
        If Not m_Name.ToLower.EndsWith(".wfprint.xml") Then m_Name = m_Name & ".wfprint.xml"
        If File.Exists(m_Pth & "\" & m_Name) Then
            Dim ds = New DataSet()
            ' ReadSchema restores the column types, so PhotoHeader comes back as Boolean; the
            ' tables are then taken by position, so the file must keep the order Rows, Columns,
            ' Fields, Settings.
            ds.ReadXml(m_Pth & "\" & m_Name, XmlReadMode.ReadSchema)
            m_ds = ds
            m_dt1 = m_ds.Tables(0)
            m_dt2 = m_ds.Tables(1)
            m_dt3 = m_ds.Tables(2)
            m_dt4 = m_ds.Tables(3)
            If Not m_dt4.Rows.Count = 0 Then
                txtPrintReportName.Text = m_dt4.Rows(0)(0).ToString
                chkPhotoHeader.Checked = CBool(m_dt4.Rows(0)(1))
                If DataTableColumnExists(m_dt4, "MapHeader") Then
                    ' DataRow lookup by name ignores case when only one column matches, so
                    ' "mapheader" finds "MapHeader".
                    chkIncludeMap.Checked = CBool(m_dt4.Rows(0)("mapheader"))
                Else
                    ' Files without the map setting get the column added, defaulted to False and
                    ' accepted, so the next save writes it.
                    m_dt4.Columns.Add("MapHeader", GetType(Boolean))
                    m_dt4.Rows(0)("MapHeader") = False
                    m_dt4.AcceptChanges()
                    chkIncludeMap.Checked = False
                End If

            End If
        Else
            ' A missing file yields an empty template; only the two flags are typed Boolean, and
            ' every other column defaults to String, which the "1-"/"2-" string comparisons and
            ' Field(Of String) rely on.
            Dim ds = New DataSet("Grid")
            Dim dt1 = New DataTable("Rows")
            dt1.Columns.Add("RowID")
            dt1.Columns.Add("Header")
            Dim dt2 = New DataTable("Columns")
            dt2.Columns.Add("ColumnID")
            dt2.Columns.Add("RowID")
            dt2.Columns.Add("Width")
            Dim dt3 = New DataTable("Fields")
            dt3.Columns.Add("ColumnID")
            dt3.Columns.Add("Type")
            dt3.Columns.Add("Label")
            dt3.Columns.Add("Value")
            dt3.Columns.Add("Field")
            Dim dt4 = New DataTable("Settings")
            dt4.Columns.Add("TemplateName")
            dt4.Columns.Add("PhotoHeader", GetType(Boolean))
            dt4.Columns.Add("MapHeader", GetType(Boolean))
            ds.Tables.Add(dt1)
            ds.Tables.Add(dt2)
            ds.Tables.Add(dt3)
            ds.Tables.Add(dt4)
            m_ds = ds
            m_dt1 = dt1
            m_dt2 = dt2
            m_dt3 = dt3
            m_dt4 = dt4
        End If
        ClearHeaderText()
        ListView1.Items.Clear()
        LoadHeaders()
        panHeaders.Enabled = True
        panDefinition.Enabled = True
        cboTemplate.Text = m_Name
        ' Saving right away means a new name is created on disk as soon as it is opened.
        SaveXML()
    End Sub
    Private Sub SaveXML()
        ' Overwrites the file with its schema included, so the Boolean columns keep their type on
        ' the next open.
        m_ds.WriteXml(m_Pth & "\" & m_Name, XmlWriteMode.WriteSchema)
    End Sub
    ''' <summary>
    ''' Gives one ListView1 item per Rows row, with Text taken from Header and Name from RowID;
    ''' subitems 1 and 2 take the widths of slots "1-&lt;id&gt;" and "2-&lt;id&gt;", or "6" when no
    ''' slot matches. For RowID 42 with slots "1-42" at 4 and "2-42" at 8, the item shows 4 and 8.
    ''' </summary>
    Private Sub LoadHeaders()
        For Each rw In m_dt1.Rows
            Dim lvitem As ListViewItem = ListView1.Items.Add(rw(1))
            lvitem.Name = rw(0)
            lvitem.SubItems.Add("6")
            lvitem.SubItems.Add("6")
            For Each rdef In m_dt2.Rows
                If rdef(0) = "1-" & lvitem.Name Then lvitem.SubItems(1).Text = rdef(2)
                If rdef(0) = "2-" & lvitem.Name Then lvitem.SubItems(2).Text = rdef(2)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Treats ListView1 as the source of truth: Rows and Columns are rebuilt from it, each item
    ''' giving one Rows row and two Columns rows. Fields rows whose ColumnID no longer matches any
    ''' slot are then dropped, which removes the fields of deleted headers.
    ''' </summary>
    Private Sub SaveHeaders()
        m_dt1.Rows.Clear()
        m_dt2.Rows.Clear()
        For Each itm As ListViewItem In ListView1.Items
            Dim hdr = m_dt1.Rows.Add
            Dim id = itm.Name
            hdr(0) = id
            hdr(1) = itm.Text
            hdr.AcceptChanges()
            Dim r1 = m_dt2.Rows.Add
            r1(0) = "1-" & id
            r1(1) = id
            r1(2) = itm.SubItems(1).Text
            Dim r2 = m_dt2.Rows.Add
            r2(0) = "2-" & id
            r2(1) = id
            r2(2) = itm.SubItems(2).Text
        Next
        'Remove Deleted Headers from defintion
        Dim defcopy = m_dt3.Copy
        ' The copy is taken first because m_dt3 is emptied here and only matching rows are
        ' re-added from the copy.
        m_dt3.Rows.Clear()
        For Each rw In defcopy.Rows
            Dim fnd = False
            For Each crw In m_dt2.Rows
                If rw(0) = crw(0) Then fnd = True
            Next
            If fnd Then
                Dim nr = m_dt3.Rows.Add
                nr(0) = rw(0)
                nr(1) = rw(1)
                nr(2) = rw(2)
                nr(3) = rw(3)
                nr(4) = rw(4)
                nr.AcceptChanges()
            End If
        Next
        SaveXML()
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
       Handles Button2.Click
        ' The current tick count gives a numeric string id that is used as the item Name and in
        ' its caption; both widths start at "6" and the new header is saved at once.
        Dim lvid = DateTime.Now.Ticks.ToString
        Dim r = ListView1.Items.Add("New" & lvid)
        r.SubItems.Add("6")
        r.SubItems.Add("6")
        r.SubItems.Add(lvid)
        r.Name = lvid
        SaveHeaders()
    End Sub
    ''' <summary>
    ''' Replaces the pick list with the columns of the first table, so a caption "Depth" becomes
    ''' "Depth|Depth".
    ''' </summary>
    Friend Sub GetFieldListfromDS(ByVal argDS As DataSet)
        m_FList = Nothing
        m_FList = New List(Of String)
        With argDS
            For Each col As DataColumn In .Tables(0).Columns
                m_FList.Add(col.Caption & "|" & col.Caption)
            Next
        End With
    End Sub
    ''' <summary>
    ''' Same as GetFieldListfromDS, but the DataSet is read from the given XML file together with
    ''' its schema.
    ''' </summary>
    Friend Sub GetFieldListfromXML(ByVal argXML As String)
        m_FList = Nothing
        m_FList = New List(Of String)
        Dim ds = New DataSet()
        ds.ReadXml(argXML, XmlReadMode.ReadSchema)
        For Each col As DataColumn In ds.Tables(0).Columns
            m_FList.Add(col.Caption & "|" & col.Caption)
        Next
    End Sub
    ''' <summary>
    ''' The definition panel stays disabled unless an item is selected, and only the first selected
    ''' item is shown.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        ClearHeaderText()
        panDefinition.Enabled = False
        If ListView1.SelectedItems.Count > 0 Then
            Dim lv = ListView1.SelectedItems(0)
            m_CurItem = lv
            txtHeader.Text = lv.Text
            txtWidth1.Text = lv.SubItems(1).Text
            txtWidth2.Text = lv.SubItems(2).Text
            panDefinition.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Writes the editor text back into the selected item; the widths are stored as entered and
    ''' later form the "grid_" class suffix in the preview.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If ListView1.SelectedItems.Count = 0 Then Exit Sub
        Dim lv = ListView1.SelectedItems(0)
        lv.Text = txtHeader.Text
        lv.SubItems(1).Text = txtWidth1.Text
        lv.SubItems(2).Text = txtWidth2.Text
        SaveHeaders()
    End Sub
    ''' <summary>
    ''' SaveHeaders also drops the removed header's field definitions.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If ListView1.SelectedItems.Count > 0 Then
            Dim lv = ListView1.SelectedItems(0)
            ListView1.Items.Remove(lv)
            ClearHeaderText()
            SaveHeaders()
        End If
    End Sub
    Private Sub ClearHeaderText()
        txtHeader.Text = ""
        txtWidth1.Text = ""
        txtWidth2.Text = ""
        m_CurItem = Nothing
    End Sub
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Persists ListView1 exactly as it stands.
        SaveHeaders()
    End Sub
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' Same as Button4: persists ListView1 unchanged.
        SaveHeaders()
    End Sub
    Private Sub butUpdateName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butUpdateName.Click
        ' Settings always holds a single row; the MapHeader column is added first when missing so
        ' r("mapheader") has a target, which needs a template to be open.
        m_dt4.Rows.Clear()
        If Not DataTableColumnExists(m_dt4, "MapHeader") Then m_dt4.Columns.Add("MapHeader", GetType(Boolean))
        Dim r = m_dt4.Rows.Add
        r(0) = txtPrintReportName.Text
        r(1) = chkPhotoHeader.Checked
        r("mapheader") = chkIncludeMap.Checked
        m_dt4.AcceptChanges()
        SaveXML()
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub
    Friend Sub LoadTemplateXML(ByVal pth As String)
        ' m_Pth keeps the path as passed; only the copy used for the search has its trailing
        ' backslash trimmed.
        m_Pth = pth
        If pth.EndsWith("\") Then
            pth = pth.TrimEnd("\"c)
        End If
        For Each Str As String In IO.Directory.GetFiles(pth, "*.wfprint.xml")
            ' Keeps only the file name, so "D:\tpl\A.wfprint.xml" becomes "A.wfprint.xml", which
            ' butOpen_Click accepts unchanged because the suffix is already there.
            Dim array1() As String = Str.Split("\"c)
            cboTemplate.Items.Add(array1(array1.Length - 1))
        Next
    End Sub

    Private Sub cboHeaders_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboHeaders.DropDown
        ' Rebuilt on every drop-down as "Header|RowID", so the handlers that split on "|" take
        ' arr(1) as the RowID; "Photos|42" gives 42.
        cboHeaders.Items.Clear()
        For Each rw In m_dt1.Rows
            cboHeaders.Items.Add(rw(1) & "|" & rw(0))
        Next
    End Sub

    Private Sub butAdd1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAdd1.Click
        Dim frmPick = New frmPickColumn
        For Each sfld In m_FList
            frmPick.ListBox1.Items.Add(sfld)
        Next
        If frmPick.ListBox1.Items.Count > 0 Then frmPick.ListBox1.SelectedIndex = 0
        frmPick.ShowDialog()
        If frmPick.Cancel Then
            'do nothing
        Else
            ' The first part of the picked entry becomes the item text (saved as Field) and the
            ' second its subitem (saved as Label).
            Dim val = frmPick.ListBox1.SelectedItem.ToString
            Dim array1() As String = val.Split("|"c)
            Dim r = ListView2.Items.Add(array1(0))
            r.SubItems.Add(array1(1))
            SaveDefinition()
        End If
        frmPick.Dispose()
        frmPick = Nothing
    End Sub
    ''' <summary>
    ''' For the header chosen in cboHeaders, drops every Fields row of its two slots and keeps all
    ''' other rows. It then appends one row per ListView2 item to slot 1 and one per ListView3 item
    ''' to slot 2, in list order, with Type "text" and Value "[Value]".
    ''' </summary>
    Private Sub SaveDefinition()
        Dim selhdr = cboHeaders.Text
        Dim arr() As String = selhdr.Split("|"c)
        'remove current selected columns header ref
        Dim defcopy = m_dt3.Copy
        m_dt3.Rows.Clear()
        For Each rw As DataRow In defcopy.Rows
            If rw(0) = "1-" & arr(1) Then
            ElseIf rw(0) = "2-" & arr(1) Then
            Else
                Dim nr = m_dt3.Rows.Add
                nr(0) = rw(0)
                nr(1) = rw(1)
                nr(2) = rw(2)
                nr(3) = rw(3)
                nr(4) = rw(4)
                m_dt3.AcceptChanges()
            End If

        Next
        'Save Definition   
        For Each itm In ListView2.Items
            Dim nr = m_dt3.Rows.Add
            nr(0) = "1-" & arr(1)
            nr(1) = "text"
            nr(2) = itm.SubItems(1).Text
            nr(3) = "[Value]"
            nr(4) = itm.Text
        Next
        For Each itm In ListView3.Items
            Dim nr = m_dt3.Rows.Add
            nr(0) = "2-" & arr(1)
            nr(1) = "text"
            nr(2) = itm.SubItems(1).Text
            nr(3) = "[Value]"
            nr(4) = itm.Text
        Next
        SaveXML()
    End Sub

    Private Sub cboHeaders_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboHeaders.SelectedIndexChanged
        ' Reloads both lists from the Fields rows of the selected header's slots, with Field as
        ' the item text and Label as the subitem, mirroring SaveDefinition; the add buttons are
        ' enabled only while a header is chosen.
        ListView2.Items.Clear()
        ListView3.Items.Clear()
        butAdd1.Enabled = False
        butAdd2.Enabled = False
        If Not cboHeaders.Text = "" Then
            butAdd1.Enabled = True
            butAdd2.Enabled = True
            Dim arr() As String = cboHeaders.Text.Split("|"c)
            For Each rw As DataRow In m_dt3.Rows
                If rw(0) = "1-" & arr(1) Then
                    Dim r As ListViewItem = ListView2.Items.Add(rw(4))
                    r.SubItems.Add(rw(2))
                End If
                If rw(0) = "2-" & arr(1) Then
                    Dim r As ListViewItem = ListView3.Items.Add(rw(4))
                    r.SubItems.Add(rw(2))
                End If
            Next
        End If
    End Sub
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' The preview builds only when the last tab is selected, and it needs an opened template.
        If TabControl1.SelectedIndex = TabControl1.TabCount - 1 Then

            'Build Html and Put in Browser
            Dim ds = m_ds.Copy
            'check photo and map settings
            If ds.Tables(3).Rows.Count > 0 AndAlso ds.Tables(3).Rows(0)(1) = True Then
                ' The preview works on a copy, so these extra rows never reach the file. With
                ' PhotoHeader set, a "Photos" row gets two width-4 slots but no Fields rows, so it
                ' renders as a heading over empty grid divs.
                Dim row = ds.Tables(0).Rows.Add
                row(0) = "gsgophotos"
                row(1) = "Photos"
                row.AcceptChanges()
                row = ds.Tables(1).Rows.Add
                row(0) = "1-gsgophotos"
                row(1) = "gsgophotos"
                row(2) = "4"
                row.AcceptChanges()
                row = ds.Tables(1).Rows.Add
                row(0) = "2-gsgophotos"
                row(1) = "gsgophotos"
                row(2) = "4"
                row.AcceptChanges()
                ds.AcceptChanges()
            End If
            ' The map setting is read only when Settings has its third column; the added slots get
            ' widths 10 and 2.
            If ds.Tables(3).Columns.Count > 2 AndAlso ds.Tables(3).Rows.Count > 0 Then
                If ds.Tables(3).Rows(0)(2) = True Then
                    Dim row = ds.Tables(0).Rows.Add
                    row(0) = "gsmap"
                    row(1) = "Map"
                    row.AcceptChanges()
                    row = ds.Tables(1).Rows.Add
                    row(0) = "1-gsmap"
                    row(1) = "gsmap"
                    row(2) = "10"
                    row.AcceptChanges()
                    row = ds.Tables(1).Rows.Add
                    row(0) = "2-gsmap"
                    row(1) = "gsmap"
                    row(2) = "2"
                    row.AcceptChanges()
                    ds.AcceptChanges()
                End If
            End If
            Debug.WriteLine(ds.Tables(0).Rows.Count)
            Dim reportdesc = txtPrintReportName.Text
            Dim html = ""
            ' Each Rows row becomes a div.row with an h2 heading. Each matching Columns row
            ' becomes a "grid_<Width>" div, so width "6" gives "grid_6". Each field becomes an
            ' image thumbnail for Type "image", otherwise a dt/dd pair; rows from SaveDefinition
            ' show Label over "[Value]".
            For Each rw As DataRow In ds.Tables("Rows").Rows
                html = html + "<div class=""row""><h2>" + rw("Header") + "</h2>"
                Dim coldef As DataTable = ds.Tables("Columns")
                ' Field(Of String) works here because RowID and ColumnID are string columns in
                ' both new and loaded templates.
                Dim cols = From column In coldef
                           Where (column.Field(Of String)("RowID") = rw("RowID"))
                For Each col In cols
                    html = html + "<div class=""grid_" + col("Width") + """><dl>"
                    Dim flddef As DataTable = ds.Tables("Fields")
                    Dim flds = From field In flddef
                               Where (field.Field(Of String)("ColumnID") = col("ColumnID"))
                    For Each fld In flds
                        If fld("Type") = "image" Then
                            html = html + "<div class=""thumbnail_container""><div class=""thumbnail""><img src=""" + fld("Value") + """/></div></div>"
                        Else
                            html = html + "<dt>" + fld("Label") + "</dt><dd>" + fld("Value") + "</dd><br /><br />"
                        End If
                    Next
                    html = html & "</dl></div>"
                Next
                html = html & "</div>"
            Next
            ' The page template ships in the program folder, like the other templates.
            Dim Template = System.IO.File.ReadAllText(CheckforSlash(AppDomain.CurrentDomain.BaseDirectory) & "Templates\Custom.cshtml")
            Dim razorMachine = New RazorMachine()
            ' The anonymous model passes the report name, the assembled HTML and a logo path under
            ' the user's Documents folder, and the rendered string is shown in WebBrowser1.
            Dim rslt = razorMachine.Execute(Template, New With {.Name = reportdesc, .Content = html, .Logo = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\Manager\common\printing\logos\genericlogo.png"}, Nothing, False, True).ToString()
            WebBrowser1.DocumentText = rslt
        End If
    End Sub

    Private Sub butDelete1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDelete1.Click
        If ListView2.SelectedItems.Count > 0 Then
            ' Removes the field from slot 1, then SaveDefinition rewrites this header's
            ' definitions.
            ListView2.Items.Remove(ListView2.SelectedItems(0))
            SaveDefinition()
        End If
    End Sub

    Private Sub butDelete2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDelete2.Click
        If ListView3.SelectedItems.Count > 0 Then
            ' Removes the field from slot 2, then SaveDefinition rewrites this header's
            ' definitions.
            ListView3.Items.Remove(ListView3.SelectedItems(0))
            SaveDefinition()
        End If
    End Sub

    ''' <summary>
    ''' Same as butAdd1, but the picked field goes to ListView3 and is saved under slot "2-".
    ''' </summary>
    Private Sub butAdd2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAdd2.Click
        Dim frmPick = New frmPickColumn
        For Each sfld In m_FList
            frmPick.ListBox1.Items.Add(sfld)
        Next
        If frmPick.ListBox1.Items.Count > 0 Then frmPick.ListBox1.SelectedIndex = 0
        frmPick.ShowDialog()
        If frmPick.Cancel Then
            'do nothing
        Else
            Dim val = frmPick.ListBox1.SelectedItem.ToString
            Dim array1() As String = val.Split("|"c)
            Dim r = ListView3.Items.Add(array1(0))
            r.SubItems.Add(array1(1))
            SaveDefinition()
        End If
        frmPick.Dispose()
        frmPick = Nothing
    End Sub
End Class
