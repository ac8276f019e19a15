' Builds an HTML print preview from a DataSet of rows, columns, fields and settings.
' GetPrintValues fills each field's value by looking its key up in g_LinkObject.DS. RazorPreview
' can add photo and map sections from files in the _Temp\Printing folder, then nests the Rows,
' Columns and Fields tables into div markup. It renders that markup through a Razor template,
' shows it in WebBrowser1 and saves it as razor.html. The buttons then print-preview that control
' or open the saved file.
Imports System.IO
Imports Xipton.Razor

Friend Class frmRazorPreview

    ''' <summary>
    ''' Blanks each field row's value (column 3), then sets it to column 1 of the table-0 row in
    ''' g_LinkObject.DS whose column 0 equals the field's column 4, ignoring case; the last match
    ''' wins, and a field with no match stays empty.
    ''' </summary>
    Friend Function GetPrintValues(argPrintXML As DataSet) As DataSet
        Dim acData As DataSet
        Dim MatchValue As String
        acData = g_LinkObject.DS
        For Each row As DataRow In argPrintXML.Tables(2).Rows
            MatchValue = row.Item(4)
            row.Item(3) = ""
            For Each cRow As DataRow In acData.Tables(0).Rows
                If cRow.Item(0).ToString.ToLower = MatchValue.ToLower Then
                    row.Item(3) = cRow.Item(1)
                End If
            Next
        Next
        argPrintXML.AcceptChanges()
        Return argPrintXML
    End Function

    ''' <summary>
    ''' Works on the caller's DataSet itself, so the rows added here stay in it after the call.
    ''' </summary>
    Friend Sub RazorPreview(ByVal argPrintXML As DataSet)
        Dim newRow As DataRow
        Dim ds2 As DataSet = argPrintXML
        'Add Photos Row, Columns and Fields
        If ds2.Tables(3).Rows(0).Item(1) = True Then
            newRow = ds2.Tables(0).Rows.Add()
            newRow(0) = "gsgophotos"
            newRow(1) = "Photos"
            newRow.AcceptChanges()
            newRow = ds2.Tables(1).Rows.Add()
            newRow(0) = "1-gsgophotos"
            newRow(1) = "gsgophotos"
            newRow(2) = "4"
            newRow.AcceptChanges()
            newRow = ds2.Tables(1).Rows.Add()
            newRow(0) = "2-gsgophotos"
            newRow(1) = "gsgophotos"
            newRow(2) = "4"
            newRow.AcceptChanges()

            ' picnum rises once per matched photo, so the next photo taken is the one whose name
            ' ends with the next number. For example, the third photo must end in 3.jpg or 3.png.
            Dim picnum As Integer = 1
            ' Photos alternate between columns, so the first goes to 1-gsgophotos, the second to
            ' 2-gsgophotos, the third back to 1-gsgophotos.
            Dim leftright As Boolean = True
            Dim files As String() = Directory.GetFiles(CheckforSlash(g_RootData) & "_Temp\Printing")
            ' One pass in Directory.GetFiles order, so a file is taken only if picnum matches when
            ' it is reached; a1.jpg, a2.png, a3.jpg in that order give three photos.
            For Each filePath In files
                If filePath.ToLower.EndsWith(picnum.ToString & ".jpg") Then
                    picnum += 1
                    newRow = ds2.Tables(2).Rows.Add()
                    If leftright Then
                        newRow(0) = "1-gsgophotos"
                    Else
                        newRow(0) = "2-gsgophotos"
                    End If
                    leftright = Not leftright
                    newRow(1) = "image"
                    newRow(2) = ""
                    newRow(3) = filePath
                    newRow(4) = ""
                    newRow.AcceptChanges()
                End If

                ' Uses picnum as the jpg test may have just raised it, so a jpg and a png can
                ' follow each other in the numbering.
                If filePath.ToLower.EndsWith(picnum.ToString & ".png") Then
                    picnum += 1
                    newRow = ds2.Tables(2).Rows.Add()
                    If leftright Then
                        newRow(0) = "1-gsgophotos"
                    Else
                        newRow(0) = "2-gsgophotos"
                    End If
                    leftright = Not leftright
                    newRow(1) = "image"
                    newRow(2) = ""
                    newRow(3) = filePath
                    newRow(4) = ""
                    newRow.AcceptChanges()
                End If
            Next

            ds2.AcceptChanges()

        End If

        ' The map flag column is optional, and checking the column count first keeps a settings
        ' table without it from failing on Item(2).
        If ds2.Tables(3).Columns.Count > 2 Then
            If ds2.Tables(3).Rows(0).Item(2) = True Then
                newRow = ds2.Tables(0).Rows.Add()
                newRow(0) = "gsmap"
                newRow(1) = "Map"
                newRow.AcceptChanges()
                newRow = ds2.Tables(1).Rows.Add()
                newRow(0) = "1-gsmap"
                newRow(1) = "gsmap"
                newRow(2) = "6"
                newRow.AcceptChanges()
                newRow = ds2.Tables(1).Rows.Add()
                newRow(0) = "2-gsmap"
                newRow(1) = "gsmap"
                newRow(2) = "6"
                newRow.AcceptChanges()

                Dim files As String() = Directory.GetFiles(CheckforSlash(g_RootData) & "_Temp\Printing")

                ' Only the first file ending in 640_map.png is added, always into 1-gsmap, so
                ' 2-gsmap stays empty.
                For Each filePath In files
                    If filePath.ToLower.EndsWith("640_map.png") Then
                        newRow = ds2.Tables(2).Rows.Add()
                        newRow(0) = "1-gsmap"
                        newRow(1) = "image"
                        newRow(2) = ""
                        newRow(3) = filePath
                        newRow(4) = ""
                        newRow.AcceptChanges()
                        Exit For
                    End If
                Next
            End If
        End If

        Debug.WriteLine(ds2.Tables(0).Rows.Count)
        ' Column 0 of the first settings row becomes the template's Name.
        Dim receiver As String = ds2.Tables(3).Rows(0).Item(0)

        Dim body As String = ""

        ' Each row becomes a div with an h2 header. It holds one grid_<Width> div per column with
        ' a matching RowID, and each of those holds that column's fields by ColumnID.
        For Each row As DataRow In ds2.Tables("Rows").Rows
            body = body + "<div class=""row""><h2>" + HtmlText(row.Item("Header")) + "</h2>"
            For Each column In ds2.Tables("Columns").AsEnumerable.Where(Function(x) x.Field(Of String)("RowID") = row.Item("RowID"))
                body = body + "<div class=""grid_" + HtmlText(column.Item("Width")) + """><dl>"
                For Each field In ds2.Tables("Fields").AsEnumerable.Where(Function(x) x.Field(Of String)("ColumnID") = column.Item("ColumnID"))
                    ' Image fields use Value as the img source; other fields become a label and
                    ' value pair.
                    If field.Item("Type") = "image" Then
                        body = body + "<div class=""thumbnail_container""><div class=""thumbnail""><img src=""" + HtmlText(field.Item("Value")) + """/></div></div>"
                    Else
                        body = body + "<dt>" + HtmlText(field.Item("Label")) + "</dt><dd>" + HtmlText(field.Item("Value")) + "</dd><br /><br />"
                    End If
                Next
                body &= "</dl></div>"
            Next
            body &= "</div>"
        Next

        ' The page template ships in the program folder, like the other templates.
        Dim s As String = File.ReadAllText(CheckforSlash(AppDomain.CurrentDomain.BaseDirectory) & "Templates\Custom.cshtml")
        Dim razor As New RazorMachine()
        Dim printstring As String
        ' The model passes the built markup as Content and a logo path under the user's Documents
        ' folder as Logo.
        printstring = razor.Execute(s, New With {.Name = receiver, .Content = body, .Logo = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\Manager\common\printing\logos\genericlogo.png"}, Nothing, False, True).ToString
        WebBrowser1.DocumentText = printstring

        ' Saved so that Button2 can open the same rendered page outside the form.
        File.WriteAllText(CheckforSlash(g_RootData) & "_temp\razor.html", printstring)

    End Sub


    Private Shared Function HtmlText(value As Object) As String
        ' Convert.ToString turns Nothing or DBNull into an empty string. The encoding makes
        ' characters such as < and & appear as text rather than markup.
        Return System.Net.WebUtility.HtmlEncode(Convert.ToString(value))
    End Function

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Previews whatever WebBrowser1 holds, so RazorPreview must have run first.
        WebBrowser1.ShowPrintPreviewDialog()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim myprocess As New Process()
        ' Quotes keep a path with spaces whole; shell execute opens the .html file with its
        ' default program.
        myprocess.StartInfo.FileName = """" & CheckforSlash(g_RootData) & "_temp\razor.html"""
        myprocess.StartInfo.UseShellExecute = True
        myprocess.Start()
        ' Disposing only frees this Process object; the opened program keeps running.
        myprocess.Dispose()
        myprocess = Nothing
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click

    End Sub
End Class
