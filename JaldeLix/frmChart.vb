''' <summary>
''' Redraws a fixed three-bar chart of monthly values on each button click.
''' </summary>
Public Class frmChart

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Clearing first stops repeated clicks from stacking duplicate series.
        Chart1.Series.Clear()
        Dim s1 As New DataVisualization.Charting.Series
        s1.IsValueShownAsLabel = True
        s1.ChartType = DataVisualization.Charting.SeriesChartType.Bar
        s1.Points.AddXY("Jan", 100)
        s1.Points.AddXY("Feb", 300)
        s1.Points.AddXY("Mar", 1600)
        Chart1.Series.Add(s1)
    End Sub
End Class
