Imports System.Data.Services.Client
Imports System.Xml

Imports JaldeLix.GalveRio
Imports System.Security.Cryptography
Imports System.IO
Imports Newtonsoft.Json
Imports System.Runtime.InteropServices
Imports System.Data.Odbc
Imports System.Text
Imports System.Net
Imports System.Net.Mail
Imports Newtonsoft.Json.Linq
Imports System.Data.SqlClient
Imports System.Drawing.Imaging
Imports System.Web
Imports DotSpatial.Projections
Imports JaldeLix.GeoSgnDNCLib.DNC.Geometry

Partial Module modJaldeLix


    Friend Sub AddWorkflowTemplateXML2(argPath As String, Optional NewName As String = "")
        Try
            Dim lds As New DataSet
            lds.ReadXml(argPath, XmlReadMode.ReadSchema)
            Dim WfName As String = lds.Tables(0).Rows(0).Item("wfname")
            If NewName <> "" Then
                WfName = NewName
            End If
            Dim WfDescription As String = lds.Tables(0).Rows(0).Item("wfdescription")
            Dim WfSettings As String = ""
            If Information.IsDBNull(lds.Tables(0).Rows(0).Item("wfsettings")) = False Then
                WfSettings = lds.Tables(0).Rows(0).Item("wfsettings")
            Else
                WfSettings = "2,19,500,,True,True,,1"
            End If
            Dim junk1 As String
            Dim urlpath As String
            GetFileName(argPath, junk1, urlpath)
            Dim clsWF As New clsWorkFlows

            If clsWF.WorkflowExists("dsn=gsgocmcloud", WfName) = False Then
                clsWF.UpdateWFTable(GsGO_CS(False, "60"), WfName, WfDescription, WfName, WfSettings, "lyrPoint", False, False, "")
                clsWF.CreateWorkFlow(GsGO_CS(False, "60"), WfName, "lyrpoint")
                Dim fieldList As String = ""
                For Each row As DataRow In lds.Tables(1).Rows
                    Dim rowName As String = row.Item(0).ToString.ToLower
                    If rowName = "projectid" Then

                    Else
                        clsWF.AddField(GsGO_CS(False, "60"), WfName, row.Item(0), row.Item(1), row.Item(2))
                        clsWF.AddField(GsGO_CS(False, "60"), WfName & "Inspection", row.Item(0), row.Item(1), row.Item(2))

                    End If
                Next
                fieldList = ""
                For Each row As DataRow In lds.Tables(5).Rows
                    fieldList = fieldList & row.Item(0) & ","
                Next
                clsWF.CreateMapLayerView(GsGO_CS(False, "60"), WfName, fieldList)
                fieldList = ""
                For Each row As DataRow In lds.Tables(3).Rows
                    fieldList = fieldList & row.Item(0) & ","
                Next
                clsWF.CreateViews(GsGO_CS(False, "60"), WfName, fieldList, "Feature", "lyrPoint")
                fieldList = ""
                For Each row As DataRow In lds.Tables(4).Rows
                    fieldList = fieldList & row.Item(0) & ","
                Next
                clsWF.CreateViews(GsGO_CS(False, "60"), WfName & "Inspection", fieldList, "Inspection", "")
                Dim rootData As String
                rootData = g_RootData & "\GsGo\" & g_Blob.GoUser.GoUID & "\"
                Dim destpath As String = ""

                Dim TemplatesColumns() As String = {"xlong", "ylat"}
                Dim layernames As New List(Of String)


                Dim layerSettings As String = WfSettings
                Dim wfsettingsx() As String = WfSettings.Split(",")
                Dim setMode As Integer = 0
                Dim relates As String = ""
                Dim xedit As Boolean = g_AllowXMLEdit
                Dim oedit As Boolean = g_AllowODBCEdit
                g_AllowXMLEdit = True
                g_AllowODBCEdit = True
                Try
                    g_AllowXMLEdit = wfsettingsx(4)
                    g_AllowODBCEdit = wfsettingsx(5)
                    relates = wfsettingsx(6).Replace(";", ",")
                    setMode = wfsettingsx(7)
                Catch ex As Exception
                End Try
                Try
                Dim goProject As GoProjectEntity = g_GoProject
                destpath = rootData & goProject.GoProjectID() & "\GeoSearchLayers\" & WfName & ".gse.xml"
                WriteODBCtoXML(fieldList.TrimEnd(",").Split(","), "dsn=gsgocmcloud", "lyr" & WfName, _
                               1, "MUID_G", destpath, _
                               TemplatesColumns, layernames, _
                               layerSettings, relates, "", WfName, setMode)
                If lds.Tables.Count > 2 Then
                    For Each layerSp As Object In lds.Tables(2).Rows
                        destpath = rootData & goProject.GoProjectID & "\GeoSearchLayers\" & layerSp(0)
                        If layerSp("edit") = 1 Then g_AllowODBCEdit = True Else g_AllowODBCEdit = False
                        setMode = layerSp("publish")
                        WriteODBCtoXML(fieldList.TrimEnd(",").Split(","), "dsn=gsgocmcloud", "lyr" & WfName, 1, "MUID_G", destpath, TemplatesColumns, layernames, layerSettings, relates, layerSp("where"), WfName, setMode)
                    Next
                End If
                Finally
                g_AllowXMLEdit = xedit
                g_AllowODBCEdit = oedit
                End Try
                Dim projectForms As List(Of GoPFormEntity) = g_Blob.QueryGoPForms(g_GoProject.GoProjectID)
                If projectForms Is Nothing = False Then
                    Dim xml As New GoXMLHandler
                    Dim xmlForms As List(Of GoXMLHandler.objForm) = xml.GetListofForms(argPath & ".forms")
                    For Each xmlForm As GoXMLHandler.objForm In xmlForms
                        Dim userForm As GoFormEntity = g_Blob.QueryGoForm(g_Blob.GoUser.WebID, xmlForm.ID)
                        If userForm Is Nothing = False Then
                            g_Blob.DeleteGoForm(userForm)
                        End If
                        If g_Blob.AddGoForm(g_Blob.GoUser.WebID, xmlForm.ID) = True Then
                            userForm = g_Blob.QueryGoForm(g_Blob.GoUser.WebID, xmlForm.ID)
                            If userForm Is Nothing = False Then
                                userForm.FormName = xmlForm.Name
                                userForm.FormDescription = xmlForm.GoForm.FormDescription
                                userForm.FormDefinition = xmlForm.GoForm.FormDefinition
                                userForm.WorkflowID = g_Blob.GoUser.WebID & "." & WfName
                                userForm.OfficeProcess = xmlForm.OfficeProcess
                                userForm.InUse = 0
                                If g_Blob.UpdateGoForm(userForm) = True Then
                                    Dim projectForm As GoPFormEntity = g_Blob.QueryGoPForm(g_GoProject.GoProjectID, xmlForm.ID)
                                    If projectForm Is Nothing = False Then
                                        g_Blob.DeleteGoPForm(projectForm)
                                    End If
                                    projectForm = New GoPFormEntity(g_GoProject.GoProjectID, xmlForm.ID)
                                    With projectForm
                                        .FormDefinition = xmlForm.GoForm.FormDefinition
                                        .FormDescription = xmlForm.GoForm.FormDescription
                                        .FormName = xmlForm.GoForm.FormName
                                        .WorkflowID = userForm.WorkflowID
                                        .OfficeProcess = userForm.OfficeProcess
                                    End With
                                    g_Blob.AddGoPForm(g_GoProject.GoProjectID, xmlForm.ID)
                                    g_Blob.UpdateGoPForm(projectForm)
                                End If
                            End If
                        End If
                    Next
                End If
            End If
            clsWF = Nothing
        Catch ex As Exception
            AddGsGOErr("modGalveRio", "AddWorkflowTemplateXML2", ex.Message)
        End Try
    End Sub


    Friend Function GenerateProjectID() As String
        Dim txt2 As String = Year(Now)
        txt2 = Mid(txt2, txt2.Length, 1)
        txt2 = txt2 & Now.DayOfYear.ToString.PadLeft(3, "0") & "-"
        txt2 = GenerateRandomNumber()
        Dim scombPrefix As String = "CBMTXNKGHP"
        Dim combPrefix() As Char = scombPrefix.ToCharArray
        Dim ptxt2 As String = ""
        Dim i As Integer
        For i = 0 To txt2.Length - 3
            ptxt2 = ptxt2 & combPrefix(Mid(txt2, i + 1, 1))
        Next
        txt2 = ptxt2 & "-"
        txt2 = txt2 & GenerateRandomNumber()
        Return txt2
    End Function

    Friend Function GenerateRandomNumber() As String
        Dim txt2 As String = Now.Millisecond

        Randomize()
        Dim ss2 As Single = Rnd(Now.Millisecond)
        txt2 = Format(CInt(ss2 * 1000000 + 3), "000000")
        Return txt2
    End Function

    Friend Function Encrypt(ByVal strText As String, ByVal strEncrKey As String) As String
        Dim byKey(7) As Byte
        byKey(0) = &H12 : byKey(1) = &H34 : byKey(2) = &H56 : byKey(3) = &H78 : byKey(4) = &H90 : byKey(5) = &HAB : byKey(6) = &HCD : byKey(7) = &HEF
        Dim IV() As Byte = byKey
        Try
            Dim inputByteArray() As Byte
            Dim byKey2() As Byte = System.Text.Encoding.UTF8.GetBytes(Microsoft.VisualBasic.Left(strEncrKey, 8))
            inputByteArray = System.Text.Encoding.UTF8.GetBytes(strText)
            Dim des As New DESCryptoServiceProvider()
            Dim ms As New MemoryStream()
            Dim cs As New CryptoStream(ms, des.CreateEncryptor(byKey2, IV), CryptoStreamMode.Write)
            cs.Write(inputByteArray, 0, inputByteArray.Length)
            cs.FlushFinalBlock()
            Return Convert.ToBase64String(ms.ToArray)
        Catch ex As Exception
            AddGsGOErr("modGalveRio", "Encrypt", ex.Message)
            Return String.Empty
        End Try
    End Function
    Friend Function Decrypt(strText As String, sDecrKey As String) As String
        Dim byKey(7) As Byte
        byKey(0) = &H12 : byKey(1) = &H34 : byKey(2) = &H56 : byKey(3) = &H78 : byKey(4) = &H90 : byKey(5) = &HAB : byKey(6) = &HCD : byKey(7) = &HEF
        Dim IV() As Byte = byKey
        Dim inputByteArray(strText.Length) As Byte
        Try
            Dim byKey2() As Byte = System.Text.Encoding.UTF8.GetBytes(Microsoft.VisualBasic.Left(sDecrKey, 8))
            Dim des As New DESCryptoServiceProvider()
            inputByteArray = Convert.FromBase64String(strText)
            Dim ms As New MemoryStream()
            Dim cs As New CryptoStream(ms, des.CreateDecryptor(byKey2, IV), CryptoStreamMode.Write)
            cs.Write(inputByteArray, 0, inputByteArray.Length)
            cs.FlushFinalBlock()
            Dim encoding As System.Text.Encoding = System.Text.Encoding.UTF8
            Return encoding.GetString(ms.ToArray)
        Catch ex As Exception
            AddGsGOErr("modGalveRio", "Decrypt", ex.Message)
            Return String.Empty
        End Try
    End Function
    Friend Sub AddGsGOErr(argMod As String, argFunc As String, argMsg As String)
        Dim p As New GsGoErr
        p.errDate = Date.Now
        p.errFunction = argFunc
        p.errMessage = argMsg
        p.errMod = argMod
        g_GsGoErrList.Add(p)

    End Sub


    Friend Function WGS84toNAD83(p1 As PNT2D, ByRef DX As Double, ByRef DY As Double, ByRef DShift As Double) As PNT2D
        Dim shiftedX, shiftedY, shiftedZ As Double
        Dim REF_X, REF_Y, REF_Z As Double
        Dim ref_lat, REF_LONG, REF_H As Double
        Dim msg83_Long, msg83_lat, msg83_h As Double
        Dim DR1, DR2, DR3 As Double
        Dim DS, SS, SS2, SS3 As Double

        DX = 0
        DY = 0
        DShift = 0

        Dim semiM_WGS84 As Double
        Dim SemiM_WGS84_B As Double

        semiM_WGS84 = 6378137.0#
        SemiM_WGS84_B = 6356752.3142

        REF_X = Lat_Long_H_to_X(p1.Y, p1.X, 0.0#, semiM_WGS84, SemiM_WGS84_B)
        REF_Y = Lat_Long_H_to_Y(p1.Y, p1.X, 0.0#, semiM_WGS84, SemiM_WGS84_B)
        REF_Z = Lat_H_to_Z(p1.Y, 0, semiM_WGS84, SemiM_WGS84_B)

        '  ******** WGS84 to NAD83 CONVERTION
        ref_lat = XYZ_to_Lat(REF_X, REF_Y, REF_Z, semiM_WGS84, SemiM_WGS84_B)
        REF_LONG = XYZ_to_Long(REF_X, REF_Y)
        REF_H = XYZ_to_H(REF_X, REF_Y, REF_Z, semiM_WGS84, SemiM_WGS84_B)

        DS = 0.00062
        DR1 = 0.9956
        DR2 = -1.9013
        DR3 = -0.5215


        SS = -0.025915
        SS2 = -0.009426
        SS3 = -0.011599

        shiftedX = Helmert_X(REF_X, REF_Y, REF_Z, DR1, SS2, SS3, DS)
        shiftedY = Helmert_Y(REF_X, REF_Y, REF_Z, DR2, SS, SS3, DS)
        shiftedZ = Helmert_Z(REF_X, REF_Y, REF_Z, DR3, SS, SS2, DS)
        msg83_lat = XYZ_to_Lat(shiftedX, shiftedY, shiftedZ, semiM_WGS84, SemiM_WGS84_B)
        msg83_h = XYZ_to_H(shiftedX, shiftedY, shiftedZ, semiM_WGS84, SemiM_WGS84_B)
        msg83_Long = XYZ_to_Long(shiftedX, shiftedY)
        DX = msg83_Long - p1.X
        DY = msg83_lat - p1.Y
        Dim p As New PNT2D
        p.X = msg83_Long
        p.Y = msg83_lat
        Dim z(1) As PNT2D
        z(0) = p1
        z(1) = p
        DShift = MeasureDistanceLL2(z)
        Return p
    End Function

    Public Sub PostMessage(ByVal argPost As GoPostEntity)
        Try
            Dim newID() As String = argPost.DeviceList.Split(",")

            Dim mid As String = argPost.MessageID
            Dim goPost As GoPostEntity = g_Blob.QueryGoPost(argPost.GoProjectID, mid)
            If goPost Is Nothing Then
                g_Blob.AddGoPost(argPost.GoProjectID, mid)
                goPost = g_Blob.QueryGoPost(argPost.GoProjectID, mid)
            End If
            With goPost
                .Latitude = argPost.Latitude
                .Longitude = argPost.Longitude
                .Message = argPost.Message
                .MsgType = argPost.MsgType
                .SenderID = argPost.SenderID
                .SenderName = argPost.SenderName
                .GoUID = argPost.GoUID
                .AddressSource = argPost.AddressSource
                .Address = argPost.Address
                .City = argPost.City
                .State = argPost.State
                .Subject = argPost.Subject
                .County = argPost.County
                .Country = argPost.Country
                .ZipCode = argPost.ZipCode
            End With
            g_Blob.UpdateGoPost(goPost)
        Catch ex As Exception
            AddGsGOErr("modGalveRio", "PostMessage", ex.Message)
        End Try
    End Sub

    Friend Sub SendEmail(argSubject As String, argTo As String, argFrom As String, argBody As String, Optional IsHTML As Boolean = False, Optional argMUIDG As String = "")
        Dim junk1, junk2 As String
        Dim RootDatax = g_RootWebIDPath
        GetFileName(RootDatax, junk1, junk2)
        RootDatax = junk2 & "GsNotifications\"
        If File.Exists(RootDatax & "notify.smtp.ini") = True Then
            Try
                Dim smtpserver As String = ReadINI(RootDatax & "notify.smtp.ini", "[smtpserver]")
                Dim smtpport As String = ReadINI(RootDatax & "notify.smtp.ini", "[smtpport]")
                Dim username As String = ReadINI(RootDatax & "notify.smtp.ini", "[username]")
                Dim userpassword As String = ReadINI(RootDatax & "notify.smtp.ini", "[userpassword]")
                Dim emails As String() = argTo.Split(",")
                Using message As New MailMessage()
                With message
                    .IsBodyHtml = IsHTML
                    For Each x As String In emails
                        .To.Add(x)
                    Next
                    .From = New MailAddress(argFrom, "DalneRex GO")
                    .Body = argBody
                    .Subject = argSubject
                End With
                Using client As New SmtpClient(smtpserver)
                client.Port = smtpport
                client.DeliveryMethod = SmtpDeliveryMethod.Network
                client.EnableSsl = True
                client.UseDefaultCredentials = False
                client.Credentials = New System.Net.NetworkCredential(username, userpassword)

                client.Send(message)
                End Using
                End Using
            Catch ex As Exception
            End Try
        End If
    End Sub


    Friend Function IsMapLayerColumn(argName As String) As Boolean
        Select Case argName.ToLower
            Case "muid_g", "linkid", "gsarea", "gslength", "x", "y", "m_arctype"
            Case "gpsinfo", "xlong", "ylat", "flagdelete", "flagactive", "flagreview", "edittable", "geojson", "wkt"
            Case "lastupdated", "created", "reportdate", "formid", "deviceid", "gpslat", "gpslong", "geo", "geom", "geocnt"
            Case "flagprocess", "geometry", "geometrytype", "geolist", "minx", "miny", "maxx", "maxy", "x1", "y1"
            Case Else
                Return True
        End Select
        Return False
    End Function


End Module
