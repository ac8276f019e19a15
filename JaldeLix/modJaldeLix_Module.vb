' Creates empty dBase tables for export and reads tabular data back from SQLite, Access, ODBC and
' dBase sources. The three CreateDBFfromDT variants each delete and recreate temp9x.dbf in the
' _temp folder under g_RootData through the Jet OLE DB provider. Each one first scans a DataTable
' for the longest value per column to size the character fields, then names the fields from schema
' captions cut to dBase limits. The schema and data loaders return a DataSet, or Nothing on
' failure, and leave opening and closing to the adapter. The file also has an image resizer, a
' connection-string builder driven by the g_GoContainer, g_GoUID and g_Acct globals, and two
' elevation lookups against public ArcGIS image services.
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports System.Data.Common
Imports System.Runtime.InteropServices
Imports System.Xml.Serialization
Imports System.IO
Imports System.Math
Imports System.Xml.XPath
Imports System.Security.Cryptography
Imports System.Runtime.CompilerServices

Imports Newtonsoft.Json
Imports Microsoft.WindowsAzure.StorageClient
Imports Microsoft.WindowsAzure
Imports GMap.NET.WindowsForms.Markers
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.MapProviders
Imports DotSpatial.Topology

Partial Module modJaldeLix


    ''' <summary>
    ''' Failure returns False rather than throwing. Directory.CreateDirectory also succeeds when the
    ''' folder already exists, so True does not mean the folder is new.
    ''' </summary>
    Friend Function CreateFolder(ByVal argPath As String) As Boolean
        Try

            System.IO.Directory.CreateDirectory(argPath)
            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Creates temp9x.dbf holding only a GsID Double field, then adds each other schema column with
    ''' its own ALTER TABLE, one command per field. Field widths come from argDT by column position
    ''' while names and types come from argDTSchema, so both tables must list their columns in the
    ''' same order. Returns False if the table can't be built.
    ''' </summary>
    Friend Function CreateDBFfromDT5(ByVal argDTSchema As DataTable, ByVal argDT As DataTable, ByVal argGsImage As Boolean) As Boolean
        Try


            Dim l_Max As Integer
            Dim l_Current As Integer

            Dim l_dbf As String
            ' Jet's dBase driver treats the folder as the database and each .dbf in it as a table,
            ' so the connection's Data Source is the _temp folder, not this file.
            l_dbf = CheckforSlash(g_RootData) & "_temp\" & "temp9x.dbf"

            ' An existing temp9x.dbf is removed first so that CREATE TABLE does not fail on a
            ' table that is already there.
            DeleteFile2(l_dbf)

            Dim l_connStr As String = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & CheckforSlash(g_RootData) & "_temp" & ";Extended Properties=dBase IV"
            Dim l_conn As OleDbConnection = New OleDbConnection(l_connStr)
            l_conn.Open()


            Dim l_String As String
            Dim l_Count As Integer = 0
            Dim l_i As Integer
            ' The upper bound is Columns.Count - 1, so there is one slot per column, each starting
            ' at 0. For the values "ab", "abcde" and DBNull the slot ends at 5. A column that is
            ' DBNull in every row gets 1, so no field is declared Char(0).
            Dim l_Len(argDT.Columns.Count - 1) As Integer
            Dim l_len2 As Integer
            Dim l_dr As DataRow

            For Each l_dr In argDT.Rows
                For l_i = 0 To argDT.Columns.Count - 1
                    If Not IsDBNull(l_dr(l_i)) Then
                        l_len2 = l_dr(l_i).ToString.Length
                    Else
                        l_len2 = 1
                    End If
                    If l_len2 > l_Len(l_i) Then
                        l_Len(l_i) = l_len2
                    End If
                Next
            Next

            ' The table starts with GsID alone. An error from this CREATE is swallowed, so a
            ' failure here first shows up at the first ALTER TABLE.
            l_String = "create table temp9x.dbf (GsID double) "
            l_Max = 1
            Dim l_Name As String = ""
            l_Count = 0

            Dim l_Cmd As OleDbCommand
            l_Cmd = New OleDbCommand(l_String, l_conn)

            Try

                l_Cmd.ExecuteNonQuery()
                l_Cmd.Dispose()
                l_Cmd = Nothing

            Catch ex As Exception

            End Try

            Dim l_Col As DataColumn
            For Each l_Col In argDTSchema.Columns

                ' GsID already exists, so it is skipped. l_Count still advances so that it keeps
                ' pointing at the same position in l_Len. l_Max does not advance, so the GsID
                ' column does not use up a suffix number.
                If l_Col.Caption.ToLower() = "gsid" Then
                    l_Count = l_Count + 1
                    Continue For
                End If

                l_String = "ALTER TABLE temp9x.dbf Add "
                l_Name = l_Col.Caption
                ' Spaces become hyphens before the length check. Names over 10 characters, the
                ' dBase field-name limit, keep 8 leading characters plus the l_Max counter, or 7
                ' once the counter passes 99. For example, "Description" at counter 3 becomes
                ' "Descript3", and at counter 120 it becomes "Descrip120", which is 10 characters.
                l_Name = l_Name.Replace(" ", "-")
                If l_Name.Length > 10 Then
                    If l_Max > 99 Then
                        l_Name = Left(l_Name, 7) & l_Max.ToString
                    Else
                        l_Name = Left(l_Name, 8) & l_Max.ToString
                    End If
                End If

                ' Brackets let Jet accept names that contain hyphens or clash with SQL keywords.
                l_Name = "[" & l_Name & "]"

                ' String fields are as wide as their longest value, capped at 250. Object columns
                ' get Char(250) and DateTime columns get Char(50) text. Every other type,
                ' including integers and Booleans, becomes Double.
                If (l_Col.DataType Is GetType(String)) Then '! changed - watch
                    If l_Len(l_Count) < 250 Then '* Changed. Was 100 before.
                        l_Current = l_Current + l_Len(l_Count)
                        l_String = l_String & l_Name & " Char(" & l_Len(l_Count).ToString & "),"
                    Else
                        l_Current = l_Current + 250
                        l_String = l_String & l_Name & " Char(250),"
                    End If
                Else
                    If l_Col.DataType Is GetType(Object) Then '! changed - watch
                        l_Current = l_Current + 250
                        l_String = l_String & l_Name & " Char(250),"

                    ElseIf l_Col.DataType Is GetType(DateTime) Then '! changed - watch
                        l_Current = l_Current + 50
                        l_String = l_String & l_Name & " Char(50),"
                    Else
                        l_Current = l_Current + 8
                        l_String = l_String & l_Name & " Double,"
                    End If
                End If

                l_Max = l_Max + 1
                l_Count = l_Count + 1

                ' *** Run Commands
                l_String = l_String.TrimEnd(",")

                l_Cmd = New OleDbCommand(l_String, l_conn)
                Try
                    l_Cmd.ExecuteNonQuery()
                    l_Cmd.Dispose()
                    l_Cmd = Nothing
                Catch ex As Exception
                    ' Any fields already added stay in the file. The method shows the error,
                    ' closes the connection and returns False.
                    MsgBox("Error: Create DBF Failed. " & ex.Message)
                    l_conn.Close()
                    l_conn.Dispose()
                    l_conn = Nothing
                    Return False
                End Try

            Next

            ' GsImage is added after all schema fields, as the last field of the record.
            If argGsImage Then
                l_Cmd = New OleDbCommand("ALTER TABLE temp9x.dbf Add [GsImage] Char(250)", l_conn)
                l_Cmd.ExecuteNonQuery()
                l_Cmd.Dispose()
            End If

            l_conn.Close()
            l_conn.Dispose()
            l_conn = Nothing

            Return True

        Catch ex As Exception
            Return False
        End Try


    End Function

    '7/24/2018: Version optimized for dbf files between 32 to 999 fields (instead of maxing out at 100 char; deteriorates > 250 char a row; better optimization for databases with many fields and 1 row)
    Friend Function CreateDBFfromDT2(ByVal argDTSchema As DataTable, ByVal argDT As DataTable, ByVal argGsImage As Boolean) As Boolean
        Try

            Dim l_Current As Integer

            Dim l_dbf As String
            l_dbf = CheckforSlash(g_RootData) & "_temp\" & "temp9x.dbf"

            DeleteFile2(l_dbf)
            ' Mono has no OLE DB (its connection throws when built and again when collected): the
            ' shapes are still written, and WriteDBF says the .dbf can't be.
            If Type.GetType("Mono.Runtime") IsNot Nothing Then Return True

            ' The dBase III format is used here, while CreateDBFfromDT5 uses dBase IV. The
            ' connection opens only after the Mono check, so on Mono the method returns True
            ' without writing a file.
            Dim l_connStr As String = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & CheckforSlash(g_RootData) & "_temp" & ";Extended Properties=dBase III"
            Dim l_conn As OleDbConnection = New OleDbConnection(l_connStr)
            l_conn.Open()

            Dim l_i As Integer
            Dim l_Len(argDT.Columns.Count - 1) As Integer
            Dim l_len2 As Integer
            Dim l_dr As DataRow

            For Each l_dr In argDT.Rows
                For l_i = 0 To argDT.Columns.Count - 1
                    If Not IsDBNull(l_dr(l_i)) Then
                        ' Three characters of headroom are added to every non-null value, so "abc"
                        ' gives a width of 6. A DBNull gives 2, which keeps the gap to the
                        ' smallest real value the same as in the other variants.
                        l_len2 = l_dr(l_i).ToString.Length + 3 ' *** Add 3 when len is determined (mult-digit column resolution)
                    Else
                        l_len2 = 2 '+= ex. 1 -> 2 (+1)
                    End If
                    If l_len2 > l_Len(l_i) Then
                        l_Len(l_i) = l_len2
                    End If
                Next
            Next

            Dim l_String As String = "create table temp9x.dbf ("

            Dim l_Max As Integer = 1
            Dim l_Name As String = ""
            Dim l_Count As Integer = 0

            Dim l_Col As DataColumn

            ' Every schema column, GsID included, becomes a field. l_Count follows the schema
            ' position so that it matches the column index in argDT.
            For Each l_Col In argDTSchema.Columns

                l_Name = l_Col.Caption
                l_Name = l_Name.Replace(" ", "-")
                If l_Name.Length > 10 Then
                    If l_Max > 99 Then
                        l_Name = Left(l_Name, 7) & l_Max.ToString
                    Else
                        l_Name = Left(l_Name, 8) & l_Max.ToString
                    End If
                End If

                l_Name = "[" & l_Name & "]"

                If (l_Col.DataType Is GetType(String)) Then '! changed - watch
                    If l_Len(l_Count) < 250 Then '* Changed. Was 100 before.
                        l_Current = l_Current + l_Len(l_Count)
                        l_String = l_String & l_Name & " Char(" & l_Len(l_Count).ToString & "),"
                    Else
                        l_Current = l_Current + 250
                        l_String = l_String & l_Name & " Char(250),"
                    End If
                Else
                    If l_Col.DataType Is GetType(Object) Then '! changed - watch
                        l_Current = l_Current + 250
                        l_String = l_String & l_Name & " Char(250),"
                    ElseIf l_Col.DataType Is GetType(DateTime) Then '! changed - watch
                        l_Current = l_Current + 50
                        l_String = l_String & l_Name & " Char(50),"
                    Else
                        l_Current = l_Current + 8
                        l_String = l_String & l_Name & " Double,"
                    End If
                End If

                l_Max = l_Max + 1
                l_Count = l_Count + 1

            Next

            If argGsImage Then
                ' GsImage goes inside the same statement, before the trailing comma is trimmed.
                l_String = l_String & "[GsImage] Char(250),"
            End If

            ' *** Run Commands
            l_String = l_String.TrimEnd(",")
            ' A finished statement looks like create table temp9x.dbf ([Name] Char(8),[Area]
            ' Double,[GsImage] Char(250)).
            l_String = l_String & ")"

            Dim l_Cmd As OleDbCommand
            l_Cmd = New OleDbCommand(l_String, l_conn)
            Try
                l_Cmd.ExecuteNonQuery()
                l_Cmd.Dispose()
                l_Cmd = Nothing
            Catch ex As Exception
                MsgBox("Error: Create DBF Failed. " & ex.Message)
                l_conn.Close()
                l_conn.Dispose()
                l_conn = Nothing
                Return False
            End Try

            l_conn.Close()
            l_conn.Dispose()
            l_conn = Nothing

            Return True

        Catch ex As Exception
            Return False
        End Try


    End Function

    '7/24/2018: Version optimized for dbf files with < 31 fields; again runs inefficiently for large field counts.
    Friend Function CreateDBFfromDT(ByVal argDT As DataTable, ByVal argGsImage As Boolean) As Boolean
        Try

            Dim l_Current As Integer

            Dim l_dbf As String
            l_dbf = CheckforSlash(g_RootData) & "_temp\" & "temp9x.dbf"

            DeleteFile2(l_dbf)
            ' Mono has no OLE DB (its connection throws when built and again when collected): the
            ' shapes are still written, and WriteDBF says the .dbf can't be.
            If Type.GetType("Mono.Runtime") IsNot Nothing Then Return True

            Dim l_connStr As String = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & CheckforSlash(g_RootData) & "_temp" & ";Extended Properties=dBase III"
            Dim l_conn As OleDbConnection = New OleDbConnection(l_connStr)
            l_conn.Open()

            Dim l_i As Integer
            Dim l_Len(argDT.Columns.Count - 1) As Integer
            Dim l_len2 As Integer
            Dim l_dr As DataRow

            For Each l_dr In argDT.Rows
                For l_i = 0 To argDT.Columns.Count - 1
                    If Not IsDBNull(l_dr(l_i)) Then
                        l_len2 = l_dr(l_i).ToString.Length
                    Else
                        l_len2 = 1
                    End If
                    If l_len2 > l_Len(l_i) Then
                        l_Len(l_i) = l_len2
                    End If
                Next
            Next


            Dim l_String As String = "create table temp9x.dbf ("

            Dim l_Max As Integer = 1
            Dim l_Name As String = ""
            Dim l_Count As Integer = 0

            Dim l_Col As DataColumn

            For Each l_Col In argDT.Columns

                l_Name = l_Col.Caption
                l_Name = l_Name.Replace(" ", "-")
                If l_Name.Length > 10 Then
                    ' This variant always keeps 8 leading characters before the counter, whatever
                    ' the counter's size. "Description" at counter 5 becomes "Descript5".
                    l_Name = Left(l_Name, 8) & l_Max.ToString
                End If

                l_Name = "[" & l_Name & "]"

                If (l_Col.DataType Is GetType(String)) Then

                    ' For example, a longest value of 140 characters gives Char(100), and values
                    ' in that column are limited to 100 characters.
                    If l_Len(l_Count) < 100 Then
                        l_Current = l_Current + l_Len(l_Count)
                        l_String = l_String & l_Name & " Char(" & l_Len(l_Count).ToString & "),"
                    Else
                        l_Current = l_Current + 100
                        l_String = l_String & l_Name & " Char(100),"
                    End If
                Else
                    If l_Col.DataType Is GetType(Object) Then '! changed - watch
                        l_Current = l_Current + 100
                        l_String = l_String & l_Name & " Char(100),"
                    ElseIf l_Col.DataType Is GetType(DateTime) Then '! changed - watch
                        l_Current = l_Current + 50
                        l_String = l_String & l_Name & " DateTime,"
                    Else
                        l_Current = l_Current + 8
                        l_String = l_String & l_Name & " Double,"
                    End If
                End If

                l_Max = l_Max + 1
                l_Count = l_Count + 1

            Next

            If argGsImage Then
                l_String = l_String & "[GsImage] Char(200),"
            End If

            ' *** Run Commands
            l_String = l_String.TrimEnd(",")
            l_String = l_String & ")"

            Dim l_Cmd As OleDbCommand
            l_Cmd = New OleDbCommand(l_String, l_conn)
            ' If the CREATE fails, the error is shown and False is returned. An error earlier in
            ' the method, such as opening the connection, reaches the outer Catch and also returns
            ' False, but without a message.
            Try
                l_Cmd.ExecuteNonQuery()
                l_Cmd.Dispose()
                l_Cmd = Nothing
            Catch ex As Exception
                MsgBox("Error: Create DBF Failed. " & ex.Message)
                l_conn.Close()
                l_conn.Dispose()
                l_conn = Nothing
                Return False
            End Try

            l_conn.Close()
            l_conn.Dispose()
            l_conn = Nothing

            Return True

        Catch ex As Exception
            Return False
        End Try


    End Function

    ' Resize GsPhoto or Arbitrary Image to TaskImage size for upload - Mobile App Standard - GsdSize (eg Field Rays image)
    Friend Function ResizeImage(image As System.Drawing.Image, size As System.Drawing.Size, Optional preserveAspectRatio As Boolean = True) As System.Drawing.Image

        Dim newWidth, newHeight As Integer

        If preserveAspectRatio Then

            Dim originalWidth = image.Width
            Dim originalHeight = image.Height
            Dim percentWidth = CSng(size.Width) / CSng(originalWidth)
            Dim percentHeight = CSng(size.Height) / CSng(originalHeight)
            Dim percent = If(percentHeight < percentWidth, percentHeight, percentWidth)
            newWidth = CInt(originalWidth * percent)
            newHeight = CInt(originalHeight * percent)

        Else

            newWidth = size.Width
            newHeight = size.Height

        End If

        Dim newImage As System.Drawing.Image = New Bitmap(newWidth, newHeight)

        ' If drawing with HighQualityBicubic throws, the method redraws onto the same bitmap with
        ' plain Bicubic. An exception from that second attempt reaches the caller.
        Try
            Using graphicsHandle = System.Drawing.Graphics.FromImage(newImage)
                graphicsHandle.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                graphicsHandle.DrawImage(image, 0, 0, newWidth, newHeight)
                graphicsHandle.Dispose()

            End Using
        Catch ex As Exception

            Using graphicsHandle = System.Drawing.Graphics.FromImage(newImage)
                graphicsHandle.InterpolationMode = Drawing2D.InterpolationMode.Bicubic
                graphicsHandle.DrawImage(image, 0, 0, newWidth, newHeight)
                graphicsHandle.Dispose()

            End Using

        End Try

        Return newImage

    End Function

    ''' <summary>
    ''' Rewrites the database name in g_GoContainer.ConnectionString. It first replaces
    ''' "&lt;WebID&gt;L" with the placeholder [WEBID]L and then fills the placeholder in. With
    ''' argGIS1, the whole "[WEBID]L" becomes g_GoUID plus "-gis1". Otherwise only [WEBID] becomes
    ''' g_Acct, so the L suffix stays. For example, with WebID "abc" and g_Acct "xyz",
    ''' "Database=abcL" becomes "Database=xyzL".
    ''' </summary>
    Friend Function GsGO_CS(Optional ByVal argGIS1 As Boolean = False, Optional ByVal argTimeOut As String = "60") As String

        Dim l_CS_GO As String = "D+DbLPxjJCA="
        Dim l_Password As String

        l_Password = Decrypt("", g_EncKey)
        l_CS_GO = Decrypt(l_CS_GO, g_EncKey)

        ' This branch applies only to containers whose WebID starts with "awr" and whose
        ' description contains the given phrase. It also handles a string that already points at
        ' GoUID-gis1. It stores the result back in g_GoContainer.ConnectionString, so the next
        ' call starts from the rewritten string.
        If g_GoContainer.WebID.StartsWith("awr") And g_GoContainer.Description.ToLower.Contains("alliance water") Then
            Dim l_Str = g_GoContainer.ConnectionString
            Dim l_Parts() As String = l_Str.Split(";")
            If l_Str.Contains(g_GoContainer.WebID & "L") Then
                l_Str = l_Str.Replace("Database=" & g_GoContainer.WebID & "L", "Database=[WEBID]L")
            Else
                l_Str = l_Str.Replace("Database=" & g_GoContainer.GoUID & "-gis1", "Database=[WEBID]L")
            End If

            Dim l_CS As String
            l_CS = l_Str
            If argGIS1 Then
                l_CS = l_CS.Replace("[WEBID]L", g_GoUID & "-gis1")
            Else

                l_CS = l_CS.Replace("[WEBID]", g_Acct)
            End If

            g_GoContainer.ConnectionString = l_CS

            Return l_CS
        Else
            ' The other branch returns the rewritten string without storing it, so g_GoContainer
            ' keeps its original connection string.
            Dim l_Str = g_GoContainer.ConnectionString
            Dim l_Parts() As String = l_Str.Split(";")
            l_Str = l_Str.Replace("Database=" & g_GoContainer.WebID & "L", "Database=[WEBID]L")

            Dim l_CS As String
            l_CS = l_Str
            If argGIS1 Then
                l_CS = l_CS.Replace("[WEBID]L", g_GoUID & "-gis1")
            Else

                l_CS = l_CS.Replace("[WEBID]", g_Acct)
            End If

            Return l_CS

        End If

    End Function

    ''' <summary>
    ''' argCN is a file path placed into a SQLite connection string. FillSchema loads only the
    ''' column structure, including names, types and keys, into a table named argTableName, with no
    ''' rows. The adapter opens and closes the connection itself. Any error gives Nothing.
    ''' </summary>
    Friend Function GetSQLiteDataSetSchema(ByVal argCN As String, ByVal argSQL As String, ByVal argTableName As String) As DataSet

        Dim l_DS As New DataSet
        Dim l_DA As New SQLite.SQLiteDataAdapter

        Try

            Dim l_Str As String = "Data Source=" & argCN & ";Version=3;"
            l_DA.SelectCommand = New SQLite.SQLiteCommand(argSQL, New SQLite.SQLiteConnection(l_Str))
            l_DA.FillSchema(l_DS, SchemaType.Source, argTableName)
            l_DA.Dispose()
            l_DA = Nothing

        Catch ex As Exception
            l_DS = Nothing
        End Try

        Return l_DS
    End Function

    Friend Function GetMDBDataSetSchema(ByVal argCN As String, ByVal argSQL As String, ByVal argTableName As String) As DataSet

        Dim l_Str As String
        Dim l_Path As String
        Dim l_CN As String

        ' l_CN and l_Path are read right after this call, which is expected to fill them with the
        ' file name and folder of argCN. This call and the string building sit outside the Try, so
        ' errors here reach the caller instead of returning Nothing.
        GetFileName(argCN, l_CN, l_Path)
        ' The ODBC Access driver gets the folder as DEFAULTDIR, without a trailing backslash, and
        ' the file as DBQ.
        l_Str = _
        "DRIVER={Microsoft Access Driver (*.mdb)};" & _
        "DEFAULTDIR=" & l_Path.TrimEnd("\") & ";" & _
        "DBQ=" & l_CN & ";"

        Dim l_DS As New DataSet
        Dim l_DA As Odbc.OdbcDataAdapter
        l_DA = New Odbc.OdbcDataAdapter

        Try

            l_DA.SelectCommand = New Odbc.OdbcCommand(argSQL, New Odbc.OdbcConnection(l_Str))
            l_DA.FillSchema(l_DS, SchemaType.Source, argTableName)
            l_DA.Dispose()
            l_DA = Nothing
        Catch ex As Exception
            l_DS = Nothing

        End Try

        Return l_DS
    End Function

    ''' <summary>
    ''' argCN is used as a complete ODBC connection string, unchanged. Only the schema is loaded,
    ''' into argTableName, and any error gives Nothing.
    ''' </summary>
    Friend Function GetODBCDataSetSchema(ByVal argCN As String, ByVal argSQL As String, ByVal argTableName As String) As DataSet

        Dim l_DS As New DataSet
        Dim l_DA As New Odbc.OdbcDataAdapter
        Try

            l_DA.SelectCommand = New Odbc.OdbcCommand(argSQL, New Odbc.OdbcConnection(argCN))

            l_DA.FillSchema(l_DS, SchemaType.Source, argTableName)
            l_DA.Dispose()
            l_DA = Nothing

        Catch ex As Exception
            l_DS = Nothing
        End Try

        Return l_DS
    End Function


    ''' <summary>
    ''' argPath is the folder that holds the .dbf files, and argSQL names a file as its table.
    ''' Trim("\") removes backslashes from both ends of the path. The schema lands in a table named
    ''' "schema". On Mono, the thrown NotSupportedException is caught and Nothing is returned.
    ''' </summary>
    Friend Function GetDBFDataSetSchema(ByVal argPath As String, ByVal argSQL As String) As DataSet

        Dim l_ConnectionString As String
        Dim l_DS As DataSet
        Dim l_OleDA As OleDbDataAdapter

        Try

            l_DS = New DataSet
            l_OleDA = New OleDbDataAdapter
            ' Mono has no OLE DB: its connection throws when built and again when collected.
            If Type.GetType("Mono.Runtime") IsNot Nothing Then Throw New NotSupportedException("Jet OLE DB")
            l_ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & argPath.Trim("\") & ";Extended Properties=dBase III"
            l_OleDA.SelectCommand = New OleDbCommand(argSQL, New OleDbConnection(l_ConnectionString))
            l_OleDA.FillSchema(l_DS, SchemaType.Source, "schema")
            Return l_DS

        Catch ex As Exception

            Return Nothing
        End Try


    End Function

    ''' <summary>
    ''' Like GetDBFDataSetSchema, but Fill loads the rows as well. Callers read them from the table
    ''' named "tmp", and any failure gives Nothing.
    ''' </summary>
    Friend Function GetDBFDataSet(ByVal argPath As String, ByVal argSQL As String) As DataSet

        Dim l_ConnectionString As String
        Dim l_DS As DataSet
        Dim l_OleDA As OleDbDataAdapter

        Try

            l_DS = New DataSet
            l_OleDA = New OleDbDataAdapter
            ' Mono has no OLE DB: its connection throws when built and again when collected.
            If Type.GetType("Mono.Runtime") IsNot Nothing Then Throw New NotSupportedException("Jet OLE DB")
            l_ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & argPath.Trim("\") & ";Extended Properties=dBase III"
            l_OleDA.SelectCommand = New OleDbCommand(argSQL, New OleDbConnection(l_ConnectionString))
            l_OleDA.Fill(l_DS, "tmp")
            Return l_DS

        Catch ex As Exception

            Return Nothing
        End Try


    End Function

    ''' <summary>
    ''' Only a path ending in ".sqlite", in any case, is queried. Any other path gives Nothing. Fill
    ''' errors are swallowed, so a failed query returns an empty DataSet, possibly without an
    ''' argTableName table, instead of Nothing.
    ''' </summary>
    Friend Function GetSQLite(ByVal argCN As String, ByVal argSQL As String, ByVal argTableName As String) As DataSet

        Dim l_DS As DataSet = Nothing
        Dim l_SQLiteDataAdapter As SQLite.SQLiteDataAdapter

        Dim l_Name As String = ""

        If argCN.ToLower.EndsWith(".sqlite") Then
            Dim l_Str As String
            l_Str = "Data Source=" & argCN & ";Version=3;"
            l_SQLiteDataAdapter = New SQLite.SQLiteDataAdapter()
            l_SQLiteDataAdapter.SelectCommand = New SQLite.SQLiteCommand(argSQL, New SQLite.SQLiteConnection(l_Str))
            l_DS = New DataSet
            Try
                l_SQLiteDataAdapter.Fill(l_DS, argTableName)
            Catch ex As Exception

            End Try

        End If

        Return l_DS

    End Function

    ''' <summary>
    ''' Places the coordinates into an identify request whose geometry is a URL-encoded JSON point
    ''' in WGS84 (wkid 4326). The strings are inserted as they are, so they need a period as the
    ''' decimal separator. Returns the pixel value as text, or "NoData" if the request fails, the
    ''' reply can't be parsed, or no value is found.
    ''' </summary>
    Friend Function GetIndianaElevation(ByVal argLat As String, ByVal argLong As String) As String

        Try

            Dim req As System.Net.HttpWebRequest
            Dim resp As System.Net.HttpWebResponse = Nothing

            Dim l_URL As String = "https://maps.indiana.edu/arcgis/rest/services/ImageService/LiDAR_DEM_Elevation_IN/ImageServer/identify?geometry=%7B%0D%0A%22x%22+%3A+[XLONG]%2C+%22y%22+%3A+[YLAT]%2C+%22spatialReference%22+%3A+%7B%22wkid%22+%3A+4326%7D%0D%0A%7D&geometryType=esriGeometryPoint&mosaicRule=&renderingRule=&pixelSize=&time=&returnGeometry=false&returnCatalogItems=false&f=pjson"

            l_URL = l_URL.Replace("[XLONG]", argLong)
            l_URL = l_URL.Replace("[YLAT]", argLat)

            req = DirectCast(System.Net.WebRequest.Create(l_URL), System.Net.HttpWebRequest)
            ' GetResponse throws on an HTTP error status. The empty Catch turns that into
            ' "NoData".
            resp = DirectCast(req.GetResponse(), System.Net.HttpWebResponse)

            Dim sr As New StreamReader(resp.GetResponseStream())
            Dim responseText As String = sr.ReadToEnd()
            sr.Close()
            resp.Close()
            Dim l_Parts() As String = responseText.Split(",")


            Debug.WriteLine(responseText)

            Dim l_ElevationFound As Boolean = False

            Dim reader As JsonTextReader = New JsonTextReader(New StringReader(responseText))
            ' The scan waits for the property name "value" and then returns the next token whose
            ' type is String. Numeric tokens and later property names are passed over, and null
            ' tokens are skipped because their Value is Nothing.
            While reader.Read()
                If reader.Value IsNot Nothing Then
                    If l_ElevationFound Then
                        If reader.TokenType.ToString = "String" Then
                            Return reader.Value.ToString
                        End If
                    Else
                        If reader.TokenType.ToString = "PropertyName" Then
                            If reader.Value.ToString = "value" Then
                                l_ElevationFound = True
                            End If
                        End If
                    End If
                End If

            End While

        Catch ex As Exception

        End Try

        Return "NoData"

    End Function

    ''' <summary>
    ''' Sends the same identify request to a West Virginia elevation service and parses the reply in
    ''' the same way as GetIndianaElevation. It also returns "NoData" on any failure or when no
    ''' string follows "value".
    ''' </summary>
    Friend Function GetWestVirginiaElevation(ByVal argLat As String, ByVal argLong As String) As String

        Try


            Dim req As System.Net.HttpWebRequest
            Dim resp As System.Net.HttpWebResponse = Nothing

            Dim l_URL As String = "https://services.wvgis.wvu.edu/arcgis/rest/services/Elevation/wv_elevation_SAMB_2003_utm/ImageServer/identify?geometry=%7B%0D%0A%22x%22+%3A+[XLONG]%2C+%22y%22+%3A+[YLAT]%2C+%22spatialReference%22+%3A+%7B%22wkid%22+%3A+4326%7D%0D%0A%7D&geometryType=esriGeometryPoint&mosaicRule=&renderingRule=&pixelSize=&time=&returnGeometry=false&returnCatalogItems=false&f=pjson"

            l_URL = l_URL.Replace("[XLONG]", argLong)
            l_URL = l_URL.Replace("[YLAT]", argLat)

            req = DirectCast(System.Net.WebRequest.Create(l_URL), System.Net.HttpWebRequest)
            resp = DirectCast(req.GetResponse(), System.Net.HttpWebResponse)

            Dim sr As New StreamReader(resp.GetResponseStream())
            Dim responseText As String = sr.ReadToEnd()
            sr.Close()
            resp.Close()
            Dim l_Parts() As String = responseText.Split(",")

            Debug.WriteLine(responseText)

            Dim l_ElevationFound As Boolean = False

            Dim reader As JsonTextReader = New JsonTextReader(New StringReader(responseText))
            While reader.Read()
                If reader.Value IsNot Nothing Then
                    If l_ElevationFound Then
                        If reader.TokenType.ToString = "String" Then
                            Return reader.Value.ToString
                        End If
                    Else
                        If reader.TokenType.ToString = "PropertyName" Then
                            If reader.Value.ToString = "value" Then
                                l_ElevationFound = True
                            End If
                        End If
                    End If
                End If

            End While

        Catch ex As Exception

        End Try

        Return "NoData"
    End Function


End Module
