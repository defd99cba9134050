Imports System.IO

''' <summary>
''' Main window: joins the chart and the settings to the data, device, chart and print modules.
''' </summary>
Public Class frmMain

    ''' <summary>
    ''' Index is the unit ID: box i mirrors gSetData.unitset(i).measflg, read into the box at load
    ''' and written back from it in btnStart_Click.
    ''' </summary>
    Private mChkID() As CheckBox        'ユニット指定（ID順）

    'フォームロード：各モジュールの初期設定
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' The form's chart is published through MyChart before the graph set-up calls run, and
        ' DispMeasGraph adds each series' points through it.
        MyChart = Chart1
        For i As Integer = 0 To UNITMAX - 1
            ' Each unit's reading buffer is created once here; DispMeasGraph reads it by data
            ' number minus one.
            gMeasUnitData(i).vbuf = New ArrayList
        Next
        InitSettingBuff()
        InitMeasureParam()
        ' Index 1 holds the Y maximum and index 0 the minimum, the order in which every
        ' SetAxisYMaxmin call here passes them.
        grManuYrange(1) = DEFDATMAX1
        grManuYrange(0) = DEFDATMIN1
        GraphInitParam()
        InitGraphStyle()
        lblXTitle.Text = If(grXAxisflg = 0, XTITLE1, XTITLE2)
        gMyVersion = My.Application.Info.Version.ToString
        gTempfilePath = Path.GetTempPath()
        ' StopMeasure writes each finished measurement to this file, and frmMain_FormClosing calls
        ' DeleteTempfile when the window closes.
        gTempFilename = Path.Combine(gTempfilePath, "UnitVM.tmp")

        '設定の初期値
        mChkID = {chkID0, chkID1, chkID2, chkID3}
        For i As Integer = 0 To UNITMAX - 1
            mChkID(i).Checked = gSetData.unitset(i).measflg
        Next
        rbPCTimer.Checked = gSetData.tmflg
        rbDevTimer.Checked = Not gSetData.tmflg
        nudInterval.Value = gSetData.tmInterval
        chkAver.Checked = gSetData.averflg
        nudAverNum.Value = gSetData.averNum
        chkLowV.Checked = gLowVViewflg
        rbYAuto.Checked = (grSettingYType = 0)
        rbYManual.Checked = (grSettingYType = 1)
        txtYMax.Text = grManuYrange(1).ToString
        txtYMin.Text = grManuYrange(0).ToString
        rbXClock.Checked = (grXAxisflg = 0)
        rbXElapsed.Checked = (grXAxisflg = 1)
        tmrGraph.Interval = GRTIMER
        ' Changing the index raises cmbXRange_SelectedIndexChanged, which draws the still empty
        ' graph. Index 0 maps back to type 0 and index 1 to type 1, so the round trip keeps the
        ' setting.
        cmbXRange.SelectedIndex = grSettingXType
    End Sub

    'ユニットのサンプリング間隔は Short (ms) で渡す
    Private Sub rbPCTimer_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbPCTimer.CheckedChanged
        ' 86400000 ms is one day. The unit's limit is 32767 ms because btnStart_Click passes the
        ' interval through CShort. Lowering Maximum below the current value makes NumericUpDown
        ' clamp Value to it, so a long PC interval becomes 32767 when unit timing is chosen.
        nudInterval.Maximum = If(rbPCTimer.Checked, 86400000, Short.MaxValue)
    End Sub

    '測定開始
    Private Sub btnStart_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStart.Click
        For i As Integer = 0 To UNITMAX - 1
            gSetData.unitset(i).measflg = mChkID(i).Checked
            ' Each unit's measurement data takes the settings just chosen, so the check boxes only
            ' take effect when Start is pressed.
            gMeasUnitData(i).msetting = gSetData.unitset(i)
        Next
        gSetData.tmflg = rbPCTimer.Checked
        gSetData.tmInterval = nudInterval.Value
        gSetData.averflg = chkAver.Checked
        gSetData.averNum = nudAverNum.Value
        gLowVViewflg = chkLowV.Checked
        gMeasMainData.tmflg = gSetData.tmflg
        gMeasMainData.tmInterval = gSetData.tmInterval
        gMeasMainData.averflg = gSetData.averflg
        gMeasMainData.averNum = gSetData.averNum

        InitMeasureParam()
        'オープンできたユニットも閉じる
        If DeviceOpen() = False Then
            DeviceClose()
            Return
        End If
        ClearChartGraph()
        ' Under the PC timer, tmrMeas ticks every gMeasMainData.PCSetTimer ms and a reading is
        ' taken every PCTmCntmax ticks. Under unit timing, the unit samples at the chosen interval
        ' and tmrMeas only polls it every TSUTIMER ms.
        If gSetData.tmflg = True Then
            If SetPCTimer() = False Then
                DispErrorMessage("PCタイマーの測定間隔は 1000ms (1秒) 以上を指定してください")
                DeviceClose()
                Return
            End If
            tmrMeas.Interval = gMeasMainData.PCSetTimer
        Else
            If StartSampling(CShort(gSetData.tmInterval)) = False Then
                DeviceClose()
                Return
            End If
            tmrMeas.Interval = TSUTIMER
        End If
        ' Measflg is set before the first reading because a failing reading goes through
        ' CheckMeasCode to StopMeasure, which clears it. The check below then keeps the timers
        ' from starting after such a failure.
        gMeasMainData.Measflg = True
        btnStart.Enabled = False
        btnStop.Enabled = True
        '開始時刻のデータ（データ番号 1）
        If gSetData.tmflg = True Then
            ' Only the PC timer takes a reading at once; under unit timing the first values arrive
            ' through later polls.
            CheckMeasCode(GetPCMeasureData())
        End If
        If gMeasMainData.Measflg = True Then
            tmrMeas.Start()
            tmrGraph.Start()
        End If
    End Sub

    'データ取込
    Private Sub tmrMeas_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrMeas.Tick
        If gSetData.tmflg = True Then
            gMeasMainData.PCTmCounter += 1
            ' The counter counts tmrMeas ticks between readings: with PCTmCntmax at 5, for
            ' example, readings come on the 5th, 10th and 15th tick after the start.
            If gMeasMainData.PCTmCounter >= gMeasMainData.PCTmCntmax Then
                gMeasMainData.PCTmCounter = 0
                CheckMeasCode(GetPCMeasureData())
            End If
        Else
            CheckMeasCode(GetDevMeasureData())
        End If
    End Sub

    '取込エラーで測定停止
    Private Sub CheckMeasCode(ByVal rcode As Short)
        ' Any nonzero code stops the whole measurement, closing the devices and writing the temp
        ' file, before the message for that code is shown.
        If rcode <> 0 Then
            StopMeasure()
            DispErrcodeMessage(rcode)
        End If
    End Sub

    Private Sub tmrGraph_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrGraph.Tick
        DispMeasGraph()
    End Sub

    '測定停止
    Private Sub btnStop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStop.Click
        StopMeasure()
    End Sub

    Private Sub StopMeasure()
        ' The timers stop first, so no tick reads from or draws a device while DeviceClose is
        ' closing it.
        tmrMeas.Stop()
        tmrGraph.Stop()
        DeviceClose()
        gMeasMainData.Measflg = False
        btnStart.Enabled = True
        btnStop.Enabled = False
        SetChartLegends()
        '全範囲を表示
        cmbXRange.SelectedIndex = 1
        ' If cmbXRange was already at index 1, the line above raises no change event, so this call
        ' still redraws; if the index did change, the graph is drawn twice.
        DispMeasGraph()
        WriteBinaryfileN(gTempFilename)
    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If gMeasMainData.Measflg = True Then
            StopMeasure()
        End If
        ' This runs after StopMeasure, so the temp file that StopMeasure has just written is
        ' removed as well.
        DeleteTempfile()
    End Sub

    '保存
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If SaveMeasFile(SaveFileDialog1.FileName) = False Then
                DispErrorMessage("ファイルを保存できませんでした")
            End If
        End If
    End Sub

    'メモの各行を記録用メモへ（残りは空文字列）、測定データを書き込む
    Friend Function SaveMeasFile(ByVal fname As String) As Boolean
        For i As Integer = 0 To FILEMEMOMAX - 1
            ' With FILEMEMOMAX at 5 and a two-line memo, the five entries become the two lines and
            ' three empty strings; lines beyond FILEMEMOMAX are not saved.
            gMeasMainData.FileMemo(i) = If(i < txtMemo.Lines.Length, txtMemo.Lines(i), "")
        Next
        Return WriteBinaryfileN(fname)
    End Function

    '印刷（レイアウトは横 232mm に及ぶため用紙は横向きから）
    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPrint.Click
        PrintDocument1.DefaultPageSettings.Landscape = True
        PrintSetting(PageSetupDialog1, PrintDocument1, PrintPreviewDialog1)
    End Sub

    '印刷ページ：用紙の幅と高さ(mm)、グラフ画像
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        'PaperSize は 1/100 インチ。Mono では横向きでも PageBounds は縦のまま
        Dim w As Single = e.PageSettings.PaperSize.Width * 0.254F
        Dim h As Single = e.PageSettings.PaperSize.Height * 0.254F
        ' At 0.254 mm per hundredth of an inch, an A4 sheet of 827 x 1169 gives about 210 x 297
        ' mm; landscape swaps the two so the width is the long side.
        mPrPaperW = If(e.PageSettings.Landscape, h, w)
        mPrPaperH = If(e.PageSettings.Landscape, w, h)
        ' The page receives an image of the chart rather than a second drawing of the series.
        PrintSetGraphImage(GetMeasGraphImage(), GetMultGrsize())
        PrintMeasGraph(e)
    End Sub

    'グラフ表示：最新のデータ番号で終わる表示範囲
    Private Sub DispMeasGraph()
        ' Data numbers run from 1 to datnum, and the window always ends at the newest one. With 10
        ' readings, range index 3 gives 10 \ 3 = 3 points, numbers 8 to 10, and index 1 gives 1 to
        ' 10. Type 0 shows AXISPITCH_X numbers, from 1 while there are fewer readings than that.
        ' With no data, the window is the single number 1.
        Dim datnum As Integer = GetMeasDatnumMax()
        If grSettingXType = 0 Then
            grSettingXNum = AXISPITCH_X
        Else
            grSettingXNum = Math.Max(datnum \ cmbXRange.SelectedIndex, 1)
        End If
        grSettingXMax = Math.Max(datnum, grSettingXNum)
        grSettingXMin = grSettingXMax - grSettingXNum + 1
        SetAxisXMaxmin(grSettingXMin, grSettingXMax)

        ClearChartPoints()
        For i As Integer = 0 To UNITMAX - 1
            If gSetData.unitset(i).measflg = True Then
                ' Points are plotted at data number minus one, matching vbuf's zero-based index.
                ' The upper bound stops at the unit's own count, so a unit with fewer readings
                ' than datnum plots only what it has.
                For n As Integer = grSettingXMin To Math.Min(grSettingXMax, gMeasUnitData(i).vbuf.Count)
                    MyChart.Series(i).Points.AddXY(n - 1, gMeasUnitData(i).vbuf(n - 1))
                Next
            End If
        Next
        If grSettingYType = 0 Then
            GetMeasMainDataMaxmin(grAutoYrange(1), grAutoYrange(0), gMeasUnitData)
            SetAxisYMaxmin(grAutoYrange(1), grAutoYrange(0), 0)
        Else
            SetAxisYMaxmin(grManuYrange(1), grManuYrange(0), 1)
        End If
        ' The time labels take the zero-based offset, so data number 1 is offset 0, the start
        ' time.
        lblDataFirst.Text = GetPastMeasTMStr(grSettingXMin - 1)
        lblDataLast.Text = GetPastMeasTMStr(grSettingXMax - 1)
        trkCursor.SetRange(grSettingXMin, grSettingXMax)
        'Mono の SetRange は Value を範囲内に収めない
        trkCursor.Value = Math.Min(Math.Max(trkCursor.Value, grSettingXMin), grSettingXMax)
        DispCursor()
    End Sub

    'カーソル位置と時刻
    Private Sub DispCursor()
        SetXCursorPosition(trkCursor.Value)
        lblDataCursor.Text = GetPastMeasTMStr(trkCursor.Value - 1)
    End Sub

    Private Sub trkCursor_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles trkCursor.Scroll
        DispCursor()
    End Sub

    'Y軸の設定（手動は最大・最小の数値）
    Private Sub btnYSet_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnYSet.Click
        If rbYManual.Checked = True Then
            ' Both fields are checked before CSng. On bad input nothing changes, not even the Y
            ' type, and the graph is not redrawn.
            If IsNumeric(txtYMax.Text) = False Or IsNumeric(txtYMin.Text) = False Then
                DispErrorMessage("Y軸の最大・最小には数値を入力してください")
                Return
            End If
            grYrangeStr(1) = txtYMax.Text
            grYrangeStr(0) = txtYMin.Text
            grManuYrange(1) = CSng(grYrangeStr(1))
            grManuYrange(0) = CSng(grYrangeStr(0))
        End If
        ' Auto needs no numbers, so choosing it takes effect whatever the text fields hold.
        grSettingYType = If(rbYManual.Checked, 1, 0)
        DispMeasGraph()
    End Sub

    'X軸の表示：時刻または経過時間
    Private Sub rbXClock_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbXClock.CheckedChanged
        grXAxisflg = If(rbXClock.Checked, 0, 1)
        lblXTitle.Text = If(grXAxisflg = 0, XTITLE1, XTITLE2)
        DispMeasGraph()
    End Sub

    'X軸の表示範囲：100点、全範囲、1/2、1/3、1/4
    Private Sub cmbXRange_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbXRange.SelectedIndexChanged
        ' Index 0 is the fixed window. Every other index is type 1, where DispMeasGraph divides
        ' the data count by the index itself: 1 gives all, 2 half, 3 a third, 4 a quarter.
        grSettingXType = If(cmbXRange.SelectedIndex = 0, 0, 1)
        DispMeasGraph()
    End Sub

End Class
