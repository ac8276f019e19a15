Imports System.Data.Odbc
Imports System.Reflection
Imports System.Windows.Forms
Imports JaldeLix
Imports Xunit

''' <summary>
''' What the tests of the dialogs and module gaps share: a modal dialog driven from a timer, a
''' SQLite database reached through the ODBC stand-in, and a private member of a form called the
''' way its event calls it.
''' </summary>
Friend Module GapsTestKit

    ''' <summary>
    ''' Runs argAct on the first shown form of type T once the caller's ShowDialog runs its loop;
    ''' the form is closed afterwards if argAct left it open.
    ''' </summary>
    Friend Sub WhenShown(Of T As Form)(argAct As Action(Of T))
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                Dim f As T = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(x) x.Visible)
                                If f Is Nothing Then Return
                                tm.Stop()
                                tm.Dispose()
                                argAct(f)
                                If f.Visible Then f.Close()
                            End Sub
        tm.Start()
    End Sub

    ''' <summary>A new SQLite database file run through argSQL; returns its ODBC connection string.</summary>
    Friend Function NewDb(ParamArray argSQL() As String) As String
        Dim cs As String = "Driver={SQLite3};Database=" & IO.Path.Combine(NewFolder(), "t.db") & ";"
        Using cn As New OdbcConnection(cs)
            cn.Open()
            For Each s As String In argSQL
                Using cmd As New OdbcCommand(s, cn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
        Return cs
    End Function

    Friend Function Query(argCS As String, argSQL As String) As DataTable
        Dim dt As New DataTable
        Using da As New OdbcDataAdapter(argSQL, argCS)
            da.Fill(dt)
        End Using
        Return dt
    End Function

    ''' <summary>Calls a private member of a form (an event handler or helper) by name.</summary>
    Friend Function CallPrivate(argObj As Object, argName As String, ParamArray argArgs() As Object) As Object
        Dim m As MethodInfo = argObj.GetType().GetMethod(argName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        Try
            Return m.Invoke(argObj, argArgs)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    Friend Function Field(Of T)(argObj As Object, argName As String) As T
        Return CType(argObj.GetType().GetField(argName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(argObj), T)
    End Function

End Module

''' <summary>
''' The dialogs that the code opens, each driven through the form or job that opens it, checking
''' what that caller reads back.
''' </summary>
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

End Class
