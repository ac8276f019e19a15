' Stand-in for GsGoGenericPrint's Form1, the "Generic Report" that no package serves. JaldeLix
' (Form1.FeaturePrint, frmEditFeature) and ZalraDor (frmDashboard.RecordTools) set ReportPath to the folder where they
' left PrintFeature.xml (table "results": column Field, then Value or Value1..ValueN, one per
' feature), the photos of feature n as n_img1.jpg, n_img2.png, ... and genericlogo.png, then call
' ShowDialog. The form shows the report, one feature from a new page on (logo, the field and
' value list, then the photos), as its pages, and prints it.
Imports System.Drawing.Printing
Imports System.IO
Imports System.Text.RegularExpressions

Namespace GsGoGenericPrint

    Public Class Form1
        Inherits Form

        Public Property ReportPath As String

        Private WithEvents m_Document As New PrintDocument
        Private ReadOnly m_PreviewPanel As New FlowLayoutPanel
        Private m_PrintPages As List(Of List(Of PageItem))
        Private m_PageIndex As Integer
        Private ReadOnly m_Images As New List(Of Image)

        ''' <summary>One piece of a page: a text in a box, or a picture in a box.</summary>
        Private Class PageItem
            Public Box As RectangleF
            Public Text As String
            Public Font As Font
            Public Picture As Image
        End Class

        ' Font sizes in hundredths of an inch (16 and 9 points), as a pixel on a sheet of 100 dots
        ' an inch; RenderPage scales them with the sheet.
        Private ReadOnly m_TitleFont As New Font("Arial", 16 * 100 / 72.0F, FontStyle.Bold, GraphicsUnit.Pixel)
        Private ReadOnly m_FieldFont As New Font("Arial", 9 * 100 / 72.0F, FontStyle.Bold, GraphicsUnit.Pixel)
        Private ReadOnly m_ValueFont As New Font("Arial", 9 * 100 / 72.0F, GraphicsUnit.Pixel)

        Public Sub New()
            Text = "Generic Report"
            Size = New Size(920, 1000)
            StartPosition = FormStartPosition.CenterParent

            Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 36, .Padding = New Padding(4)}
            Dim butPrint As New Button With {.Text = "Print...", .AutoSize = True}
            Dim butClose As New Button With {.Text = "Close", .AutoSize = True}
            AddHandler butPrint.Click, AddressOf butPrint_Click
            AddHandler butClose.Click, Sub() Close()
            bar.Controls.AddRange(New Control() {butPrint, butClose})

            m_Document.DocumentName = "Feature Report"
            m_PreviewPanel.Dock = DockStyle.Fill
            m_PreviewPanel.FlowDirection = FlowDirection.TopDown
            m_PreviewPanel.WrapContents = False
            m_PreviewPanel.AutoScroll = True
            m_PreviewPanel.BackColor = Color.Gray
            Controls.Add(m_PreviewPanel)
            Controls.Add(bar)
        End Sub

        ''' <summary>
        ''' Shows the pages as they print on a Letter sheet with one-inch margins, so no printer is
        ''' needed to see the report.
        ''' </summary>
        Private Sub Form1_Load(sender As Object, e As EventArgs) Handles Me.Load
            Dim bounds As New Rectangle(100, 100, 650, 900)
            Dim pages = LayOutPages(bounds)
            For index As Integer = 0 To pages.Count - 1
                Dim sheet = RenderPage(pages, index, bounds, New Size(850, 1100), 100)
                m_Images.Add(sheet)
                m_PreviewPanel.Controls.Add(New PictureBox With {.Image = sheet, .Size = sheet.Size, .Margin = New Padding(12)})
            Next
        End Sub

        Private Sub butPrint_Click(sender As Object, e As EventArgs)
            Using dlg As New PrintDialog With {.Document = m_Document, .UseEXDialog = True}
                Try
                    If dlg.ShowDialog(Me) = DialogResult.OK Then m_Document.Print()
                Catch ex As Exception
                    MessageBox.Show(Me, ex.Message, "Print", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End Try
            End Using
        End Sub

        Private Sub m_Document_BeginPrint(sender As Object, e As PrintEventArgs) Handles m_Document.BeginPrint
            m_PrintPages = Nothing
            m_PageIndex = 0
        End Sub

        ''' <summary>
        ''' Each page goes to the printer as one picture at 200 dots an inch, drawn as the preview
        ''' is: Mono's printing places text in other units than pictures.
        ''' </summary>
        Private Sub m_Document_PrintPage(sender As Object, e As PrintPageEventArgs) Handles m_Document.PrintPage
            If m_PrintPages Is Nothing Then m_PrintPages = LayOutPages(e.MarginBounds)
            If m_PrintPages.Count > 0 Then
                Using sheet = RenderPage(m_PrintPages, m_PageIndex, e.MarginBounds, e.PageBounds.Size, 200)
                    e.Graphics.DrawImage(sheet, New Rectangle(0, 0, e.PageBounds.Width, e.PageBounds.Height))
                End Using
            End If
            m_PageIndex += 1
            e.HasMorePages = m_PageIndex < m_PrintPages.Count
        End Sub

        ''' <summary>
        ''' Draws page index on a white sheet of pageSize at dpi dots an inch. Sizes and places are
        ''' in hundredths of an inch, as a printer measures them.
        ''' </summary>
        Private Function RenderPage(pages As List(Of List(Of PageItem)), index As Integer, bounds As Rectangle, pageSize As Size, dpi As Integer) As Bitmap
            Dim k As Single = dpi / 100.0F
            Dim sheet As New Bitmap(CInt(pageSize.Width * k), CInt(pageSize.Height * k))
            sheet.SetResolution(dpi, dpi)
            Using g = Graphics.FromImage(sheet)
                g.Clear(Color.White)
                g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
                For Each item In pages(index)
                    Dim box As New RectangleF(item.Box.X * k, item.Box.Y * k, item.Box.Width * k, item.Box.Height * k)
                    If item.Picture IsNot Nothing Then
                        g.DrawImage(item.Picture, box)
                    Else
                        Using font As New Font(item.Font.FontFamily, item.Font.Size * k, item.Font.Style, GraphicsUnit.Pixel)
                            g.DrawString(item.Text, font, Brushes.Black, box)
                        End Using
                    End If
                Next
                Using font As New Font(m_ValueFont.FontFamily, m_ValueFont.Size * k, GraphicsUnit.Pixel)
                    g.DrawString("Page " & (index + 1).ToString & " of " & pages.Count.ToString, font, Brushes.Gray, bounds.Left * k, (bounds.Bottom + 10) * k)
                End Using
            End Using
            Return sheet
        End Function

        ''' <summary>
        ''' Lays the report out on pages of the given bounds: for each feature a header with the
        ''' logo, the fields and values in two columns, then the photos two abreast.
        ''' </summary>
        Private Function LayOutPages(bounds As Rectangle) As List(Of List(Of PageItem))
            Dim pages As New List(Of List(Of PageItem))
            ' Measured on a sheet of 100 dots an inch, one dot a hundredth of an inch.
            Using measureSheet As New Bitmap(1, 1)
                measureSheet.SetResolution(100, 100)
                Using g = Graphics.FromImage(measureSheet)
                    Dim ds As New DataSet
                    ds.ReadXml(Path.Combine(ReportFolder(), "PrintFeature.xml"), XmlReadMode.ReadSchema)
                    Dim table As DataTable = ds.Tables(0)
                    Dim logo As Image = LoadPicture(Path.Combine(ReportFolder(), "genericlogo.png"))
                    Dim page As List(Of PageItem) = Nothing
                    Dim y As Single

                    ' Starts a new page when the next h units do not fit on the current one.
                    Dim room = Sub(h As Single)
                                   If y + h > bounds.Bottom AndAlso page.Count > 0 Then
                                       page = New List(Of PageItem)
                                       pages.Add(page)
                                       y = bounds.Top
                                   End If
                               End Sub

                    For feature As Integer = 1 To table.Columns.Count - 1
                        page = New List(Of PageItem)
                        pages.Add(page)
                        y = bounds.Top

                        Dim left As Single = bounds.Left
                        If logo IsNot Nothing Then
                            Dim h As Single = Math.Min(80.0F, logo.Height)
                            Dim w As Single = h * logo.Width / logo.Height
                            page.Add(New PageItem With {.Picture = logo, .Box = New RectangleF(bounds.Left, y, w, h)})
                            left += w + 20
                        End If
                        Dim title = "Feature Report"
                        If table.Columns.Count > 2 Then title &= " " & feature.ToString & " of " & (table.Columns.Count - 1).ToString
                        page.Add(New PageItem With {.Text = title, .Font = m_TitleFont, .Box = New RectangleF(left, y, bounds.Right - left, 30)})
                        page.Add(New PageItem With {.Text = DateTime.Now.ToString("g"), .Font = m_ValueFont, .Box = New RectangleF(left, y + 32, bounds.Right - left, 20)})
                        y += 100

                        Dim fieldWidth As Single = bounds.Width * 0.35F
                        Dim valueWidth As Single = bounds.Width - fieldWidth - 10
                        For Each row As DataRow In table.Rows
                            Dim field = Convert.ToString(row(0))
                            Dim value = Convert.ToString(row(feature))
                            Dim h = Math.Max(g.MeasureString(field, m_FieldFont, CInt(fieldWidth)).Height, g.MeasureString(value, m_ValueFont, CInt(valueWidth)).Height) + 4
                            room(h)
                            page.Add(New PageItem With {.Text = field, .Font = m_FieldFont, .Box = New RectangleF(bounds.Left, y, fieldWidth, h)})
                            page.Add(New PageItem With {.Text = value, .Font = m_ValueFont, .Box = New RectangleF(bounds.Left + fieldWidth + 10, y, valueWidth, h)})
                            y += h
                        Next

                        ' Photos two abreast, each fitted into half the width and at most 3.5 inches high.
                        Dim cellWidth As Single = (bounds.Width - 20) / 2
                        Dim column As Integer = 0
                        Dim rowHeight As Single = 0
                        y += 20
                        For Each picture In FeaturePhotos(feature)
                            Dim scale = Math.Min(cellWidth / picture.Width, 350.0F / picture.Height)
                            Dim w As Single = picture.Width * scale
                            Dim h As Single = picture.Height * scale
                            If column = 0 Then room(h)
                            page.Add(New PageItem With {.Picture = picture, .Box = New RectangleF(bounds.Left + column * (cellWidth + 20), y, w, h)})
                            rowHeight = Math.Max(rowHeight, h)
                            column = 1 - column
                            If column = 0 Then
                                y += rowHeight + 20
                                rowHeight = 0
                            End If
                        Next
                    Next
                End Using
            End Using
            Return pages
        End Function

        ''' <summary>
        ''' ReportPath as Windows finds it, not minding letter case: the callers leave the report in
        ''' "_Temp\Printing" and name the folder "_Temp\printing".
        ''' </summary>
        Private Function ReportFolder() As String
            Dim folder As String = ReportPath.Replace("\"c, Path.DirectorySeparatorChar)
            Dim parent As String = Path.GetDirectoryName(folder)
            If Directory.Exists(folder) OrElse Not Directory.Exists(parent) Then Return folder
            Return If(Directory.GetDirectories(parent).FirstOrDefault(Function(d) String.Equals(Path.GetFileName(d), Path.GetFileName(folder), StringComparison.OrdinalIgnoreCase)), folder)
        End Function

        ''' <summary>The photos n_img1, n_img2, ... (.jpg or .png) of feature n, in their number order.</summary>
        Private Function FeaturePhotos(feature As Integer) As List(Of Image)
            Dim photoName As New Regex("^" & feature.ToString & "_img(\d+)\.(jpg|png)$", RegexOptions.IgnoreCase)
            Dim photos As New SortedList(Of Integer, String)
            For Each file In Directory.GetFiles(ReportFolder())
                Dim m = photoName.Match(Path.GetFileName(file))
                If m.Success Then photos(CInt(m.Groups(1).Value)) = file
            Next
            Dim pictures As New List(Of Image)
            For Each file In photos.Values
                Dim picture = LoadPicture(file)
                If picture IsNot Nothing Then pictures.Add(picture)
            Next
            Return pictures
        End Function

        ''' <summary>
        ''' A copy of the picture in memory, so the file is not held open; Nothing when the file is
        ''' missing or no picture.
        ''' </summary>
        Private Function LoadPicture(file As String) As Image
            If Not IO.File.Exists(file) Then Return Nothing
            Try
                Using source = Image.FromFile(file)
                    Dim picture As New Bitmap(source)
                    m_Images.Add(picture)
                    Return picture
                End Using
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        Private Sub Form1_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
            For Each picture In m_Images
                picture.Dispose()
            Next
            m_Images.Clear()
        End Sub

    End Class

End Namespace
