Imports System.Data.SqlClient
Friend Class clsWorkFlows
  Private m_ActiveNormal As Boolean = True
  ''' <summary>
  ''' Read only by CreateViews: when true and the project's MapSyncType is "em", each point layer
  ''' view gets a constant GsActiveYear column. Set it through ActiveYear before calling CreateViews
  ''' or CreateWorkFlow, because the flag is read while the view text is built.
  ''' </summary>
  Private m_ActiveYear As Boolean = False
  ''' <summary>
  ''' Read only by CreateViews, like m_ActiveYear, but it adds a constant GsActiveEvent column to
  ''' point layer views when the project's MapSyncType is "em". Both flags can be on at once, and
  ''' then both columns are appended, event first.
  ''' </summary>
  Private m_ActiveEvent As Boolean = False
  Friend Property ActiveNormal As Boolean
    Get
      Return m_ActiveNormal
    End Get
    Set(value As Boolean)
      m_ActiveNormal = value
    End Set
  End Property
  Friend Property ActiveYear As Boolean
    Get
      Return m_ActiveYear
    End Get
    Set(value As Boolean)
      m_ActiveYear = value
    End Set
  End Property
  Friend Property ActiveEvent As Boolean
    Get
      Return m_ActiveEvent
    End Get
    Set(value As Boolean)
      m_ActiveEvent = value
    End Set
  End Property
  ''' <summary>
  ''' Splices the table and column names into ALTER TABLE ... Drop Column without brackets, so they
  ''' must parse as plain identifiers. For example, DropField(cs, "Poles", "Notes") sends "ALTER
  ''' TABLE Poles Drop Column Notes". Any failure, including a failed Open, is passed to AddGsGOErr
  ''' and not raised, so the caller cannot tell from this Sub whether the column went away.
  ''' </summary>
  Friend Sub DropField(argCN As String, argTable As String, argField As String)
    Try
      Dim xOD As New Odbc.OdbcDataAdapter
      Dim xCN As New Odbc.OdbcConnection(argCN)
      Dim xCmd As Odbc.OdbcCommand
      xCN.Open()
      Dim xSQL As String = "ALTER TABLE " + argTable + " Drop Column " + argField
      xCmd = New Odbc.OdbcCommand(xSQL, xCN)
      xCmd.ExecuteNonQuery()
      xCN.Dispose()
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "DropField", ex.Message)
    End Try
  End Sub

  ''' <summary>Clears the previous work data from the argtable.
  ''' </summary>
  ''' <param name="argConnString">Required. Valid connection string to SQL database. </param>
  ''' <param name="argTable">Required. Valid table name to delete all records.</param>
  Friend Function ClearWFData(argConnString As String, argTable As String) As Boolean
    ' Returns False only when the Catch runs, after the message is logged. An empty or already
    ' cleared table still returns True, because a DELETE that matches no rows is not an error.
    Dim xOD As New Odbc.OdbcDataAdapter
    Dim xCN As New Odbc.OdbcConnection(argConnString)
    Try
      xCN.Open()
      xOD.DeleteCommand = xCN.CreateCommand
      ' SQL Server accepts DELETE without FROM, so "delete " & "WorkData" empties the whole table.
      ' No WHERE clause is added, and the table name goes in as given.
      xOD.DeleteCommand.CommandText = "delete " & argTable
      xOD.DeleteCommand.ExecuteNonQuery()
      xCN.Close()
      xCN.Dispose()
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "ClearWFData", ex.Message)
      Return False
    Finally
      ' Finally runs on both paths, including after the Return False in the Catch, so the
      ' connection is released even when the delete fails. The extra Dispose after the one inside
      ' the Try has no further effect.
      xCN.Dispose()
    End Try
    Return True
  End Function

  ''' <summary>
  ''' Creates a database named after the account with a "_WF" suffix on the server typed into the
  ''' main form, connecting to master with SQL authentication. It returns False on any failure,
  ''' including when the database already exists, and logs nothing.
  ''' </summary>
  Friend Function CreateLocalAcctDatabase(argAcct As String) As Boolean
    Try
      ' The server part is the computer name text followed directly by the instance text, so the
      ' instance box must hold its own separator. For example, "FIELDPC" and "\SQLEXPRESS" give
      ' "Server=FIELDPC\SQLEXPRESS". An empty instance box targets the default instance.
      Dim xCS As String = "Server=" & g_Form.txtComputerName.Text & g_Form.txtSQLInstance.Text &
        ";Database=MASTER;Uid=sa;Pwd=YOUR_SA_PASSWORD;Encrypt=no;Connection Timeout=60;"
      ' Using closes the connection even when ExecuteNonQuery throws, and the Catch below then
      ' turns that throw into False.
      Using xSQLConn = New SqlClient.SqlConnection(xCS)
        xSQLConn.Open()
        Dim xSQLCmd = xSQLConn.CreateCommand
        ' For argAcct "Acme" the statement is "create database [Acme_WF];". QuoteIdentifier
        ' brackets the whole name, so spaces or a "]" in the account name still form one
        ' identifier.
        Dim xSQL As String = "create database " & QuoteIdentifier(argAcct & "_WF") & ";" & vbCrLf
        xSQLCmd.CommandText = xSQL
        xSQLCmd.ExecuteNonQuery()
      End Using
      Return True
    Catch ex As Exception
      ' Failures are swallowed without a call to AddGsGOErr, so False is the only sign of trouble.
      ' That includes a bad server name, refused credentials and an existing database.
      Return False
    End Try
  End Function
  ''' <summary>
  ''' Same steps as CreateLocalAcctDatabase, but the database takes argName exactly as given, with
  ''' no suffix. It returns False silently on any error.
  ''' </summary>
  Friend Function CreateLocalDatabase(argName As String) As Boolean
    Try
      Dim xCS As String = "Server=" & g_Form.txtComputerName.Text & g_Form.txtSQLInstance.Text &
        ";Database=MASTER;Uid=sa;Pwd=YOUR_SA_PASSWORD;Encrypt=no;Connection Timeout=60;"
      Using xSQLConn = New SqlClient.SqlConnection(xCS)
        xSQLConn.Open()
        Dim xSQLCmd = xSQLConn.CreateCommand
        Dim xSQL As String = "create database " & QuoteIdentifier(argName) & ";" & vbCrLf
        xSQLCmd.CommandText = xSQL
        xSQLCmd.ExecuteNonQuery()
      End Using
      Return True
    Catch ex As Exception
      Return False
    End Try
  End Function
  ''' <summary>
  ''' Creates the fixed GsGOSettings database that CreateAMSettingsTable and UpdateAMSettingsTable
  ''' later address by three-part name. A second call fails because the database already exists, and
  ''' that also comes back as False.
  ''' </summary>
  Friend Function CreateGsGOSettingsDatabase() As Boolean
    Try
      Dim xCS As String = "Server=" & g_Form.txtComputerName.Text & g_Form.txtSQLInstance.Text &
        ";Database=MASTER;Uid=sa;Pwd=YOUR_SA_PASSWORD;Encrypt=no;Connection Timeout=60;"
      Using xSQLConn = New SqlClient.SqlConnection(xCS)
        xSQLConn.Open()
        Dim xSQLCmd = xSQLConn.CreateCommand
        Dim xSQL As String = "create database [GsGOSettings];" & vbCrLf
        xSQLCmd.CommandText = xSQL
        xSQLCmd.ExecuteNonQuery()
      End Using
      Return True
    Catch ex As Exception
      Return False
    End Try
  End Function
  ''' <summary>
  ''' Maps an existing server login into database dbName as a user with default schema dbo and adds
  ''' it to role dbRole. Credentials come from the container connection string. On any failure the
  ''' message is logged and the Function ends without a Return, so it yields the Boolean default,
  ''' False.
  ''' </summary>
  Friend Function AddUserDatabaseGalveRioSQL(dbName As String, dbUser As String, dbRole As String) As Boolean
    Try
      Dim xCS As String
      Dim xSQL As String
      Dim xUser As String = "guNHwm1xwOE="
      xUser = Decrypt(xUser, g_EncKey)
      Dim xOCS As String = g_GoContainer.ConnectionString
      ' The container string is split on ";" and items 1, 3 and 4 (zero-based) are kept. For
      ' "A;B;C;D;E" the new string is "B;D;E;database=master". A container string with fewer than
      ' five parts throws IndexOutOfRangeException, which the Catch logs.
      Dim xCSA() As String = xOCS.Split(";")
      xCS = String.Format(xCSA(1) & ";" & xCSA(3) & ";" & xCSA(4) & ";database=master")
      Using xSQLConn = New SqlClient.SqlConnection(xCS)
        xSQLConn.Open()
        Dim xSQLCmd = xSQLConn.CreateCommand
        ' Leading "[" and trailing "]" are stripped so that QuoteIdentifier does not bracket an
        ' already bracketed name. For example, "[Acct_WF]" becomes "Acct_WF" and is sent as
        ' "[Acct_WF]".
        dbName = dbName.TrimStart("[")
        dbName = dbName.TrimEnd("]")
        xSQL = ""
        ' "use" changes the database of this session, and every later command on the same xSQLCmd
        ' and connection runs in dbName. Moving these statements to another connection would run
        ' them in master instead.
        xSQL = "use " & QuoteIdentifier(dbName) & ";" & vbCrLf
        xSQLCmd.CommandText = xSQL : xSQLCmd.ExecuteNonQuery()
        ' Each single quote in the user name is doubled so that it stays inside the string
        ' literal. For example, "o'neil" is sent as 'o''neil'. sp_adduser needs a server login of
        ' that name to exist.
        xSQL = "EXEC sp_adduser '" & Replace(dbUser, "'", "''") & "';" & vbCrLf
        xSQLCmd.CommandText = xSQL : xSQLCmd.ExecuteNonQuery()
        ' Runs after sp_adduser because ALTER USER needs the user that the previous statement
        ' created in dbName.
        xSQL = "alter user " & QuoteIdentifier(dbUser) & " with default_schema = dbo;" & vbCrLf
        xSQLCmd.CommandText = xSQL : xSQLCmd.ExecuteNonQuery()
        ' Role and member are passed as quoted literals in that order. This needs both the user
        ' created above and a role that already exists in dbName.
        xSQL = "EXEC sp_addrolemember '" & Replace(dbRole, "'", "''") & "', '" & Replace(dbUser, "'", "''") & "';" & vbCrLf
        xSQLCmd.CommandText = xSQL : xSQLCmd.ExecuteNonQuery()
      End Using
      Return True
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "AddUserDatabaseDalneRexSQL", ex.Message)
    End Try
  End Function
  ''' <summary>
  ''' Switches dbName to the SIMPLE recovery model through master. Connection strings that contain
  ''' "tcp:" are skipped. The result is True only when the ALTER DATABASE ran; the tcp skip and any
  ''' failure both give False, and only a failure is logged.
  ''' </summary>
  Friend Function SetSimpleRecoveryModel(dbName As String) As Boolean
    Try
      Dim xCS As String
      Dim xSQL As String
      Dim xUser As String = "guNHwm1xwOE="
      xUser = Decrypt(xUser, g_EncKey)
      Dim xOCS As String = g_GoContainer.ConnectionString
      Dim xCSA() As String = xOCS.Split(";")
      ' Exit Function here leaves before any connection is made and returns the Boolean default,
      ' False. Callers cannot tell this skip apart from a failure by the result alone.
      If xOCS.ToLower.Contains("tcp:") Then Exit Function
      ' The string is built from the same zero-based parts 1, 3 and 4 as in
      ' AddUserDatabaseGalveRioSQL, with master as the database.
      xCS = String.Format(xCSA(1) & ";" & xCSA(3) & ";" & xCSA(4) & ";database=master")
      Using xSQLConn = New SqlClient.SqlConnection(xCS)
        xSQLConn.Open()
        Dim xSQLCmd = xSQLConn.CreateCommand
        dbName = dbName.TrimStart("[")
        dbName = dbName.TrimEnd("]")
        ' ALTER DATABASE names the target database explicitly, so the statement works while the
        ' session sits in master.
        xSQL = "ALTER DATABASE " & QuoteIdentifier(dbName) & " SET RECOVERY SIMPLE"
        xSQLCmd.CommandText = xSQL : xSQLCmd.ExecuteNonQuery()
        ' Returning inside the Using still disposes the connection before control leaves the
        ' Function.
        Return True
      End Using

    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "SetSimpleRecoveryModel", ex.Message)
    End Try
    Return False
  End Function
  ''' <summary>
  ''' Makes sure the login named by userString exists and has password newPWD, then recreates it as
  ''' a user with read and write roles in both dbName and dbName2. It returns True only when every
  ''' statement that is not in its own Try succeeds; otherwise it logs the message and ends with the
  ''' default False.
  ''' </summary>
  Friend Function CreateCustomDBReadWriteUser(dbName As String, dbName2 As String, userString As String, newPWD As String) As Boolean
    Try
      Dim xCS As String
      Dim xSQL As String
      Dim xUser As String = "guNHwm1xwOE="
      xUser = Decrypt(xUser, g_EncKey)
      Dim xGSL As String = userString
      Dim xOCS As String = g_GoContainer.ConnectionString
      Dim xCSA() As String = xOCS.Split(";")
      xCS = String.Format(xCSA(1) & ";" & xCSA(3) & ";" & xCSA(4) & ";database=master")
      Using xSQLConn = New SqlClient.SqlConnection(xCS)
        xSQLConn.Open()
        Dim xSQLCmd = xSQLConn.CreateCommand
        dbName = dbName.TrimStart("[")
        dbName = dbName.TrimEnd("]")
        xSQL = ""
        ' Login statements are server-level, so the session is put in master first.
        xSQL = "use [master];" & vbCrLf
        xSQLCmd.CommandText = xSQL : xSQLCmd.ExecuteNonQuery()
        ' CREATE LOGIN uses a fixed initial password and has its own empty Catch, so an existing
        ' login does not stop the method. The ALTER LOGIN below then sets the password the caller
        ' wants.
        Try
          xSQL = "CREATE LOGIN " & QuoteIdentifier(xGSL) & " WITH PASSWORD=N'AÈC5ÕUÝQ" & ChrW(18) & "CÊi" & ChrW(22) & ChrW(20) & "Ã5J% Î" & ChrW(160) & ChrW(157) & "6Ú[Â" & ChrW(18) & "M" & ChrW(150) & "f&ª'" & ", DEFAULT_DATABASE=[master], DEFAULT_LANGUAGE=[us_english], CHECK_EXPIRATION=OFF, CHECK_POLICY=OFF;" & vbCrLf
          xSQLCmd.CommandText = xSQL : xSQLCmd.ExecuteNonQuery()
        Catch ex1 As Exception

        End Try
        Try
          ' Runs whether the login was just created or already existed, so after this step the
          ' login's password is newPWD. Quotes in the password are doubled; for example, "a'b" is
          ' sent as 'a''b'. Errors here are ignored as well.
          xSQL = "ALTER LOGIN " & QuoteIdentifier(xGSL) & " WITH PASSWORD='" & Replace(newPWD, "'", "''") & "';" & vbCrLf
          xSQLCmd.CommandText = xSQL : xSQLCmd.ExecuteNonQuery()
        Catch ex1 As Exception

        End Try
        'db 1
        xSQL = "use " & QuoteIdentifier(dbName) & ";" & vbCrLf
        ' Switches to the first database. dbName has had its brackets stripped above, while
        ' dbName2 further down is quoted exactly as given.
        xSQLCmd.CommandText = xSQL : xSQLCmd.ExecuteNonQuery()
        ' Drops any existing user of that name first, ignoring the error when there is none, so
        ' that sp_adduser below does not fail on a duplicate and re-running the method rebuilds
        ' the user from scratch.
        Try
          xSQL = "EXEC sp_dropuser '" & Replace(xGSL, "'", "''") & "';" & vbCrLf
          xSQLCmd.CommandText = xSQL : xSQLCmd.ExecuteNonQuery()
        Catch ex3 As Exception

        End Try
        ' Unlike the drop above, this and the next three statements are not wrapped. A failure
        ' here skips the second database and returns False.
        xSQL = "EXEC sp_adduser '" & Replace(xGSL, "'", "''") & "';" & vbCrLf
        xSQLCmd.CommandText = xSQL : xSQLCmd.ExecuteNonQuery()
        xSQL = "alter user " & QuoteIdentifier(xGSL) & " with default_schema = dbo;" & vbCrLf
        xSQLCmd.CommandText = xSQL : xSQLCmd.ExecuteNonQuery()
        ' db_datareader and db_datawriter give read and write access to the data, without
        ' ownership or schema rights.
        xSQL = "EXEC sp_addrolemember 'db_datareader', '" & Replace(xGSL, "'", "''") & "';" & vbCrLf
        xSQLCmd.CommandText = xSQL : xSQLCmd.ExecuteNonQuery()
        xSQL = "EXEC sp_addrolemember 'db_datawriter', '" & Replace(xGSL, "'", "''") & "';" & vbCrLf
        xSQLCmd.CommandText = xSQL : xSQLCmd.ExecuteNonQuery()
        'db 2
        xSQL = "use " & QuoteIdentifier(dbName2) & ";" & vbCrLf
        ' The same drop, add, schema and role sequence is repeated for the second database on the
        ' same session.
        xSQLCmd.CommandText = xSQL : xSQLCmd.ExecuteNonQuery()
        Try
          xSQL = "EXEC sp_dropuser '" & Replace(xGSL, "'", "''") & "';" & vbCrLf
          xSQLCmd.CommandText = xSQL : xSQLCmd.ExecuteNonQuery()
        Catch ex3 As Exception

        End Try
        xSQL = "EXEC sp_adduser '" & Replace(xGSL, "'", "''") & "';" & vbCrLf
        xSQLCmd.CommandText = xSQL : xSQLCmd.ExecuteNonQuery()
        xSQL = "alter user " & QuoteIdentifier(xGSL) & " with default_schema = dbo;" & vbCrLf
        xSQLCmd.CommandText = xSQL : xSQLCmd.ExecuteNonQuery()
        xSQL = "EXEC sp_addrolemember 'db_datareader', '" & Replace(xGSL, "'", "''") & "';" & vbCrLf
        xSQLCmd.CommandText = xSQL : xSQLCmd.ExecuteNonQuery()
        xSQL = "EXEC sp_addrolemember 'db_datawriter', '" & Replace(xGSL, "'", "''") & "';" & vbCrLf
        xSQLCmd.CommandText = xSQL : xSQLCmd.ExecuteNonQuery()
      End Using
      ' Reached only after both databases are done. Partial work, such as a login created but the
      ' second database not set up, is not undone on failure.
      Return True
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "CreateDatabaseDalneRexSQL", ex.Message)
    End Try
  End Function
  ''' <summary>
  ''' Creates database dbName and makes the gsgosql login its db_owner, connecting through master
  ''' with the container credentials. An existing database makes CREATE fail, so no user setup
  ''' happens and the default False is returned after logging.
  ''' </summary>
  Friend Function CreateDatabaseGalveRioSQL(dbName As String) As Boolean
    Try
      Dim xCS As String
      Dim xSQL As String
      Dim xUser As String = "guNHwm1xwOE="
      xUser = Decrypt(xUser, g_EncKey)
      Dim xOCS As String = g_GoContainer.ConnectionString
      Dim xCSA() As String = xOCS.Split(";")
      xCS = String.Format(xCSA(1) & ";" & xCSA(3) & ";" & xCSA(4) & ";database=master")
      Using xSQLConn = New SqlClient.SqlConnection(xCS)
        xSQLConn.Open()
        Dim xSQLCmd = xSQLConn.CreateCommand
        dbName = dbName.TrimStart("[")
        dbName = dbName.TrimEnd("]")
        ' Brackets are stripped above and re-added by QuoteIdentifier, so both "Field" and
        ' "[Field]" create [Field].
        xSQL = "create database " & QuoteIdentifier(dbName) & ";" & vbCrLf
        xSQLCmd.CommandText = xSQL : xSQLCmd.ExecuteNonQuery()
        'start with a new database
        xSQL = "use " & QuoteIdentifier(dbName) & ";" & vbCrLf
        ' Moves the session into the new database, because sp_adduser and ALTER USER act on the
        ' current database.
        xSQLCmd.CommandText = xSQL : xSQLCmd.ExecuteNonQuery()
        ' The user name is fixed, and the gsgosql login must already exist on the server for
        ' sp_adduser to map it.
        xSQL = "EXEC sp_adduser 'gsgosql';" & vbCrLf
        xSQLCmd.CommandText = xSQL : xSQLCmd.ExecuteNonQuery()
        xSQL = "alter user gsgosql with default_schema = dbo;" & vbCrLf
        xSQLCmd.CommandText = xSQL : xSQLCmd.ExecuteNonQuery()
        ' db_owner grants the mapped user full control of this one database.
        xSQL = "EXEC sp_addrolemember 'db_owner', 'gsgosql';" & vbCrLf
        xSQLCmd.CommandText = xSQL : xSQLCmd.ExecuteNonQuery()
      End Using
      Return True
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "CreateDatabaseDalneRexSQL", ex.Message)
    End Try
  End Function
  ''' <summary>
  ''' Creates a LocalDB database whose name and primary data file are both the path in dbFileName,
  ''' after dropping any database of that name. The result is True only if the file exists on disk
  ''' afterwards, so a statement that raised no error but wrote no file still yields False.
  ''' </summary>
  Friend Function CreateDatabase(dbName As String, dbFileName As String) As Boolean
    Try
      ' Connects to the v11.0 LocalDB instance with Windows authentication. No user or password is
      ' involved, and the instance must be installed for the current user.
      Dim xCS As String = String.Format("Data Source=(LocalDB)\v11.0;Initial Catalog=master;Integrated Security=True")
      Using xSQLConn = New SqlClient.SqlConnection(xCS)
        xSQLConn.Open()
        Dim xSQLCmd = xSQLConn.CreateCommand
        ' The drop has its own Try, so a first-time call, where no such database exists, logs the
        ' error and carries on to CREATE.
        Try
          xSQLCmd.CommandText = "Drop DATABASE " & QuoteIdentifier(dbFileName)
          xSQLCmd.ExecuteNonQuery()
        Catch ex As Exception
          AddGsGOErr("clsWorkFlows", "CreateDatabase_1", ex.Message)
        End Try
        ' Placeholder {0} is the logical file prefix, {1} the bracketed database name and {2} the
        ' physical path. For example, dbName "Field" and dbFileName "C:\d\f.mdf" give "CREATE
        ' DATABASE [C:\d\f.mdf] ON PRIMARY (NAME = 'Field_DATA', FILENAME = 'C:\d\f.mdf')".
        Dim xSQL As String = String.Format("CREATE DATABASE {1} ON PRIMARY (NAME = '{0}_DATA', FILENAME = '{2}')", Replace(dbName, "'", "''"), QuoteIdentifier(dbFileName), Replace(dbFileName, "'", "''"))
        xSQLCmd.CommandText = xSQL
        xSQLCmd.ExecuteNonQuery()
      End Using
      ' Checks the physical file, not the server response, so the result reflects what was
      ' actually written to disk.
      If My.Computer.FileSystem.FileExists(dbFileName) Then
        Return True
      Else
        Return False
      End If
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "CreateDatabase_2", ex.Message)
      Return False
    End Try

  End Function

  ''' <summary>Deletes the related records in the GsWorkFlowsRelates table.
  ''' </summary>
  ''' <param name="argConnString">Required. Valid connection string to SQL database.</param>
  ''' <param name="argWFID">Required. Valid workflow guid.</param>
  Friend Sub DeleteWFRelates(argConnString As String, argWFID As String)
    ' Removes every relate row whose wfname equals argWFID. Failures are logged and not raised.
    Dim xOD As New Odbc.OdbcDataAdapter
    Dim xCN As New Odbc.OdbcConnection(argConnString)
    Dim xCmd As Odbc.OdbcCommand
    Try
      xCN.Open()
      xOD.DeleteCommand = xCN.CreateCommand
      ' ODBC placeholders are positional, so the "@wfname" name below is only a label and the
      ' order of Parameters.AddWithValue calls is what binds values.
      xOD.DeleteCommand.CommandText = "delete gsworkflowsrelates where wfname = ?"
      ' A Nothing id is bound as an empty string, so it matches only rows whose wfname is '' and
      ' not rows holding NULL.
      xOD.DeleteCommand.Parameters.AddWithValue("@wfname", If(argWFID, ""))
      xOD.DeleteCommand.ExecuteNonQuery()
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "DeleteWFRelates", ex.Message)
    End Try
  End Sub


  ''' <summary>
  ''' Rebuilds the USViewMeters view, which joins every column of the export table with four columns
  ''' of MeterLayer. The drop and the create each have their own Try, so a missing old view is
  ''' logged and creation still goes ahead.
  ''' </summary>
  Friend Sub UnitedSystemsViews(argConnString As String)
    Dim xCN As New Odbc.OdbcConnection(argConnString)
    Dim xCmd As Odbc.OdbcCommand
    Try
      xCN.Open()
      Try
        xCmd = New Odbc.OdbcCommand("drop view usviewmeters", xCN)
        xCmd.ExecuteNonQuery()
      Catch ex As Exception
        AddGsGOErr("clsWorkFlows", "UnitedSystemsViews_1", ex.Message)
      End Try
      Try
        Dim xSQL As String = "create view USViewMeters as select dbo.USMappingExport.*, dbo.MeterLayer.MUID_G, dbo.MeterLayer.XLong, dbo.MeterLayer.YLat, dbo.MeterLayer.GsID"
        xSQL &= " from dbo.usmappingexport INNER JOIN dbo.meterlayer "
        ' GISID holds the first 10 characters of the formatted account number, as
        ' UnitedSystemsRefresh builds it, and the join compares it with the first 10 characters of
        ' Account_No. For example, "1234567890-01" on either side matches on "1234567890".
        xSQL &= " on dbo.USMappingExport.GISID = LEFT(dbo.MeterLayer.Account_No, 10) "
        xCmd = New Odbc.OdbcCommand(xSQL, xCN)
        xCmd.ExecuteNonQuery()
      Catch ex As Exception
        AddGsGOErr("clsWorkFlows", "UnitedSystemsViews_2", ex.Message)
      End Try
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "UnitedSystemsViews_3", ex.Message)
    End Try
  End Sub
  ''' <summary>
  ''' Replaces usmappingexport with a fresh copy of view_mappingexportsql from the um60 database.
  ''' The copy adds the GISID column that the USViewMeters join depends on, so this should run
  ''' before UnitedSystemsViews whenever the table is absent.
  ''' </summary>
  Friend Sub UnitedSystemsRefresh(argConnString As String)
    Dim xCN As New Odbc.OdbcConnection(argConnString)
    Dim xCmd As Odbc.OdbcCommand
    Dim xOD As New Odbc.OdbcDataAdapter
    Try
      xCN.Open()
      Try
        ' SELECT INTO fails if the table already exists, so the old table is dropped first. When
        ' it is absent the error is logged and the copy proceeds.
        xCmd = New Odbc.OdbcCommand("drop table usmappingexport", xCN)
        xCmd.ExecuteNonQuery()
      Catch ex As Exception
        AddGsGOErr("clsWorkFlows", "UnitedSystemsRefresh_1", ex.Message)
      End Try
      Try
        ' Uses a three-part name, so the login on this connection also needs read access to um60.
        ' LEFT(...,10) derives GISID from FormattedAccountNumber at copy time.
        xCmd = New Odbc.OdbcCommand("select *, LEFT(FormattedAccountNumber, 10) AS GISID into usmappingexport from um60.dbo.view_mappingexportsql", xCN)
        xCmd.ExecuteNonQuery()
      Catch ex As Exception
        AddGsGOErr("clsWorkFlows", "UnitedSystemsRefresh_2", ex.Message)
      End Try
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "UnitedSystemsRefresh_3", ex.Message)
    End Try
  End Sub
  ''' <summary>
  ''' Runs the caller's statement text verbatim on a fresh ODBC connection. The adapter's
  ''' DeleteCommand only holds the command; no Fill or Update is ever called on it. The body matches
  ''' RunDeleteQuery, and only the logged label differs.
  ''' </summary>
  Friend Sub RunDeleteQuery2(argConn As String, argCMD As String)
    Dim xOD As New Odbc.OdbcDataAdapter
    Dim xCN As New Odbc.OdbcConnection(argConn)
    Try
      xCN.Open()
      xOD.DeleteCommand = xCN.CreateCommand
      xOD.DeleteCommand.CommandText = argCMD
      xOD.DeleteCommand.ExecuteNonQuery()
      xCN.Close()
      xCN.Dispose()
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "RunDeleteQuery2", ex.Message)
    End Try
  End Sub
  ''' <summary>
  ''' Shrinks the database the connection string opens in. DBCC SHRINKDATABASE with 0 selects the
  ''' current database, so the target is whatever database argConn connects to.
  ''' </summary>
  Friend Sub ShrinkDatabase(argConn As String)
    Dim xOD As New Odbc.OdbcDataAdapter
    Dim xCN As New Odbc.OdbcConnection(argConn)
    Dim xCMD As Odbc.OdbcCommand
    Try
      xCN.Open()
      xCMD = xCN.CreateCommand
      xCMD.CommandText = "DBCC SHRINKDATABASE(0)"
      xCMD.ExecuteNonQuery()
      xCN.Close()
      xCN.Dispose()
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "ShrinkDatabase", ex.Message)
    End Try
  End Sub
  ''' <summary>
  ''' Executes argCMD as given, with the default command timeout, and logs any error without raising
  ''' it.
  ''' </summary>
  Friend Sub RunDeleteQuery(argConn As String, argCMD As String)
    Dim xOD As New Odbc.OdbcDataAdapter
    Dim xCN As New Odbc.OdbcConnection(argConn)
    Try
      xCN.Open()
      xOD.DeleteCommand = xCN.CreateCommand
      xOD.DeleteCommand.CommandText = argCMD
      xOD.DeleteCommand.ExecuteNonQuery()
      xCN.Close()
      xCN.Dispose()
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "RunDeleteQuery", ex.Message)
    End Try
  End Sub

  ''' <summary>
  ''' Opens the SQLite file at the path in argConnString and runs argCommand once, returning False
  ''' after logging if it fails. The table argument is not used.
  ''' </summary>
  Friend Function UpdateSQLITETable2(argConnString As String, argTable As String, argCommand As String) As Boolean
    Dim xOD As New SQLite.SQLiteDataAdapter
    ' Synchronous Off and Journal Mode Off skip fsync and rollback journalling. Writes are faster,
    ' but a crash mid-command can leave the file inconsistent.
    Dim xCN As New SQLite.SQLiteConnection("Data Source=" & argConnString & ";Version=3;Synchronous = Off;Journal Mode = Off")
    Try
      xCN.Open()
      xOD.UpdateCommand = xCN.CreateCommand
      xOD.UpdateCommand.CommandTimeout = 0
      xOD.UpdateCommand.CommandText = argCommand
      xOD.UpdateCommand.ExecuteNonQuery()
      xCN.Close()
      xCN.Dispose()
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "UpdateODBCTable2", ex.Message)
      Return False
    End Try
    Return True
  End Function
  ''' <summary>
  ''' Runs argCommand over ODBC with no command timeout and returns False after logging on failure.
  ''' The body is identical to UpdateODBCTable2, and the table argument is not used.
  ''' </summary>
  Friend Function UpdatePOSTGISTable2(argConnString As String, argTable As String, argCommand As String) As Boolean
    Dim xOD As New Odbc.OdbcDataAdapter
    Dim xCN As New Odbc.OdbcConnection(argConnString)
    Try
      xCN.Open()
      xOD.UpdateCommand = xCN.CreateCommand
      ' A CommandTimeout of 0 on an ODBC command means no time limit, so long-running statements
      ' are not cut off.
      xOD.UpdateCommand.CommandTimeout = 0
      xOD.UpdateCommand.CommandText = argCommand
      xOD.UpdateCommand.ExecuteNonQuery()
      xCN.Close()
      xCN.Dispose()
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "UpdatePOSTGISTable2", ex.Message)
      Return False
    End Try
    Return True
  End Function

  ''' <summary>
  ''' Same as UpdateODBCTable but with no command timeout, which suits long bulk statements. It
  ''' returns True when the statement ran, even if it affected no rows.
  ''' </summary>
  Friend Function UpdateODBCTable2(argConnString As String, argTable As String, argCommand As String) As Boolean
    Dim xOD As New Odbc.OdbcDataAdapter
    Dim xCN As New Odbc.OdbcConnection(argConnString)
    Try
      xCN.Open()
      xOD.UpdateCommand = xCN.CreateCommand
      xOD.UpdateCommand.CommandTimeout = 0
      xOD.UpdateCommand.CommandText = argCommand
      xOD.UpdateCommand.ExecuteNonQuery()
      xCN.Close()
      xCN.Dispose()
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "UpdateODBCTable2", ex.Message)
      Return False
    End Try
    Return True
  End Function
  ''' <summary>
  ''' Runs argCommand with the ODBC default timeout of 30 seconds. AddCloudHistoryTrackingRecord
  ''' uses this for its single-row insert.
  ''' </summary>
  Friend Function UpdateODBCTable(argConnString As String, argTable As String, argCommand As String) As Boolean
    Dim xOD As New Odbc.OdbcDataAdapter
    Dim xCN As New Odbc.OdbcConnection(argConnString)
    Try
      xCN.Open()
      xOD.UpdateCommand = xCN.CreateCommand
      xOD.UpdateCommand.CommandText = argCommand
      xOD.UpdateCommand.ExecuteNonQuery()
      xCN.Close()
      xCN.Dispose()
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "UpdateODBCTable", ex.Message)
      Return False
    End Try
    Return True
  End Function
  ''' <summary>
  ''' Drops the whole GsNotifications table, including any rows still pending. It returns False when
  ''' the drop fails, for example when the table does not exist.
  ''' </summary>
  Friend Function DropGsNotifications(argConnString As String) As Boolean
    Dim xOD As New Odbc.OdbcDataAdapter
    Dim xCN As New Odbc.OdbcConnection(argConnString)
    Dim xCmd As Odbc.OdbcCommand
    Try
      xCN.Open()
      xCmd = New Odbc.OdbcCommand("drop table gsnotifications", xCN)
      xCmd.ExecuteNonQuery()
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "DropGSNotifications", ex.Message)
      Return False
    End Try
    Return True
  End Function
  ''' <summary>
  ''' Drops the trigger named argTable &amp; "_insert". AddTrigger names triggers after the workflow
  ''' argument plus "_Insert", so pass the same string that was given to AddTrigger as argWF. For
  ''' example, "Hydrants" gives Hydrants_insert.
  ''' </summary>
  Friend Function DropNTrigger(argConnString As String, argTable As String) As Boolean
    Dim xOD As New Odbc.OdbcDataAdapter
    Dim xCN As New Odbc.OdbcConnection(argConnString)
    Dim xCmd As Odbc.OdbcCommand
    Try
      xCN.Open()
      xCmd = New Odbc.OdbcCommand("drop trigger " & argTable & "_insert", xCN)
      xCmd.ExecuteNonQuery()
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "DropNTrigger", ex.Message)
      Return False
    End Try
    Return True
  End Function
  ''' <summary>
  ''' Removes a workflow completely: its catalog row, its update process rows when argWID &gt;= 0,
  ''' its notifications, its two insert triggers, the feature and inspection tables, and the views
  ''' built for them. Only the catalog delete, the process delete and opening the connection can
  ''' make it return False. The other steps ignore or only log their own errors.
  ''' </summary>
  Friend Function DeleteWF(argConnString As String, argTable As String, Optional argWID As Integer = -1) As Boolean
    Dim xOD As New Odbc.OdbcDataAdapter
    Dim xCN As New Odbc.OdbcConnection(argConnString)
    Dim xCmd As Odbc.OdbcCommand
    Try
      xCN.Open()
      xOD.DeleteCommand = xCN.CreateCommand
      ' Deletes every catalog row with this wftable, not just one, through a positional parameter.
      xOD.DeleteCommand.CommandText = "delete gsworkflows where wftable = ?"
      xOD.DeleteCommand.Parameters.AddWithValue("@wftable", If(argTable, ""))
      xOD.DeleteCommand.ExecuteNonQuery()

      ' The default of -1 skips this step. The id is written as a quoted literal, so 7 becomes
      ' workflowid = '7', which SQL Server compares with the int column by conversion.
      If argWID >= 0 Then
        xOD.DeleteCommand = xCN.CreateCommand
        xOD.DeleteCommand.CommandText = "delete gsgoupdateprocesses where workflowid = '" & argWID & "'"
        xOD.DeleteCommand.ExecuteNonQuery()
      End If

      ' Wrapped separately because GsNotifications may not exist. A failure here is ignored and
      ' does not stop the drops below.
      Try
        xOD.DeleteCommand = xCN.CreateCommand
        xOD.DeleteCommand.CommandText = "delete gsnotifications where workflow = ?"
        xOD.DeleteCommand.Parameters.AddWithValue("@workflow", If(argTable, ""))
        xOD.DeleteCommand.ExecuteNonQuery()
      Catch ex As Exception

      End Try

      'trigger
      Try
        ' Triggers are removed before the tables. The second name adds "inspection" straight after
        ' the table name, so for "Poles" the triggers are Poles_insert and Polesinspection_insert.
        xCmd = New Odbc.OdbcCommand("drop trigger " & argTable & "_insert", xCN)
        xCmd.ExecuteNonQuery()
      Catch ex As Exception

      End Try
      Try
        xCmd = New Odbc.OdbcCommand("drop trigger " & argTable & "inspection_insert", xCN)
        xCmd.ExecuteNonQuery()
      Catch ex As Exception

      End Try
      Try
        ' Only the two table drops are logged when they fail. The trigger and view drops below
        ' fail silently, because many of those objects exist only for some layer types.
        xCmd = New Odbc.OdbcCommand("drop table " & argTable, xCN)
        xCmd.ExecuteNonQuery()
      Catch ex As Exception
        AddGsGOErr("clsWorkFlows", "DeleteWF_3", ex.Message)
      End Try
      Try
        xCmd = New Odbc.OdbcCommand("drop table " & argTable & "inspection", xCN)
        xCmd.ExecuteNonQuery()
      Catch ex As Exception
        AddGsGOErr("clsWorkFlows", "DeleteWF_4", ex.Message)
      End Try
      Try
        ' The view names mirror the prefixes used by CreateViews and CreateMapLayerView (vw,
        ' maplayer, lyr, rep, repNew), each for the feature table and, where shown, the Inspection
        ' table.
        xCmd = New Odbc.OdbcCommand("drop view vw" & argTable, xCN)
        xCmd.ExecuteNonQuery()
      Catch ex As Exception

      End Try
      Try
        xCmd = New Odbc.OdbcCommand("drop view maplayer" & argTable, xCN)
        xCmd.ExecuteNonQuery()
      Catch ex As Exception

      End Try
      Try
        xCmd = New Odbc.OdbcCommand("drop view vw" & argTable & "Inspection", xCN)
        xCmd.ExecuteNonQuery()
      Catch ex As Exception

      End Try
      Try
        xCmd = New Odbc.OdbcCommand("drop view lyr" & argTable, xCN)
        xCmd.ExecuteNonQuery()
      Catch ex As Exception

      End Try
      Try
        xCmd = New Odbc.OdbcCommand("drop view lyr" & argTable & "Inspection", xCN)
        xCmd.ExecuteNonQuery()
      Catch ex As Exception

      End Try
      Try
        xCmd = New Odbc.OdbcCommand("drop view rep" & argTable, xCN)
        xCmd.ExecuteNonQuery()
      Catch ex As Exception

      End Try
      Try
        xCmd = New Odbc.OdbcCommand("drop view rep" & argTable & "Inspection", xCN)
        xCmd.ExecuteNonQuery()
      Catch ex As Exception

      End Try
      Try
        xCmd = New Odbc.OdbcCommand("drop view repNew" & argTable, xCN)
        xCmd.ExecuteNonQuery()
      Catch ex As Exception

      End Try
      Try
        xCmd = New Odbc.OdbcCommand("drop view repNew" & argTable & "Inspection", xCN)
        xCmd.ExecuteNonQuery()
      Catch ex As Exception

      End Try
      Try
        xCmd = New Odbc.OdbcCommand("drop view esri" & argTable, xCN)
        xCmd.ExecuteNonQuery()
      Catch ex As Exception

      End Try
      ' The connection is closed only on this success path.
      xCN.Close()
      xCN.Dispose()
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "DeleteWF_15", ex.Message)
      Return False
    End Try
    Return True
  End Function
  ''' <summary>
  ''' Returns False for any name in the listed system columns, compared without regard to case, and
  ''' True for everything else. The Case branches are empty on purpose: a match falls out of the
  ''' Select to the final Return False. For example, "MUID_G" gives False and "Status" gives True.
  ''' </summary>
  Friend Function IsMapLayerColumn(argName As String) As Boolean
    Select Case argName.ToLower
      Case "muid_g", "linkid", "gsarea", "gslength"
      Case "gpsinfo", "xlong", "ylat", "flagdelete", "flagactive", "flagreview", "edittable"
      Case "formid", "deviceid", "gpslat", "gpslong", "geo"
      Case "flagprocess", "geometry", "geometrytype", "geolist", "minx", "miny", "maxx", "maxy"
      Case Else
        Return True
    End Select
    ' Reached only when one of the empty Case lists matched, which means the column is a system
    ' column.
    Return False
  End Function
  ''' <summary>
  ''' Same pattern as IsMapLayerColumn, with a longer list that also treats gsid, lastupdated,
  ''' created and reportdate as system columns. For example, "Created" is False here but True in
  ''' IsMapLayerColumn, and "Notes" is True in both.
  ''' </summary>
  Friend Function IsUserColumn(argName As String) As Boolean
    Select Case argName.ToLower
      Case "gsid", "muid_g", "linkid", "gsarea", "gslength"
      Case "gpsinfo", "xlong", "ylat", "flagdelete", "flagactive", "flagreview", "geolist", "geo"
      Case "lastupdated", "created", "reportdate", "formid", "deviceid", "gpslat", "gpslong"
      Case "flagprocess", "geometry", "geometrytype", "geolist", "minx", "miny", "maxx", "maxy"
      Case Else
        Return True
    End Select
    Return False
  End Function
  ''' <summary>
  ''' Returns True when at least one gsworkflows row has wftable equal to argName. A Nothing dataset
  ''' or any error gives False.
  ''' </summary>
  Friend Function WorkflowExists(argCS As String, argName As String) As Boolean
    Dim xDS As DataSet
    Try
      ' The query goes to the connection string returned by GsGO_CS, and argCS is not used. Quotes
      ' in the name are doubled; for example, "Bob's" is sent as 'Bob''s'.
      xDS = GetODBCDataSet(GsGO_CS(False, "60"), "select * from gsworkflows where wftable = '" & Replace(argName, "'", "''") & "'", argName)
      If xDS IsNot Nothing Then
        If xDS.Tables(0).Rows.Count > 0 Then Return True
      End If
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "WorkflowExists", ex.Message)
    End Try
    Return False
  End Function
  ''' <summary>
  ''' Upserts one relate row keyed on workflow, relate table, layer field and relate field. If a row
  ''' with all four values exists, its report template is overwritten; if not, a new row is
  ''' inserted. Errors are logged and not raised.
  ''' </summary>
  Friend Sub UpdateWFRelates(argCS As String, argWFID As String, argTable As String, argLayerField As String, argRelateField As String, Optional argReportTemplate As String = "NA")
    Dim xDA As Odbc.OdbcDataAdapter
    Dim xCB As Odbc.OdbcCommandBuilder
    Dim xDS As DataSet
    Dim xDT As DataTable
    Dim xAdd As Boolean
    Dim xRow As DataRow
    Dim xSQL, xWhere As String
    Try
      ' The four placeholders are positional and are bound below in the same order: wfname,
      ' relatetable, layerfield, relatefield.
      xWhere = "select * from gsworkflowsrelates where wfname = ? and relatetable = ?"
      xWhere &= " and layerfield = ? and relatefield = ?"
      xDA = New Odbc.OdbcDataAdapter(xWhere, New Odbc.OdbcConnection(argCS))
      xDA.SelectCommand.Parameters.AddWithValue("@wfname", If(argWFID, ""))
      xDA.SelectCommand.Parameters.AddWithValue("@relatetable", If(argTable, ""))
      xDA.SelectCommand.Parameters.AddWithValue("@layerfield", If(argLayerField, ""))
      xDA.SelectCommand.Parameters.AddWithValue("@relatefield", If(argRelateField, ""))
      ' Fill opens and closes the adapter's connection by itself, so the connection passed to the
      ' adapter is never opened explicitly here.
      xDS = New DataSet : xDA.Fill(xDS, "wf")
      ' The command builder derives INSERT and UPDATE statements from the select. It needs the
      ' GsID primary key among the selected columns, which "select *" provides, before it can
      ' build an UPDATE.
      xCB = New Odbc.OdbcCommandBuilder(xDA) : xAdd = False
      ' Bracket quoting lets the generated statements handle column names that would otherwise
      ' clash with keywords.
      xCB.QuotePrefix = "[" : xCB.QuoteSuffix = "]"
      xSQL = ""
      xDT = xDS.Tables(0)
      If xDT IsNot Nothing Then
        ' When several rows match, only the first is updated; when none match, a new row is added
        ' and Update sends an INSERT.
        If xDT.Rows.Count <> 0 Then
          xRow = xDT.Rows(0) : xAdd = False
        Else
          xRow = xDT.Rows.Add() : xAdd = True
        End If
        ' For an existing row the four key columns are rewritten with the same values, so
        ' reporttemplate is the only column that can actually change.
        xRow("wfname") = argWFID
        xRow("relatetable") = argTable
        xRow("layerfield") = argLayerField
        xRow("relatefield") = argRelateField
        xRow("reporttemplate") = argReportTemplate
        ' Update compares each row's state: the added row becomes an INSERT and a modified row
        ' becomes an UPDATE keyed on GsID.
        xDA.Update(xDS, "wf")
      End If
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "UpdateWFRelates", ex.Message)
    End Try
  End Sub
  ''' <summary>
  ''' Writes the notification settings onto the gsworkflows row for argTable, using the same select,
  ''' modify and Update pattern as UpdateWFRelates. If no row matches, a new row is added that holds
  ''' only these notification columns.
  ''' </summary>
  Friend Sub UpdateWFNotifications(argCS As String, argTable As String, argOn As Integer, argField1 As String, argField2 As String, argMap As String, argGroup As String, argHour1 As Integer, argHour2 As Integer, argDays As String)
    Dim xDA As Odbc.OdbcDataAdapter
    Dim xCB As Odbc.OdbcCommandBuilder
    Dim xDS As DataSet
    Dim xDT As DataTable
    Dim xAdd As Boolean
    Dim xRow As DataRow
    Dim xSQL As String
    Try
      xDA = New Odbc.OdbcDataAdapter("select * from gsworkflows where wftable = ?", New Odbc.OdbcConnection(argCS))
      xDA.SelectCommand.Parameters.AddWithValue("@wftable", If(argTable, ""))
      xDS = New DataSet : xDA.Fill(xDS, "wf")
      xCB = New Odbc.OdbcCommandBuilder(xDA) : xAdd = False
      xCB.QuotePrefix = "[" : xCB.QuoteSuffix = "]"
      xSQL = ""
      xDT = xDS.Tables(0)
      If xDT IsNot Nothing Then
        If xDT.Rows.Count <> 0 Then
          xRow = xDT.Rows(0) : xAdd = False
        Else
          xRow = xDT.Rows.Add() : xAdd = True
        End If
        ' These wfn* columns are not created by CreateWorkFlowTable, so they must already exist in
        ' gsworkflows. Otherwise the DataRow lookup throws ArgumentException and the Catch logs
        ' it.
        xRow("wfnotifications") = argOn
        xRow("wfnfield1") = argField1
        xRow("wfnfield2") = argField2
        xRow("wfnmap") = argMap
        xRow("wfngroup") = argGroup
        xRow("wfnhour1") = argHour1
        xRow("wfnhour2") = argHour2
        xRow("wfndays") = argDays
        xDA.Update(xDS, "wf")
      End If
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "UpdateWFNotifications", ex.Message)
    End Try
  End Sub

  ''' <summary>
  ''' Inserts or updates one GsPMaintenance row keyed by GsID. The values arrive as a list of 19
  ''' strings in a fixed order, and any GsID with no row, such as 0, produces a new row with a
  ''' server-assigned identity.
  ''' </summary>
  Friend Sub UpdatePMaintenance(argCS As String, argGSID As Integer, argValList As List(Of String))
    Dim xDA As Odbc.OdbcDataAdapter
    Dim xCB As Odbc.OdbcCommandBuilder
    Dim xDS As DataSet
    Dim xDT As DataTable
    Dim xAdd As Boolean
    Dim xRow As DataRow
    Dim xSQL As String

    Try
      ' The integer id is written into the SQL as digits, so no quoting or parameter is needed.
      xDA = New Odbc.OdbcDataAdapter("select * from gspmaintenance where gsid = " & argGSID.ToString, New Odbc.OdbcConnection(argCS))
      xDS = New DataSet : xDA.Fill(xDS, "wf")
      xCB = New Odbc.OdbcCommandBuilder(xDA) : xAdd = False
      xCB.QuotePrefix = "[" : xCB.QuoteSuffix = "]"
      xSQL = ""
      xDT = xDS.Tables(0)
      If xDT IsNot Nothing Then
        If xDT.Rows.Count <> 0 Then
          xRow = xDT.Rows(0) : xAdd = False
        Else
          xRow = xDT.Rows.Add() : xAdd = True
        End If
        ' argValList must have at least 19 items, in the order indexed 0 to 18 here. A shorter
        ' list throws ArgumentOutOfRangeException, which is logged. Each string is converted to
        ' its column type, so "10" is accepted for MaxCount, while text that cannot convert to the
        ' int, float or datetime columns throws.
        xRow("targetworkflow") = argValList(0)
        xRow("fmuid_g") = argValList(1)
        xRow("feature") = argValList(2)
        xRow("targettable") = argValList(3)
        xRow("maintenancename") = argValList(4)
        xRow("maintenancedesc") = argValList(5)
        xRow("recurrence") = argValList(6)
        xRow("activestate") = argValList(7)
        xRow("pcount") = argValList(8)
        xRow("maxcount") = argValList(9)
        xRow("created") = argValList(10)
        xRow("datesent") = argValList(11)
        xRow("notifygroup") = argValList(12)
        xRow("ylat") = argValList(13)
        xRow("xlong") = argValList(14)
        xRow("sourcelayer") = argValList(15)
        xRow("location") = argValList(16)
        xRow("muidgsent") = argValList(17)
        xRow("poptions") = argValList(18)
        xDA.Update(xDS, "wf")
      End If

    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "UpdateReminders", ex.Message)
    End Try

  End Sub

  ''' <summary>
  ''' Inserts or updates one GsNotifications row keyed by GsID; an id with no row becomes an insert.
  ''' argNotify fills NotifyAction, while SubjectField is left untouched.
  ''' </summary>
  Friend Sub UpdateReminders(argCS As String, argGSID As Integer, argWorkflow As String, argSTable As String, argSWhere As String, argNotify As String,
      argAction As Integer, argSDate As String, argHour1 As Integer, argHour2 As Integer, argSText As String, argMap As String, argGroup As String, argDays As String)

    Dim xDA As Odbc.OdbcDataAdapter
    Dim xCB As Odbc.OdbcCommandBuilder
    Dim xDS As DataSet
    Dim xDT As DataTable
    Dim xAdd As Boolean
    Dim xRow As DataRow
    Dim xSQL As String

    Try
      ' As in UpdatePMaintenance, the integer id is inlined as digits in the select.
      xDA = New Odbc.OdbcDataAdapter("select * from gsnotifications where gsid = " & argGSID.ToString, New Odbc.OdbcConnection(argCS))
      xDS = New DataSet : xDA.Fill(xDS, "wf")
      xCB = New Odbc.OdbcCommandBuilder(xDA) : xAdd = False
      xCB.QuotePrefix = "[" : xCB.QuoteSuffix = "]"
      xSQL = ""
      xDT = xDS.Tables(0)
      If xDT IsNot Nothing Then
        If xDT.Rows.Count <> 0 Then
          xRow = xDT.Rows(0) : xAdd = False
        Else
          xRow = xDT.Rows.Add() : xAdd = True
        End If
        xRow("workflow") = argWorkflow
        xRow("sourcetable") = argSTable
        xRow("sourcewhere") = argSWhere
        xRow("NotifyAction") = argNotify
        xRow("ActionComplete") = argAction
        ' The same date string goes into both Created and DateSent, so a new or updated reminder
        ' starts as if it had just been sent.
        xRow("created") = argSDate
        xRow("datesent") = argSDate
        xRow("recurtime1") = argHour1
        xRow("recurtime2") = argHour2
        xRow("subjecttext") = argSText
        xRow("mapname") = argMap
        xRow("notifygroup") = argGroup
        xRow("filterdays") = argDays
        xDA.Update(xDS, "wf")
      End If
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "UpdateReminders", ex.Message)
    End Try

  End Sub
  ''' <summary>
  ''' Key and value upsert into GsGOSettings.dbo.am_settings: the first row with that setting name
  ''' is updated, or a new one is added. For example, ("Theme", "Dark") changes the existing Theme
  ''' row or creates one.
  ''' </summary>
  Friend Sub UpdateAMSettingsTable(argCS As String, argName As String, argValue As String)
    Dim xDA As Odbc.OdbcDataAdapter
    Dim xCB As Odbc.OdbcCommandBuilder
    Dim xDS As DataSet
    Dim xDT As DataTable
    Dim xAdd As Boolean
    Dim xRow As DataRow
    Dim xSQL As String
    Try
      ' The three-part name lets argCS point at any database on the same server, as long as its
      ' login can reach GsGOSettings.
      xDA = New Odbc.OdbcDataAdapter("select * from gsgosettings.dbo.am_settings where setting_name = ?", New Odbc.OdbcConnection(argCS))
      xDA.SelectCommand.Parameters.AddWithValue("@setting_name", If(argName, ""))
      xDS = New DataSet : xDA.Fill(xDS, "wf")
      xCB = New Odbc.OdbcCommandBuilder(xDA) : xAdd = False
      xCB.QuotePrefix = "[" : xCB.QuoteSuffix = "]"
      xSQL = ""
      xDT = xDS.Tables(0)
      If xDT IsNot Nothing Then
        If xDT.Rows.Count <> 0 Then
          xRow = xDT.Rows(0) : xAdd = False
        Else
          xRow = xDT.Rows.Add() : xAdd = True
        End If
        xRow("setting_name") = argName
        xRow("setting_value") = argValue
        xDA.Update(xDS, "wf")
      End If
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "UpdateWFTable_2", ex.Message)
    End Try

  End Sub
  ''' <summary>
  ''' Copies the current values of one feature row, selected by muid_g, into a new row of the
  ''' workflow's Inspection table, giving it a new LINKID. It returns True only when the insert
  ''' succeeds. It returns False when the inspection table cannot be read, when no matching feature
  ''' row exists, or when the insert fails.
  ''' </summary>
  Friend Function AddCloudHistoryTrackingRecord(argCS As String, argWFName As String, argMuidg As String) As Boolean
    Dim xList1 As New List(Of String)
    Dim xList2 As New List(Of String)
    Dim xColName As System.Data.DataColumn
    ' "where gsid = 0" matches no rows on tables whose identity starts at 1. Its only purpose is
    ' to fetch the Inspection table's column names.
    Dim xDS As DataSet = GetODBCDataSet(argCS, "select * from " & argWFName & "inspection where gsid = 0", argWFName)
    If xDS Is Nothing = False Then
      If xDS.Tables(0) Is Nothing = False Then
        ' xList1 keeps the inspection columns in table order. For tables built by CreateWorkFlow,
        ' GsID comes first.
        For Each xColName In xDS.Tables(0).Columns
          xList1.Add(xColName.ColumnName)
        Next
        ' The feature table must contain every inspection column name, or Item(xField) throws.
        ' Only the first matching row is copied.
        Dim xDS2 As DataSet = GetODBCDataSet(argCS, "select * from " & argWFName & " where muid_g = '" & Replace(argMuidg, "'", "''") & "'", argWFName)
        If xDS2 Is Nothing = False Then
          If xDS2.Tables(0) Is Nothing = False AndAlso xDS2.Tables(0).Rows.Count > 0 Then
            ' Builds a value for each inspection column: muid_g gets the requested id, linkid gets
            ' a fresh GUID so the copy has its own link, and all other columns take the feature
            ' row's text.
            For Each xField In xList1
              If xField.ToLower = "muid_g" Then
                xList2.Add(argMuidg)
              Else
                If xField.ToLower = "linkid" Then
                  xList2.Add(Guid.NewGuid.ToString)
                Else
                  xList2.Add(xDS2.Tables(0).Rows(0).Item(xField).ToString)
                End If
              End If
            Next
          End If
        End If

        'ensure xlist1 and xlist2 have same number of items
        If xList1.Count <> xList2.Count Then Return False

        ' When no feature row matched, xList2 stays empty and the count check above has already
        ' returned False, so the insert below always has one value per column.
        Dim xFieldStr As String
        Dim xValueStr As String
        ' Starts at index 1 to leave out the first column, GsID, so the identity is generated by
        ' the server.
        For xCounter = 1 To xList1.Count - 1
          ' Empty values are skipped together with their column names, so those columns take their
          ' table defaults or NULL. For example, an empty ReportDate is simply not listed in the
          ' insert.
          If xList2(xCounter) <> "" Then
            xFieldStr &= xList1(xCounter) & ","
            xValueStr &= "'" & Replace(xList2(xCounter), "'", "''") & "',"
          End If
        Next
        ' The loop leaves a comma after the last item of each list, and it is trimmed here. For
        ' example, "MUID_G,LINKID," becomes "MUID_G,LINKID".
        xFieldStr = xFieldStr.TrimEnd(",")
        xValueStr = xValueStr.TrimEnd(",")

        ' Values are all sent as quoted text with doubled single quotes, and the server converts
        ' each one to its column type.
        Dim xSQL As String = "insert into " & argWFName & "inspection (" & xFieldStr & ") values (" & xValueStr & ")"
        If UpdateODBCTable(argCS, argWFName & "inspection", xSQL) Then Return True
      End If
    End If
    Return False
  End Function
  ''' <summary>
  ''' Upserts the catalog row for argTable in gsworkflows: name, table, description, settings and
  ''' feature, plus three optional columns. Each optional column has its own Try, so databases
  ''' without those columns are still updated.
  ''' </summary>
  Friend Sub UpdateWFTable(argCS As String, argName As String, argDesc As String, argTable As String, argSettings As String, argFeature As String,
                           argReportTime As Boolean, Optional argCloudHistory As Boolean = False, Optional argCloudMediaId As String = "")
    Dim xDA As Odbc.OdbcDataAdapter
    Dim xCB As Odbc.OdbcCommandBuilder
    Dim xDS As DataSet
    Dim xDT As DataTable
    Dim xAdd As Boolean
    Dim xRow As DataRow
    Dim xSQL As String
    Try
      xDA = New Odbc.OdbcDataAdapter("select * from gsworkflows where wftable = ?", New Odbc.OdbcConnection(argCS))
      xDA.SelectCommand.Parameters.AddWithValue("@wftable", If(argTable, ""))
      xDS = New DataSet : xDA.Fill(xDS, "wf")
      xCB = New Odbc.OdbcCommandBuilder(xDA) : xAdd = False
      xCB.QuotePrefix = "[" : xCB.QuoteSuffix = "]"
      xSQL = ""
      xDT = xDS.Tables(0)
      If xDT IsNot Nothing Then
        If xDT.Rows.Count <> 0 Then
          xRow = xDT.Rows(0) : xAdd = False
        Else
          xRow = xDT.Rows.Add() : xAdd = True
        End If
        xRow("wfname") = argName
        xRow("wftable") = argTable
        xRow("wfdescription") = argDesc
        xRow("wfsettings") = argSettings
        xRow("wffeature") = argFeature
        ' Missing gcmediaid or gchistory columns are ignored silently. A missing reportlocaltime
        ' column is logged but still does not stop Update below.
        Try
          xRow("gcmediaid") = argCloudMediaId
        Catch ex As Exception

        End Try
        Try
          ' The Boolean flags are stored as 1 or 0.
          If argCloudHistory = True Then xRow("gchistory") = 1 Else xRow("gchistory") = 0
        Catch ex As Exception

        End Try
        Try
          If argReportTime = True Then xRow("reportlocaltime") = 1 Else xRow("reportlocaltime") = 0
        Catch ex As Exception
          AddGsGOErr("clsWorkFlows", "UpdateWFTable", ex.Message)
        End Try
        xDA.Update(xDS, "wf")
      End If
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "UpdateWFTable_2", ex.Message)
    End Try
  End Sub

  ''' <summary>
  ''' Keeps one gsgoupdateprocesses row per workflow id: the first row with that workflowid is
  ''' updated, or a new row is inserted.
  ''' </summary>
  Friend Sub UpdateProcessTable(argCS As String, argName As String, argTable As String, argToTable As String, argWID As Integer, argActive As Integer, argXYUpdate As Integer)
    Dim xDA As Odbc.OdbcDataAdapter
    Dim xCB As Odbc.OdbcCommandBuilder
    Dim xDS As DataSet
    Dim xDT As DataTable
    Dim xAdd As Boolean
    Dim xRow As DataRow
    Dim xSQL As String
    Dim xPKField As Integer = -1
    Try
      ' The id is compared as the quoted literal '7' for 7, which SQL Server converts for the int
      ' WorkFlowID column.
      xDA = New Odbc.OdbcDataAdapter("select * from gsgoupdateprocesses where workflowid = '" & argWID & "'", New Odbc.OdbcConnection(argCS))
      xDS = New DataSet : xDA.Fill(xDS, "wf")
      xCB = New Odbc.OdbcCommandBuilder(xDA) : xAdd = False
      xCB.QuotePrefix = "[" : xCB.QuoteSuffix = "]"
      xSQL = ""
      xDT = xDS.Tables(0)
      If xDT IsNot Nothing Then
        If xDT.Rows.Count <> 0 Then
          xRow = xDT.Rows(0) : xAdd = False
        Else
          xRow = xDT.Rows.Add() : xAdd = True
        End If
        xRow("processname") = argName
        xRow("fromtable") = argTable
        xRow("totable") = argToTable
        xRow("processactive") = argActive
        xRow("xyupdate") = argXYUpdate
        xRow("workflowid") = argWID
        xDA.Update(xDS, "wf")
      End If
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "UpdateProcessTable", ex.Message)
    End Try
  End Sub
  ''' <summary>
  ''' Creates an AFTER INSERT trigger on argTable that writes one GsNotifications row with action
  ''' 'INSERT' whenever rows are inserted. The notification values are fixed into the trigger text
  ''' at creation time; only the inserted MUID_G and the timestamps are taken when the trigger
  ''' fires.
  ''' </summary>
  Friend Sub AddTrigger(argCN As String, argWF As String, argTable As String, argWhere As String, argField As String, argDesc As String, argMap As String, argGroup As String, argHour1 As Integer, argHour2 As Integer, argDays As String)
    Dim xOD As Odbc.OdbcDataAdapter
    Dim xCN As Odbc.OdbcConnection
    Dim xCmd As Odbc.OdbcCommand
    Dim xSQL, xSQL2 As String
    Try
      xOD = New Odbc.OdbcDataAdapter
      xCN = New Odbc.OdbcConnection(argCN)
      xCN.Open()

      ' The trigger name comes from the workflow argument, not the table. DropNTrigger and
      ' DeleteWF rebuild it as their table argument plus "_insert", so those callers must pass the
      ' same string.
      xSQL2 = argWF & "_Insert"

      ' CREATE TRIGGER has to be the only statement in its batch, and here it is the whole command
      ' text.
      xSQL = "CREATE TRIGGER [dbo]." & QuoteIdentifier(xSQL2) & " "
      xSQL &= "ON [dbo]." & QuoteIdentifier(argTable) & " AFTER INSERT AS BEGIN "
      xSQL &= "SET NOCOUNT ON; "
      xSQL &= "DECLARE @WOId nvarchar(50) "
      ' @WOId holds a single value, so an insert of several rows in one statement produces one
      ' notification carrying the MUID_G of one of those rows.
      xSQL &= "SELECT @WOId = INSERTED.MUID_G FROM INSERTED "
      xSQL &= "INSERT INTO [dbo].[GsNotifications] "
      ' VALUES is positional and matches, in order, the 15 non-identity columns that
      ' CreateGSNotificationsTable defines: WorkFlow, MUID_G, SourceTable, SourceWhere,
      ' NotifyAction, ActionComplete, Created, DateSent, RecurTime1, RecurTime2, SubjectField,
      ' SubjectText, MapName, NotifyGroup, FilterDays. Reordering or adding columns in that table
      ' breaks the insert inside the trigger.
      xSQL &= "VALUES( '" & Replace(argWF, "'", "''") & "',@WOId ,'" & Replace(argTable, "'", "''") & "','" & Replace(argWhere, "'", "''") & "','INSERT',0,GetDate(),GetDate()," & argHour1 & "," & argHour2 & ",'" & Replace(argField, "'", "''") & "','" & Replace(argDesc, "'", "''") & "','" & Replace(argMap, "'", "''") & "','" & Replace(argGroup, "'", "''") & "','" & Replace(argDays, "'", "''") & "') END"
      xCmd = New Odbc.OdbcCommand(xSQL, xCN)
      xCmd.ExecuteNonQuery()


    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "AddTrigger", ex.Message)
    Finally
      ' xCN is Nothing only if the connection constructor itself threw, so the check keeps Finally
      ' from raising a second exception.
      If xCN IsNot Nothing Then xCN.Dispose()
    End Try
  End Sub

  ''' <summary>
  ''' Adds one column, mapping the type name, in any case, to a SQL Server type: string to nvarchar,
  ''' date or datetime to datetime, double to float, int32 or integer to int, and geometry to
  ''' geometry. It returns False after logging if the statement fails.
  ''' </summary>
  Friend Function AddField(argCN As String, argTable As String, argFld As String, argFldType As String, argWidth As String) As Boolean
    Dim xSQLOut As String
    Dim xOD As Odbc.OdbcDataAdapter
    Dim xCN As Odbc.OdbcConnection
    Dim xCmd As Odbc.OdbcCommand
    Dim xSQL As String
    Try
      xOD = New Odbc.OdbcDataAdapter
      xCN = New Odbc.OdbcConnection(argCN)
      xCN.Open()
      xSQL = "ALTER TABLE " & argTable & " Add " & argFld & " "
      Select Case argFldType.ToLower
        Case "string"
          ' "max" is kept, giving nvarchar(max), and a width of 255 is narrowed to 250 to match
          ' the 250 used across these tables. The comparison with 255 converts the string to a
          ' number, so non-numeric widths other than "max" throw and make the method return False.
          If argWidth.ToLower = "max" Then
          ElseIf argWidth = 255 Then
            argWidth = 250
          End If
          ' For example, ("Notes", "String", "255") yields "ALTER TABLE T Add Notes
          ' nvarchar(250)". A type that is not listed appends nothing, so the statement carries no
          ' column type.
          xSQL &= "nvarchar(" & argWidth & ")"
        Case "datetime", "date"
          xSQL &= "datetime"
        Case "double"
          xSQL &= "float"
        Case "int32", "integer"
          xSQL &= "int"
        Case "geometry"
          xSQL &= "geometry"
      End Select
      xSQLOut = argCN & vbCrLf & xSQL
      xCmd = New Odbc.OdbcCommand(xSQL, xCN)
      xCmd.ExecuteNonQuery()
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "AddField", ex.Message)
      Return False
    Finally
      If xCN IsNot Nothing Then xCN.Dispose()
    End Try
    Return True
  End Function

  ''' <summary>
  ''' Creates the GsGoUpdateProcesses table used by UpdateProcessTable and DeleteWF. It has an
  ''' identity GsID primary key and WorkFlowID as int. A failure in CREATE, such as an existing
  ''' table, is logged, and the method returns normally.
  ''' </summary>
  Friend Sub CreateGsGOUpdateProcessesTable(argCN As String)
    Dim xOD As New Odbc.OdbcDataAdapter
    Dim xCN As New Odbc.OdbcConnection(argCN)
    Dim xCmd As Odbc.OdbcCommand
    Dim xSQL As String
    Dim xName As String = "GsGoUpdateProcesses"
    Try
      xCN.Open()
      ' Both SET options are issued on the same connection before CREATE TABLE, so they are in
      ' effect for the session that creates the table.
      xCmd = New Odbc.OdbcCommand("SET ANSI_NULLS ON", xCN) : xCmd.ExecuteNonQuery()
      xCmd = New Odbc.OdbcCommand("SET QUOTED_IDENTIFIER ON", xCN) : xCmd.ExecuteNonQuery()
      ' The inner Try separates a failed CREATE, which gets the "_1" label, from a failed
      ' connection or SET, which the outer Catch reports with the "_2" label.
      Try
        xSQL = "CREATE TABLE [dbo].[" & xName & "]("
        xSQL &= "[GsID] [int] IDENTITY(1,1) NOT NULL,"
        xSQL &= "[ProcessName] [nvarchar](250) NULL,"
        xSQL &= "[FromTable] [nvarchar](250) NULL,"
        xSQL &= "[ToTable] [nvarchar](250) NULL,"
        xSQL &= "[ProcessActive] [int] NULL,"
        xSQL &= "[XYUpdate] [int] NULL,"
        xSQL &= "[WorkFlowID] [int] NULL,"
        xSQL &= "CONSTRAINT [PK_" & xName & "] PRIMARY KEY CLUSTERED"
        xSQL &= "("
        xSQL &= "[GsID] ASC"
        xSQL &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) "
        xSQL &= ")"
        xCmd = New Odbc.OdbcCommand(xSQL, xCN)
        xCmd.ExecuteNonQuery()
      Catch ex As Exception
        AddGsGOErr("clsWorkFlows", "CreateGsGOUpdateProcessTable", ex.Message)
      End Try
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "CreateGsGOupdateProcessTable_2", ex.Message)
    End Try
  End Sub

  ''' <summary>
  ''' Creates tblEvent_ID with a required 10-character Event_ID and two required bit flags, Active
  ''' and ActiveYR. Rows must supply all three, because no defaults are defined.
  ''' </summary>
  Friend Sub CreateGsGOEventIDTable(argCN As String)
    Dim xOD As New Odbc.OdbcDataAdapter
    Dim xCN As New Odbc.OdbcConnection(argCN)
    Dim xCmd As Odbc.OdbcCommand
    Dim xSQL As String
    Dim xName As String = "tblEvent_ID"
    Try
      xCN.Open()
      xCmd = New Odbc.OdbcCommand("SET ANSI_NULLS ON", xCN) : xCmd.ExecuteNonQuery()
      xCmd = New Odbc.OdbcCommand("SET QUOTED_IDENTIFIER ON", xCN) : xCmd.ExecuteNonQuery()
      Try
        xSQL = "CREATE TABLE [dbo].[" & xName & "]("
        xSQL &= "[GsID] [int] IDENTITY(1,1) NOT NULL,"
        xSQL &= "[Event_ID] [nvarchar](10) NOT NULL,"
        xSQL &= "[Active] [bit] NOT NULL,"
        xSQL &= "[ActiveYR] [bit] NOT NULL,"
        xSQL &= "[Description] [nvarchar](250) NULL,"
        xSQL &= "CONSTRAINT [PK_" & xName & "] PRIMARY KEY CLUSTERED"
        xSQL &= "("
        xSQL &= "[GsID] ASC"
        xSQL &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) "
        xSQL &= ")"
        xCmd = New Odbc.OdbcCommand(xSQL, xCN)
        xCmd.ExecuteNonQuery()
      Catch ex As Exception
        AddGsGOErr("clsWorkFlows", "CreateGsGOEventIDTable_1", ex.Message)
      End Try
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "CreateGsGOEventIDTable_2", ex.Message)
    End Try
  End Sub
  ''' <summary>
  ''' Creates GsGOSettings.dbo.AM_Settings through the g_CS connection, not an argument, so the
  ''' GsGOSettings database must already exist, as CreateGsGOSettingsDatabase makes it. Every error,
  ''' including an existing table, is swallowed without logging.
  ''' </summary>
  Friend Sub CreateAMSettingsTable()
    Dim xOD As New Odbc.OdbcDataAdapter
    Dim xCN As New Odbc.OdbcConnection(g_CS)
    Dim xCmd As Odbc.OdbcCommand
    Dim xSQL As String
    Dim xName As String = "GsGOSettings.dbo.AM_Settings"
    Try
      xCN.Open()
      xCmd = New Odbc.OdbcCommand("SET ANSI_NULLS ON", xCN) : xCmd.ExecuteNonQuery()
      xCmd = New Odbc.OdbcCommand("SET QUOTED_IDENTIFIER ON", xCN) : xCmd.ExecuteNonQuery()
      Try
        xSQL = "CREATE TABLE " & xName & " ("
        xSQL &= "[GsID] [int] IDENTITY(1,1) NOT NULL,"
        xSQL &= "[Setting_Name] [nvarchar](250) NULL,"
        xSQL &= "[Setting_Value] [nvarchar](250) NULL,"
        xSQL &= "CONSTRAINT [PK_" & xName & "] PRIMARY KEY CLUSTERED"
        xSQL &= "("
        xSQL &= "[GsID] ASC"
        xSQL &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) "
        xSQL &= ")"
        xCmd = New Odbc.OdbcCommand(xSQL, xCN)
        xCmd.ExecuteNonQuery()
      Catch ex As Exception

      End Try
    Catch ex As Exception

    End Try
  End Sub
  ''' <summary>
  ''' Creates GsGoFieldOptions, holding a field name, option and alias text (both nvarchar(max)),
  ''' and a WebID.
  ''' </summary>
  Friend Sub CreateGsGOFieldOptionsTable(argCN As String)
    Dim xOD As New Odbc.OdbcDataAdapter
    Dim xCN As New Odbc.OdbcConnection(argCN)
    Dim xCmd As Odbc.OdbcCommand
    Dim xSQL As String
    Dim xName As String = "GsGoFieldOptions"
    Try
      xCN.Open()
      xCmd = New Odbc.OdbcCommand("SET ANSI_NULLS ON", xCN) : xCmd.ExecuteNonQuery()
      xCmd = New Odbc.OdbcCommand("SET QUOTED_IDENTIFIER ON", xCN) : xCmd.ExecuteNonQuery()
      Try
        xSQL = "CREATE TABLE [dbo].[" & xName & "]("
        xSQL &= "[GsID] [int] IDENTITY(1,1) NOT NULL,"
        xSQL &= "[GsFieldName] [nvarchar](250) NULL,"
        xSQL &= "[GsFieldOption] [nvarchar](MAX) NULL,"
        xSQL &= "[GsFieldAlias] [nvarchar](MAX) NULL,"
        xSQL &= "[WebID] [nvarchar](50) NULL,"
        xSQL &= "CONSTRAINT [PK_" & xName & "] PRIMARY KEY CLUSTERED"
        xSQL &= "("
        xSQL &= "[GsID] ASC"
        xSQL &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) "
        xSQL &= ")"
        xCmd = New Odbc.OdbcCommand(xSQL, xCN)
        xCmd.ExecuteNonQuery()
      Catch ex As Exception
        AddGsGOErr("clsWorkFlows", "CreateGsGOFieldOptionsTable_1", ex.Message)
      End Try
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "CreateGsGOFieldOptionsTable_2", ex.Message)
    End Try
  End Sub
  ''' <summary>
  ''' Creates GsLayers, holding layer identity, type, filter text, feature count, bounding box (minx
  ''' to maxy as floats), zoom limits and style.
  ''' </summary>
  Friend Sub CreateGSLayersTable(argCN As String)
    Dim xOD As New Odbc.OdbcDataAdapter
    Dim xCN As New Odbc.OdbcConnection(argCN)
    Dim xCmd As Odbc.OdbcCommand
    Dim xSQL As String
    Dim xName As String = "GsLayers"
    Try
      xCN.Open()
      xCmd = New Odbc.OdbcCommand("SET ANSI_NULLS ON", xCN) : xCmd.ExecuteNonQuery()
      xCmd = New Odbc.OdbcCommand("SET QUOTED_IDENTIFIER ON", xCN) : xCmd.ExecuteNonQuery()
      Try
        xSQL = "CREATE TABLE [dbo].[" & xName & "]("
        xSQL &= "[GsID] [int] IDENTITY(1,1) NOT NULL,"
        xSQL &= "[WebID] [nvarchar](250) NULL,"
        xSQL &= "[GOUID] [nvarchar](250) NULL,"
        xSQL &= "[LayerID] [nvarchar](250) NULL,"
        xSQL &= "[LayerName] [nvarchar](250) NULL,"
        xSQL &= "[LayerType] [nvarchar](250) NULL,"
        xSQL &= "[LayerDescription] [nvarchar](250) NULL,"
        xSQL &= "[LayerWhere] [nvarchar](250) NULL,"
        xSQL &= "[FeatureCnt] [int] NULL,"
        xSQL &= "[minx] [float] NULL,"
        xSQL &= "[miny] [float] NULL,"
        xSQL &= "[maxx] [float] NULL,"
        xSQL &= "[maxy] [float] NULL,"
        xSQL &= "[ZoomMin] [int] NULL,"
        xSQL &= "[ZoomMax] [int] NULL,"
        xSQL &= "[LayerStyle] [nvarchar](50) NULL,"
        xSQL &= "CONSTRAINT [PK_" & xName & "] PRIMARY KEY CLUSTERED"
        xSQL &= "("
        xSQL &= "[GsID] ASC"
        xSQL &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) "
        xSQL &= ")"
        xCmd = New Odbc.OdbcCommand(xSQL, xCN)
        xCmd.ExecuteNonQuery()
      Catch ex As Exception
        AddGsGOErr("clsWorkFlows", "CreateGSLayersTable_1", ex.Message)
      End Try
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "CreateGsLayersTable_2", ex.Message)
    End Try
  End Sub
  ''' <summary>
  ''' Creates the GsPMaintenance table whose column order matches the 19-item list that
  ''' UpdatePMaintenance writes, from TargetWorkFlow through POptions.
  ''' </summary>
  Friend Sub CreateGSPMaintenance(argCN As String)
    Dim xOD As New Odbc.OdbcDataAdapter
    Dim xCN As New Odbc.OdbcConnection(argCN)
    Dim xCmd As Odbc.OdbcCommand
    Dim xSQL As String
    Dim xName As String = "GsPMaintenance"
    Try
      xCN.Open()
      xCmd = New Odbc.OdbcCommand("SET ANSI_NULLS ON", xCN) : xCmd.ExecuteNonQuery()
      xCmd = New Odbc.OdbcCommand("SET QUOTED_IDENTIFIER ON", xCN) : xCmd.ExecuteNonQuery()
      Try
        xSQL = "CREATE TABLE [dbo].[" & xName & "]("
        xSQL &= "[GsID] [int] IDENTITY(1,1) NOT NULL,"
        xSQL &= "[TargetWorkFlow] [nvarchar](50) NULL,"
        xSQL &= "[FMUID_G] [nvarchar](50) NULL,"
        xSQL &= "[Feature] [nvarchar](50) NULL,"
        xSQL &= "[TargetTable] [nvarchar](50) NULL,"
        xSQL &= "[MaintenanceName] [nvarchar](50) NULL,"
        xSQL &= "[MaintenanceDesc] [nvarchar](250) NULL,"
        xSQL &= "[Recurrence] [nvarchar](50) NULL,"
        ' The defaults apply only to inserts that leave these columns out. UpdatePMaintenance
        ' always sets them, so its values override ActiveState 0, PCount 0 and MaxCount 10.
        xSQL &= "[ActiveState] [int] NULL CONSTRAINT [DF_GsPMaintenance_ActiveState]  DEFAULT ((0)),"
        xSQL &= "[PCount] [int] NULL CONSTRAINT [DF_GsPMaintenance_PCount]  DEFAULT ((0)),"
        xSQL &= "[MaxCount] [int] NULL CONSTRAINT [DF_GsPMaintenance_MaxCount]  DEFAULT ((10)),"
        xSQL &= "[Created] [datetime] NULL,"
        xSQL &= "[DateSent] [datetime] NULL,"
        xSQL &= "[NotifyGroup] [nvarchar](250) NULL,"
        xSQL &= "[YLat] [float] NULL,"
        xSQL &= "[XLong] [float] NULL,"
        xSQL &= "[SourceLayer] [nvarchar](250) NULL,"
        xSQL &= "[Location] [nvarchar](150) NULL,"
        xSQL &= "[MUIDGSent] [nvarchar](50) NULL,"
        xSQL &= "[POptions] [nvarchar](250) NULL,"
        xSQL &= "CONSTRAINT [PK_" & xName & "] PRIMARY KEY CLUSTERED"
        xSQL &= "("
        xSQL &= "[GsID] ASC"
        xSQL &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) "
        xSQL &= ")"
        xCmd = New Odbc.OdbcCommand(xSQL, xCN)
        xCmd.ExecuteNonQuery()
      Catch ex As Exception
        AddGsGOErr("clsWorkFlows", "CreateGsPMaintenance_1", ex.Message)
      End Try
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "CreateGsPMaintenance_2", ex.Message)
    End Try
  End Sub

  ''' <summary>
  ''' Creates GsNotifications. AddTrigger's positional VALUES list depends on the order of these 15
  ''' data columns, so new columns must not be inserted between them.
  ''' </summary>
  Friend Sub CreateGSNotificationsTable(argCN As String)
    Dim xOD As New Odbc.OdbcDataAdapter
    Dim xCN As New Odbc.OdbcConnection(argCN)
    Dim xCmd As Odbc.OdbcCommand
    Dim xSQL As String
    Dim xName As String = "GsNotifications"
    Try
      xCN.Open()
      xCmd = New Odbc.OdbcCommand("SET ANSI_NULLS ON", xCN) : xCmd.ExecuteNonQuery()
      xCmd = New Odbc.OdbcCommand("SET QUOTED_IDENTIFIER ON", xCN) : xCmd.ExecuteNonQuery()
      Try
        xSQL = "CREATE TABLE [dbo].[" & xName & "]("
        xSQL &= "[GsID] [int] IDENTITY(1,1) NOT NULL,"
        xSQL &= "[WorkFlow] [nvarchar](50) NULL,"
        xSQL &= "[MUID_G] [nvarchar](50) NULL,"
        xSQL &= "[SourceTable] [nvarchar](50) NULL,"
        xSQL &= "[SourceWhere] [nvarchar](250) NULL,"
        xSQL &= "[NotifyAction] [nvarchar](50) NULL,"
        ' ActionComplete defaults to 0, and RecurTime1 and RecurTime2 default to 8 and 15 when an
        ' insert omits them. AddTrigger and UpdateReminders always supply all three.
        xSQL &= "[ActionComplete] [int] NULL CONSTRAINT [DF_GsNotifications_ActionComplete]  DEFAULT ((0)),"
        xSQL &= "[Created] [datetime] NULL,"
        xSQL &= "[DateSent] [datetime] NULL,"
        xSQL &= "[RecurTime1] [int] NULL CONSTRAINT [DF_GsNotifications_RecurTime1]  DEFAULT ((8)),"
        xSQL &= "[RecurTime2] [int] NULL CONSTRAINT [DF_GsNotifications_RecurTime2]  DEFAULT ((15)),"
        xSQL &= "[SubjectField] [nvarchar](50) NULL,"
        xSQL &= "[SubjectText] [nvarchar](250) NULL,"
        xSQL &= "[MapName] [nvarchar](250) NULL,"
        xSQL &= "[NotifyGroup] [nvarchar](250) NULL,"
        xSQL &= "[FilterDays] [nvarchar](250) NULL,"
        xSQL &= "CONSTRAINT [PK_" & xName & "] PRIMARY KEY CLUSTERED"
        xSQL &= "("
        xSQL &= "[GsID] ASC"
        xSQL &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) "
        xSQL &= ")"
        xCmd = New Odbc.OdbcCommand(xSQL, xCN)
        xCmd.ExecuteNonQuery()
      Catch ex As Exception
        AddGsGOErr("clsWorkFlows", "CreateGsNotificationsTable_1", ex.Message)
      End Try
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "CreateGsNotificationsTable_2", ex.Message)
    End Try
  End Sub
  ''' <summary>
  ''' Creates the GsWorkflows catalog with only the five WF text columns. Columns written by
  ''' UpdateWFTable and UpdateWFNotifications beyond these must be added separately.
  ''' </summary>
  Friend Sub CreateWorkFlowTable(argCN As String)
    Dim xOD As New Odbc.OdbcDataAdapter
    Dim xCN As New Odbc.OdbcConnection(argCN)
    Dim xCmd As Odbc.OdbcCommand
    Dim xSQL As String
    Dim xName As String = "GsWorkflows"
    Try
      xCN.Open()
      xCmd = New Odbc.OdbcCommand("SET ANSI_NULLS ON", xCN) : xCmd.ExecuteNonQuery()
      xCmd = New Odbc.OdbcCommand("SET QUOTED_IDENTIFIER ON", xCN) : xCmd.ExecuteNonQuery()
      Try
        xSQL = "CREATE TABLE [dbo].[" & xName & "]("
        xSQL &= "[GsID] [int] IDENTITY(1,1) NOT NULL,"
        xSQL &= "[WFName] [nvarchar](250) NULL,"
        xSQL &= "[WFTable] [nvarchar](250) NULL,"
        xSQL &= "[WFDescription] [nvarchar](250) NULL,"
        xSQL &= "[WFSettings] [nvarchar](250) NULL,"
        xSQL &= "[WFFeature] [nvarchar](250) NULL,"
        xSQL &= "CONSTRAINT [PK_" & xName & "] PRIMARY KEY CLUSTERED"
        xSQL &= "("
        xSQL &= "[GsID] ASC"
        xSQL &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) "
        xSQL &= ")"
        xCmd = New Odbc.OdbcCommand(xSQL, xCN)
        xCmd.ExecuteNonQuery()
      Catch ex As Exception
        AddGsGOErr("clsWorkFlows", "CreateWorkFlowTable_1", ex.Message)
      End Try
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "CreateWorkflowTable_2", ex.Message)
    End Try
  End Sub
  ''' <summary>
  ''' Creates GsWorkflowsRelates, including the ReportTemplate column that UpdateWFRelates sets,
  ''' defaulting to "NA".
  ''' </summary>
  Friend Sub CreateWorkFlowRelatesTable(argCN As String)
    Dim xOD As New Odbc.OdbcDataAdapter
    Dim xCN As New Odbc.OdbcConnection(argCN)
    Dim xCmd As Odbc.OdbcCommand
    Dim xSQL As String
    Dim xName As String = "GsWorkflowsRelates"
    Try
      xCN.Open()
      xCmd = New Odbc.OdbcCommand("SET ANSI_NULLS ON", xCN) : xCmd.ExecuteNonQuery()
      xCmd = New Odbc.OdbcCommand("SET QUOTED_IDENTIFIER ON", xCN) : xCmd.ExecuteNonQuery()
      Try
        xSQL = "CREATE TABLE [dbo].[" & xName & "]("
        xSQL &= "[GsID] [int] IDENTITY(1,1) NOT NULL,"
        xSQL &= "[WFName] [nvarchar](250) NULL,"
        xSQL &= "[RelateTable] [nvarchar](250) NULL,"
        xSQL &= "[LayerField] [nvarchar](250) NULL,"
        xSQL &= "[RelateField] [nvarchar](250) NULL,"
        xSQL &= "[ReportTemplate] [nvarchar] (250) NULL,"
        xSQL &= "CONSTRAINT [PK_" & xName & "] PRIMARY KEY CLUSTERED"
        xSQL &= "("
        xSQL &= "[GsID] ASC"
        xSQL &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) "
        xSQL &= ")"
        xCmd = New Odbc.OdbcCommand(xSQL, xCN)
        xCmd.ExecuteNonQuery()
      Catch ex As Exception
        AddGsGOErr("clsWorkFlows", "CreateWorkFlowRelatesTable_1", ex.Message)
      End Try
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "CreateWorkflowRelatesTable_2", ex.Message)
    End Try
  End Sub
  ''' <summary>
  ''' Restores a backup file into database argTarget. Nothing here catches errors, so a failed Open
  ''' or RESTORE propagates to the caller, and the connection is left to be collected.
  ''' </summary>
  Friend Sub RestoreSQLDbLocal(argConn As String, argSource As String, argTarget As String)
    Dim xOD As New Odbc.OdbcDataAdapter
    Dim xCN As New Odbc.OdbcConnection(argConn)
    Dim xCmd As Odbc.OdbcCommand
    Dim xSQL As String
    xCN.Open()
    ' No MOVE clauses are given, so the restored files go to the paths recorded in the backup.
    ' Quotes in the path are doubled; for example, "C:\O'Neil.bak" becomes 'C:\O''Neil.bak'.
    xSQL = "RESTORE DATABASE " & QuoteIdentifier(argTarget) & " from DISK = '" & Replace(argSource, "'", "''") & "'"
    xCmd = New Odbc.OdbcCommand(xSQL, xCN)
    xCmd.ExecuteNonQuery()
  End Sub

  ''' <summary>
  ''' Builds a workflow in four stages: the feature table with its defaults, its views, an
  ''' Inspection table with its defaults, and its views. Each stage has its own Try, so a failure in
  ''' one stage, for example a table that already exists, is logged and the later stages still run.
  ''' </summary>
  Friend Sub CreateWorkFlow(argCN As String, argTable As String, Optional argType As String = "lyrpoint")
    Dim xOD As New Odbc.OdbcDataAdapter
    Dim xCN As New Odbc.OdbcConnection(argCN)
    Dim xCmd As Odbc.OdbcCommand
    Dim xSQL As String
    Dim xName As String = argTable
    Try
      xCN.Open()
      xCmd = New Odbc.OdbcCommand("SET ANSI_NULLS ON", xCN) : xCmd.ExecuteNonQuery()
      xCmd = New Odbc.OdbcCommand("SET QUOTED_IDENTIFIER ON", xCN) : xCmd.ExecuteNonQuery()
      Try
        xSQL = "CREATE TABLE [dbo].[" & xName & "]("
        xSQL &= "[GsID] [int] IDENTITY(1,1) NOT NULL,"
        xSQL &= "[MUID_G] [nvarchar](50) NULL,"
        xSQL &= "[LINKID] [nvarchar](50) NULL,"
        xSQL &= "[PROJECTID] [nvarchar](50) NULL,"
        xSQL &= "[XLong] [float] NULL,	[YLat] [float] NULL,"
        xSQL &= "[FORMID] [nvarchar](50) NULL,"
        xSQL &= "[DEVICEID] [nvarchar](50) NULL,"
        xSQL &= "[FlagReview] [nvarchar](50) NULL,"
        xSQL &= "[FlagDelete] [int] NULL,	[FlagActive] [int] NULL, [FlagProcess] [int] NULL,"
        xSQL &= "[ReportDate] [datetime] NULL, [Created] [datetime] NULL, [LastUpdated] [datetime] NULL,"
        xSQL &= "[GPSINFO] [nvarchar](255) NULL,"
        xSQL &= "[GSLength] [float] NULL,"
        xSQL &= "[GSArea] [float] NULL,"
        xSQL &= "[GEOMETRY] [nvarchar](MAX) NULL,"
        ' Only "lyrpolyline" and "lyrpolygon" add the GEOLIST text and GEO geometry columns.
        ' "lyrpoint" and any other value give a table without them.
        Select Case argType.ToLower
          Case "lyrpoint"
          Case "lyrpolyline", "lyrpolygon"
            xSQL &= "[GEOLIST] [nvarchar](MAX) NULL,"
            xSQL &= "[GEO][geometry] NULL,"
          Case Else
        End Select
        xSQL &= "[minx] [float] NULL,	[miny] [float] NULL,"
        xSQL &= "[maxx] [float] NULL,	[maxy] [float] NULL,"
        xSQL &= "CONSTRAINT [PK_" & xName & "] PRIMARY KEY CLUSTERED"
        xSQL &= "("
        xSQL &= "[GsID] ASC"
        xSQL &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) "
        xSQL &= ")"
        xCmd = New Odbc.OdbcCommand(xSQL, xCN)
        xCmd.ExecuteNonQuery()

        ' Each default runs as a separate ALTER TABLE. If one fails, the remaining defaults of
        ' this stage are skipped. FlagActive and FlagProcess default to 1, and FlagDelete to 0, so
        ' new rows are visible in the views, which filter on flagdelete = 0.
        xSQL = "ALTER TABLE [dbo].[" & xName & "] ADD  CONSTRAINT [DF_" & xName & "_FlagDelete]  DEFAULT ((0)) FOR [FlagDelete]"
        xCmd = New Odbc.OdbcCommand(xSQL, xCN)
        xCmd.ExecuteNonQuery()
        xSQL = "ALTER TABLE [dbo].[" & xName & "] ADD  CONSTRAINT [DF_" & xName & "_FlagActive]  DEFAULT ((1)) FOR [FlagActive]"
        xCmd = New Odbc.OdbcCommand(xSQL, xCN)
        xCmd.ExecuteNonQuery()
        xSQL = "ALTER TABLE [dbo].[" & xName & "] ADD  CONSTRAINT [DF_" & xName & "_FlagReview]  DEFAULT ((0)) FOR [FlagReview]"
        xCmd = New Odbc.OdbcCommand(xSQL, xCN)
        xCmd.ExecuteNonQuery()
        xSQL = "ALTER TABLE [dbo].[" & xName & "] ADD  CONSTRAINT [DF_" & xName & "_FlagProcess]  DEFAULT ((1)) FOR [FlagProcess]"
        xCmd = New Odbc.OdbcCommand(xSQL, xCN)
        xCmd.ExecuteNonQuery()
        xSQL = "ALTER TABLE [dbo].[" & xName & "] ADD  CONSTRAINT [DF_" & xName & "_XLong]  DEFAULT ((0)) FOR [XLong]"
        xCmd = New Odbc.OdbcCommand(xSQL, xCN)
        xCmd.ExecuteNonQuery()
        xSQL = "ALTER TABLE [dbo].[" & xName & "] ADD  CONSTRAINT [DF_" & xName & "_YLat]  DEFAULT ((0)) FOR [YLat]"
        xCmd = New Odbc.OdbcCommand(xSQL, xCN)
        xCmd.ExecuteNonQuery()
        ' Only the feature table gets a Created default of getdate(); the Inspection table's
        ' defaults stop at YLat.
        xSQL = "ALTER TABLE [dbo].[" & xName & "] ADD  CONSTRAINT [DF_" & xName & "_Created]  DEFAULT (getdate()) FOR [Created]"
        xCmd = New Odbc.OdbcCommand(xSQL, xCN)
        xCmd.ExecuteNonQuery()
      Catch ex As Exception
        AddGsGOErr("clsWorkFlows", "CreateWorkflow_1", ex.Message)
      End Try

      'create the workflow views
      Try
        ' The feature views are always built as point layer views with an empty select list,
        ' whatever argType is. For a table "Valves" this yields vwValves, lyrValves and one more
        ' geometry view.
        CreateViews(argCN, xName, "", "Feature", "lyrPoint")
      Catch ex As Exception
        AddGsGOErr("clsWorkFlows", "CreateWorkflow_2", ex.Message)
      End Try
      ''create the inspection tables
      Try
        ' The inspection table name is the feature name plus "Inspection". DeleteWF,
        ' AddCloudHistoryTrackingRecord and the trigger names rely on exactly this suffix.
        xName = argTable : xName &= "Inspection"
        xSQL = "CREATE TABLE [dbo].[" & xName & "]("
        xSQL &= "[GsID] [int] IDENTITY(1,1) NOT NULL,"
        xSQL &= "[MUID_G] [nvarchar](50) NULL,"
        xSQL &= "[LINKID] [nvarchar](50) NULL,"
        xSQL &= "[PROJECTID] [nvarchar](50) NULL,"
        xSQL &= "[XLong] [float] NULL,	[YLat] [float] NULL,"
        xSQL &= "[FORMID] [nvarchar](50) NULL,"
        xSQL &= "[DEVICEID] [nvarchar](50) NULL,"
        xSQL &= "[FlagReview] [nvarchar](50) NULL,"
        xSQL &= "[FlagDelete] [int] NULL,	[FlagActive] [int] NULL, [FlagProcess] [int] NULL,"
        xSQL &= "[ReportDate] [datetime] NULL, [Created] [datetime] NULL, [LastUpdated] [datetime] NULL,"
        xSQL &= "[GPSINFO] [nvarchar](255) NULL,"
        xSQL &= "CONSTRAINT [PK_" & xName & "] PRIMARY KEY CLUSTERED"
        xSQL &= "("
        xSQL &= "[GsID] ASC"
        xSQL &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON)"
        xSQL &= ")"
        xCmd = New Odbc.OdbcCommand(xSQL, xCN)
        xCmd.ExecuteNonQuery()

        xSQL = "ALTER TABLE [dbo].[" & xName & "] ADD  CONSTRAINT [DF_" & xName & "_FlagDelete]  DEFAULT ((0)) FOR [FlagDelete]"
        xCmd = New Odbc.OdbcCommand(xSQL, xCN)
        xCmd.ExecuteNonQuery()
        xSQL = "ALTER TABLE [dbo].[" & xName & "] ADD  CONSTRAINT [DF_" & xName & "_FlagActive]  DEFAULT ((1)) FOR [FlagActive]"
        xCmd = New Odbc.OdbcCommand(xSQL, xCN)
        xCmd.ExecuteNonQuery()
        xSQL = "ALTER TABLE [dbo].[" & xName & "] ADD  CONSTRAINT [DF_" & xName & "_FlagReview]  DEFAULT ((0)) FOR [FlagReview]"
        xCmd = New Odbc.OdbcCommand(xSQL, xCN)
        xCmd.ExecuteNonQuery()
        xSQL = "ALTER TABLE [dbo].[" & xName & "] ADD  CONSTRAINT [DF_" & xName & "_FlagProcess]  DEFAULT ((1)) FOR [FlagProcess]"
        xCmd = New Odbc.OdbcCommand(xSQL, xCN)
        xCmd.ExecuteNonQuery()
        xSQL = "ALTER TABLE [dbo].[" & xName & "] ADD  CONSTRAINT [DF_" & xName & "_XLong]  DEFAULT ((0)) FOR [XLong]"
        xCmd = New Odbc.OdbcCommand(xSQL, xCN)
        xCmd.ExecuteNonQuery()
        xSQL = "ALTER TABLE [dbo].[" & xName & "] ADD  CONSTRAINT [DF_" & xName & "_YLat]  DEFAULT ((0)) FOR [YLat]"
        xCmd = New Odbc.OdbcCommand(xSQL, xCN)
        xCmd.ExecuteNonQuery()
      Catch ex As Exception
        AddGsGOErr("clsWorkFlows", "CreateWorkflow_3", ex.Message)
      End Try
      'create the inspection views
      Try
        ' The layer type is empty, so CreateViews builds only vw<table>Inspection with the
        ' inspection column list, which includes FlagProcess. The lyr and geometry views are
        ' skipped for Inspection tables.
        CreateViews(argCN, xName, "", "Inspection", "")
      Catch ex As Exception
        AddGsGOErr("clsWorkFlows", "CreateWorkflow_4", ex.Message)
      End Try

    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "CreateWorkflow_5", ex.Message)
    Finally
      ' Disposes the connection on every path, including after errors in any of the stages.
      xCN.Dispose()
    End Try
  End Sub
  ''' <summary>
  ''' Creates a street lookup table named "RS-" plus argName. The hyphen means later SQL must
  ''' bracket the name, for example [RS-North], as the CREATE does here.
  ''' </summary>
  Friend Sub CreateRoadSearchTable(argCN As String, argName As String)
    Dim xOD As New Odbc.OdbcDataAdapter
    Dim xCN As New Odbc.OdbcConnection(argCN)
    Dim xCmd As Odbc.OdbcCommand
    Dim xSQL As String
    Dim xTable As String = "RS-" & argName
    Try
      xCN.Open()
      xCmd = New Odbc.OdbcCommand("SET ANSI_NULLS ON", xCN) : xCmd.ExecuteNonQuery()
      xCmd = New Odbc.OdbcCommand("SET QUOTED_IDENTIFIER ON", xCN) : xCmd.ExecuteNonQuery()
      Try
        xSQL = "CREATE TABLE [dbo].[" & xTable & "]("
        xSQL &= "[GsID] [int] IDENTITY(1,1) NOT NULL,"
        xSQL &= "[GsStreet] [nvarchar](250) NULL,"
        xSQL &= "[GsNum] [nvarchar](50) NULL,"
        xSQL &= "[GsZip] [nvarchar](50) NULL,"
        xSQL &= "[GsCity] [nvarchar](50) NULL,"
        xSQL &= "[GsCounty] [nvarchar](50) NULL,"
        xSQL &= "[XLong] [float] NULL,	[YLat] [float] NULL,"
        xSQL &= "CONSTRAINT [PK_" & xTable & "] PRIMARY KEY CLUSTERED"
        xSQL &= "("
        xSQL &= "[GsID] ASC"
        xSQL &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) "
        xSQL &= ")"
        xCmd = New Odbc.OdbcCommand(xSQL, xCN)
        xCmd.ExecuteNonQuery()
      Catch ex As Exception
        AddGsGOErr("clsWorkFlows", "CreateRoadSearchTable_1", ex.Message)
      End Try
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "CreateRoadSearchTable_2", ex.Message)
    End Try
  End Sub

  ''' <summary>
  ''' Rebuilds the view gcvwWorkflowSumLast&lt;days&gt; as a UNION of one resource template block
  ''' per list item with a non-zero count, saves the view body to a text file for upload, and then
  ''' rebuilds a companion ...Geo view with a fixed point geometry. Open is outside every Try, so a
  ''' connection failure propagates to the caller.
  ''' </summary>
  Friend Sub CreateGCVWWorkflowSummaryRange(argCN As String, argItems() As ListViewItem, argDays As String)
    Dim xOD As New Odbc.OdbcDataAdapter
    Dim xCN As New Odbc.OdbcConnection(argCN)
    Dim xCmd As Odbc.OdbcCommand
    Dim xSQL As String
    ' The day count becomes part of the view name; for example, "30" gives gcvwWorkflowSumLast30.
    ' Each distinct day value therefore keeps its own pair of views.
    Dim xName As String = "gcvwWorkflowSumLast" & argDays
    Dim xFilename As String
    xCN.Open()
    Try
      Try
        xSQL = "Drop View " & xName : xCmd = New Odbc.OdbcCommand(xSQL, xCN) : xCmd.ExecuteNonQuery()
      Catch ex As Exception
        AddGsGOErr("clsWorkFlows", "CreateMapLayerView_1", ex.Message)
      End Try
      xSQL = "CREATE  VIEW " & xName & " AS "
      For Each xItem In argItems
        Dim xTable As String = xItem.Text
        Dim xType As String = xItem.SubItems(1).Text.ToLower
        ' Items whose third column is zero are left out of the union. Val also returns 0 for text
        ' that does not start with a number, so such items are skipped too.
        If Val(xItem.SubItems(2).Text) = 0 Then Continue For
        ' The template placeholders are replaced by literal text: <LAYERNAME> by the item text,
        ' <LAYER> by the item Name, <MUID_G> by a new GUID each time, <TYPE> by the type column,
        ' and <DAYS> by argDays.
        Dim xStr As String = My.Resources.SQLWFSumLastDays
        xStr = xStr.Replace("<LAYERNAME>", xTable)
        xStr = xStr.Replace("<LAYER>", xItem.Name)
        xStr = xStr.Replace("<MUID_G>", Guid.NewGuid.ToString)
        xStr = xStr.Replace("<TYPE>", xItem.SubItems(1).Text)
        xStr = xStr.Replace("<DAYS>", argDays)
        xSQL &= vbCrLf & xStr
      Next
      ' Drops the final five characters when the text ends exactly in "UNION", so the last block
      ' does not leave a dangling UNION. If no item qualified, only the CREATE header remains and
      ' ExecuteNonQuery fails, which is logged.
      If xSQL.EndsWith("UNION") Then xSQL = Mid(xSQL, 1, xSQL.Length - 5)
      xCmd = New Odbc.OdbcCommand(xSQL, xCN)
      xCmd.ExecuteNonQuery()
      Try
        ' The file name is the lower-cased view name plus ".txt" under the _temp folder of
        ' g_RootData. Any old file is deleted first, then overwritten and uploaded to
        ' "gcreport/workflow". Errors in this block are ignored.
        xFilename = g_RootData & "\_temp\" & xName.ToLower & ".txt"
        DeleteFile2(xFilename)
        ' The removal matches the header built above, including its two spaces before VIEW, so the
        ' saved file holds only the select body.
        xSQL = xSQL.Replace("CREATE  VIEW " & xName & " AS ", "")
        xSQL = xSQL.TrimStart(vbCrLf)
        System.IO.File.WriteAllText(xFilename, xSQL)
        g_Blob.UploadTo("gcreport/workflow", xFilename, "", "")
      Catch ex As Exception

      End Try
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "CreateGCVWWorkflowSummary", ex.Message)
    End Try

    Try
      ' The Geo view is dropped and recreated even if the main view failed above, and the recreate
      ' then fails silently, because every error in this stage is ignored.
      xSQL = "Drop View " & xName & "Geo" : xCmd = New Odbc.OdbcCommand(xSQL, xCN) : xCmd.ExecuteNonQuery()
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "CreateMapLayerView_1", ex.Message)
    End Try
    Try
      ' Every row gets the same point at 0,0 with SRID 4326, which supplies a geometry column to a
      ' view that has no coordinates of its own.
      xSQL = "select *, geometry::Point(0, 0, 4326) AS Geo from " & xName
      xSQL = "CREATE  VIEW " & xName & "Geo AS " & xSQL
      xCmd = New Odbc.OdbcCommand(xSQL, xCN)
      xCmd.ExecuteNonQuery()
      Try
        xFilename = g_RootData & "\_temp\" & xName.ToLower & "geo.txt"
        DeleteFile2(xFilename)
        xSQL = xSQL.Replace("CREATE  VIEW " & xName & "Geo AS ", "")
        xSQL = xSQL.TrimStart(vbCrLf)
        System.IO.File.WriteAllText(xFilename, xSQL)
        g_Blob.UploadTo("gcreport/workflow", xFilename, "", "")
      Catch ex As Exception

      End Try
    Catch ex As Exception

    End Try
  End Sub


  ''' <summary>
  ''' Same steps as CreateGCVWWorkflowSummaryRange without a day filter: it builds
  ''' gcvwWorkflowSummary from the SQLWFSummary template, saves and uploads the body, and then
  ''' builds gcvwWorkflowSummaryGeo.
  ''' </summary>
  Friend Sub CreateGCVWWorkflowSummary(argCN As String, argItems() As ListViewItem)
    Dim xOD As New Odbc.OdbcDataAdapter
    Dim xCN As New Odbc.OdbcConnection(argCN)
    Dim xCmd As Odbc.OdbcCommand
    Dim xSQL As String
    Dim xName As String = "gcvwWorkflowSummary"
    Dim xFilename As String
    xCN.Open()
    Try
      Try
        xSQL = "Drop View " & xName : xCmd = New Odbc.OdbcCommand(xSQL, xCN) : xCmd.ExecuteNonQuery()
      Catch ex As Exception
        AddGsGOErr("clsWorkFlows", "CreateMapLayerView_1", ex.Message)
      End Try
      xSQL = "CREATE  VIEW " & xName & " AS "
      For Each xItem In argItems
        Dim xTable As String = xItem.Text
        Dim xType As String = xItem.SubItems(1).Text.ToLower
        If Val(xItem.SubItems(2).Text) = 0 Then Continue For
        Dim xStr As String = My.Resources.SQLWFSummary
        xStr = xStr.Replace("<LAYERNAME>", xTable)
        xStr = xStr.Replace("<LAYER>", xItem.Name)
        xStr = xStr.Replace("<MUID_G>", Guid.NewGuid.ToString)
        xStr = xStr.Replace("<TYPE>", xItem.SubItems(1).Text)
        xSQL &= vbCrLf & xStr
      Next
      If xSQL.EndsWith("UNION") Then xSQL = Mid(xSQL, 1, xSQL.Length - 5)
      xCmd = New Odbc.OdbcCommand(xSQL, xCN)
      xCmd.ExecuteNonQuery()
      Try
        xFilename = g_RootData & "\_temp\" & xName.ToLower & ".txt"
        DeleteFile2(xFilename)
        xSQL = xSQL.Replace("CREATE  VIEW " & xName & " AS ", "")
        xSQL = xSQL.TrimStart(vbCrLf)
        System.IO.File.WriteAllText(xFilename, xSQL)
        g_Blob.UploadTo("gcreport/workflow", xFilename, "", "")
      Catch ex As Exception

      End Try
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "CreateGCVWWorkflowSummary", ex.Message)
    End Try

    Try
      xSQL = "Drop View " & xName & "Geo" : xCmd = New Odbc.OdbcCommand(xSQL, xCN) : xCmd.ExecuteNonQuery()
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "CreateMapLayerView_1", ex.Message)
    End Try
    Try
      xSQL = "select *, geometry::Point(0, 0, 4326) AS Geo from " & xName
      xSQL = "CREATE  VIEW " & xName & "Geo AS " & xSQL
      xCmd = New Odbc.OdbcCommand(xSQL, xCN)
      xCmd.ExecuteNonQuery()
      Try
        xFilename = g_RootData & "\_temp\" & xName.ToLower & "geo.txt"
        DeleteFile2(xFilename)
        xSQL = xSQL.Replace("CREATE  VIEW " & xName & "Geo AS ", "")
        xSQL = xSQL.TrimStart(vbCrLf)
        System.IO.File.WriteAllText(xFilename, xSQL)
        g_Blob.UploadTo("gcreport/workflow", xFilename, "", "")
      Catch ex As Exception

      End Try
    Catch ex As Exception

    End Try
  End Sub

  ''' <summary>
  ''' Drops the named view. The error is logged when the view does not exist. Open is outside the
  ''' Try, so a connection failure propagates to the caller.
  ''' </summary>
  Friend Sub DeleteGCView(argCN As String, argTable As String)
    Dim xOD As New Odbc.OdbcDataAdapter
    Dim xCN As New Odbc.OdbcConnection(argCN)
    Dim xCmd As Odbc.OdbcCommand
    Dim xSQL As String
    xCN.Open()
    Try
      Try
        xSQL = "Drop View " & argTable : xCmd = New Odbc.OdbcCommand(xSQL, xCN) : xCmd.ExecuteNonQuery()
      Catch ex As Exception
        AddGsGOErr("clsWorkFlows", "CreateMapLayerView_1", ex.Message)
      End Try
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "CreateMapLayerView_2", ex.Message)
    End Try
  End Sub
  ''' <summary>
  ''' Replaces the view argTable with the caller's select text and returns a message meant for
  ''' display: the server error text on failure, or "Save successful..." on success.
  ''' </summary>
  Friend Function CreateGCView(argCN As String, argTable As String, argSQL As String) As String
    Dim xOD As New Odbc.OdbcDataAdapter
    Dim xCN As New Odbc.OdbcConnection(argCN)
    Dim xCmd As Odbc.OdbcCommand
    Dim xSQL As String
    xCN.Open()
    Try
      Try
        xSQL = "Drop View " & argTable : xCmd = New Odbc.OdbcCommand(xSQL, xCN) : xCmd.ExecuteNonQuery()
      Catch ex As Exception
        AddGsGOErr("clsWorkFlows", "CreateMapLayerView_1", ex.Message)
      End Try
      ' The drop above may have failed, which is only logged, so if the view still exists this
      ' CREATE fails and its message is returned.
      xSQL = "CREATE  VIEW " & argTable & " as " & argSQL
      xCmd = New Odbc.OdbcCommand(xSQL, xCN)
      xCmd.ExecuteNonQuery()
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "CreateMapLayerView_2", ex.Message)
      Return ex.Message
    End Try
    Return "Save successful..."
  End Function
  ''' <summary>
  ''' Rebuilds gcvwLayerSummary as a union of one SQLLayerSummary block per list item. Line layers
  ''' report a length in miles when their filter names a length column and a count otherwise; all
  ''' other layers report a count. The body is uploaded to "gcreport/gis1".
  ''' </summary>
  Friend Sub CreateGCVWLayerSummary(argCN As String, argItems() As ListViewItem)
    Dim xOD As New Odbc.OdbcDataAdapter
    Dim xCN As New Odbc.OdbcConnection(argCN)
    Dim xCmd As Odbc.OdbcCommand
    Dim xSQL As String
    Dim xName As String = "gcvwLayerSummary"
    Dim xFilename As String
    xCN.Open()
    Try
      Try
        xSQL = "Drop View " & xName : xCmd = New Odbc.OdbcCommand(xSQL, xCN) : xCmd.ExecuteNonQuery()
      Catch ex As Exception
        AddGsGOErr("clsWorkFlows", "CreateMapLayerView_1", ex.Message)
      End Try
      xSQL = "CREATE  VIEW " & xName & " AS "
      For Each xItem In argItems
        ' The item's Tag is read as the layer's filter text. Polyline and linestring items must
        ' carry a string Tag, because ToLower is called on it below.
        Dim xFilter As String = xItem.Tag
        Dim xTable As String = xItem.Text
        ' Removes the storage prefixes "sqlite", "xmllayer" and "amlayer" anywhere in the text,
        ' matching case. For example, "amlayerRoads" becomes "Roads" for <LAYERNAME>, while
        ' <LAYER> keeps the original text.
        xTable = Replace(xTable, "sqlite", "")
        xTable = Replace(xTable, "xmllayer", "")
        xTable = Replace(xTable, "amlayer", "")
        Dim xType As String = xItem.SubItems(1).Text.ToLower
        Dim xStr As String = My.Resources.SQLLayerSummary
        xStr = xStr.Replace("<LAYERNAME>", xTable)
        xStr = xStr.Replace("<LAYER>", xItem.Text)
        xStr = xStr.Replace("<MUID_G>", Guid.NewGuid.ToString)
        ' Only types starting with "polyline" or "linestring", after lower-casing, get a length
        ' quantity; points and polygons always get Count(GsID) with units "Each".
        If xType.StartsWith("polyline") Or xType.StartsWith("linestring") Then
          ' "_gslength" is tested before "gslength" because the second string is contained in the
          ' first. Dividing the summed length by 5280 turns feet into the "Miles" unit written
          ' beside it.
          If xFilter.ToLower.Contains("_gslength") = True Then
            xStr = xStr.Replace("<QUANTITY>", "sum(_gslength)/5280") : xStr = xStr.Replace("<UNITS>", "Miles")
            xSQL &= vbCrLf & xStr
          Else
            If xFilter.ToLower.Contains("gslength") = True Then
              xStr = xStr.Replace("<QUANTITY>", "sum(gslength)/5280") : xStr = xStr.Replace("<UNITS>", "Miles")
              xSQL &= vbCrLf & xStr
            Else
              If xFilter.ToLower.Contains("line_leng") = True Then
                xStr = xStr.Replace("<QUANTITY>", "sum(line_leng)/5280") : xStr = xStr.Replace("<UNITS>", "Miles")
                xSQL &= vbCrLf & xStr
              Else
                xStr = xStr.Replace("<QUANTITY>", "Count(GsID)") : xStr = xStr.Replace("<UNITS>", "Each")
                xSQL &= vbCrLf & xStr
              End If
            End If
          End If
        Else
          xStr = xStr.Replace("<QUANTITY>", "Count(GsID)") : xStr = xStr.Replace("<UNITS>", "Each")
          xSQL &= vbCrLf & xStr
        End If
      Next
      ' Trims a trailing "UNION" left by the last block, as in the workflow summaries.
      If xSQL.EndsWith("UNION") Then xSQL = Mid(xSQL, 1, xSQL.Length - 5)
      xCmd = New Odbc.OdbcCommand(xSQL, xCN)
      xCmd.ExecuteNonQuery()
      Try
        xFilename = g_RootData & "\_temp\" & xName.ToLower & ".txt"
        DeleteFile2(xFilename)
        xSQL = xSQL.Replace("CREATE  VIEW " & xName & " AS ", "")
        xSQL = xSQL.TrimStart(vbCrLf)
        System.IO.File.WriteAllText(xFilename, xSQL)
        g_Blob.UploadTo("gcreport/gis1", xFilename, "", "")
      Catch ex As Exception

      End Try
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "CreateMapLayerView_2", ex.Message)
    End Try
  End Sub

  ''' <summary>
  ''' Replaces the view maplayer&lt;table&gt; with a select of the caller's column list from that
  ''' table. DeleteWF drops this view by the same prefix. Open is outside the Try, so a connection
  ''' failure propagates to the caller.
  ''' </summary>
  Friend Sub CreateMapLayerView(argCN As String, argTable As String, argSelectList As String)
    Dim xOD As New Odbc.OdbcDataAdapter
    Dim xCN As New Odbc.OdbcConnection(argCN)
    Dim xCmd As Odbc.OdbcCommand
    Dim xSQL As String
    xCN.Open()
    Try
      Try
        xSQL = "Drop View maplayer" & argTable
        xCmd = New Odbc.OdbcCommand(xSQL, xCN)
        xCmd.ExecuteNonQuery()
      Catch ex As Exception
        AddGsGOErr("clsWorkFlows", "CreateMapLayerView_1", ex.Message)
      End Try
      ' Trailing commas are trimmed, so a list built as "MUID_G,Status," becomes "MUID_G,Status".
      ' An empty list leaves "Select  From" and the CREATE fails, which is logged.
      xSQL = "CREATE  VIEW maplayer" & argTable & " AS Select " & argSelectList.TrimEnd(",")
      xSQL &= " From " & argTable
      xCmd = New Odbc.OdbcCommand(xSQL, xCN)
      xCmd.ExecuteNonQuery()
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "CreateMapLayerView_2", ex.Message)
    End Try
  End Sub
  ''' <summary>
  ''' Rebuilds the per-table views: vw&lt;table&gt; for editing, and for layer types starting with
  ''' "lyr" also lyr&lt;table&gt; and a second geometry view, all filtered to flagdelete = 0. Two
  ''' report view names are only dropped. Each stage has its own Try, so one failing view does not
  ''' stop the rest.
  ''' </summary>
  Friend Sub CreateViews(argCN As String, argTable As String, argSelectList As String, argType As String, argLyrType As String)
    ' An empty connection string exits before anything is opened. A bad but non-empty one throws
    ' from Open, which sits outside every Try.
    If argCN = "" Then Exit Sub
    Dim xOD As New Odbc.OdbcDataAdapter
    Dim xCN As New Odbc.OdbcConnection(argCN)
    Dim xCmd As Odbc.OdbcCommand
    Dim xSQL As String
    xCN.Open()
    Try
      Try
        xSQL = "Drop View vw" & argTable
        xCmd = New Odbc.OdbcCommand(xSQL, xCN)
        xCmd.ExecuteNonQuery()
      Catch ex As Exception

      End Try
      ' argSelectList is placed directly between "GsID, " and the standard list, so it must be
      ' empty or end with a comma. For example, "Status, " gives "GsID, Status, MUID_G, ...".
      xSQL = "CREATE  VIEW dbo.vw" & argTable & " AS Select "
      ' For feature views with a non-point layer type, the list comes from the layer type and
      ' includes the geometry columns. Points and inspection tables use their own type's list.
      If argType.ToLower = "feature" Then
        If argLyrType.ToLower = "lyrpoint" Then
          xSQL &= "GsID, " & argSelectList & GetWFList(argType)
        Else
          xSQL &= "GsID, " & argSelectList & GetWFList(argLyrType)
        End If
      Else
        xSQL &= "GsID, " & argSelectList & GetWFList(argType)
      End If
      xSQL &= " From " & argTable
      xSQL &= " Where flagdelete = 0"
      xCmd = New Odbc.OdbcCommand(xSQL, xCN)
      xCmd.ExecuteNonQuery()
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "CreateViews_2", ex.Message)
    End Try

    Try
      ' The layer view is built only for layer types starting with "lyr"; types such as "" or
      ' "Feature" skip this stage.
      If argLyrType.ToLower.StartsWith("lyr") Then
        xSQL = ""
        Try
          xSQL = "Drop View lyr" & argTable
          xCmd = New Odbc.OdbcCommand(xSQL, xCN)
          xCmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        Select Case argLyrType.ToLower
          Case "lyrpoint"
            xSQL = "CREATE  VIEW dbo.lyr" & argTable & " AS Select "
            If argSelectList.ToLower.Contains("q_geom") Then
              ' The point view computes Geo from XLong and YLat with SRID 4326 and names vw<table>
              ' in EditTable, so map clients know which view to edit. Both branches produce the
              ' same text.
              xSQL &= "GsID, " & argSelectList & GetWFList(argLyrType) & ", 'vw" & argTable & "' as EditTable, geometry::Point(XLong, YLat, 4326) AS Geo"
            Else
              xSQL &= "GsID, " & argSelectList & GetWFList(argLyrType) & ", 'vw" & argTable & "' as EditTable, geometry::Point(XLong, YLat, 4326) AS Geo"
            End If
            ' The constant marker columns are added only in "em" sync mode and only to point
            ' views, driven by the ActiveEvent and ActiveYear flags set on this instance.
            If g_GoProject.MapSyncType = "em" Then
              If m_ActiveEvent = True Then xSQL &= ", 'ActiveEvent' as GsActiveEvent"
              If m_ActiveYear = True Then xSQL &= ", 'ActiveYear' as GsActiveYear"
            End If
            xSQL &= " From " & argTable
            xSQL &= " Where flagdelete = 0"
          Case "lyrpolyline"
            xSQL = "CREATE  VIEW dbo.lyr" & argTable & " AS Select "
            xSQL &= "GsID, " & argSelectList & GetWFList(argLyrType) & ", 'vw" & argTable & "' as EditTable"
            xSQL &= " From " & argTable
            xSQL &= " Where flagdelete = 0"
          Case "lyrpolygon"
            xSQL = "CREATE  VIEW dbo.lyr" & argTable & " AS Select "
            xSQL &= "GsID, " & argSelectList & GetWFList(argLyrType) & ", 'vw" & argTable & "' as EditTable"
            xSQL &= " From " & argTable
            xSQL &= " Where flagdelete = 0"
        End Select
        xCmd = New Odbc.OdbcCommand(xSQL, xCN)
        xCmd.ExecuteNonQuery()
      End If
    Catch ex As Exception

    End Try

    'geometry column
    Try
      ' Two geometry view names are dropped, but only one of them is recreated here, with the
      ' shorter GetQGISList column list.
      If argLyrType.ToLower.StartsWith("lyr") Then
        xSQL = ""
        Try
          xSQL = "Drop View esri" & argTable
          xCmd = New Odbc.OdbcCommand(xSQL, xCN)
          xCmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        Try
          xSQL = "Drop View qgis" & argTable
          xCmd = New Odbc.OdbcCommand(xSQL, xCN)
          xCmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
        Select Case argLyrType.ToLower
          Case "lyrpoint"
            xSQL = "CREATE  VIEW dbo.qgis" & argTable & " AS Select "
            xSQL &= "GsID, " & argSelectList & GetQGISList(argLyrType)
            xSQL &= " From " & argTable
            xSQL &= " Where flagdelete = 0"
          Case "lyrpolyline"
            xSQL = "CREATE  VIEW dbo.qgis" & argTable & " AS Select "
            xSQL &= "GsID, " & argSelectList & GetQGISList(argLyrType) & " "
            xSQL &= " From " & argTable
            xSQL &= " Where flagdelete = 0"
          Case "lyrpolygon"
            xSQL = "CREATE  VIEW dbo.qgis" & argTable & " AS Select "
            xSQL &= "GsID, " & argSelectList & GetQGISList(argLyrType) & " "
            xSQL &= " From " & argTable
            xSQL &= " Where flagdelete = 0"
        End Select
        xCmd = New Odbc.OdbcCommand(xSQL, xCN)
        xCmd.ExecuteNonQuery()
      End If
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "CreateViews_5", ex.Message)
    End Try

    ' rep<table> and repNew<table> are only dropped, so any select they held is gone after this
    ' call.
    Try
      Try
        xSQL = "Drop View rep" & argTable
        xCmd = New Odbc.OdbcCommand(xSQL, xCN)
        xCmd.ExecuteNonQuery()
      Catch ex As Exception

      End Try
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "CreateViews_7", ex.Message)
    End Try

    Try
      Try
        xSQL = "Drop View repNew" & argTable
        xCmd = New Odbc.OdbcCommand(xSQL, xCN)
        xCmd.ExecuteNonQuery()
      Catch ex As Exception

      End Try
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "CreateViews_9", ex.Message)
    End Try
    ' The connection is disposed only after every stage has run. An exception escaping before this
    ' point would leave it open.
    xCN.Dispose()
  End Sub
  ''' <summary>
  ''' Returns the standard system column list for a view type, compared without case. Inspection
  ''' adds FlagProcess, and polyline and polygon add length or area, a constant GeometryType, the
  ''' geometry columns, the bounds and Geo. An unlisted type ends without a Return and yields
  ''' Nothing, which concatenates as empty text.
  ''' </summary>
  Private Function GetWFList(argType As String) As String
    Dim xStr As String
    Try
      xStr = "MUID_G, LINKID, XLong, YLat, FlagDelete, FlagActive, Created, LastUpdated, GPSInfo, FormID, DeviceID, ReportDate"
      Select Case argType.ToLower
        Case "feature"
          Return xStr
        Case "inspection"
          Return xStr & ",FlagProcess"
        Case "lyrpoint"
          Return xStr
        Case "lyrpolyline"
          ' These extra columns exist only in tables created with the lyrpolyline or lyrpolygon
          ' type, so asking for this list on a point table makes the view fail.
          Return xStr & ", GsLength,'Polyline' as GeometryType, Geometry, minx, miny, maxx, maxy, Geo"
        Case "lyrpolygon"
          Return xStr & ", GsArea, 'Polygon' as GeometryType, Geometry, minx, miny, maxx, maxy, Geo"
      End Select
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "GetWFList", ex.Message)
    End Try
  End Function
  ''' <summary>
  ''' A shorter list than GetWFList, with no flags, GPS or device columns. Line and polygon layers
  ''' add only Geo. An unlisted type returns Nothing.
  ''' </summary>
  Private Function GetQGISList(argType As String) As String
    Dim xStr As String
    Try
      xStr = "MUID_G, LINKID, XLong, YLat, Created, LastUpdated, ReportDate"
      Select Case argType.ToLower
        Case "feature"
          Return xStr
        Case "inspection"
          Return xStr & ",FlagProcess"
        Case "lyrpoint"
          Return xStr
        Case "lyrpolyline"
          Return xStr & ",Geo"
        Case "lyrpolygon"
          Return xStr & ",Geo"
      End Select
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "GetESRIList", ex.Message)
    End Try
  End Function
  ''' <summary>
  ''' Same columns as GetQGISList, except that line and polygon layers expose Geo under the alias
  ''' Shape.
  ''' </summary>
  Private Function GetESRIList(argType As String) As String
    Dim xStr As String
    Try
      xStr = "MUID_G, LINKID, XLong, YLat, Created, LastUpdated, ReportDate"
      Select Case argType.ToLower
        Case "feature"
          Return xStr
        Case "inspection"
          Return xStr & ",FlagProcess"
        Case "lyrpoint"
          Return xStr
        Case "lyrpolyline"
          Return xStr & ",Geo as Shape"
        Case "lyrpolygon"
          Return xStr & ",Geo as Shape"
      End Select
    Catch ex As Exception
      AddGsGOErr("clsWorkFlows", "GetESRIList", ex.Message)
    End Try
  End Function
  ''' <summary>
  ''' Wraps the name in square brackets and doubles any "]" inside it, so the result is always one
  ''' bracketed identifier. For example, "a]b" becomes "[a]]b]" and Nothing becomes "[]".
  ''' </summary>
  Private Function QuoteIdentifier(argName As String) As String
    Return "[" & If(argName, "").Replace("]", "]]") & "]"
  End Function
End Class
