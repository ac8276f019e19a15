Imports System.Data.Odbc

Public Class frmCIS2GIS
    'refresh results in a usmappingexport table
    'this table is a combination of the users and parcels table
    'no need to drop the users and parcels table, the refresh will do that

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim svr As String = txtSVR.Text
        ' The timeout text goes into the string unchecked; the form starts it at 120.
        Dim strConn As String = "Driver={SQL Server};Server=" & svr & ";Database=" & g_GoContainer.WebID & "L;Uid=gsgo;Pwd=PASSWORD_PLACEHOLDER;Encrypt=no;Connection Timeout=" & Me.TextBox2.Text & ";"
        Me.TextBox1.Text = ""
        ' This is saved before connecting, so a server name that fails to connect is still
        ' remembered.
        SaveSetting("DalneRex GO", "AM Tools", "CISSVR", svr)

        ' Lets the cleared log repaint before the blocking database work starts.
        Application.DoEvents()
        Cursor = Cursors.WaitCursor
        Button1.Enabled = False

        Dim dbConn As OdbcConnection = New OdbcConnection(strConn)
        Dim da As New OdbcDataAdapter

        Try
            dbConn.Open()
            TextBox1.Text &= "Connection Succeeded..." & vbCrLf

            ' A failed drop, as when the table is absent, is only logged, so the rebuild still
            ' runs.
            Try
                Using dropCmd As New OdbcCommand("drop table usmappingexport", dbConn)
                    dropCmd.ExecuteNonQuery()
                End Using
                TextBox1.Text &= "usmappingexport - dropped" & vbCrLf
            Catch ex As Exception
                AddGsGOErr("frmcis2gis", "UnitedSystemsRefresh_1", ex.Message)
            End Try ' deleting usmappingexport

            'load up usmappingexport; the database name is the WebID with "L" appended

            Try
                ' SELECT INTO fails if the target exists, hence the drop first. GISID is the first
                ' 10 characters of FormattedAccountNumber.
                Using selectIntoCmd As New OdbcCommand("select *, LEFT(FormattedAccountNumber, 10) AS GISID into usmappingexport from um60.dbo.view_mappingexportsql", dbConn)
                    selectIntoCmd.ExecuteNonQuery()
                End Using
                TextBox1.Text &= "usmappingexport - new table created" & vbCrLf
                TextBox1.Text &= "Process successful" & vbCrLf
            Catch ex1 As Exception
                AddGsGOErr("frmcis2gis", "UnitedSystemsRefresh_2", ex1.Message)
                TextBox1.Text &= "Error: " & ex1.Message & vbCrLf
                TextBox1.Text &= "Process Failed" & vbCrLf
            End Try ' rebuilding usmappingexport table
        Catch ex2 As Exception
            AddGsGOErr("clsWorkFlows", "UnitedSystemsRefresh_3", ex2.Message)
            TextBox1.Text = "Error: " & ex2.Message
            TextBox1.Text &= "Process Failed" & vbCrLf
        Finally
            dbConn.Dispose()
        End Try ' opening server to workarea

        Button1.Enabled = True
        Cursor = Cursors.Default

    End Sub

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        txtSVR.Text = GetSetting("DalneRex GO", "AM Tools", "CISSVR", "")

        ' Add any initialization after the InitializeComponent() call.

    End Sub

End Class
