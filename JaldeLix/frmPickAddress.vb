' A dialog that lets the user pick a text description for a latitude/longitude point and hands it
' back through Cancel and ReturnValue. The caller sets the point with SetLatLng, which stores it,
' shows it in decimal, degree-minute and degree-minute-second forms, and clears the calculation
' fields. MQReverse and OpenMQReverse turn a point into street, city, county, state, country and
' postal code: each calls a web reverse-geocoding service and scans the returned text by hand
' rather than with a JSON parser. Changing tabs fills a tab's list on its first visit, Button2
' copies text from the control for the current tab, and Button1 or Button2 closes the form.
Imports System.IO
Imports System.Net

Public Class frmPickAddress
    ''' <summary>
    ''' Stays False unless Button1 closes the form, so callers must read Cancel before trusting
    ''' ReturnValue.
    ''' </summary>
    Private m_Cancel As Boolean = False
    Private m_ReturnValue As String = ""

    Dim m_X As Double
    Dim m_Y As Double
    Dim m_Lat As Double
    Dim m_Lng As Double
    Dim m_Address As String = ""
    Dim m_Address2 As String = ""
    Dim m_Street As String = ""
    Dim m_County As String = ""
    Dim m_State As String = ""
    Dim m_Intersection As String = ""
    ''' <summary>
    ''' Holds the Name of the last checked calculation radio button, set in CalculateOption. The
    ''' default "RadStreet" matches the "radstreet" case in Button2_Click because that comparison
    ''' lowercases it first.
    ''' </summary>
    Dim m_calcOption As String = "RadStreet"
    Dim m_GoProjection As String = ""
    Friend Property GoProjection() As String
        Get
            Return m_GoProjection
        End Get
        Set(ByVal value As String)
            m_GoProjection = value
        End Set
    End Property
    ''' <summary>
    ''' Fetches one reverse-geocoding answer and copies the parsed fields into the ByRef arguments.
    ''' Every failure, whether network, missing brackets or an index past the end, is caught and
    ''' ignored, so the arguments keep whatever the caller passed in. When several results are
    ''' parsed, each one overwrites the outputs, so the last result wins.
    ''' </summary>
    Friend Sub MQReverse(ByVal argLat As Double, ByVal argLng As Double, ByRef retStreet As String, ByRef retState As String, ByRef retCity As String, ByRef retCountry As String, ByRef retCounty As String, ByRef RetZip As String)
        Try
            Dim objrequest As HttpWebRequest
            Dim objresponse As HttpWebResponse = Nothing
            Dim jsonReader As StreamReader
            Dim Results() As String = Nothing

            Dim sourceToken As String
            Dim sourceUri As String = "http://www.mapquestapi.com/geocoding/v1/reverse?key=YOUR_MAPQUEST_KEY&inFormat=kvp&outFormat=json&location="
            ' Coordinates are written with the invariant culture so the decimal separator is
            ' always a period whatever the machine locale, e.g. "38.8977,-77.0365".
            sourceUri &= argLat.ToString(System.Globalization.CultureInfo.InvariantCulture) + "," + argLng.ToString(System.Globalization.CultureInfo.InvariantCulture)
            sourceUri += "&MaxResults=100&callback=renderReverse"

            objrequest = WebRequest.Create(sourceUri)
            objresponse = objrequest.GetResponse
            Using objresponse
                jsonReader = New StreamReader(objresponse.GetResponseStream())
                Using jsonReader
                    sourceToken = jsonReader.ReadToEnd
                End Using
            End Using

            Dim dataStart As Integer = 0
            Dim dataEnd As Integer = 0
            Dim lx As Integer = 0
            Dim retValue As String = ""
            Dim data As String = ""

            dataEnd = 0
            Dim qChar As Char
            Dim iChar As Integer = 0
            ' Moves to the second '[' in the response; the text from there up to the next ']' is
            ' treated as the list of location objects. The search starts at index 1, so a '[' at
            ' index 0 is never counted.
            For ix As Integer = 1 To 2
                dataStart = sourceToken.IndexOf("[", dataStart + 1)
            Next
            dataEnd = sourceToken.IndexOf("]", dataStart)
            ' retValue begins with the '[' itself and stops just before the ']'.
            retValue = sourceToken.Substring(dataStart, dataEnd - dataStart)
            dataStart = 0
            iChar = 0
            ' Splits the array text into objects by walking characters. A '}' followed by ",{"
            ' closes one object and the next starts at that '{'; a '}' at the last position closes
            ' the final object. Example: "[{a},{b}" yields "[{a" and "{b".
            For Each qChar In retValue.ToCharArray
                If qChar = "}" Then
                    If iChar = retValue.Length - 1 Then
                        data = retValue.Substring(dataStart, iChar - dataStart)
                        ReDim Preserve Results(lx)
                        Results(lx) = data
                    ElseIf retValue(iChar + 1) = "," Then
                        If retValue(iChar + 2) = "{" Then
                            data = retValue.Substring(dataStart, iChar - dataStart)
                            ReDim Preserve Results(lx)
                            Results(lx) = data
                            lx += 1
                            dataStart = iChar + 2
                        End If
                    End If
                End If
                iChar += 1
            Next

            If Results IsNot Nothing Then
                For Each item As String In Results
                    Dim qStr As String = ""
                    Dim qStr2 As String = ""
                    Dim latText As String = "0"
                    Dim lngText As String = "0"
                    item = item.Replace("""", "")
                    item = item.Replace("{", "")
                    item = item.Replace("}", "")
                    ' With braces gone, nested keys flatten into fragments such as
                    ' "adminArea4Type:County" or "latLng:lat:38.9", so every lookup below splits
                    ' on ':' and reads only the last two parts as key and value.
                    Dim sources() As String = item.Split(",")

                    ' County: find the admin area key typed "County", then its value
                    Dim county As String = ""
                    For Each item2 As String In sources
                        Dim sStr() As String = item2.Split(":")
                        If sStr.Length > 1 Then
                            ' Two passes find a typed admin area. A fragment like
                            ' "adminArea4Type:County" gives the key "adminArea4Type"; dropping its
                            ' last four characters gives "adminArea4". The second pass then takes
                            ' the value of the fragment whose key is "adminArea4".
                            If sStr(sStr.Length - 1).ToLower = "county" Then
                                county = sStr(sStr.Length - 2)
                                county = county.Substring(0, county.Length - 4)
                            End If
                        End If
                    Next
                    For Each item2 As String In sources
                        Dim sStr() As String = item2.Split(":")
                        If sStr.Length > 1 Then
                            If sStr(sStr.Length - 2).ToLower = county.ToLower Then
                                county = sStr(sStr.Length - 1)
                            End If
                        End If
                    Next

                    ' City
                    Dim city As String = ""
                    For Each item2 As String In sources
                        Dim sStr() As String = item2.Split(":")
                        If sStr.Length > 1 Then
                            If sStr(sStr.Length - 1).ToLower = "city" Then
                                ' Unlike county, state and country, the city key must also start
                                ' with "admin", so other fragments whose value is "City" are
                                ' skipped.
                                If sStr(sStr.Length - 2).ToLower.StartsWith("admin") Then
                                    city = sStr(sStr.Length - 2)
                                    city = city.Substring(0, city.Length - 4)
                                End If
                            End If
                        End If
                    Next
                    For Each item2 As String In sources
                        Dim sStr() As String = item2.Split(":")
                        If sStr.Length > 1 Then
                            If sStr(sStr.Length - 2).ToLower = city.ToLower Then
                                city = sStr(sStr.Length - 1)
                            End If
                        End If
                    Next

                    ' Lat, Lng
                    For Each item2 As String In sources
                        Dim sStr() As String = item2.Split(":")
                        If sStr.Length > 1 Then
                            ' The "lat" and "lng" keys are compared case-sensitively, unlike most
                            ' other lookups here.
                            If sStr(sStr.Length - 2) = "lat" Then
                                latText = sStr(sStr.Length - 1)
                            End If
                        End If
                    Next
                    For Each item2 As String In sources
                        Dim sStr() As String = item2.Split(":")
                        If sStr.Length > 1 Then
                            If sStr(sStr.Length - 2) = "lng" Then
                                lngText = sStr(sStr.Length - 1)
                            End If
                        End If
                    Next

                    ' Postal code
                    Dim zip As String = ""
                    For Each item2 As String In sources
                        Dim sStr() As String = item2.Split(":")
                        If sStr.Length > 1 Then
                            If sStr(sStr.Length - 2).ToLower = "postalcode" Then
                                zip = sStr(sStr.Length - 1)
                            End If
                        End If
                    Next

                    ' Street
                    For Each item2 As String In sources
                        Dim sStr() As String = item2.Split(":")
                        If sStr.Length > 1 Then
                            If sStr(sStr.Length - 2) = "street" Then
                                qStr = sStr(sStr.Length - 1)
                            End If
                        End If
                    Next

                    ' State
                    Dim state As String = ""
                    For Each item2 As String In sources
                        Dim sStr() As String = item2.Split(":")
                        If sStr.Length > 1 Then
                            If sStr(sStr.Length - 1).ToLower = "state" Then
                                state = sStr(sStr.Length - 2)
                                state = state.Substring(0, state.Length - 4)
                            End If
                        End If
                    Next
                    For Each item2 As String In sources
                        Dim sStr() As String = item2.Split(":")
                        If sStr.Length > 1 Then
                            If sStr(sStr.Length - 2).ToLower = state.ToLower Then
                                state = sStr(sStr.Length - 1)
                            End If
                        End If
                    Next

                    ' Country
                    Dim country As String = ""
                    For Each item2 As String In sources
                        Dim sStr() As String = item2.Split(":")
                        If sStr.Length > 1 Then
                            If sStr(sStr.Length - 1).ToLower = "country" Then
                                country = sStr(sStr.Length - 2)
                                country = country.Substring(0, country.Length - 4)
                            End If
                        End If
                    Next
                    For Each item2 As String In sources
                        Dim sStr() As String = item2.Split(":")
                        If sStr.Length > 1 Then
                            If sStr(sStr.Length - 2).ToLower = country.ToLower Then
                                country = sStr(sStr.Length - 1)
                            End If
                        End If
                    Next

                    ' When the street box already holds text and no street was found, "No Match"
                    ' is returned instead of an empty street.
                    If txtStreet.Text <> "" Then
                        If qStr = "" Then
                            qStr = "No Match"
                        End If
                    End If

                    ' Map URL
                    sources = item.Split(":")
                    For iw As Integer = 0 To sources.Length - 1
                        If sources(iw).ToLower.Contains("mapurl") Then
                            qStr2 = "http:" + sources(iw + 2)
                            Dim sStr() As String = qStr2.Split(",")
                            qStr2 = qStr2.Replace(sStr(sStr.Length - 1), "")
                            qStr2 = qStr2.TrimEnd(",")
                        End If
                    Next

                    retStreet = qStr
                    retCity = city
                    retState = state
                    ' The country output is always the fixed "US", not the parsed country value.
                    retCountry = "US"
                    retCounty = county
                    RetZip = zip
                Next

            End If

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same contract as MQReverse against a second endpoint: fields that are not found leave their
    ''' argument untouched, and every exception is swallowed.
    ''' </summary>
    Friend Sub OpenMQReverse(ByVal argLat As Double, ByVal argLng As Double, ByRef retStreet As String, ByRef retState As String, ByRef retCity As String, ByRef retCountry As String, ByRef retCounty As String, ByRef RetZip As String)
        Try
            Dim objrequest As HttpWebRequest
            Dim objresponse As HttpWebResponse = Nothing
            Dim jsonReader As StreamReader
            Dim Results() As String = Nothing

            Dim sourceToken As String
            Dim sourceUri As String = "http://open.mapquestapi.com/nominatim/v1/reverse.php?format=json&json_callback=ValreRen&"
            sourceUri &= "lat=" + argLat.ToString(System.Globalization.CultureInfo.InvariantCulture) + "&lon=" + argLng.ToString(System.Globalization.CultureInfo.InvariantCulture)

            objrequest = WebRequest.Create(sourceUri)
            objresponse = objrequest.GetResponse
            Using objresponse
                jsonReader = New StreamReader(objresponse.GetResponseStream())
                Using jsonReader
                    sourceToken = jsonReader.ReadToEnd
                End Using
            End Using

            Dim dataStart As Integer = 0
            Dim dataEnd As Integer = 0
            Dim retValue As String = ""
            Dim data As String = ""

            dataEnd = 0
            ' The first '{' opens the result object and the second opens the nested address
            ' object; only the text up to that object's first '}' is parsed.
            For ix As Integer = 1 To 2
                dataStart = sourceToken.IndexOf("{", dataStart + 1)
            Next

            dataEnd = sourceToken.IndexOf("}", dataStart)


            retValue = sourceToken.Substring(dataStart, dataEnd - dataStart)
            retValue = retValue.Replace("""", "")
            retValue = retValue.TrimStart("{")
            ' Each fragment is split on ':' and only parts 0 and 1 are used, so a value containing
            ' a comma or colon is cut short. Keys that match no case are ignored.
            Dim sources() As String = retValue.Split(",")

            For Each item As String In sources
                Dim itemSource() As String = item.Split(":")
                Select Case itemSource(0).ToLower
                    Case "road"
                        retStreet = itemSource(1)

                    ' "hamlet" and "city" both write retCity, so whichever comes later in the text
                    ' wins.
                    Case "hamlet", "city"
                        retCity = itemSource(1)

                    Case "state"
                        retState = itemSource(1)

                    Case "county"
                        retCounty = itemSource(1)

                    Case "country"
                        retCountry = itemSource(1)
                    Case "postcode"
                        RetZip = itemSource(1)
                End Select

            Next

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Entry point for a new point. The labels use current-culture formatting, while the DM and DMS
    ''' boxes use the converters below. The calculation fields are cleared so results for an earlier
    ''' point are not left showing.
    ''' </summary>
    Friend Sub SetLatLng(ByVal argLat As Double, ByVal argLng As Double)
        m_Lat = argLat
        m_Lng = argLng
        labLatLong.Text = "Current Lat,Lng: " + m_Lat.ToString + ", " + m_Lng.ToString
        labLatLng2.Text = "Current Lat,Lng: " + m_Lat.ToString + ", " + m_Lng.ToString
        txtDM.Text = DegtoDM(m_Lat) + ", " + DegtoDM(m_Lng)
        txtDMS.Text = DegtoDMS(m_Lat) + ", " + DegtoDMS(m_Lng)
        ClearCalculate()

    End Sub
    ''' <summary>
    ''' Example: 38.8977 gives 38,
    ''' then 53.862 minutes, then 51.72 seconds, shown as 38°53'51.720". For a negative angle only
    ''' the degrees carry the sign, with a leading minus when the degrees are zero.
    ''' </summary>
    Friend Function DegtoDMS(ByVal dAngle As Double) As String
        ' Any runtime error skips to the next statement instead of stopping the conversion.
        On Error Resume Next

        Dim dMinutes As Double
        Dim dDegrees As Double
        Dim dSeconds As Double
        Dim dShift As Double = Math.PI
        Dim bIsNegative As Boolean


        ' Store whether negative or not. Adjust if so

        If dAngle < 0 Then
            bIsNegative = True
        End If


        ' Only the absolute value is split into parts; the sign is put back on the degrees
        ' afterwards.
        dAngle = Math.Abs(dAngle)

        ' Get the degree as an integer value
        dDegrees = Int(dAngle)
        ' Get the decimal portion of the degree
        dMinutes = (dAngle - dDegrees) * 60

        ' Seconds must come from the fractional minutes before the minutes are truncated on the
        ' next line.
        dSeconds = (dMinutes - Int(dMinutes)) * 60

        dMinutes = Int(dMinutes)

        ' Re-add negative if necessary
        If bIsNegative Then
            dDegrees = dDegrees * -1
        End If

        ' Create the result
        Dim answerStr As String
        ' A value such as -0.5 has zero whole degrees, and CInt(-0) prints "0", so the minus is
        ' added explicitly, giving "-0°30'00.000"".
        answerStr = If(bIsNegative And CInt(dDegrees) = 0, "-", "") + CInt(dDegrees).ToString + Chr(176)
        answerStr += Format(CInt(dMinutes), "00") + "'"
        answerStr += Format(dSeconds, "0.000") + """"

        Return answerStr

    End Function
    ''' <summary>
    ''' Splits the number's current-culture text on '.', keeps the integer part as degrees and turns
    ''' the fraction into minutes. Example: -77.0365 gives "-77" and "0365"; Val(".0365") * 60 =
    ''' 2.19, so the result is "-77°2.190'". A whole number such as 38 has no '.', so sources(1)
    ''' throws and the result is "". The same happens in locales whose decimal separator is a comma.
    ''' </summary>
    Friend Function DegtoDM(ByVal argDeg As Double) As String
        Dim retstr As String
        Try
            Dim str As String = argDeg.ToString
            Dim sources() As String = str.Split(".")

            Dim dMin As Double
            dMin = Val("." + sources(1)) * 60
            retstr = sources(0) + Chr(176) + Format(dMin, "0.000") + "'"
        Catch ex As Exception
            retstr = ""
        End Try
        Return retstr
    End Function

    ''' <summary>
    ''' Read after the dialog closes; True only when Button1 was used.
    ''' </summary>
    Friend ReadOnly Property Cancel()
        Get
            Return m_Cancel
        End Get
    End Property
    ''' <summary>
    ''' Stays "" until Button2 sets it, and is not cleared between showings.
    ''' </summary>
    Friend ReadOnly Property ReturnValue()
        Get
            Return m_ReturnValue

        End Get
    End Property
    Friend Sub FillStreets()
        Try
        Catch ex As Exception
            Return
        End Try

    End Sub
    Friend Sub FillIntersection()
        Try
        Catch ex As Exception
            Return
        End Try
    End Sub
    Friend Sub FillAddress()
        Try
        Catch ex As Exception
            Return
        End Try
    End Sub
    Private Function TranslatetoXY(ByVal argLat As Double, ByVal argLng As Double) As Boolean
        Try
        Catch ex As Exception
            Return False
        End Try
    End Function
    Private Function GetLocationText(ByVal argX As Double, ByVal argY As Double, ByVal argWidth As Double, Optional ByVal argAuto As Boolean = True) As String

    End Function
    ''' <summary>
    ''' Each list is filled only while it is empty, so returning to a tab keeps its earlier entries.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles TabControl1.SelectedIndexChanged
        Select Case TabControl1.SelectedIndex
            Case 0
                If cboStreets.Items.Count = 0 Then
                    FillStreets()
                End If

            Case 1
                If cboInter.Items.Count = 0 Then
                    FillIntersection()
                End If

            Case 2
                If cboAdd.Items.Count = 0 Then
                    FillAddress()
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Copies the chosen text for the selected tab: list text on tabs 0 to 2, the control matching
    ''' the last checked option on tab 3, and the DM or DMS box on tab 4. For any other tab index,
    ''' ReturnValue keeps its previous value.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles Button2.Click
        m_Cancel = False
        Select Case TabControl1.SelectedIndex
            Case 0
                m_ReturnValue = cboStreets.Text
            Case 1
                m_ReturnValue = cboInter.Text
            Case 2
                m_ReturnValue = cboAdd.Text
            Case 3
                Select Case m_calcOption.ToLower
                    Case "radstreet"
                        m_ReturnValue = txtStreet.Text
                    Case "radaddress"
                        m_ReturnValue = txtAdd.Text
                    Case "radpoint"
                        m_ReturnValue = cboPoint.Text
                    Case "radinter"
                        m_ReturnValue = cboCalcInter.Text
                    Case "radgeosearch"
                        m_ReturnValue = txtGeoSearch.Text
                End Select
            Case 4
                If radDM.Checked Then
                    m_ReturnValue = txtDM.Text
                Else
                    m_ReturnValue = txtDMS.Text
                End If

        End Select

        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles Button1.Click
        m_Cancel = True
        Me.Close()
    End Sub
    ''' <summary>
    ''' Resets the calculation inputs; called both when a new point is set and before each location
    ''' lookup.
    ''' </summary>
    Private Sub ClearCalculate()
        txtAdd.Text = ""
        txtStreet.Text = ""
        cboAdd.Items.Clear()
        cboAdd.Text = ""
        cboCalcInter.Text = ""
        cboCalcInter.Items.Clear()
    End Sub
    ''' <summary>
    ''' Translates the stored m_Lat and m_Lng, not the arguments, and stops with a message if
    ''' TranslatetoXY reports False. argLat is only compared with m_Y to choose the width.
    ''' </summary>
    Friend Sub GetLocation(ByVal argLat As Double, ByVal argLng As Double)
        ClearCalculate()

        If Not TranslatetoXY(m_Lat, m_Lng) Then
            MsgBox("Translate Failed")
            Return
        End If

        ' When m_Y equals argLat, the width box is reset to 0.0006 before use. Otherwise the box's
        ' current text is used through Val, which yields 0 for non-numeric text.
        If m_Y = argLat Then
            txtBox.Text = "0.0006"
            GetLocationText(m_X, m_Y, Val(txtBox.Text))
        Else
            GetLocationText(m_X, m_Y, Val(txtBox.Text))
        End If
    End Sub
    ''' <summary>
    ''' Exceptions from the lookup are caught here so the click never raises an error to the user.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles Button3.Click
        Try
            GetLocation(m_Lat, m_Lng)
        Catch ex As Exception
            Return
        End Try

    End Sub

    Private Sub frmPickAddress_Load(ByVal sender As System.Object, ByVal e As EventArgs) Handles MyBase.Load

    End Sub
    ''' <summary>
    ''' Late-bound call on sender, so it relies on the sender exposing Checked and Name.
    ''' CheckedChanged fires for the button losing the check as well as the one gaining it; only the
    ''' checked one is recorded, so m_calcOption ends up holding the newest choice.
    ''' </summary>
    Private Sub CalculateOption(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If sender.checked Then
                m_calcOption = sender.name
            End If
        Catch ex As Exception
            'do nothing
        End Try
    End Sub
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' The handlers are attached only after InitializeComponent, because the radio buttons do
        ' not exist before that call.
        AddHandler radStreet.CheckedChanged, AddressOf CalculateOption
        AddHandler radAddress.CheckedChanged, AddressOf CalculateOption
        AddHandler radInter.CheckedChanged, AddressOf CalculateOption
        AddHandler radPoint.CheckedChanged, AddressOf CalculateOption
        AddHandler radGeoSearch.CheckedChanged, AddressOf CalculateOption
        ' Add any initialization after the InitializeComponent() call.

    End Sub
End Class
