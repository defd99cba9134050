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
        ' Array.Clear resets each unit's data to its default, so no unit setting from DeviceTests
        ' reaches the form; frmMain_Load then creates fresh buffers.
        Array.Clear(gMeasUnitData, 0, gMeasUnitData.Length)
        ' My.Forms hands out the default instance; after a test closes it, the next access makes a
        ' new form, so each test loads anew.
        Dim frm As frmMain = UnitVM.My.MyProject.Forms.frmMain
        ' Showing the form raises Load, which joins MyChart and the settings as the program does.
        frm.Show()
        Return frm
    End Function

    <Fact>
    Public Sub LoadJoinsTheChartWithFourUnitSeries()
        Dim frm As frmMain = OpenMainForm()
        Try
            Assert.Same(frm.Chart1, MyChart)
            Dim series = MyChart.Series.Cast(Of Series)()
            ' The colours and legend texts come from the graph set-up run by the form's Load.
            Assert.Equal({Color.Red, Color.Blue, Color.Magenta, Color.Green}, series.Select(Function(s) s.Color))
            Assert.Equal({"ID0", "ID1", "ID2", "ID3"}, series.Select(Function(s) s.LegendText))
        Finally
            frm.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Lets the form's timers run for this long.
    ''' </summary>
    Private Shared Sub RunFor(ByVal ms As Integer)
        Dim clock As Stopwatch = Stopwatch.StartNew()
        ' WinForms timers tick through the message loop on this thread, so DoEvents lets tmrMeas
        ' and tmrGraph fire while the test waits.
        While clock.ElapsedMilliseconds < ms
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>
    ''' Measures ID0 and ID1 for this long, started and stopped with the form's buttons.
    ''' </summary>
    Private Shared Sub Measure(ByVal frm As frmMain, ByVal pcTimer As Boolean, ByVal interval As Integer, ByVal ms As Integer)
        frm.chkID0.Checked = True
        frm.chkID1.Checked = True
        frm.rbPCTimer.Checked = pcTimer
        frm.rbDevTimer.Checked = Not pcTimer
        ' The interval is set after the timer choice, since the radio button's handler changes
        ' nudInterval.Maximum and would clamp a larger value.
        frm.nudInterval.Value = interval
        ' PerformClick runs the same handler as a user's click, so the check boxes are copied into
        ' the settings only at this point.
        frm.btnStart.PerformClick()
        RunFor(ms)
        frm.btnStop.PerformClick()
    End Sub

    Private Shared Function SeriesValues(ByVal id As Integer) As Double()
        Return MyChart.Series(id).Points.Select(Function(p) CDbl(p.Y)).ToArray()
    End Function

    <Fact>
    Public Sub PCTimerMeasurementDrawsReadingsAndFollowsTheViewSettings()
        ' Each unit hands over its listed readings in turn, repeating, as the expected series
        ' show.
        DeviceTests.UseUnits("0 2 1 2 3", "1 20 -4 -5")
        Dim frm As frmMain = OpenMainForm()
        Try
            ' One reading at the start, then one a second.
            Measure(frm, True, 1000, 2500)
            Assert.Equal({1.0, 2.0, 3.0}, SeriesValues(0))
            Assert.Equal({-4.0, -5.0, -4.0}, SeriesValues(1))
            Assert.Equal("00:00:00", frm.lblDataFirst.Text)
            Assert.Equal("00:00:02", frm.lblDataLast.Text)

            ' Index 3 shows a third of 3 readings, which is one point: data number 3, value 3.0,
            ' at 00:00:02.
            frm.cmbXRange.SelectedIndex = 3
            Assert.Equal({3.0}, SeriesValues(0))
            Assert.Equal("00:00:02", frm.lblDataFirst.Text)
            frm.rbYManual.Checked = True
            frm.txtYMax.Text = "5"
            frm.txtYMin.Text = "-5"
            ' The manual range takes effect only through the set button, which parses the two text
            ' fields.
            frm.btnYSet.PerformClick()
            Assert.Equal({5.0, -5.0}, {MyChart.ChartAreas(0).AxisY.Maximum, MyChart.ChartAreas(0).AxisY.Minimum})
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub UnitSamplingDrawsReadingsOnTheAutomaticYAxis()
        DeviceTests.UseUnits("0 2 -1.5 0.5 2.34", "1 20 0.5")
        Dim frm As frmMain = OpenMainForm()
        Try
            ' At 50 ms for one second, the count varies with timing, hence the range 6 to 20; the
            ' values still cycle through the listed readings.
            Measure(frm, False, 50, 1000)
            Dim values() As Double = SeriesValues(0)
            Assert.InRange(values.Length, 6, 20)
            For k As Integer = 0 To values.Length - 1
                ' Points are stored as Single, so 2.34 is compared to 5 decimals.
                Assert.Equal({-1.5, 0.5, 2.34}(k Mod 3), values(k), 5)
            Next
            Assert.All(SeriesValues(1), Sub(v) Assert.Equal(0.5, v))
            Dim axisY = MyChart.ChartAreas(0).AxisY
            Assert.Equal({3.0, -2.0}, {axisY.Maximum, axisY.Minimum})
            Assert.Equal("0.00", axisY.LabelStyle.Format)
            ' Under unit timing, the elapsed label carries hundredths of a second.
            Assert.Equal("00:00:00.00", frm.lblDataFirst.Text)
        Finally
            frm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub PastTimeLabelsFollowTheTimingAndTheXAxisSetting()
        gMeasMainData.MeasStartDate = New Date(2026, 1, 2, 3, 4, 5)
        gSetData.tmflg = True
        gSetData.tmInterval = 1500
        grXAxisflg = 1
        ' Under the PC timer, the label counts one second per offset: offset 10 gives 00:00:10
        ' even at 1500 ms, and 3725 gives 01:02:05.
        Assert.Equal("00:00:10", GetPastMeasTMStr(10))
        gSetData.tmInterval = 1000
        Assert.Equal("01:02:05", GetPastMeasTMStr(3725))
        grXAxisflg = 0
        ' Clock mode adds the seconds to the start time, 03:04:05 plus 3725 s giving 04:06:10,
        ' with the date on a line above.
        Assert.Equal("2026/01/02" & vbCrLf & "04:06:10", GetPastMeasTMStr(3725))
        gSetData.tmflg = False
        gSetData.tmInterval = 250
        ' Under unit timing, the offset is scaled by the interval: 7 × 250 ms = 1.75 s, shown as
        ' 03:04:06 on the clock and 00:00:01.75 as elapsed time.
        Assert.Equal("2026/01/02" & vbCrLf & "03:04:06", GetPastMeasTMStr(7))
        grXAxisflg = 1
        Assert.Equal("00:00:01.75", GetPastMeasTMStr(7))
        ' A culture whose decimal separator is a comma gives the same label.
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' The German culture writes decimals with a comma, yet the label keeps its point.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Assert.Equal("00:00:01.75", GetPastMeasTMStr(7))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub SaveWritesTheMeasurementAndMemoAndTheTempFileLastsUntilClose()
        DeviceTests.UseUnits("0 2 1 2 3", "1 20 -4 -5")
        Dim frm As frmMain = OpenMainForm()
        Dim path As String = IO.Path.GetTempFileName()
        Try
            ' Measuring 1500 ms at 1000 ms gives two readings per unit, 1 and 2 for ID0, as
            ' checked after the file is read.
            Measure(frm, True, 1000, 1500)
            ' StopMeasure has already written the temp file when the stop button was pressed.
            Assert.True(IO.File.Exists(gTempFilename))
            frm.txtMemo.Lines = {"memo 1", "memo 2"}
            Assert.True(frm.SaveMeasFile(path))
            Using reader As New IO.BinaryReader(IO.File.OpenRead(path))
                ' The file's order is: version text, start time, FILEMEMOMAX memo strings,
                ' PC-timer flag, interval, averaging flag, one type byte per unit, then each
                ' unit's count followed by its readings as Double.
                Assert.Equal(MYVERSTR & gMyVersion, reader.ReadString())
                Assert.Equal(gMeasMainData.MeasStartDate.ToString("yyyy/M/d H:m:s"), reader.ReadString())
                Assert.Equal({"memo 1", "memo 2", "", "", ""}, Enumerable.Range(0, FILEMEMOMAX).Select(Function(i) reader.ReadString()).ToArray())
                Assert.True(reader.ReadBoolean())
                Assert.Equal(1000, reader.ReadInt32())
                Assert.False(reader.ReadBoolean())
                Assert.Equal({1, 2, 0, 0}, reader.ReadBytes(UNITMAX))
                For id As Integer = 0 To UNITMAX - 1
                    Dim count As Integer = reader.ReadInt32()
                    Assert.Equal(gMeasUnitData(id).vbuf.Cast(Of Double)(), Enumerable.Range(0, count).Select(Function(i) reader.ReadDouble()).ToArray())
                Next
            End Using
            Assert.Equal({1.0, 2.0}, gMeasUnitData(0).vbuf.Cast(Of Double)())
        Finally
            frm.Close()
            IO.File.Delete(path)
        End Try
        ' Closing the form has removed the temp file.
        Assert.False(IO.File.Exists(gTempFilename))
    End Sub

    <Fact>
    Public Sub PrintGivesOnePageWithTheChartsImage()
        Dim frm As frmMain = OpenMainForm()
        Try
            Dim preview As New Printing.PreviewPrintController
            ' PreviewPrintController renders each page to an image instead of sending it to a
            ' printer, and Print runs PrintPage directly, without the dialogs that btnPrint_Click
            ' opens.
            frm.PrintDocument1.DefaultPageSettings.Landscape = True
            frm.PrintDocument1.PrintController = preview
            frm.PrintDocument1.Print()
            Dim page As Bitmap = Assert.Single(preview.GetPreviewPageInfo()).Image
            ' The chart's background colour reaches the page only through the chart's image.
            Assert.True(Enumerable.Range(0, page.Height \ 5).Any(Function(j) Enumerable.Range(0, page.Width \ 5).Any(
                Function(i) page.GetPixel(i * 5, j * 5).ToArgb() = Color.LightCyan.ToArgb())))
        Finally
            frm.Close()
        End Try
    End Sub

End Class
