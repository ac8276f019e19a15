''' <summary>
''' Loads symbol rules for one layer from an INI-style file and picks a symbol name, size and color
''' for a field value. The three Reset methods differ only in where the file lives: a renderer
''' folder under g_RootData named by LayerName, a GeoSearchLayers folder under g_RootWebIDPath, or a
''' full path from the caller. Each one reads RENDERFIELD, DEFAULT and up to nine RENDERVALUE
''' entries, and sets Active when the file exists. GetRenderSymbol takes its value from the
''' RENDERFIELD column of Row, while GetRenderSymbol2 takes the value directly. So LayerName or a
''' path must be set, and a Reset called, before the lookups; GetRenderSymbol also needs Row.
''' </summary>
Public Class clsGoRenderer

    Private m_LayerName
    ''' <summary>
    ''' Each entry is a semicolon-delimited rule "value;name;size;color", the layout the two
    ''' GetRenderSymbol methods split.
    ''' </summary>
    Private m_RenderList As New List(Of String)
    ''' <summary>
    ''' Default symbol as "name;size;color", parsed by GetDefaultSymbol.
    ''' </summary>
    Private m_Default As String = ""
    Private m_Row As DataRow = Nothing
    Private m_IsActiveLayer As Boolean
    ''' <summary>
    ''' True only after a Reset call has found its file; every Reset clears it first.
    ''' </summary>
    Private m_Active As Boolean = False
    Private m_GoRenderField As String = ""


    Friend ReadOnly Property RenderList As List(Of String)
        Get
            RenderList = m_RenderList
        End Get
    End Property

    Friend Property LayerName() As String
        Get
            LayerName = m_LayerName
        End Get
        Set(value As String)
            m_LayerName = value
        End Set
    End Property

    Friend Property Row As DataRow
        Get
            Return m_Row
        End Get
        Set(value As DataRow)
            m_Row = value
        End Set
    End Property

    Friend Property IsActiveLayer() As Boolean
        Get
            IsActiveLayer = m_IsActiveLayer
        End Get
        Set(value As Boolean)
            m_IsActiveLayer = value
        End Set
    End Property

    Friend ReadOnly Property Active() As Boolean
        Get
            Active = m_Active
        End Get
    End Property
    Friend ReadOnly Property GoRenderField As String
        Get
            Return m_GoRenderField
        End Get
    End Property



    ''' <summary>
    ''' Clears the list, field, default and Active before reading, so a missing file leaves an
    ''' inactive, empty renderer and not the rules of a previous layer.
    ''' </summary>
    Friend Sub ResetRenderer()
        m_RenderList.Clear()
        m_GoRenderField = ""
        m_Default = ""
        m_Active = False
        Dim S As String
        Dim i As Integer
        Dim fName As String

        ' Any exception during the reads is swallowed; Active then stays False, although
        ' RenderList may already hold the rules read before the failure.
        Try
            ' For LayerName "Hydrants" the file is CheckforSlash(g_RootData) followed by
            ' "Common\renderer\Hydrants.ini".
            fName = modJaldeLix.CheckforSlash(modJaldeLix.g_RootData) & "Common\renderer\" & m_LayerName & ".ini"
            If System.IO.File.Exists(fName) Then
                m_GoRenderField = modJaldeLix.ReadINI(fName, "[RENDERFIELD]")
                m_Default = modJaldeLix.ReadINI(fName, "[DEFAULT]")
                i = 0
                ' Keys are numbered 1 to 9, and reading stops at the first empty one. A gap
                ' therefore hides the rest: if RENDERVALUE3 is empty, RENDERVALUE4 onward are
                ' never loaded. At most nine rules are loaded.
                For i = 1 To 9
                    S = modJaldeLix.ReadINI(fName, "[RENDERVALUE" & i.ToString & "]")
                    If Not S = "" Then
                        m_RenderList.Add(S)
                    Else
                        Exit For
                    End If
                Next

                ' Only the file's existence matters here; Active is True even if RENDERFIELD and
                ' every rule came back empty.
                m_Active = True
            Else
                m_Active = False
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Same steps and failure handling as ResetRenderer; only the folder the file is read from
    ''' differs.
    ''' </summary>
    Friend Sub ResetRendererPC()
        m_RenderList.Clear()
        m_GoRenderField = ""
        m_Default = ""
        m_Active = False
        Dim S As String
        Dim i As Integer
        Dim fName As String

        Try
            ' For LayerName "Hydrants" the file is CheckforSlash(g_RootWebIDPath) followed by
            ' "GeoSearchLayers\Hydrants.ini".
            fName = modJaldeLix.CheckforSlash(modJaldeLix.g_RootWebIDPath) & "GeoSearchLayers\" & m_LayerName & ".ini"
            If System.IO.File.Exists(fName) Then
                m_GoRenderField = modJaldeLix.ReadINI(fName, "[RENDERFIELD]")
                m_Default = modJaldeLix.ReadINI(fName, "[DEFAULT]")
                i = 0
                For i = 1 To 9
                    S = modJaldeLix.ReadINI(fName, "[RENDERVALUE" & i.ToString & "]")
                    If Not S = "" Then
                        m_RenderList.Add(S)
                    Else
                        Exit For
                    End If
                Next

                m_Active = True
            Else
                m_Active = False
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Same steps as ResetRenderer, but argINI is used as the complete file path with nothing
    ''' added.
    ''' </summary>
    Friend Sub ResetBaseRenderer(argINI As String)
        m_RenderList.Clear()
        m_GoRenderField = ""
        m_Default = ""
        m_Active = False
        Dim S As String
        Dim i As Integer
        Dim fName As String

        Try
            fName = argINI
            If System.IO.File.Exists(fName) Then
                m_GoRenderField = modJaldeLix.ReadINI(fName, "[RENDERFIELD]")
                m_Default = modJaldeLix.ReadINI(fName, "[DEFAULT]")
                i = 0
                For i = 1 To 9
                    S = modJaldeLix.ReadINI(fName, "[RENDERVALUE" & i.ToString & "]")
                    If Not S = "" Then
                        m_RenderList.Add(S)
                    Else
                        Exit For
                    End If
                Next

                m_Active = True
            Else
                m_Active = False
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Starts from Circle/10/Green and overrides all three only when DEFAULT splits into exactly
    ''' three parts; "Square;8;Blue" gives Square, 8, Blue, while "Square;8" keeps Circle/10/Green.
    ''' </summary>
    Friend Sub GetDefaultSymbol(ByRef Name As String, ByRef Size As Integer, ByRef Color As String)
        Name = "Circle"
        Size = 10
        Color = "Green"
        Dim ar() As String

        Try

            ar = m_Default.Split(";"c)
            If ar.Length = 3 Then
                Name = ar(0)
                ' Val reads the leading number, so "12px" gives 12 and "abc" gives 0.
                Size = CInt(Val(ar(1)))
                Color = ar(2)
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the row's render value matches a rule, comparing without regard to case.
    ''' If the row or column is missing, or the value is DBNull or empty, it returns False with
    ''' Circle/10/Green.
    ''' </summary>
    Friend Function GetRenderSymbol(ByRef Name As String, ByRef Size As Integer, ByRef Color As String) As Boolean

        Name = "Circle"
        Size = 10
        Color = "Green"

        Dim RenderVal As String = ""
        Try
            If Not IsDBNull(m_Row(m_GoRenderField)) Then RenderVal = m_Row(m_GoRenderField).ToString
        Catch ex As Exception
            RenderVal = ""
        End Try

        If Not RenderVal = "" Then
            Dim ar() As String
            Dim S As String
            Try
                ' The outputs are assigned from each four-part rule before its value is compared.
                ' On a match they hold that rule's symbol. On no match they hold the last
                ' four-part rule visited, not the defaults: with rules "A;Circle;5;Red" and
                ' "B;Square;7;Blue" and the value "C", it returns False with Square/7/Blue.
                For Each S In m_RenderList
                    ar = S.Split(";"c)
                    If ar.Length = 4 Then
                        Name = ar(1)
                        Size = CInt(Val(ar(2)))
                        Color = ar(3)
                    End If
                    If ar(0).ToUpper = RenderVal.ToUpper Then Return True
                Next
            Catch ex As Exception

            End Try
        End If
        Return False

    End Function

    ''' <summary>
    ''' Same matching as GetRenderSymbol, but the value comes from argVal and the starting symbol is
    ''' the DEFAULT entry instead of the fixed Circle/10/Green.
    ''' </summary>
    Friend Function GetRenderSymbol2(argVal As String, ByRef Name As String, ByRef Size As Integer, ByRef Color As String) As Boolean



        Name = "Circle"
        Size = 10
        Color = "Green"
        GetDefaultSymbol(Name, Size, Color)

        Dim RenderVal As String = argVal
        If Not RenderVal = "" Then
            Dim ar() As String
            Dim S As String
            Try
                For Each S In m_RenderList
                    ar = S.Split(";"c)
                    If ar.Length = 4 Then
                        Name = ar(1)
                        Size = CInt(Val(ar(2)))
                        Color = ar(3)
                    End If
                    ' A matching rule with fewer than four parts returns True with whatever was
                    ' assigned last: the default, or an earlier rule's symbol.
                    If ar(0).ToUpper = RenderVal.ToUpper Then Return True
                Next
            Catch ex As Exception

            End Try
        End If
        ' Resets the outputs to the default on every False path, so unlike GetRenderSymbol a
        ' non-match never reports a rule's symbol; an empty argVal also ends here.
        GetDefaultSymbol(Name, Size, Color)
        Return False

    End Function

End Class
