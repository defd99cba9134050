' Drives the single chart held in MyChart, which must be assigned before any routine here runs.
' The chart has four line series, one per unit, plotted against sample index. The X axis labels
' are hidden, and the Y axis is scaled automatically or from manual limits. GraphInitParam sets
' the gr* values that InitGraphStyle and ClearChartGraph then read. ClearChartGraph empties the
' series and reapplies the legend, both axes and the cursor, and GetMeasGraphImage exports the
' current drawing through the clipboard.
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.IO

Module mdlMyChart

    Public MyChart As Chart
    Public Const AXISPITCH_Y As Short = 100
    Public Const AXISPITCH_X As Short = 100
    Public Const XTITLE1 As String = "測定時刻(年/月/日 hh:mm:ss)"
    Public Const XTITLE2 As String = "測定経過時間(D.hh:mm:ss)"
    ''' <summary>
    ''' GetPastMeasTMStr in mdlData also branches on this flag when building time labels.
    ''' </summary>
    Public grXAxisflg As Byte 'X軸の表示を測定時計にするか、経過時間とするか0:時刻 1:経過時間
    Public grXCurPos As Double 'X軸のカーソル位置
    Public grSettingYType As Byte '0:自動設定 1:マニュアル
    Public grSettingXType As Byte '0:自動設定 1:マニュアル
    ''' <summary>
    ''' Index 1 holds the maximum and index 0 the minimum, matching the argument order
    ''' ClearChartGraph passes to SetAxisYMaxmin.
    ''' </summary>
    Public grAutoYrange(1) As Single        '自動設定時の縦軸幅
    Public grManuYrange(1) As Single        'マニュアル設定時の縦軸幅
    Public grYrangeStr(1) As String         'マニュアル設定時の縦軸幅を文字列で
    Public grSettingXNum As Integer               '横軸幅は全範囲、1/2、1/3、1/4
    Public grSettingXMax As Integer
    Public grSettingXMin As Integer
    Public grSetCharDataflg As Byte    'グラフ設定済みフラグ

    Public Sub SetInitYMaxmin()
        ' Copying the manual limits here makes both modes start from the same Y range.
        grAutoYrange(0) = grManuYrange(0)
        grAutoYrange(1) = grManuYrange(1)
        Return
    End Sub

    '初期化：土ボタンする直前に実行
    Public Sub GraphInitParam()
        ' The defaults are elapsed-time labels, automatic axis ranges and a 100-sample window
        ' starting at sample 1.
        grXAxisflg = 1
        grSettingYType = 0
        grSettingXType = 0
        SetInitYMaxmin()
        grSettingXNum = 100
        grSettingXMin = 1
        grSettingXMax = grSettingXNum
        gDlgDispDataflg = 0
        gDispDataValueflg = 0
        Return
    End Sub
    'X軸のカーソル位置を設定する
    Public Sub SetXCursorPosition(ByVal dataNo As Integer)
        ' dataNo is 1-based while chart X values start at 0, so data number 50 places the cursor
        ' at X 49.
        grXCurPos = dataNo - 1
        MyChart.ChartAreas.Item(0).CursorX.SetCursorPosition(grXCurPos)
    End Sub
    'グラフの初期設定
    Public Sub InitGraphStyle()
        With MyChart
            .Name = "ChartArea1"
            .BackColor = Color.LightCyan
            .ChartAreas.Item(0).BackColor = Color.White
            .Series.Clear()
            ' One series per unit index, so Series.Item(i) lines up with gMeasUnitData(i). The
            ' four colours below assume UNITMAX is 4.
            For i As Byte = 0 To UNITMAX - 1
                .Series.Add(i)
                .Series.Item(i).XValueType = ChartValueType.Int32
                .Series.Item(i).ChartType = SeriesChartType.Line
                .Series.Item(i).YValueType = ChartValueType.Single
            Next
            .Series.Item(0).Color = Color.Red
            .Series.Item(1).Color = Color.Blue
            .Series.Item(2).Color = Color.Magenta
            .Series.Item(3).Color = Color.Green
            .Titles.Clear()
            .ChartAreas.Item(0).CursorX.LineColor = Color.Black
            .Legends.Item(0).Enabled = True
            .Legends.Item(0).BackColor = Color.LightCyan
        End With
        ' Ending with ClearChartGraph applies the current gr* settings to the newly built series.
        ClearChartGraph()
    End Sub
    '測定データをクリア
    Public Sub ClearChartGraph()
        Dim id As Byte
        With MyChart
            .DataBind()
            For id = 0 To UNITMAX - 1
                .Series.Item(id).Points.Clear()
            Next
            ' After clearing, series 0 keeps a single point at the origin.
            .Series.Item(0).Points.AddXY(0.0#, 0.0#)
        End With
        SetGraphLegendText()
        SetAxisXMaxmin(1, grSettingXNum)
        If grSettingYType = 0 Then
            SetAxisYMaxmin(grAutoYrange(1), grAutoYrange(0), grSettingYType)
        Else
            SetAxisYMaxmin(grManuYrange(1), grManuYrange(0), grSettingYType)
        End If
        InitXCursorPosition()
        Return
    End Sub

    'X軸のカーソル位置を初期化
    Public Sub InitXCursorPosition()
        ' The cursor starts mid-window; with grSettingXNum 100 it goes to data 50, which is X 49.
        Dim nxp As Integer = grSettingXNum \ 2

        SetXCursorPosition(nxp)
        Return
    End Sub

    'グラフ凡例の表示
    Public Sub SetGraphLegendText()
        With MyChart
            For i As Byte = 0 To UNITMAX - 1
                ' The legend reads the unit's own msetting rather than gSetData. The type string
                ' is appended only for units marked as measuring.
                If gMeasUnitData(i).msetting.measflg = True Then
                    .Series.Item(i).LegendText = "ID" & i.ToString & GetVMTypeString(gMeasUnitData(i).msetting.VmTypeFlg)
                Else
                    .Series.Item(i).LegendText = "ID" & i.ToString
                End If
            Next
        End With
        Return
    End Sub
    '測定終了の時の設定
    Public Sub SetChartLegends()
        With MyChart
            ' Empties every series and relabels measuring units as ID, a space and the type
            ' string. Other units keep their previous legend text.
            For i As Byte = 0 To UNITMAX - 1
                .Series.Item(i).Points.Clear()
                If i < UNITMAX Then
                    If gMeasUnitData(i).msetting.measflg = True Then
                        .Series(i).LegendText = "ID" & i.ToString & " " & GetVMTypeString(gMeasUnitData(i).msetting.VmTypeFlg)
                    End If
                Else
                    .Series.Item(i).LegendText = "  "
                End If

            Next
            .Legends.Item(0).Enabled = True
            '凡例の背景色を指定（クリアで透過）
            .Legends.Item(0).BackColor = Color.White
            .DataBind()
        End With
        Return
    End Sub
    'グラフ領域のX軸の設定
    Public Sub SetAxisXMaxmin(ByVal minV As Integer, ByVal maxV As Integer)
        ' A non-positive start is ignored. The axis starts one below minV, so minV 1 and maxV 100
        ' give 0 to 100 with grid lines every 10.
        If minV <= 0 Then
            Return
        End If
        With MyChart.ChartAreas(MyChart.Name).AxisX
            .Minimum = minV - 1
            .Maximum = maxV
            If .Maximum - .Minimum > 0.0# Then
                .MajorGrid.Interval = (.Maximum - .Minimum) \ 10
            End If
            .MajorGrid.LineDashStyle = ChartDashStyle.Dash
            .MajorGrid.LineColor = Color.LightGray
            .MajorTickMark.Enabled = False
            .LabelStyle.Enabled = False
        End With
        MyChart.Invalidate()
        Return
    End Sub

    Private Function IsDecimal(ByVal dValue As Double) As Boolean
        ' Gives True when dValue has a fractional part. For example, 2.5 and -2.5 both give True,
        ' and 3.0 gives False.
        Dim d As Double = Math.Floor(dValue)
        Return dValue - d <> 0
    End Function

    Private Function GetAxLblStyle(ByVal max As Double, ByVal min As Double) As Integer
        Dim nv As Double
        ' Chooses 0 to 4 decimal places from the smaller-magnitude limit, falling back to the
        ' other limit when that one is zero. For example, max 5.3 and min -2.1 pick 2.1 and return
        ' 2.
        If Math.Abs(max) < Math.Abs(min) Then
            If max = 0.0# Then
                nv = Math.Abs(min)
            Else
                nv = Math.Abs(max)
            End If
        Else
            If min = 0.0# Then
                nv = Math.Abs(max)
            Else
                nv = Math.Abs(min)
            End If
        End If
        If nv >= 100.0 Then
            Return 0
        ElseIf nv >= 10.0 Then
            Return 1
        ElseIf nv >= 1.0 Then
            Return 2
        ElseIf nv >= 0.1 Then
            Return 3
        Else
            Return 4
        End If
    End Function

    'グラフ領域のY軸の設定
    'flg:0 自動　1:手動
    Public Sub SetAxisYMaxmin(ByRef maxV As Single, ByRef minV As Single, ByVal flg As Byte)

        ' Automatic mode widens the limits outward to a step of 100/keta, one step past each
        ' value. For example, max 5.3 and min -2.1 give style 2 and keta 100; 530\100 = 5 so ymax
        ' is 6, and -210\100 = -2 so ymin is -3. Manual mode keeps the limits as given but still
        ' picks the label format. In both modes, ten grid intervals span the axis.
        Dim shv As Integer = 0
        Dim ymax As Double
        Dim ymin As Double
        If flg = 0 Then
            shv = GetAxLblStyle(maxV, minV)
            Dim keta As Short = 100
            Select Case shv
                Case 0
                    keta = 1
                Case 1
                    keta = 10
                Case 2
                    keta = 100
                Case 3
                    keta = 1000
                Case 4
                    keta = 10000
            End Select
            ymax = (CInt(maxV * keta \ 100) + 1) * 100 / keta
            ymin = (CInt(minV * keta \ 100) - 1) * 100 / keta
        Else
            shv = GetAxLblStyle(maxV, minV)
            ymax = maxV
            ymin = minV
        End If
        Dim spiy As Double = (ymax - ymin) / 10.0#
        With MyChart.ChartAreas(MyChart.Name).AxisY
            Select Case shv
                Case 0
                    .LabelStyle.Format = "0"
                Case 1
                    .LabelStyle.Format = "0.0"
                Case 2
                    .LabelStyle.Format = "0.00"
                Case 3
                    .LabelStyle.Format = "0.000"
                Case 4
                    .LabelStyle.Format = "0.0000"
            End Select
            .Maximum = ymax
            .Minimum = ymin
            .MajorGrid.Enabled = True
            .MajorGrid.Interval = spiy
            .MajorTickMark.Interval = spiy
            .MajorGrid.LineDashStyle = ChartDashStyle.Dash
            .MajorGrid.LineColor = Color.LightGray
            .LabelStyle.Enabled = True
        End With
        MyChart.Invalidate()
        Return
    End Sub

    '全てのチャートをクリア
    Public Sub ClearChartPoints()
        With MyChart
            ' Clears by the chart's actual series count rather than UNITMAX.
            For i As Byte = 0 To .Series.Count - 1
                .Series.Item(i).Points.Clear()
            Next
        End With
        Return
    End Sub
    'グラフイメージを返す
    Public Function GetMeasGraphImage() As Image

        Dim img As Image
        Using ms As New MemoryStream()
            ' The BMP is passed through the clipboard, so whatever the user had on the clipboard
            ' is replaced by the graph.
            MyChart.SaveImage(ms, System.Drawing.Imaging.ImageFormat.Bmp)
            Dim bmap As New Bitmap(ms)
            Clipboard.SetDataObject(bmap)
            img = Clipboard.GetImage
        End Using

        Return img
    End Function
    'グラフサイズの縦横比取得
    Public Function GetMultGrsize() As Single
        ' Width over height; for example, 800 by 400 gives 2.0.
        Return MyChart.Width / MyChart.Height
    End Function
End Module
