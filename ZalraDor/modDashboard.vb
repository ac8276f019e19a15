Imports System.Data.Odbc
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Module modDashboard
    ''' <summary>
    ''' g_WebID and g_CN are assigned by GsDashboardClass on each StartDashboard or
    ''' GetDashboardPanel call, before any form is created.
    ''' </summary>
    Friend g_WebID As String
    Friend g_CN As String

    Friend g_EncKey As String = "ENCKEY01"
    Friend g_Bytes As Integer = 0

    Friend g_Form As frmDashboard = Nothing
    Friend g_ViewList As New List(Of String)

    ''' <summary>
    ''' GetMapSettingDS looks for gosettings.xml in this folder, and BuildSQLActivityExpression
    ''' reads DashboardActivity.go.txt from its parent folder.
    ''' </summary>
    Friend g_RootWebIDPath As String = ""
    Friend g_RootData As String = ""
    Friend g_MapSyncType As String = ""
    Friend g_LocalDashboard As Boolean = False
    Friend g_RootMediaMapFolder As String = ""

    Friend g_CWUser As String = ""
    Friend g_CWPwd As String = ""

    Friend g_GoUID As String = ""
    Friend g_ServerName As String = ""
    Friend g_AllowTools As Boolean = True

    Friend g_LatDefault As Double = 0.0
    Friend g_LonDefault As Double = 0.0

    Friend g_ConnectionString As String = ""

    ''' <summary>
    ''' Returns the text after the first "]" that follows the first "[". For example,
    ''' "[Blob1]roads.shp" splits into "" and "Blob1]roads.shp", then into "Blob1" and "roads.shp",
    ''' giving "roads.shp". If there is no "[" or no later "]", an index fails and the catch returns
    ''' argName unchanged.
    ''' </summary>
    Friend Function StripBlobName(ByVal argName As String) As String
        Try

            Dim tmpStr() As String = argName.Split("["c)
            If tmpStr.Length > 0 Then
                tmpStr = tmpStr(1).Split("]"c)
                If tmpStr.Length > 0 Then
                    Return tmpStr(1)
                End If
            End If

            Return argName

        Catch ex As Exception
            Return argName
        End Try
    End Function
    ''' <summary>
    ''' Gives an empty DataSet when gosettings.xml is absent but Nothing when reading it fails, so
    ''' callers must handle both.
    ''' </summary>
    Friend Function GetMapSettingDS() As DataSet
        Dim ds As New DataSet
        Dim tmpFile As String = CheckforSlash(g_RootWebIDPath) & "gosettings.xml"
        Try
            If File.Exists(tmpFile) Then ds.ReadXml(tmpFile)

            Return ds
        Catch ex As Exception
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Errors are swallowed at both levels, so a failed connect or an existing table gives the
    ''' caller no sign; the connection is still closed in Finally.
    ''' </summary>
    Friend Sub CreateRoadSearchTable(ByVal argCN As String, ByVal argName As String)
        Dim bd As New OdbcDataAdapter
        Dim cn As New OdbcConnection(argCN)
        ' Doubling "]" keeps the name valid inside the bracketed identifier, e.g. "Main]St"
        ' becomes "RS-Main]]St".
        Dim tblName As String = ("RS-" & argName).Replace("]", "]]")

        Try
            cn.Open()

            ' Both SET options go over the same open connection before CREATE TABLE, so they are
            ' in effect for that session when the table is made.
            Dim cmd As New OdbcCommand("SET ANSI_NULLS ON", cn)
            cmd.ExecuteNonQuery()
            cmd = New OdbcCommand("SET QUOTED_IDENTIFIER ON", cn)
            cmd.ExecuteNonQuery()
            Try

                Dim sCreate As String = "CREATE TABLE [dbo].[" & tblName & "]("
                sCreate &= "[GsID] [int] IDENTITY(1,1) NOT NULL,"
                sCreate &= "[GsStreet] [nvarchar](250) NULL,"
                sCreate &= "[GsNum] [nvarchar](50) NULL,"
                sCreate &= "[GsZip] [nvarchar](50) NULL,"
                sCreate &= "[GsCity] [nvarchar](50) NULL,"
                sCreate &= "[GsCounty] [nvarchar](50) NULL,"
                sCreate &= "[XLong] [float] NULL," & vbTab & "[YLat] [float] NULL,"

                ' The key constraint name reuses the escaped table name, giving PK_RS- followed by
                ' argName inside brackets.
                sCreate &= "CONSTRAINT [PK_" & tblName & "] PRIMARY KEY CLUSTERED"
                sCreate &= "("
                sCreate &= "[GsID] ASC"
                sCreate &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) "
                sCreate &= ")"
                cmd = New OdbcCommand(sCreate, cn)
                cmd.ExecuteNonQuery()

            Catch ex As Exception
            End Try


        Catch ex As Exception

        Finally
            cn.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Appends a backslash only when it is missing, e.g. "C:\Go" becomes "C:\Go\" while "C:\Go\" is
    ''' returned as is.
    ''' </summary>
    Friend Function CheckforSlash(ByVal argPath As String) As String
        'in case the argpath does Not exist

        On Error Resume Next
        If argPath.EndsWith("\") = True Then
            Return argPath
        Else
            argPath &= "\"
            Return argPath
        End If

    End Function
    Friend Sub DeleteFile2(ByVal argFile As String)
        Try

            File.Delete(argFile)

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Deletes only files directly in argFolder, not subfolders; a missing folder or an undeletable
    ''' file is ignored.
    ''' </summary>
    Friend Sub ClearFolder(ByVal argFolder As String)
        Try
            Dim files() As String = IO.Directory.GetFiles(argFolder)
            For Each anItm In files
                DeleteFile2(anItm)
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Builds one UNION ALL query from DashboardActivity.go.txt, whose entries are separated by "|"
    ''' and whose fields by "^": table, activity label, description expression and an enabled flag.
    ''' </summary>
    Friend Function BuildSQLActivityExpression(ByVal argDateExpression As String) As String
        Dim tmpFile As String = ""
        Dim RootPath As String = ""

        Dim SqlExpression As String = ""
        Dim tmpSQL As String = ""
        Dim ExprSplit As String = ""
        Dim tmpExpression As String = ""
        Try
            ' Trimming the trailing backslash makes GetFileName split off the last folder, e.g.
            ' "D:\Go\Web1\" gives RootPath "D:\Go\".
            GetFileName(g_RootWebIDPath.TrimEnd("\"c), tmpFile, RootPath)
            RootPath = CheckforSlash(RootPath) & "DashboardActivity.go.txt"

            tmpExpression = ""
            tmpExpression = File.ReadAllText(RootPath)
            Dim tmpA() As String = tmpExpression.Split("|"c)
            For Each exp As String In tmpA
                tmpExpression = exp
                Dim tmpS() As String = tmpExpression.Split("^"c)
                ' Entries with fewer than four fields, or with a fourth field other than "true" in
                ' any letter case, are skipped.
                If tmpS.Length > 3 Then
                    If tmpS(3).ToLower = "true" Then
                        ' Tables whose names start with "rep" supply their own EditTable column;
                        ' for other tables the name itself becomes a quoted literal, e.g.
                        ' "Parcels^Edit^Owner^true" yields 'Parcels' as EditTable from Parcels.
                        If tmpS(0).ToLower.StartsWith("rep") = True Then
                            tmpSQL = "select created as RecordDate, '" & tmpS(1).Replace("'", "''") & "' as Activity, "
                            tmpSQL &= tmpS(2) & " as ActivityDescription, MUID_G, XLong, YLat, "
                            tmpSQL &= "EditTable " & vbCrLf
                            tmpSQL &= " from " & tmpS(0) & vbCrLf
                        Else
                            tmpSQL = "select created as RecordDate, '" & tmpS(1).Replace("'", "''") & "' as Activity, "
                            tmpSQL &= tmpS(2) & " as ActivityDescription, MUID_G, XLong, YLat, '"
                            tmpSQL &= tmpS(0).Replace("'", "''") & "' as EditTable " & vbCrLf
                            tmpSQL &= " from " & tmpS(0) & vbCrLf
                        End If
                        ' argDateExpression is appended to every SELECT rather than to the union
                        ' as a whole, so it must be a clause valid on each table.
                        If argDateExpression <> "" Then
                            tmpSQL &= argDateExpression & vbCrLf
                        End If

                        If SqlExpression = "" Then
                            SqlExpression = tmpSQL
                        Else
                            SqlExpression &= vbCrLf & "Union All " & vbCrLf
                            SqlExpression &= tmpSQL
                        End If
                    End If
                End If
            Next

            ' Returns "" when no entry is enabled; a missing or unreadable file also ends in the
            ' catch with "".
            Return SqlExpression

        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Draws the file's image 1:1 onto a new bitmap of the same size, so the source Image can be
    ''' disposed and the file lock that Image.FromFile holds is released; returns Nothing on any
    ''' failure.
    ''' </summary>
    Friend Function ShowImage(ByVal argFile As String) As Bitmap

        Dim bm As Bitmap

        Try
            Dim img As Image = Image.FromFile(argFile)
            bm = New Bitmap(img.Width, img.Height)
            Dim gr As Graphics = Graphics.FromImage(bm)
            gr.SmoothingMode = Drawing2D.SmoothingMode.None
            gr.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
            gr.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighSpeed
            gr.DrawImage(img, 0, 0, img.Width, img.Height)
            bm.SelectActiveFrame(System.Drawing.Imaging.FrameDimension.Page, 0)
            gr.Dispose()
            img.Dispose()

            Return bm

        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    Structure PNT2D
        Dim X As Double
        Dim Y As Double
        Dim Z As Double
    End Structure

    ''' <summary>
    ''' The key is the UTF-8 bytes of the first eight characters of strEncrKey; DES needs exactly
    ''' eight bytes, so shorter or multi-byte keys make CreateEncryptor throw. The output is Base64
    ''' of the ciphertext.
    ''' </summary>
    Friend Function Encrypt(ByVal strText As String, ByVal strEncrKey As String) As String
        Dim byKey() As Byte = {}
        Dim IV() As Byte = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}

        Try
            byKey = System.Text.Encoding.UTF8.GetBytes(Left(strEncrKey, 8))

            Dim inputByteArray() As Byte = Encoding.UTF8.GetBytes(strText)
            Dim des As New DESCryptoServiceProvider()
            Dim ms As New MemoryStream()
            Dim cs As New CryptoStream(ms, des.CreateEncryptor(byKey, IV), CryptoStreamMode.Write)
            cs.Write(inputByteArray, 0, inputByteArray.Length)
            cs.FlushFinalBlock()
            Return Convert.ToBase64String(ms.ToArray())

        Catch ex As Exception
            Return ex.Message

        End Try
    End Function

    ''' <summary>
    ''' Reverses Encrypt with the same key rule and IV; bad Base64, a wrong key or bad padding all
    ''' return "".
    ''' </summary>
    Friend Function Decrypt(ByVal strText As String, ByVal sDecrKey As String) As String
        Dim byKey() As Byte = {}
        Dim IV() As Byte = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}
        Dim inputByteArray(strText.Length) As Byte

        Try
            byKey = System.Text.Encoding.UTF8.GetBytes(Left(sDecrKey, 8))

            Dim des As New DESCryptoServiceProvider()
            inputByteArray = Convert.FromBase64String(strText)
            Dim ms As New MemoryStream()
            Dim cs As New CryptoStream(ms, des.CreateDecryptor(byKey, IV), CryptoStreamMode.Write)
            cs.Write(inputByteArray, 0, inputByteArray.Length)
            cs.FlushFinalBlock()
            Dim textEncoding As Encoding = System.Text.Encoding.UTF8
            Return textEncoding.GetString(ms.ToArray())

        Catch ex As Exception
            Return ""

        End Try
    End Function

    Friend Sub SendGsGOUsage()
        Exit Sub
    End Sub

    Private Sub RunQuery5(ByVal argCS As String, ByVal argSQL As String)
        Dim cn1 As New OdbcConnection(argCS)
        Try
            cn1.Open()
            Try
                Dim cmd As New OdbcCommand(argSQL, cn1)
                cmd.ExecuteNonQuery()
            Catch ex As Exception
            End Try

        Catch ee As Exception
        End Try

    End Sub

    ''' <summary>
    ''' CreateDirectory also builds missing parent folders and succeeds when the folder already
    ''' exists, so False means a real failure such as a bad path or no access.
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
    ''' Scans backward for the last backslash; ReturnPath keeps that backslash and ReturnName gets
    ''' the rest, e.g. "C:\a\b.txt" gives "C:\a\" and "b.txt". With no backslash, both ByRef values
    ''' stay unchanged.
    ''' </summary>
    Friend Sub GetFileName(ByVal fName As String, ByRef ReturnName As String, ByRef ReturnPath As String)
        Dim I As Integer

        Try


            I = Len(fName)
            Do Until I < 1
                If Mid(fName, I, 1) = "\" Then
                    ReturnName = Mid(fName, I + 1)
                    ReturnPath = fName.Substring(0, I)
                    Exit Do
                Else
                    I = I - 1
                End If
            Loop

        Catch ex As Exception
            Debug.WriteLine(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Compares captions case-insensitively; a column's Caption equals its ColumnName unless set
    ''' otherwise. A null table ends in the catch and gives False.
    ''' </summary>
    Friend Function DataTableColumnExists(ByVal argDT As DataTable, ByVal argColumnName As String) As Boolean
        Try
            For Each objColumn As DataColumn In argDT.Columns
                If objColumn.Caption.ToLower = argColumnName.ToLower Then
                    Return True
                End If
            Next
            Return False

        Catch ex As Exception
            Return False
        End Try
    End Function


End Module
