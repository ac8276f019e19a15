Imports System.Windows.Forms

Public Class GsDashboardClass
    ''' <summary>
    ''' Holds the single live dashboard form; WithEvents lets m_Form_FormClosed run when it closes.
    ''' </summary>
    Dim WithEvents m_Form As frmDashboard = Nothing
    Public Event FormClosed()

    Public Sub StartDashboard(ByVal argWebID As String, _
                              ByVal argCN As String)
        g_WebID = argWebID
        g_CN = argCN
        ' While a form is open, a repeat call only updates g_WebID and g_CN.
        If m_Form Is Nothing Then
            m_Form = New frmDashboard
            m_Form.LoadSettings()
            m_Form.SetServerName(g_ServerName, "")
            m_Form.FillGrids()
            m_Form.FillReportList()
            m_Form.Show()
        End If
    End Sub
    ''' <summary>
    ''' Disposing and clearing m_Form lets the next call build a fresh form before FormClosed is
    ''' passed on.
    ''' </summary>
    Private Sub m_Form_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles m_Form.FormClosed
        m_Form.Dispose()
        m_Form = Nothing
        RaiseEvent FormClosed()
    End Sub
    Public Function GetDashboardPanel(ByVal argWebID As String, _
                                      ByVal argCN As String) As Panel
        g_WebID = argWebID
        g_CN = argCN
        ' Unlike StartDashboard, the form opens minimized and its Panel1 goes to the caller;
        ' Nothing comes back if a form already exists.
        If m_Form Is Nothing Then
            m_Form = New frmDashboard
            m_Form.LoadSettings()
            m_Form.FillGrids()
            m_Form.FillReportList()
            m_Form.WindowState = FormWindowState.Minimized
            m_Form.Show()
            Return m_Form.Panel1
        Else
            Return Nothing
        End If

    End Function

End Class
