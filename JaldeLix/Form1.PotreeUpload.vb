' Event handlers on Form1 that publish Potree point-cloud viewer files from fixed local folders to
' blob storage and run the Potree converter in the background. Buttons 8 and 10 log in through a
' GsGoBlobService, upload files, and then mark one HTML page's blob as text/html. Buttons 9 and 11
' walk a whole folder tree with clsSearchDirs and send each file through g_Blob.UploadTo3d. Button
' 13 starts m_workerpotree, whose DoWork and RunWorkerCompleted handlers run the converter and
' then restore the cursor.
Imports System.IO
Imports JaldeLix.GalveRio
Imports Newtonsoft.Json
Imports System.Data.SQLite
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.MapProviders
Imports System.Xml.XPath
Imports ExifLib

Imports System.Data.Services.Client
Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Xml
Imports System.Drawing.Imaging
Imports DotSpatial.Topology
Imports DotSpatial.Projections
Imports System.Drawing.Drawing2D
Imports JaldeLix.clsMessage
Imports System.Web
Imports Xipton.Razor
Imports System.CodeDom.Compiler
Imports Microsoft.SqlServer.Dac
Imports JaldeLix.My
Imports System.Environment


Partial Public Class Form1


  Private Sub Button8_Click(sender As System.Object, e As System.EventArgs) Handles Button8.Click
    Dim Svc As New GalveRio.GsGoBlobService
    Dim strPath As String
    Dim strDirs() As String
    Dim Files As List(Of GalveRio.GoCloudBlob)

    ' The service must be connected and logged in before any UploadTo or QueryBlobs call below.
    Svc.ConnecttoAzure()
    Svc.QueryGoUser("mypotree", "<password>")

    strPath = "C:\potree_converted\gladesroad\resources\pointclouds\gladesroad"
    strDirs = Directory.GetFiles(strPath)
    For Each strdir In strDirs
      Svc.UploadTo("resources/pointclouds/gladesroad", strdir)
    Next
    strPath = "C:\potree_converted\gladesroad\examples"
    strDirs = Directory.GetFiles(strPath)
    For Each strdir In strDirs
      Svc.UploadTo("examples", strdir)
    Next
    'set examples to be html
    Files = Svc.QueryBlobs("examples")
    For Each pt In Files
      Debug.WriteLine(pt.Blob.Name.ToString)
      If pt.Blob.Name.ToString = "examples/gladesroad.html" Then
        Debug.WriteLine(pt.Blob.Attributes.Properties.ContentType)
        pt.Blob.Attributes.Properties.ContentType = "text/html"
        pt.Blob.SetProperties()
      End If
    Next
    strPath = "C:\potree_converted\gladesroad\resources\pointclouds\gladesroad\data\r"
    strDirs = Directory.GetFiles(strPath)
    For Each strdir In strDirs
      Svc.UploadTo("resources/pointclouds/gladesroad/data/r", strdir)
    Next
    ' Only one level below data\r is uploaded; files in deeper subfolders are not visited.
    strDirs = Directory.GetDirectories(strPath)

    For Each strdir In strDirs
      Dim dirs() As String = strdir.Split("\"c)
      ' The last path segment names the blob folder, e.g. "...\data\r\0" gives dirname "0" and
      ' uploads to "resources/pointclouds/gladesroad/data/r/0".
      Dim dirname = dirs(dirs.Length - 1)
      Dim sfils() As String = Directory.GetFiles(strPath & "\" & dirname)

      For Each sf In sfils
        Svc.UploadTo("resources/pointclouds/gladesroad/data/r/" & dirname, sf)
      Next
    Next

    Svc = Nothing
  End Sub

  Private Sub Button9_Click(sender As System.Object, e As System.EventArgs) Handles Button9.Click
    Dim strPath As String
    Dim strPathroot As String

    g_Blob.Create3dContainer()
    strPathroot = "C:\potree_converted\transy_broadway"
    Dim m_search As New clsSearchDirs
    m_search.SearchDirs(strPathroot)
    Dim bpointclouds As Boolean = False
    Dim blib As Boolean = True
    Dim bshapes As Boolean = False
    ' bo decides whether a file is uploaded; with these flags, paths containing "shapes" or
    ' "pointclouds" are skipped and "lib" paths are kept.
    Dim bo As Boolean = True
    Dim ofolder As String
    Dim oname, otempfileext As String
    For Each strfn As String In m_search.DirList
      bo = True
      ' Contains is case-sensitive and tests the whole path, so a folder name that merely includes
      ' one of these words is filtered as well.
      If strfn.Contains("shapes") And bshapes = False Then
        bo = False
      End If
      If strfn.Contains("pointclouds") And bpointclouds = False Then
        bo = False
      End If
      If strfn.Contains("lib") And blib = False Then
        bo = False
      End If
      If bo Then
        GetFileName(strfn.ToLower, oname, ofolder)
        ' The lowercased root is removed from the lowercased folder, giving a relative blob path,
        ' e.g. "c:\potree_converted\transy_broadway\examples\css" becomes "examples/css".
        strPath = ofolder.Replace(strPathroot.ToLower, "")
        strPath = strPath.Trim("\"c).Replace("\", "/")
        ' EndsWith is tested on the original casing, so ".CSS" falls to the default branch; only
        ' css, svg and html get an explicit content type.
        If strfn.EndsWith(".css") Then
          g_Blob.UploadTo3d(strPath, strfn, , "text/css")
        ElseIf strfn.EndsWith(".svg") Then
          g_Blob.UploadTo3d(strPath, strfn, , "image/svg+xml")

        ElseIf strfn.EndsWith(".html") Then
          g_Blob.UploadTo3d(strPath, strfn, , "text/html")
        Else
            g_Blob.UploadTo3d(strPath, strfn)
        End If
      End If
    Next
    m_search = Nothing
  End Sub

  Private Sub Button10_Click(sender As System.Object, e As System.EventArgs) Handles Button10.Click
    Dim Svc As New GalveRio.GsGoBlobService
    Dim strPath As String
    Dim strDirs() As String
    Dim Files As List(Of GalveRio.GoCloudBlob)

    Svc.ConnecttoAzure()
    Svc.QueryGoUser("mypotree", "<password>")

    strPath = ""
    strPath = "C:\potree_converted\krs1\examples"
    strDirs = Directory.GetFiles(strPath)
    For Each strdir In strDirs
      Svc.UploadTo("examples", strdir)
    Next
    ' QueryBlobs runs after the uploads so that krs1.html is found and set to text/html.
    Files = Svc.QueryBlobs("examples")
    For Each pt In Files
      Debug.WriteLine(pt.Blob.Name.ToString)

      If pt.Blob.Name.ToString = "examples/krs1.html" Then
        Debug.WriteLine(pt.Blob.Attributes.Properties.ContentType)
        pt.Blob.Attributes.Properties.ContentType = "text/html"
        pt.Blob.SetProperties()
      End If
    Next

  End Sub

  Private Sub Button11_Click(sender As System.Object, e As System.EventArgs) Handles Button11.Click
    'upload potree 3d
    Dim strPath As String
    Dim strPathroot As String

    g_Blob.Create3dContainer()
    strPathroot = "C:\potree-1.5"
    Dim m_search As New clsSearchDirs
    m_search.SearchDirs(strPathroot)
    Dim bo As Boolean = True
    Dim ofolder As String

    Dim oname As String
    For Each strfn As String In m_search.DirList
      bo = True
      If bo Then
        GetFileName(strfn.ToLower, oname, ofolder)
        ' Here the root plus "\bin" is stripped, so "c:\potree-1.5\bin\build\potree" maps to
        ' "build/potree".
        strPath = ofolder.Replace(strPathroot.ToLower & "\bin", "")
        strPath = strPath.Trim("\"c).Replace("\", "/")
        If strfn.EndsWith(".css") Then
          g_Blob.UploadTo3d(strPath, strfn, , "text/css")
        ElseIf strfn.EndsWith(".svg") Then
          g_Blob.UploadTo3d(strPath, strfn, , "image/svg+xml")

        ElseIf strfn.EndsWith(".html") Then
          g_Blob.UploadTo3d(strPath, strfn, , "text/html")
        Else
            g_Blob.UploadTo3d(strPath, strfn)
        End If
      End If
    Next
    m_search = Nothing
  End Sub

  Private Sub Button12_Click(sender As System.Object, e As System.EventArgs) Handles Button12.Click
    Return
  End Sub

  Private Sub Button13_Click(sender As System.Object, e As System.EventArgs) Handles Button13.Click
    ' The wait cursor stays on until m_workerpotree_RunWorkerCompleted sets it back;
    ' RunWorkerAsync throws InvalidOperationException if the worker is still busy.
    Me.Cursor = Cursors.WaitCursor
    m_workerpotree.RunWorkerAsync()
  End Sub
  Private Sub m_workerpotree_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles m_workerpotree.DoWork
    Dim m_Process As New Process
    ' Chr(34) wraps the projection string so its space-separated parameters reach the converter as
    ' one argument.
    m_Process.StartInfo.Arguments = "c:\potree_data\wildturkey_1.las  -o c:\potree_converted\wildturkey\3dviewer\pointclouds\wildturkey --overwrite --projection " + Chr(34) + "+proj=lcc +lat_1=37.08333333333334 +lat_2=38.66666666666666 +lat_0=36.33333333333334 +lon_0=-85.75 +x_0=1500000 +y_0=999999.9998983998 +ellps=GRS80 +datum=NAD83 +to_meter=0.3048006096012192 +no_defs" + Chr(34)

    ' The converter is expected in a "potree" subfolder of the application's startup directory.
    m_Process.StartInfo.FileName = System.Windows.Forms.Application.StartupPath + "\potree\potreeconverter.exe"
    m_Process.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
    m_Process.Start()
    ' WaitForExit blocks the worker thread, so the completed event fires only after the converter
    ' exits; its exit code is not read.
    m_Process.WaitForExit()
  End Sub

  ''' <summary>
  ''' BackgroundWorker raises this on the form's thread when started from it, which lets the handler
  ''' set Me.Cursor directly.
  ''' </summary>
  Private Sub m_workerpotree_RunWorkerCompleted(sender As System.Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_workerpotree.RunWorkerCompleted
    Debug.WriteLine("finished")
    Me.Cursor = Cursors.Default
  End Sub


End Class
