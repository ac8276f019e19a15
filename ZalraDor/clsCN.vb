Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography

Friend Class clsCN


    ''' <summary>
    ''' Holds the outcome of the most recent data call: either a fixed success or failure text, or
    ''' the exception message with any inner exception message appended after "---&gt;".
    ''' </summary>
    Public g_LastErrorMsg As String


    ''' <summary>
    ''' Password for the database being opened. Each public data method overwrites it before calling
    ''' GetConnectionString, which adds it to Access and Jet connection strings.
    ''' </summary>
    Dim mvarPassword As String = ""
    ''' <summary>
    ''' Last ODBC adapter made by modGetOdbcDataSet or modGetOdbcDataSetSchema, kept so CleanUp can
    ''' dispose it; the next call replaces it.
    ''' </summary>
    Dim da As System.Data.Odbc.OdbcDataAdapter
    ''' <summary>
    ''' Key string handed to Decrypt; only its first 8 characters are used.
    ''' </summary>
    Friend g_EncKey As String = "<ENCRYPTION_KEY>"
    ''' <summary>
    ''' Last OleDb adapter made by modGetOdbcDataSet or modGetOdbcDataSetSchema, kept for CleanUp
    ''' and replaced by the next call.
    ''' </summary>
    Dim db As System.Data.OleDb.OleDbDataAdapter

    ''' <summary>
    ''' Runs argSQL and fills its rows into a new DataSet under the name argTablename. The adapter's
    ''' Fill opens and closes the connection itself, so no explicit Open is needed here.
    ''' </summary>
    Public Function modGetOdbcDataSet(Database As String, argSQL As String, argTablename As String, argPWD As String) As Data.DataSet
        Try
            Dim ConnectionString As String = ""
            ' Must come before GetConnectionString, which reads the password from this field.
            mvarPassword = argPWD
            ConnectionString = GetConnectionString(Database)
            Dim ds As New DataSet
            ' Matching is on the whole name in upper case, so "C:\Data\Roads.gse" takes this OleDb
            ' branch. Any name not ending in one of the listed extensions, DSN strings and .MDB
            ' files included, goes through ODBC.
            If Database.ToUpper.EndsWith(".GSE") Then
                ' Need to use OleDB
                db = New System.Data.OleDb.OleDbDataAdapter
                db.SelectCommand = New System.Data.OleDb.OleDbCommand(argSQL, New System.Data.OleDb.OleDbConnection(ConnectionString))
                db.Fill(ds, argTablename)
            ElseIf Database.ToUpper.EndsWith(".AVA") Then
                ' Need to use OleDB
                db = New System.Data.OleDb.OleDbDataAdapter
                db.SelectCommand = New System.Data.OleDb.OleDbCommand(argSQL, New System.Data.OleDb.OleDbConnection(ConnectionString))
                db.Fill(ds, argTablename)
            ElseIf Database.ToUpper.EndsWith(".DBF") Then
                ' Need to use OleDB
                db = New System.Data.OleDb.OleDbDataAdapter
                db.SelectCommand = New System.Data.OleDb.OleDbCommand(argSQL, New System.Data.OleDb.OleDbConnection(ConnectionString))
                db.Fill(ds, argTablename)
            ElseIf Database.ToUpper.EndsWith(".CSV") Or Database.ToUpper.EndsWith(".XGD") Then
                db = New System.Data.OleDb.OleDbDataAdapter
                db.SelectCommand = New System.Data.OleDb.OleDbCommand(argSQL, New System.Data.OleDb.OleDbConnection(ConnectionString))
                db.Fill(ds, argTablename)
            Else
                da = New System.Data.Odbc.OdbcDataAdapter
                da.SelectCommand = New System.Data.Odbc.OdbcCommand(argSQL, New System.Data.Odbc.OdbcConnection(ConnectionString))
                da.Fill(ds, argTablename)
            End If

            ' ds was created with New, so reaching this test always records success; every failure
            ' leaves through the Catch instead.
            If ds Is Nothing Then
                g_LastErrorMsg = "modGetOdbcDataSet Failed"
            Else
                g_LastErrorMsg = "modGetOdbcDataSet Success"
            End If
            ' For connections to the cloud host, adds an estimated transfer size to g_Bytes at 30
            ' per cell, so 10 rows by 4 columns adds 1200. The inner Try swallows errors such as a
            ' result with no table, so the count never fails the call.
            If ConnectionString.ToLower.Contains(".cloudapp.net") Then
                Try
                    Dim Size As Integer = ds.Tables(0).Rows.Count * ds.Tables(0).Columns.Count * 30
                    g_Bytes = g_Bytes + Size
                Catch ex As Exception

                End Try
            End If
            Return ds

        Catch ex As Exception
            g_LastErrorMsg = ex.Message
            If Not ex.InnerException Is Nothing Then
                g_LastErrorMsg = g_LastErrorMsg & "--->" & ex.InnerException.Message
            End If
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns the table list, or the view list when getViews is True, from the source's schema
    ''' collections. GetSchema needs an open connection, so each branch opens one, and the Finally
    ''' block disposes whichever was created, also on failure.
    ''' </summary>
    Public Function modGetOdbcCNSchema(Database As String, argPWD As String, Optional getViews As Boolean = False) As Data.DataTable
        Dim dbConnection As OleDbConnection = Nothing
        Dim odbcConnection As OdbcConnection = Nothing
        Try
            Dim ConnectionString As String = ""

            mvarPassword = argPWD
            ConnectionString = GetConnectionString(Database)

            Dim restrictions(3) As String
            Dim dbt As DataTable
            ' Only .GSE, .AVA, .CSV and .DBF use OleDb here; every other name, .XGD included, is
            ' opened through ODBC.
            If Database.ToUpper.EndsWith(".GSE") Then
                dbConnection = New System.Data.OleDb.OleDbConnection(ConnectionString)
                dbConnection.Open()
                If getViews Then
                    dbt = dbConnection.GetSchema("Views")
                Else
                    dbt = dbConnection.GetSchema("Tables")
                End If
            ElseIf Database.ToUpper.EndsWith(".AVA") Or Database.ToUpper.EndsWith(".CSV") Then
                dbConnection = New System.Data.OleDb.OleDbConnection(ConnectionString)
                dbConnection.Open()
                If getViews Then
                    dbt = dbConnection.GetSchema("Views")
                Else
                    dbt = dbConnection.GetSchema("Tables")
                End If
            ElseIf Database.ToUpper.EndsWith(".DBF") Then
                dbConnection = New System.Data.OleDb.OleDbConnection(ConnectionString)
                dbConnection.Open()
                If getViews Then
                    dbt = dbConnection.GetSchema("Views")
                Else
                    dbt = dbConnection.GetSchema("Tables")
                End If
            Else
                odbcConnection = New OdbcConnection(ConnectionString)
                odbcConnection.Open()
                If getViews Then
                    dbt = odbcConnection.GetSchema("Views")
                Else
                    dbt = odbcConnection.GetSchema("Tables")
                End If
            End If

            If dbt Is Nothing Then
                g_LastErrorMsg = "modGetOdbcDataSet Failed"
            Else
                g_LastErrorMsg = "modGetOdbcDataSet Success"
            End If
            Return dbt

        Catch ex As Exception
            g_LastErrorMsg = ex.Message
            If Not ex.InnerException Is Nothing Then
                g_LastErrorMsg = g_LastErrorMsg & "--->" & ex.InnerException.Message
            End If
            Return Nothing
        Finally
            If Not dbConnection Is Nothing Then
                dbConnection.Dispose()
            End If
            If Not odbcConnection Is Nothing Then
                odbcConnection.Dispose()
            End If
        End Try

    End Function
    ''' <summary>
    ''' Returns only the column layout of argSQL's result (names, types, keys) with no rows.
    ''' SchemaType.Source keeps the source's own column names, and the table is always called
    ''' "Schema" whatever argTablename holds.
    ''' </summary>
    Public Function modGetOdbcDataSetSchema(Database As String, argSQL As String, argTablename As String, argPWD As String) As Data.DataSet
        Try
            Dim ConnectionString As String = ""
            mvarPassword = argPWD
            ConnectionString = GetConnectionString(Database)
            Dim ds As New DataSet
            ' Unlike modGetOdbcDataSet, .XGD is not routed to OleDb here, so it goes through ODBC.
            If Database.ToUpper.EndsWith(".GSE") Then
                ' Need to use OleDB
                db = New System.Data.OleDb.OleDbDataAdapter
                db.SelectCommand = New System.Data.OleDb.OleDbCommand(argSQL, New System.Data.OleDb.OleDbConnection(ConnectionString))

                db.FillSchema(ds, SchemaType.Source, "Schema")
            ElseIf Database.ToUpper.EndsWith(".AVA") Or Database.ToUpper.EndsWith(".CSV") Then
                ' Need to use OleDB
                db = New System.Data.OleDb.OleDbDataAdapter
                db.SelectCommand = New System.Data.OleDb.OleDbCommand(argSQL, New System.Data.OleDb.OleDbConnection(ConnectionString))
                db.FillSchema(ds, SchemaType.Source, "Schema")
            ElseIf Database.ToUpper.EndsWith(".DBF") Then
                ' Need to use OleDB
                db = New System.Data.OleDb.OleDbDataAdapter
                db.SelectCommand = New System.Data.OleDb.OleDbCommand(argSQL, New System.Data.OleDb.OleDbConnection(ConnectionString))
                db.FillSchema(ds, SchemaType.Source, "Schema")
            Else
                da = New System.Data.Odbc.OdbcDataAdapter
                da.SelectCommand = New System.Data.Odbc.OdbcCommand(argSQL, New System.Data.Odbc.OdbcConnection(ConnectionString))
                da.FillSchema(ds, SchemaType.Source, "Schema")
            End If

            If ds Is Nothing Then
                g_LastErrorMsg = "modGetOdbcDataSet Failed"
            Else
                g_LastErrorMsg = "modGetOdbcDataSet Success"
            End If
            Return ds

        Catch ex As Exception
            g_LastErrorMsg = ex.Message
            If Not ex.InnerException Is Nothing Then
                g_LastErrorMsg = g_LastErrorMsg & "--->" & ex.InnerException.Message
            End If
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Builds a connection string, letting the shape of the name choose the kind. A "mobile:"
    ''' prefix means a LocalDB file in a local folder. A name not starting with "DSN" is a database
    ''' file whose extension picks the driver, and a "DSN" name is resolved through g_ServerName.
    ''' Returns an empty string when an exception occurs or when a file extension matches none of
    ''' the cases.
    ''' </summary>
    Friend Function GetConnectionString(Database As String) As String
        Try
            Dim ConnectionString As String = ""
            Dim FileName As String = ""
            Dim FilePath As String = ""
            Dim LocalDBPath As String = ""
            Dim LocalDBName As String = ""

            Dim str As String = ""
            Dim server As String = ""
            server = g_ServerName
            If Database.ToLower.StartsWith("mobile:") Then
                ' For "mobile:parcels.mdf", Items(1) is "parcels.mdf"; anything after a second
                ' colon is ignored.
                Dim Items() As String = Database.Split(":")

                ' The database folder is GISDatabases inside the folder part GetFileName gives for
                ' g_RootWebIDPath, with its trailing backslash trimmed first. CreateFolder runs
                ' before the file name is appended.
                GetFileName(g_RootWebIDPath.TrimEnd("\"), FileName, FilePath)
                LocalDBPath = FilePath & "GISDatabases"
                CreateFolder(LocalDBPath)
                LocalDBPath = LocalDBPath & "\" & Items(1)


                ConnectionString = "Driver={SQL Server Native Client 11.0};" &
                "Server=(LocalDB)\v11.0;AttachDbFilename=" & LocalDBPath &
                ";Integrated Security=True"
            ElseIf Not Database.ToUpper.StartsWith("DSN") Then
                'No Server or DSN,  just a database file.  Test Extensions
                GetFileName(Database, FileName, FilePath)
                ' Extensions are tested on the file name alone and without a leading dot. .MDB,
                ' .GSS and .GSW all use the Access ODBC driver with the folder as DEFAULTDIR, and
                ' they add the password only when one was given.
                If FileName.ToUpper.EndsWith("MDB") Then
                    ConnectionString = "DRIVER={Microsoft Access Driver (*.mdb)};DEFAULTDIR=" & FilePath & ";DBQ=" & FileName & ";"
                    If mvarPassword <> "" Then
                        ConnectionString = ConnectionString & "pwd=" & mvarPassword & ";"
                    End If
                ElseIf FileName.ToUpper.EndsWith("DBF") Then
                    ' dBase and CSV sources point at the folder, not the file, so each file in it
                    ' is a table and the SQL names the file. Trim removes backslashes from both
                    ' ends of the folder.
                    ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & FilePath.Trim("\") & ";Extended Properties=dBase III"

                ElseIf FileName.ToUpper.EndsWith("CSV") Then

                    ' HDR=YES takes column names from the first line of each file.
                    ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & FilePath & ";Extended Properties=""Text;HDR=YES;FMT=Delimited"""
                ElseIf FileName.ToUpper.EndsWith("SQLITE") Then
                    ' Uses the full path as given, not the split file name.
                    ConnectionString = "Data Source=" & Database & ";Version=3;"
                ElseIf FileName.ToUpper.EndsWith("GSS") Then
                    ConnectionString = "DRIVER={Microsoft Access Driver (*.mdb)};DEFAULTDIR=" & FilePath & ";DBQ=" & FileName & ";"
                    If mvarPassword <> "" Then
                        ConnectionString = ConnectionString & "pwd=" & mvarPassword & ";"
                    End If
                ElseIf FileName.ToUpper.EndsWith("GSW") Then
                    ConnectionString = "DRIVER={Microsoft Access Driver (*.mdb)};DEFAULTDIR=" & FilePath & ";DBQ=" & FileName & ";"
                    If mvarPassword <> "" Then
                        ConnectionString = ConnectionString & "pwd=" & mvarPassword & ";"
                    End If
                ElseIf FileName.ToUpper.EndsWith("GSE") Then
                    ' Jet files use the full path and always carry the password property, whether
                    ' it is empty or not.
                    ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;" &
                        "Data Source=" & Database & ";Jet OLEDB:Database Password=" & mvarPassword & ";"
                ElseIf FileName.ToUpper.EndsWith("AVA") Then
                    ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;" &
                        "Data Source=" & Database & ";Jet OLEDB:Database Password=" & mvarPassword & ";"
                ElseIf FileName.ToUpper.EndsWith("XGD") Then
                    ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;" &
                        "Data Source=" & Database & ";Jet OLEDB:Database Password=" & mvarPassword & ";"
                End If
            Else
                ' Server is DSN, 
                If server.ToLower = "galveriolocaldb" Then
                    ' The local database files sit under the user's local application data and are
                    ' named after g_WebID plus "L". With g_WebID "abc", this attaches
                    ' ...\LocalDB\abcL.mdf.
                    LocalDBPath = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\IxtaVik\GalveRioDesktop\LocalDB"
                    LocalDBName = g_WebID
                    LocalDBName = LocalDBPath & "\" & LocalDBName & "L.mdf"
                    ConnectionString = "Driver={SQL Server Native Client 11.0};" &
                    "Server=(LocalDB)\v11.0;AttachDbFilename=" & LocalDBName &
                    ";Integrated Security=True"
                ElseIf server.ToLower = "galveriolocal" Then
                    LocalDBPath = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\IxtaVik\GalveRioDesktop\LocalDB"
                    LocalDBName = g_WebID
                    LocalDBName = LocalDBName & "L.mdb"
                    ' The folder goes in DEFAULTDIR and the bare file name in DBQ, for example
                    ' abcL.mdb.
                    ConnectionString = "DRIVER={Microsoft Access Driver (*.mdb)};DEFAULTDIR=" & LocalDBPath & ";DBQ=" & LocalDBName & ";"
                ElseIf server.ToLower = "galveriosql" Then
                    Dim pwd As String = "<ENCRYPTED_PASSWORD>"
                    pwd = Decrypt(pwd, g_EncKey)
                    Dim dbStr As String = ""
                    ' Uses the stored template g_ConnectionString, with each "[WEBID]" marker
                    ' replaced by g_WebID.
                    dbStr = g_ConnectionString
                    ConnectionString = dbStr

                    ConnectionString = ConnectionString.Replace("[WEBID]", g_WebID)

                Else
                    Dim tConnectionString As String = ""

                    If server.ToLower = "galveriocloud" Then

                    Else

                    End If

                    ' For these named cloud databases, g_ServerName itself holds the connection
                    ' string template. Replace is case-sensitive, so only the exact "[WEBID]"
                    ' marker is filled. With server "...;Database=[WEBID]" and g_WebID "abc", the
                    ' result ends "Database=abc".
                    If Database.ToUpper.Contains("GSGOMS4CLOUD") Then

                        ConnectionString = server

                        ConnectionString = ConnectionString.Replace("[WEBID]", g_WebID)

                    ElseIf Database.ToUpper.Contains("GSGOWSCLOUD") Then

                        ConnectionString = server

                        ConnectionString = ConnectionString.Replace("[WEBID]", g_WebID)
                    ElseIf Database.ToUpper.Contains("GSGOEMCLOUD") Then

                        ConnectionString = server

                        ConnectionString = ConnectionString.Replace("[WEBID]", g_WebID)

                    ElseIf Database.ToUpper.Contains("GSGOCMCLOUD") Then

                        ConnectionString = server

                        ' The map-sync type overrides the database name: "ma" in any case gives
                        ' "GsGoMA", "ma2" gives "GsGoMA2", and any other value falls back to
                        ' g_WebID.
                        If g_MapSyncType.ToLower = "ma" Then

                            ConnectionString = ConnectionString.Replace("[WEBID]", "GsGoMA")
                        ElseIf g_MapSyncType.ToLower = "ma2" Then
                            ConnectionString = ConnectionString.Replace("[WEBID]", "GsGoMA2")
                        Else
                            ConnectionString = ConnectionString.Replace("[WEBID]", g_WebID)
                        End If
                    ElseIf Database.ToUpper.Contains("GSGOFPCLOUD") Then
                        ConnectionString = server
                        ConnectionString = ConnectionString.Replace("[WEBID]", g_WebID)

                    Else
                        ' Any other DSN name is taken as the complete connection string.
                        ConnectionString = Database
                    End If
                End If
            End If
            Return ConnectionString
        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Disposes the shared adapters left by the data-set methods. Each sits in its own Try, so a
    ''' field still Nothing because its path was never used does not stop the other from being
    ''' disposed.
    ''' </summary>
    Friend Sub CleanUp()

        Try
            da.Dispose()
            da = Nothing
        Catch ex As Exception

        End Try
        Try
            db.Dispose()
            db = Nothing
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Runs argSQL like modGetOdbcDataSet but returns a DataTableReader over the filled DataSet,
    ''' which reads from memory after the connection has closed. Its adapters are local and shadow
    ''' the fields, so CleanUp does not touch them. On success, g_LastErrorMsg is left as it was.
    ''' </summary>
    Public Function modGetOdbcDataReader(Database As String, argSQL As String, argTablename As String, argPWD As String) As Data.DataTableReader
        Try
            Dim ConnectionString As String = ""
            Dim da As System.Data.Odbc.OdbcDataAdapter
            Dim db As System.Data.OleDb.OleDbDataAdapter
            Dim dr As Data.DataTableReader = Nothing
            mvarPassword = argPWD
            ConnectionString = GetConnectionString(Database)
            Dim ds As DataSet
            ds = New DataSet
            If Database.ToUpper.EndsWith(".GSE") Then
                ' Need to use OleDB
                db = New System.Data.OleDb.OleDbDataAdapter
                db.SelectCommand = New System.Data.OleDb.OleDbCommand(argSQL, New System.Data.OleDb.OleDbConnection(ConnectionString))
                db.Fill(ds, argTablename)
            Else

                ' SQLite names skip the fill, leaving the DataSet with no table.
                If Database.ToUpper.EndsWith(".SQLITE") Then
                    GoTo SkipFill

                ElseIf Database.ToUpper.EndsWith(".DBF") Then
                    ' Need to use OleDB
                    db = New System.Data.OleDb.OleDbDataAdapter
                    db.SelectCommand = New System.Data.OleDb.OleDbCommand(argSQL, New System.Data.OleDb.OleDbConnection(ConnectionString))
                    db.Fill(ds, argTablename)
                ElseIf Database.ToUpper.EndsWith(".AVA") Or Database.ToUpper.EndsWith(".CSV") Then
                    ' Need to use OleDB
                    db = New System.Data.OleDb.OleDbDataAdapter
                    db.SelectCommand = New System.Data.OleDb.OleDbCommand(argSQL, New System.Data.OleDb.OleDbConnection(ConnectionString))
                    db.Fill(ds, argTablename)
                Else
                    da = New System.Data.Odbc.OdbcDataAdapter
                    da.SelectCommand = New System.Data.Odbc.OdbcCommand(argSQL, New System.Data.Odbc.OdbcConnection(ConnectionString))
                    da.Fill(ds, argTablename)
                End If


            End If
SkipFill:
            If Not ds Is Nothing Then
                dr = ds.CreateDataReader()
            End If
            Return dr

        Catch ex As Exception
            g_LastErrorMsg = ex.Message
            If Not ex.InnerException Is Nothing Then
                g_LastErrorMsg = g_LastErrorMsg & "--->" & ex.InnerException.Message
            End If
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' DES-encrypts strText and returns Base64. The key is the UTF-8 bytes of the first 8
    ''' characters of strEncrKey, and the fixed IV is the same one Decrypt uses, so the two must
    ''' stay in step. With the default CBC mode and PKCS7 padding, "hello" (5 bytes) pads to one
    ''' 8-byte block and becomes 12 Base64 characters.
    ''' </summary>
    Friend Function Encrypt(ByVal strText As String, ByVal strEncrKey As String) As String
        Dim byKey() As Byte
        Dim IV() As Byte = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}
        Try
            ' DES needs exactly 8 key bytes. A key shorter than 8 characters, or one whose
            ' non-ASCII characters encode to more bytes, makes CreateEncryptor throw.
            byKey = System.Text.Encoding.UTF8.GetBytes(Left(strEncrKey, 8))
            Dim inputByteArray() As Byte = Encoding.UTF8.GetBytes(strText)
            Dim des As New DESCryptoServiceProvider()
            Dim ms As New MemoryStream()
            Dim cs As New CryptoStream(ms, des.CreateEncryptor(byKey, IV), CryptoStreamMode.Write)
            cs.Write(inputByteArray, 0, inputByteArray.Length)
            cs.FlushFinalBlock()
            Return Convert.ToBase64String(ms.ToArray())
        Catch e As Exception
            ' On failure this returns the exception text instead of Base64, so callers get a
            ' string either way.
            Return e.Message
        End Try
    End Function
    ''' <summary>
    ''' Reverses Encrypt with the same key rule and IV. Any failure, such as invalid Base64, a wrong
    ''' key or bad padding, returns an empty string.
    ''' </summary>
    Friend Function Decrypt(ByVal strText As String, ByVal sDecrKey As String) As String
        Dim byKey() As Byte
        Dim IV() As Byte = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}
        ' This buffer is replaced by the decoded Base64 bytes below.
        Dim inputByteArray() As Byte = New Byte(strText.Length) {}
        Try
            byKey = System.Text.Encoding.UTF8.GetBytes(Left(sDecrKey, 8))
            Dim des As New DESCryptoServiceProvider()
            inputByteArray = Convert.FromBase64String(strText)
            Dim ms As New MemoryStream()
            Dim cs As New CryptoStream(ms, des.CreateDecryptor(byKey, IV), CryptoStreamMode.Write)
            cs.Write(inputByteArray, 0, inputByteArray.Length)
            ' FlushFinalBlock removes the padding, so ms ends up holding exactly the original
            ' UTF-8 bytes.
            cs.FlushFinalBlock()
            Dim encoding As System.Text.Encoding = System.Text.Encoding.UTF8
            Return encoding.GetString(ms.ToArray())
        Catch e As Exception
            Return ""
        End Try
    End Function

End Class
