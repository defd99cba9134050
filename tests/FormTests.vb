Imports System.Windows.Forms.DataVisualization.Charting
Imports UnitVM

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The main window's jobs, run through the form's default instance as the program runs it.
''' </summary>
Public Class FormTests

    ''' <summary>
    ''' The main window as the program opens it, on units that no earlier test has set.
    ''' </summary>
    Private Shared Function OpenMainForm() As frmMain
        Array.Clear(gMeasUnitData, 0, gMeasUnitData.Length)
        Dim frm As frmMain = UnitVM.My.MyProject.Forms.frmMain
        frm.Show()
        Return frm
    End Function

    <Fact>
    Public Sub LoadJoinsTheChartWithFourUnitSeries()
        Dim frm As frmMain = OpenMainForm()
        Try
            Assert.Same(frm.Chart1, MyChart)
            Dim series = MyChart.Series.Cast(Of Series)()
            Assert.Equal({Color.Red, Color.Blue, Color.Magenta, Color.Green}, series.Select(Function(s) s.Color))
            Assert.Equal({"ID0", "ID1", "ID2", "ID3"}, series.Select(Function(s) s.LegendText))
        Finally
            frm.Close()
        End Try
    End Sub

End Class
