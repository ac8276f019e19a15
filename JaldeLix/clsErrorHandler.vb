''' <summary>
''' The global error object gvarErr used by the On Error handlers of clsPFORegistry and
''' frmPFOSettings. Design = True leaves errors untrapped so they reach the debugger; otherwise a
''' handler logs the current error through LogErr (into g_GsGoErrList) and records it with
''' SetLastError.
''' </summary>
Friend Class clsErrorHandler

    Private m_Design As Boolean = False
    Private m_LastError As Integer = 0

    Friend Property Design() As Boolean
        Get
            Return m_Design
        End Get
        Set(ByVal value As Boolean)
            m_Design = value
        End Set
    End Property

    ''' <summary>
    ''' The number of the error being handled (Err.Number), 0 when there is none.
    ''' </summary>
    Friend ReadOnly Property Number() As Integer
        Get
            Return Err.Number
        End Get
    End Property

    Friend Sub Clear()
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Adds the error to the error list, e.g. "Error 53: File not found. (line 0)" under
    ''' argWhere.
    ''' </summary>
    Friend Sub LogErr(ByVal argNumber As Integer, ByVal argWhere As String, ByVal argLine As Integer)
        If argNumber = 0 Then Exit Sub
        AddGsGOErr("gvarErr", argWhere, "Error " & argNumber.ToString & ": " & Err.Description & " (line " & argLine.ToString & ")")
    End Sub

    Friend Sub SetLastError(ByVal argNumber As Integer)
        m_LastError = argNumber
    End Sub

End Class
