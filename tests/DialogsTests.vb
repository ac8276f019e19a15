Imports System.Reflection
Imports System.Windows.Forms
Imports JaldeLix
Imports JaldeLix.GalveRio
Imports Xunit

''' <summary>
''' The dialogs that the code opens, each driven through the form or job that opens it, checking
''' what that caller reads back.
''' </summary>
<Collection("JaldeLix globals")>
Public Class DialogsTests

    ''' <summary>frmMessage: Yes goes on; No, and closing the box any other way, stops.</summary>
    <Theory>
    <InlineData("yes", True)>
    <InlineData("no", False)>
    <InlineData("close", False)>
    Public Sub MessageBoxYesGoesOnOthersStop(argAnswer As String, argExpected As Boolean)
        Using imp As New frmSQLShapeImport
            Dim shownText As String = ""
            WhenShown(Of frmMessage)(Sub(f)
                                         shownText = f.Button2.Text & "/" & f.Button1.Text & ":" & f.label1.Text
                                         If argAnswer = "yes" Then f.Button2.PerformClick()
                                         If argAnswer = "no" Then f.Button1.PerformClick()
                                     End Sub)
            Dim result As Boolean = CallPrivate(imp, "ShowMessageGo", True, "Replace the table?")
            Assert.Equal("Yes/No:Replace the table?", shownText)
            Assert.Equal(argExpected, result)
        End Using
    End Sub

    ''' <summary>
    ''' frmPickTable as the PostGIS import opens it (the PostGIS connection already read): the layer
    ''' picked becomes the import source; Cancel leaves the source as it was.
    ''' </summary>
    <Theory>
    <InlineData(True, "wells")>
    <InlineData(False, "old.shp")>
    Public Sub PickTableReturnsTheLayerPicked(argOK As Boolean, argExpected As String)
        Dim postConnection As FieldInfo = GetType(frmMessage).Assembly.GetType("JaldeLix.modJaldeLix").GetField("m_PostConnection", BindingFlags.Static Or BindingFlags.NonPublic)
        postConnection.SetValue(Nothing, "Driver={PostgreSQL Unicode};Server=127.0.0.1;")
        g_PostLayers.Clear()
        g_PostLayers.Add("public:roads")
        g_PostLayers.Add("public:wells")
        Try
            Using imp As New frmSQLShapeImport
                imp.cboShp.Text = "old.shp"
                Dim offered As String = ""
                WhenShown(Of ZalraDor.frmPickTable)(Sub(f)
                                                        offered = String.Join(",", f.ListBox1.Items.Cast(Of String))
                                                        f.ListBox1.SelectedIndex = 1
                                                        If argOK Then f.Button2.PerformClick() Else f.Button1.PerformClick()
                                                    End Sub)
                CallPrivate(imp, "ConnectPOSTGIS")
                Assert.Equal("roads,wells", offered)
                Assert.Equal(argExpected, imp.cboShp.Text)
            End Using
        Finally
            postConnection.SetValue(Nothing, "")
        End Try
    End Sub

    ''' <summary>
    ''' frmEditField from the form designer's Add Field: the name, prompt, type and list options
    ''' entered become a new row of the form's field grid; Cancel adds none.
    ''' </summary>
    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub EditFieldAddsTheFieldEntered(argOK As Boolean)
        Dim wiz As WorkflowWizard = NewWizard()
        wiz.GetForms()
        WhenShown(Of frmEditField)(Sub(f)
                                       f.txtName.Text = "Color"
                                       f.txtPrompt.Text = "Colour"
                                       f.cboType.SelectedItem = "List"
                                       f.txtItem.Text = "Red"
                                       f.butAddItem.PerformClick()
                                       f.txtItem.Text = "1;Blue"
                                       f.butAddItem.PerformClick()
                                       If argOK Then f.Button2.PerformClick() Else f.Button1.PerformClick()
                                   End Sub)
        CallPrivate(wiz, "butAddField_Click", Nothing, EventArgs.Empty)
        Dim rows = wiz.DataGridView1.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList
        If argOK Then
            Assert.Equal({"Color", "Colour", "List", "Red;Red,1;Blue"}, Enumerable.Range(0, 4).Select(Function(i) CStr(rows.Single.Cells(i).Value)).ToArray)
        Else
            Assert.Empty(rows)
        End If
        wiz.Dispose()
    End Sub

    ''' <summary>
    ''' A field moved up and then down in the form's field grid keeps all its cells, its default and
    ''' required among them.
    ''' </summary>
    <Fact>
    Public Sub MovedFieldKeepsItsDefaultAndRequired()
        Dim wiz As WorkflowWizard = NewWizard()
        wiz.GetForms()
        wiz.DataGridView1.Rows.Add("Group1", "Group1", "Group", "", "", "", "No")
        wiz.DataGridView1.Rows.Add("Color", "Colour", "Text", "", "col1", "", "No")
        wiz.DataGridView1.Rows.Add("Height", "Height", "Text", "", "col2", "7", "Yes")
        Dim rowText = Function(i As Integer) String.Join("|", wiz.DataGridView1.Rows(i).Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)))
        wiz.DataGridView1.Rows(2).Selected = True
        CallPrivate(wiz, "butMoveUp_Click", Nothing, EventArgs.Empty)
        Assert.Equal("Height|Height|Text||col2|7|Yes", rowText(1))
        CallPrivate(wiz, "butMoveDown_Click", Nothing, EventArgs.Empty)
        Assert.Equal("Height|Height|Text||col2|7|Yes", rowText(2))
        wiz.Dispose()
    End Sub

    ''' <summary>
    ''' frmODBC from Send to Field Options: choosing a configured connection fills its DSN and user,
    ''' and OK sends the form's list options to that source; Cancel sends nothing.
    ''' </summary>
    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub OdbcPickerReturnsTheChosenConnection(argOK As Boolean)
        Dim wiz As WorkflowWizard = NewWizard()
        wiz.GetForms()
        Dim db As String = IO.Path.Combine(NewFolder(), "options.db")
        Dim cs As String = "Driver={SQLite3};Database=" & db & ";"
        Query(cs, "create table gsgofieldoptions (gsid integer primary key, gsfieldname text, gsfieldoption text, webid text)")
        g_Blob.GoUser.MapSyncType = "gs"
        g_ODBCList.Clear()
        g_ODBCList.Add(New ODBCConnectionInfo With {.Name = "Options", .DSN = "GsGoCMCloud;Database=" & db, .UID = "u1", .PWD = "p1"})
        wiz.DataGridView1.Rows.Add("Color", "Colour", "List", "Red;Red,1;Blue")
        Dim filled As String = ""
        WhenShown(Of frmODBC)(Sub(f)
                                  f.ComboBox2.SelectedIndex = 1
                                  filled = f.txtDSN.Text & "|" & f.TextBox1.Text
                                  If argOK Then f.Button2.PerformClick() Else f.Button1.PerformClick()
                              End Sub)
        CallPrivate(wiz, "SendToFieldOptionsToolStripMenuItem_Click", Nothing, EventArgs.Empty)
        Assert.Equal("GsGoCMCloud;Database=" & db & "|u1", filled)
        Dim rows As DataTable = Query(cs, "select gsfieldname, gsfieldoption from gsgofieldoptions")
        If argOK Then
            Assert.Equal({"Color", "Red;Red,1;Blue"}, rows.Rows.Cast(Of DataRow).Single.ItemArray.Select(Function(v) v.ToString).ToArray)
        Else
            Assert.Equal(0, rows.Rows.Count)
        End If
        wiz.Dispose()
    End Sub

    ''' <summary>
    ''' frmSetRelate from the relates list's Add: the layer's fields and the database's tables are
    ''' offered, picking a related table lists its fields, and the chosen fields make the new relate row.
    ''' </summary>
    <Fact>
    Public Sub SetRelateGivesTheRelateChosen()
        Dim cs As String = NewDb("create table Poles (MUID_G text, LINKID text, Height real)", "create table PoleRepairs (PoleID text, Note text)")
        Using rel As New frmRelates
            rel.m_ODBC = New ODBCConnectionInfo With {.CS = cs}
            rel.m_WFTable = "Poles"
            Dim offered As String = "", tables As String = "", related As String = ""
            WhenShown(Of frmSetRelate)(Sub(f)
                                           offered = String.Join(",", f.cboLayerFields.Items.Cast(Of String))
                                           tables = String.Join(",", f.cboTables.Items.Cast(Of String))
                                           f.cboTables.SelectedItem = "PoleRepairs"
                                           related = String.Join(",", f.cboRelateField.Items.Cast(Of String))
                                           f.cboLayerFields.Text = "MUID_G"
                                           f.cboRelateField.Text = "PoleID"
                                           f.Button2.PerformClick()
                                       End Sub)
            CallPrivate(rel, "butAdd_Click", Nothing, EventArgs.Empty)
            Assert.Equal("MUID_G,LINKID,Height", offered)
            Assert.Equal("Poles,PoleRepairs", tables)
            Assert.Equal("PoleID,Note", related)
            Dim li As ListViewItem = rel.ListView1.Items(0)
            Assert.Equal({"PoleRepairs", "MUID_G", "PoleID"}, {li.Text, li.SubItems(1).Text, li.SubItems(2).Text})
        End Using
    End Sub

    ''' <summary>
    ''' The wizard's Relates button lists a relate saved as table:layer field with LINKID as its
    ''' relate field, and keeps it so.
    ''' </summary>
    <Fact>
    Public Sub RelateWithoutRelateFieldIsListedWithLinkid()
        Dim wiz As WorkflowWizard = NewWizard()
        wiz.SetODBC(New ODBCConnectionInfo With {.CS = NewDb("create table gsworkflows (gsid integer primary key, wfname text, wftable text)",
                                                             "create table gsworkflowsrelates (gsid integer primary key, wfname text, relatetable text, layerfield text, relatefield text, reporttemplate text)")})
        wiz.txtWFTable.Text = "Poles"
        wiz.txtRelates.Text = "Repairs:MUID_G"
        Dim listed As String = ""
        WhenShown(Of frmRelates)(Sub(f) listed = String.Join("|", f.ListView1.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text)))
        CallPrivate(wiz, "Button4_Click", Nothing, EventArgs.Empty)
        Assert.Equal("Repairs|MUID_G|LINKID|NA", listed)
        Assert.Equal("Repairs:MUID_G:LINKID:NA", wiz.txtRelates.Text)
        wiz.Dispose()
    End Sub

    ''' <summary>
    ''' frmSetInspDate from a feature's Next inspection button: a past date comes back into the field
    ''' and marks it red (overdue); Cancel leaves the field.
    ''' </summary>
    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub InspectionDateComesBackMarkedOverdue(argOK As Boolean)
        Using ef As New frmEditFeature
            Dim field As New TextBox With {.Text = "1/1/2030"}
            Dim nextButton As New Button With {.Tag = "<next_insp>"}
            field.Controls.Add(nextButton)
            Dim picked As String = ""
            WhenShown(Of frmSetInspDate)(Sub(f)
                                             f.DateTimePicker1.Value = Date.Today.AddDays(-3)
                                             picked = f.DateTimePicker1.Text
                                             If argOK Then f.Button2.PerformClick() Else f.Button1.PerformClick()
                                         End Sub)
            CallPrivate(ef, "OptionButtonClick", nextButton, EventArgs.Empty)
            If argOK Then
                Assert.Equal(picked, field.Text)
                Assert.Equal(Drawing.Color.Red, field.BackColor)
            Else
                Assert.Equal("1/1/2030", field.Text)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' frmPickFile from the import's Save/Open field map: Save writes the grid's mapping to the file
    ''' named; Open lists the FieldMap folder and reads the picked file back into the grid.
    ''' </summary>
    <Fact>
    Public Sub PickFileSavesAndOpensTheFieldMap()
        Using imp As New frmSQLShapeImport
            imp.txtShpPath.Text = NewFolder()
            For Each c As String In {"Fields", "Source Match", "Constant", "Target", "Source", "Warnings"}
                imp.DataGridView3.Columns.Add(c, c)
            Next
            imp.DataGridView3.AllowUserToAddRows = False
            For Each values As String() In {New String() {"NAME", "NAME", ""}, New String() {"TYPE", "None", "pole"}}
                Dim row As DataGridViewRow = imp.DataGridView3.Rows(imp.DataGridView3.Rows.Add())
                For i As Integer = 0 To 2
                    row.Cells(i).Value = values(i)
                Next
            Next
            WhenShown(Of frmPickFile)(Sub(f)
                                          f.TextBox1.Text = "map1.txt"
                                          f.Button2.PerformClick()
                                      End Sub)
            CallPrivate(imp, "butSaveLookup_Click", Nothing, EventArgs.Empty)
            Dim mapFile As String = IO.Path.Combine(imp.txtShpPath.Text, "FieldMap", "map1.txt")
            Assert.Equal("[NAME]" & vbCrLf & "NAME" & vbCrLf & "[TYPE]" & vbCrLf & "c:pole" & vbCrLf, IO.File.ReadAllText(mapFile))

            imp.DataGridView3.Rows(0).Cells(1).Value = "OTHER"
            Dim listed As String = ""
            WhenShown(Of frmPickFile)(Sub(f)
                                          listed = String.Join(",", f.ListBox1.Items.Cast(Of String))
                                          f.ListBox1.SelectedIndex = 0
                                          f.Button2.PerformClick()
                                      End Sub)
            CallPrivate(imp, "butOpenLookup_Click", Nothing, EventArgs.Empty)
            Assert.Equal("map1.txt", listed)
            Assert.Equal({"NAME", "", "None", "pole"}, {imp.DataGridView3.Rows(0).Cells(1).Value, imp.DataGridView3.Rows(0).Cells(2).Value, imp.DataGridView3.Rows(1).Cells(1).Value, imp.DataGridView3.Rows(1).Cells(2).Value})
        End Using
    End Sub

End Class
