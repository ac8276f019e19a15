' Runs schema-changing SQL over ODBC connections built from a caller-supplied connection string.
' It can drop or add a column, drop a table, or run an arbitrary command. Each method opens its
' own connection, runs one statement and closes it, so the methods share no state and can be
' called in any order. Table, column and type text is concatenated straight into the SQL.
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports Newtonsoft
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json.Serialization
Class clsSQLTools

    Friend Sub DropField(ByVal argCN As String, ByVal argTable As String, ByVal argField As String)
        Try
            Dim da As New OdbcDataAdapter


            Using cn As New OdbcConnection(argCN)
            cn.Open()


            ' Example: table "Parcels" and field "Area" give "ALTER TABLE Parcels Drop Column
            ' Area".
            Dim sSQL As String = "ALTER TABLE " & argTable & " Drop Column " & argField
            Dim sqlcmd As New OdbcCommand(sSQL, cn)
            sqlcmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception

        End Try
    End Sub
    Friend Sub AddField(ByVal argCN As String, ByVal argTable As String, ByVal argFld As String, ByVal argFldType As String, ByVal argWidth As String)

        Try


            Dim da As New OdbcDataAdapter

            Using cn As New OdbcConnection(argCN)

            cn.Open()

            Dim sSQL As String = "ALTER TABLE " & argTable & " Add " & argFld & " "
            ' The type name is matched case-insensitively. An unlisted type appends nothing, so
            ' the statement ends with the field name.
            Select Case argFldType.ToLower
                Case "string"
                    ' "max" gives nvarchar(max), 255 gives nvarchar(250), and other widths are
                    ' used as written. A non-numeric width makes the 255 comparison throw, and the
                    ' Catch absorbs it.
                    If argWidth.ToLower = "max" Then
                    ElseIf argWidth = 255 Then
                        argWidth = 250
                    End If
                    sSQL &= "nvarchar(" & argWidth & ")"
                Case "datetime", "date"
                    sSQL &= "datetime"
                Case "double"
                    sSQL &= "float"
                Case "int32", "integer"
                    sSQL &= "int"
                Case "geometry"
                    sSQL &= "geometry"
            End Select
            Dim s As String = argCN & vbCrLf & sSQL
            Dim sqlcmd As New OdbcCommand(sSQL, cn)

            sqlcmd.ExecuteNonQuery()
            End Using


        Catch ex As Exception


        End Try
    End Sub
    Friend Function UpdateODBCTable2(ByVal argConnString As String, ByVal argTable As String, argCommand As String) As Boolean
        Dim da As New OdbcDataAdapter
        Dim cn As New OdbcConnection(argConnString)
        ' Returns True only when the command ran without an exception; any exception returns
        ' False.
        Try


            cn.Open()

            da.UpdateCommand = cn.CreateCommand
            ' Zero lets the command wait with no time limit.
            da.UpdateCommand.CommandTimeout = 0
            da.UpdateCommand.CommandText = argCommand
            da.UpdateCommand.ExecuteNonQuery()
            cn.Close()
            cn.Dispose()

        Catch ex As Exception
            cn.Dispose()
            Return False
        End Try
        Return True

    End Function


    Friend Sub DropTable(ByVal argCN As String, ByVal argTable As String)
        Dim da As New OdbcDataAdapter
        Dim cn As New OdbcConnection(argCN)
        Dim sqlcmd As OdbcCommand
        Try
            cn.Open()
            sqlcmd = New OdbcCommand("drop table " & argTable, cn)
            sqlcmd.ExecuteNonQuery()
            cn.Close()
            cn.Dispose()
            cn = Nothing
            sqlcmd = Nothing
            Exit Sub
        Catch ex As Exception
            ' The failure is logged with the class and method names, then execution falls through
            ' to close the connection if it is still open.
            modJaldeLix.AddGsGOErr("clsSQlTools", "DropTable", ex.Message)
        End Try
        If cn.State = ConnectionState.Open Then
            cn.Close()
            cn.Dispose()
        End If

        cn = Nothing
        sqlcmd = Nothing
    End Sub


End Class
