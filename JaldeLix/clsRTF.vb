Imports System.Text

''' <summary>
''' Builds one RTF document from pieces. StartDoc opens the document, each AddText adds a piece of
''' RTF (a filled template, possibly a whole {\rtf1 ...} group of its own) and EndDoc closes it and
''' returns the text. Pieces after the first start on a new page, so a combined document holds one
''' feature per page.
''' </summary>
Friend Class clsRTF

    Private m_Doc As StringBuilder = Nothing
    Private m_Pieces As Integer = 0

    Friend Sub StartDoc()
        m_Doc = New StringBuilder
        m_Pieces = 0
        m_Doc.Append("{\rtf1\ansi\ansicpg1252\deff0{\fonttbl{\f0\fswiss\fcharset0 Segoe UI;}}")
        m_Doc.Append("\viewkind4\uc1\pard\f0\fs22 ")
    End Sub

    Friend Sub AddText(ByVal argText As String)
        If m_Pieces > 0 Then
            m_Doc.Append("\page ")
        End If
        m_Doc.Append(argText)
        m_Pieces += 1
    End Sub

    Friend Function EndDoc() As String
        m_Doc.Append("\par }")
        Dim strDoc As String = m_Doc.ToString
        m_Doc = Nothing
        Return strDoc
    End Function

End Class
