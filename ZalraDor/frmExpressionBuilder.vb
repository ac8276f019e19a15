''' <summary>
''' Holds the expressions added from the view toolbar, one a line. The filter uses them joined
''' with "and" as a DataTable.Select expression. Also used by JaldeLix.
''' </summary>
Public Class frmExpressionBuilder

    Public Sub AddExpression(ByVal argExpression As String)
        ListBox1.Items.Add(argExpression)
    End Sub

    ''' <summary>
    ''' Returns "" when no expression has been added.
    ''' </summary>
    Public Function GetWhereExpression() As String
        Dim sWhere As String = ""
        For Each sExp As String In ListBox1.Items
            If sWhere <> "" Then sWhere &= " and "
            sWhere &= sExp
        Next
        Return sWhere
    End Function

End Class
