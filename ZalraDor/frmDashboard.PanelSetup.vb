' Sets up the dashboard form and the shared global settings its other code reads. The constructor
' registers the form in g_Form, sets a one-month date range, points g_RootData at a folder under
' the user's Documents and selects the second tab. A host then calls the Set methods to store
' connection, path and mode values in globals, and calls GetMainPanel to load data and get back
' Panel1 for embedding. GetLocationText reverse-geocodes dataset rows into CSV text and needs
' SetWebIDPath called first, since it builds its search file path from g_RootWebIDPath.
Imports GsGoGenericPrint.GsGoGenericPrintControl

Partial Public Class frmDashboard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the activity panels; LoadSettings clears and refills it with one entry.
    ''' </summary>
    Private m_List As New List(Of clsPanel)
    Private m_SQLActivity As String = ""
    Private nObj As New clsPanel
    Private WithEvents m_LinkMedia As frmLinkMedia = Nothing
    Friend BusyWorking As Boolean = False

    Public Event SaveGridImage As SaveGridImageEventHandler
    Private WithEvents m_ExpressionBuilder As frmExpressionBuilder = Nothing
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        g_Form = Me
        ' DateAdd adds a calendar month rather than a fixed number of days, clamping the day when
        ' the earlier month is shorter.
        Me.DTFrom.Value = DateAdd(DateInterval.Month, -1, Date.Now)
        Me.DTTo.Value = Date.Now
        g_RootData = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        ' The subfolder is appended to the Documents path with its own leading backslash, and the
        ' result has no trailing separator.
        g_RootData &= "\DalneRex Go\Manager"
        Me.TabControl1.SelectedIndex = 1
        Me.ToolsToolStripMenuItem.Visible = True
    End Sub
    Public Sub SetDefaultLatLon(ByVal argLat As Double, ByVal argLon As Double)
        g_LatDefault = argLat
        g_LonDefault = argLon

    End Sub
    ''' <summary>
    ''' Returns CSV text with a header line and then one line per row of table 0. argWidth is passed
    ''' to CalculateAddress as its search width. If InitializeSearch fails, only the header is
    ''' returned.
    ''' </summary>
    Public Function GetLocationText(ByVal argWidth As Double, ByVal argDS As DataSet) As String
        Try
            Dim result As String = ""
            Dim diff As Double = 0
            Dim last As Double = 9999999
            Dim resultText As String = "num,address,street,muid_g,x1,y1" & vbNewLine
            Dim sAddressStreet As String = ""
            Dim GeoClient As New clsXGGs
            If Not GeoClient Is Nothing Then
                If GeoClient.InitializeSearch(CheckforSlash(g_RootWebIDPath) & "geosearchlayers\addressgeosearch.gse") = True Then
                    ' Table 0 must have x1 (longitude), y1 (latitude) and muid_g columns. A
                    ' missing column or a value that won't convert throws to the caller.
                    For Each row As Object In argDS.Tables(0).Rows
                        Dim nLon As Double = row("x1")
                        Dim nLat As Double = row("y1")
                        Dim muid As String = row("muid_g")
                        Dim AddressFull As String = ""
                        Dim AddressNum As String = ""
                        Dim StreetName As String = ""
                        ' When no address is found, the row is still written, with empty number,
                        ' address and street but with its muid and coordinates kept.
                        If GeoClient.CalculateAddress(nLon, nLat, argWidth, True) = True Then
                            result = ""
                            ' Val reads the leading number, so "123 Main St" gives AddressNum
                            ' "123". Text starting with "0" leaves both number and address empty.
                            If GeoClient.m_CalcAddress.StartsWith("0") = False Then
                                AddressNum = Val(GeoClient.m_CalcAddress).ToString
                                AddressFull = GeoClient.m_CalcAddress
                            End If
                            If GeoClient.m_CalcMP <> "" Then result &= "|" & GeoClient.m_CalcMP
                            ' Remove(0, 6) drops the first six characters; a place text shorter
                            ' than six throws, and the exception reaches the caller.
                            If GeoClient.m_CalcPlace <> "" Then result &= "|" & GeoClient.m_CalcPlace.Remove(0, 6).Trim
                            If GeoClient.m_CalcStreet <> "" Then
                                result &= "|" & GeoClient.m_CalcStreet
                                StreetName = GeoClient.m_CalcStreet
                            End If
                        End If
                        ' Each line follows the header's column order: number, full address,
                        ' street, muid, longitude, latitude.
                        resultText &= AddressNum & "," & AddressFull & "," & StreetName & "," & muid & "," & nLon.ToString & "," & nLat.ToString & vbNewLine
                    Next
                End If
            End If
            GeoClient = Nothing
            Return resultText
        Catch ex As Exception
            ' Rethrows with the original stack trace, so callers see errors from the geocoder and
            ' from the conversions.
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Fills g_ViewList from the ODBC schema of g_CN, skipping the sys and information_schema
    ''' schemas. It keeps names that start with vw, rep, usr or gislayer, compared in lower case. No
    ''' name can match two prefixes, but the same name in two schemas is added twice.
    ''' </summary>
    Private Sub BuildViewList()
        ' The list is cleared before the Try, so any failure, which is swallowed, leaves it empty
        ' or partly filled.
        g_ViewList.Clear()
        Try
            Dim ncn As New clsCN
            With ncn
                Dim newDT As DataTable = .modGetOdbcCNSchema(g_CN, "", True)
                For Each row As DataRow In newDT.Rows
                    If Not row("table_schem").ToString.ToLower = "sys" Then
                        If Not row("table_schem").ToString.ToLower = "information_schema" Then
                            If row("table_name").ToString.ToLower.StartsWith("vw") = True Then g_ViewList.Add(row("table_name"))
                            If row("table_name").ToString.ToLower.StartsWith("rep") = True Then g_ViewList.Add(row("table_name"))
                            If row("table_name").ToString.ToLower.StartsWith("usr") = True Then g_ViewList.Add(row("table_name"))
                            If row("table_name").ToString.ToLower.StartsWith("gislayer") = True Then g_ViewList.Add(row("table_name"))
                        End If
                    End If
                Next
            End With
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Always sets g_LocalDashboard to True, so the two menu items are shown. With an empty
    ''' argWebID nothing is loaded, and Panel1 is still returned.
    ''' </summary>
    Public Function GetMainPanel(Optional argWebID As String = "", Optional argCN As String = "") As Panel
        g_LocalDashboard = True
        ActivityMonitorSettingsToolStripMenuItem.Visible = g_LocalDashboard
        ViewSQLExpressionToolStripMenuItem.Visible = g_LocalDashboard
        If Not argWebID = "" Then
            g_WebID = argWebID
            g_CN = argCN
            ' g_CN was just set from argCN, so the view list is read from the caller's connection.
            If g_LocalDashboard = True Then BuildViewList()
            LoadSettings()
            FillGrids()
            FillReportList()
        End If

        Return Panel1
    End Function
    Public Sub SetConnectionUID(ByVal argUid As String, argPwd As String)
        g_CWPwd = argPwd
        g_CWUser = argUid
    End Sub
    Public Sub SetGoUID(ByVal argGoUID As String)
        g_GoUID = argGoUID
    End Sub
    Public Sub SetMediaPath(ByVal argMediaPath As String)
        g_RootMediaMapFolder = argMediaPath
    End Sub
    Public Sub SetServerName(ByVal argName As String, Optional CNString As String = "")
        g_ServerName = argName
        g_ConnectionString = CNString
    End Sub
    Public Sub SetWebIDPath(ByVal argWebIDPath As String)
        g_RootWebIDPath = argWebIDPath
    End Sub
    ''' <summary>
    ''' Stores the sync type and tool permission in globals and adjusts the toolbar and tabs to
    ''' match.
    ''' </summary>
    Public Sub SetIxtaVikType(ByVal argType As String, Optional ByVal argAllowTools As Boolean = True)
        g_MapSyncType = argType
        g_AllowTools = argAllowTools
        ToolStripButton1.Enabled = g_AllowTools
        If g_AllowTools = False Then
            ' After the first RemoveAt(2), the former fourth page moves to index 2, so these two
            ' calls drop the third and fourth pages. With fewer than four pages, they throw.
            Me.TabControl1.TabPages.RemoveAt(2)
            Me.TabControl1.TabPages.RemoveAt(2)
        End If
        ' Runs after the tools setting, so a type beginning with "ma" in any case disables the
        ' button even when tools are allowed.
        If argType.ToLower.StartsWith("ma") Then ToolStripButton1.Enabled = False
    End Sub
    Public Sub RefreshDashboard()
        FillGrids()
    End Sub
    ''' <summary>
    ''' Forwards the row and g_CN to handlers of one of two events, chosen by isSchema. Exceptions
    ''' from the handlers are shown in a message box rather than passed on.
    ''' </summary>
    Friend Sub EditRow(ByVal argRow As DataGridViewRow, Optional ByVal isSchema As Boolean = False)
        Try
            If isSchema = False Then
                RaiseEvent EditRowEvent(argRow, g_CN)
            Else
                RaiseEvent EditRowEventSchema(argRow, g_CN)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the single activity panel bound to DGV1 and panHeader1, with its view set to "empty"
    ''' and the form's tooltip shared.
    ''' </summary>
    Friend Sub LoadSettings()
        ' This local hides the field nObj, the view panel. The list is cleared first, so repeated
        ' calls keep a single activity panel.
        m_List.Clear()
        Dim nObj As New clsPanel
        With nObj
            .CN = g_CN
            .Grid = DGV1
            .Panel = panHeader1
            .View = "empty"
            .ToolTip = ToolTip1
            .SetHeader("Activies", "GsGo Activities")
            m_List.Add(nObj)
        End With
        Dim mcn As New clsCN
        With mcn
        End With

    End Sub

End Class
