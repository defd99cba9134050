<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.lblXTitle = New System.Windows.Forms.Label()
        Me.lblDataFirst = New System.Windows.Forms.Label()
        Me.lblDataLast = New System.Windows.Forms.Label()
        Me.lblDataCursor = New System.Windows.Forms.Label()
        Me.grpUnit = New System.Windows.Forms.GroupBox()
        Me.chkID0 = New System.Windows.Forms.CheckBox()
        Me.chkID1 = New System.Windows.Forms.CheckBox()
        Me.chkID2 = New System.Windows.Forms.CheckBox()
        Me.chkID3 = New System.Windows.Forms.CheckBox()
        Me.grpMeas = New System.Windows.Forms.GroupBox()
        Me.rbPCTimer = New System.Windows.Forms.RadioButton()
        Me.rbDevTimer = New System.Windows.Forms.RadioButton()
        Me.lblInterval = New System.Windows.Forms.Label()
        Me.nudInterval = New System.Windows.Forms.NumericUpDown()
        Me.chkAver = New System.Windows.Forms.CheckBox()
        Me.lblAverNum = New System.Windows.Forms.Label()
        Me.nudAverNum = New System.Windows.Forms.NumericUpDown()
        Me.chkLowV = New System.Windows.Forms.CheckBox()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.lblCursor = New System.Windows.Forms.Label()
        Me.trkCursor = New System.Windows.Forms.TrackBar()
        Me.grpYAxis = New System.Windows.Forms.GroupBox()
        Me.rbYAuto = New System.Windows.Forms.RadioButton()
        Me.rbYManual = New System.Windows.Forms.RadioButton()
        Me.lblYMax = New System.Windows.Forms.Label()
        Me.txtYMax = New System.Windows.Forms.TextBox()
        Me.lblYMin = New System.Windows.Forms.Label()
        Me.txtYMin = New System.Windows.Forms.TextBox()
        Me.btnYSet = New System.Windows.Forms.Button()
        Me.grpXAxis = New System.Windows.Forms.GroupBox()
        Me.rbXClock = New System.Windows.Forms.RadioButton()
        Me.rbXElapsed = New System.Windows.Forms.RadioButton()
        Me.lblXRange = New System.Windows.Forms.Label()
        Me.cmbXRange = New System.Windows.Forms.ComboBox()
        Me.lblMemo = New System.Windows.Forms.Label()
        Me.txtMemo = New System.Windows.Forms.TextBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog()
        Me.tmrMeas = New System.Windows.Forms.Timer(Me.components)
        Me.tmrGraph = New System.Windows.Forms.Timer(Me.components)
        Me.grpUnit.SuspendLayout()
        Me.grpMeas.SuspendLayout()
        Me.grpYAxis.SuspendLayout()
        Me.grpXAxis.SuspendLayout()
        CType(Me.nudInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudAverNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkCursor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Chart1
        '
        ChartArea1.Name = "ChartArea1"
        Me.Chart1.ChartAreas.Add(ChartArea1)
        Legend1.Name = "Legend1"
        Me.Chart1.Legends.Add(Legend1)
        Me.Chart1.Location = New System.Drawing.Point(12, 12)
        Me.Chart1.Name = "Chart1"
        Me.Chart1.Size = New System.Drawing.Size(760, 400)
        Me.Chart1.TabIndex = 0
        '
        'lblXTitle
        '
        Me.lblXTitle.Location = New System.Drawing.Point(250, 418)
        Me.lblXTitle.Name = "lblXTitle"
        Me.lblXTitle.Size = New System.Drawing.Size(250, 15)
        Me.lblXTitle.TabIndex = 1
        Me.lblXTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDataFirst
        '
        Me.lblDataFirst.Location = New System.Drawing.Point(60, 418)
        Me.lblDataFirst.Name = "lblDataFirst"
        Me.lblDataFirst.Size = New System.Drawing.Size(150, 30)
        Me.lblDataFirst.TabIndex = 2
        '
        'lblDataLast
        '
        Me.lblDataLast.Location = New System.Drawing.Point(532, 418)
        Me.lblDataLast.Name = "lblDataLast"
        Me.lblDataLast.Size = New System.Drawing.Size(150, 30)
        Me.lblDataLast.TabIndex = 3
        Me.lblDataLast.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDataCursor
        '
        Me.lblDataCursor.Location = New System.Drawing.Point(780, 380)
        Me.lblDataCursor.Name = "lblDataCursor"
        Me.lblDataCursor.Size = New System.Drawing.Size(150, 30)
        Me.lblDataCursor.TabIndex = 4
        '
        'grpUnit
        '
        Me.grpUnit.Controls.Add(Me.chkID0)
        Me.grpUnit.Controls.Add(Me.chkID1)
        Me.grpUnit.Controls.Add(Me.chkID2)
        Me.grpUnit.Controls.Add(Me.chkID3)
        Me.grpUnit.Text = "使用ユニット"
        Me.grpUnit.Location = New System.Drawing.Point(790, 12)
        Me.grpUnit.Name = "grpUnit"
        Me.grpUnit.Size = New System.Drawing.Size(200, 70)
        Me.grpUnit.TabIndex = 5
        '
        'chkID0
        '
        Me.chkID0.Text = "ID0"
        Me.chkID0.Location = New System.Drawing.Point(12, 20)
        Me.chkID0.Name = "chkID0"
        Me.chkID0.Size = New System.Drawing.Size(80, 20)
        Me.chkID0.TabIndex = 0
        '
        'chkID1
        '
        Me.chkID1.Text = "ID1"
        Me.chkID1.Location = New System.Drawing.Point(102, 20)
        Me.chkID1.Name = "chkID1"
        Me.chkID1.Size = New System.Drawing.Size(80, 20)
        Me.chkID1.TabIndex = 1
        '
        'chkID2
        '
        Me.chkID2.Text = "ID2"
        Me.chkID2.Location = New System.Drawing.Point(12, 44)
        Me.chkID2.Name = "chkID2"
        Me.chkID2.Size = New System.Drawing.Size(80, 20)
        Me.chkID2.TabIndex = 2
        '
        'chkID3
        '
        Me.chkID3.Text = "ID3"
        Me.chkID3.Location = New System.Drawing.Point(102, 44)
        Me.chkID3.Name = "chkID3"
        Me.chkID3.Size = New System.Drawing.Size(80, 20)
        Me.chkID3.TabIndex = 3
        '
        'grpMeas
        '
        Me.grpMeas.Controls.Add(Me.rbPCTimer)
        Me.grpMeas.Controls.Add(Me.rbDevTimer)
        Me.grpMeas.Controls.Add(Me.lblInterval)
        Me.grpMeas.Controls.Add(Me.nudInterval)
        Me.grpMeas.Controls.Add(Me.chkAver)
        Me.grpMeas.Controls.Add(Me.lblAverNum)
        Me.grpMeas.Controls.Add(Me.nudAverNum)
        Me.grpMeas.Controls.Add(Me.chkLowV)
        Me.grpMeas.Text = "取込設定"
        Me.grpMeas.Location = New System.Drawing.Point(790, 88)
        Me.grpMeas.Name = "grpMeas"
        Me.grpMeas.Size = New System.Drawing.Size(200, 170)
        Me.grpMeas.TabIndex = 6
        '
        'rbPCTimer
        '
        Me.rbPCTimer.Text = "PCタイマー (秒単位)"
        Me.rbPCTimer.Location = New System.Drawing.Point(12, 20)
        Me.rbPCTimer.Name = "rbPCTimer"
        Me.rbPCTimer.Size = New System.Drawing.Size(180, 20)
        Me.rbPCTimer.TabIndex = 0
        '
        'rbDevTimer
        '
        Me.rbDevTimer.Text = "ユニットサンプリング"
        Me.rbDevTimer.Location = New System.Drawing.Point(12, 44)
        Me.rbDevTimer.Name = "rbDevTimer"
        Me.rbDevTimer.Size = New System.Drawing.Size(180, 20)
        Me.rbDevTimer.TabIndex = 1
        '
        'lblInterval
        '
        Me.lblInterval.Text = "測定間隔(ms)"
        Me.lblInterval.Location = New System.Drawing.Point(12, 72)
        Me.lblInterval.Name = "lblInterval"
        Me.lblInterval.Size = New System.Drawing.Size(90, 15)
        Me.lblInterval.TabIndex = 2
        '
        'nudInterval
        '
        Me.nudInterval.Maximum = New Decimal(New Integer() {86400000, 0, 0, 0})
        Me.nudInterval.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudInterval.Location = New System.Drawing.Point(108, 70)
        Me.nudInterval.Name = "nudInterval"
        Me.nudInterval.Size = New System.Drawing.Size(80, 19)
        Me.nudInterval.TabIndex = 3
        '
        'chkAver
        '
        Me.chkAver.Text = "平均化"
        Me.chkAver.Location = New System.Drawing.Point(12, 98)
        Me.chkAver.Name = "chkAver"
        Me.chkAver.Size = New System.Drawing.Size(90, 20)
        Me.chkAver.TabIndex = 4
        '
        'lblAverNum
        '
        Me.lblAverNum.Text = "平均回数"
        Me.lblAverNum.Location = New System.Drawing.Point(12, 124)
        Me.lblAverNum.Name = "lblAverNum"
        Me.lblAverNum.Size = New System.Drawing.Size(90, 15)
        Me.lblAverNum.TabIndex = 5
        '
        'nudAverNum
        '
        Me.nudAverNum.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nudAverNum.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudAverNum.Location = New System.Drawing.Point(108, 122)
        Me.nudAverNum.Name = "nudAverNum"
        Me.nudAverNum.Size = New System.Drawing.Size(80, 19)
        Me.nudAverNum.TabIndex = 6
        '
        'chkLowV
        '
        Me.chkLowV.Text = "低電圧モード"
        Me.chkLowV.Location = New System.Drawing.Point(12, 146)
        Me.chkLowV.Name = "chkLowV"
        Me.chkLowV.Size = New System.Drawing.Size(180, 20)
        Me.chkLowV.TabIndex = 7
        '
        'btnStart
        '
        Me.btnStart.Text = "測定開始"
        Me.btnStart.Location = New System.Drawing.Point(790, 266)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(95, 30)
        Me.btnStart.TabIndex = 7
        '
        'btnStop
        '
        Me.btnStop.Enabled = False
        Me.btnStop.Text = "測定停止"
        Me.btnStop.Location = New System.Drawing.Point(895, 266)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(95, 30)
        Me.btnStop.TabIndex = 8
        '
        'lblCursor
        '
        Me.lblCursor.Text = "[カーソル位置]"
        Me.lblCursor.Location = New System.Drawing.Point(780, 362)
        Me.lblCursor.Name = "lblCursor"
        Me.lblCursor.Size = New System.Drawing.Size(150, 15)
        Me.lblCursor.TabIndex = 9
        '
        'trkCursor
        '
        Me.trkCursor.Maximum = 100
        Me.trkCursor.Minimum = 1
        Me.trkCursor.TickStyle = System.Windows.Forms.TickStyle.None
        Me.trkCursor.Value = 50
        Me.trkCursor.Location = New System.Drawing.Point(60, 450)
        Me.trkCursor.Name = "trkCursor"
        Me.trkCursor.Size = New System.Drawing.Size(660, 30)
        Me.trkCursor.TabIndex = 10
        '
        'grpYAxis
        '
        Me.grpYAxis.Controls.Add(Me.rbYAuto)
        Me.grpYAxis.Controls.Add(Me.rbYManual)
        Me.grpYAxis.Controls.Add(Me.lblYMax)
        Me.grpYAxis.Controls.Add(Me.txtYMax)
        Me.grpYAxis.Controls.Add(Me.lblYMin)
        Me.grpYAxis.Controls.Add(Me.txtYMin)
        Me.grpYAxis.Controls.Add(Me.btnYSet)
        Me.grpYAxis.Text = "Y軸"
        Me.grpYAxis.Location = New System.Drawing.Point(12, 490)
        Me.grpYAxis.Name = "grpYAxis"
        Me.grpYAxis.Size = New System.Drawing.Size(250, 100)
        Me.grpYAxis.TabIndex = 11
        '
        'rbYAuto
        '
        Me.rbYAuto.Text = "自動"
        Me.rbYAuto.Location = New System.Drawing.Point(12, 20)
        Me.rbYAuto.Name = "rbYAuto"
        Me.rbYAuto.Size = New System.Drawing.Size(60, 20)
        Me.rbYAuto.TabIndex = 0
        '
        'rbYManual
        '
        Me.rbYManual.Text = "手動"
        Me.rbYManual.Location = New System.Drawing.Point(12, 44)
        Me.rbYManual.Name = "rbYManual"
        Me.rbYManual.Size = New System.Drawing.Size(60, 20)
        Me.rbYManual.TabIndex = 1
        '
        'lblYMax
        '
        Me.lblYMax.Text = "最大"
        Me.lblYMax.Location = New System.Drawing.Point(80, 22)
        Me.lblYMax.Name = "lblYMax"
        Me.lblYMax.Size = New System.Drawing.Size(40, 15)
        Me.lblYMax.TabIndex = 2
        '
        'txtYMax
        '
        Me.txtYMax.Location = New System.Drawing.Point(124, 20)
        Me.txtYMax.Name = "txtYMax"
        Me.txtYMax.Size = New System.Drawing.Size(70, 19)
        Me.txtYMax.TabIndex = 3
        '
        'lblYMin
        '
        Me.lblYMin.Text = "最小"
        Me.lblYMin.Location = New System.Drawing.Point(80, 46)
        Me.lblYMin.Name = "lblYMin"
        Me.lblYMin.Size = New System.Drawing.Size(40, 15)
        Me.lblYMin.TabIndex = 4
        '
        'txtYMin
        '
        Me.txtYMin.Location = New System.Drawing.Point(124, 44)
        Me.txtYMin.Name = "txtYMin"
        Me.txtYMin.Size = New System.Drawing.Size(70, 19)
        Me.txtYMin.TabIndex = 5
        '
        'btnYSet
        '
        Me.btnYSet.Text = "設定"
        Me.btnYSet.Location = New System.Drawing.Point(124, 68)
        Me.btnYSet.Name = "btnYSet"
        Me.btnYSet.Size = New System.Drawing.Size(70, 25)
        Me.btnYSet.TabIndex = 6
        '
        'grpXAxis
        '
        Me.grpXAxis.Controls.Add(Me.rbXClock)
        Me.grpXAxis.Controls.Add(Me.rbXElapsed)
        Me.grpXAxis.Controls.Add(Me.lblXRange)
        Me.grpXAxis.Controls.Add(Me.cmbXRange)
        Me.grpXAxis.Text = "X軸"
        Me.grpXAxis.Location = New System.Drawing.Point(270, 490)
        Me.grpXAxis.Name = "grpXAxis"
        Me.grpXAxis.Size = New System.Drawing.Size(220, 100)
        Me.grpXAxis.TabIndex = 12
        '
        'rbXClock
        '
        Me.rbXClock.Text = "時刻"
        Me.rbXClock.Location = New System.Drawing.Point(12, 20)
        Me.rbXClock.Name = "rbXClock"
        Me.rbXClock.Size = New System.Drawing.Size(90, 20)
        Me.rbXClock.TabIndex = 0
        '
        'rbXElapsed
        '
        Me.rbXElapsed.Text = "経過時間"
        Me.rbXElapsed.Location = New System.Drawing.Point(108, 20)
        Me.rbXElapsed.Name = "rbXElapsed"
        Me.rbXElapsed.Size = New System.Drawing.Size(100, 20)
        Me.rbXElapsed.TabIndex = 1
        '
        'lblXRange
        '
        Me.lblXRange.Text = "表示範囲"
        Me.lblXRange.Location = New System.Drawing.Point(12, 50)
        Me.lblXRange.Name = "lblXRange"
        Me.lblXRange.Size = New System.Drawing.Size(60, 15)
        Me.lblXRange.TabIndex = 2
        '
        'cmbXRange
        '
        Me.cmbXRange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbXRange.Items.AddRange(New Object() {"100点", "全範囲", "1/2", "1/3", "1/4"})
        Me.cmbXRange.Location = New System.Drawing.Point(76, 46)
        Me.cmbXRange.Name = "cmbXRange"
        Me.cmbXRange.Size = New System.Drawing.Size(130, 20)
        Me.cmbXRange.TabIndex = 3
        '
        'lblMemo
        '
        Me.lblMemo.Location = New System.Drawing.Point(500, 495)
        Me.lblMemo.Name = "lblMemo"
        Me.lblMemo.Size = New System.Drawing.Size(100, 15)
        Me.lblMemo.TabIndex = 13
        Me.lblMemo.Text = "メモ"
        '
        'txtMemo
        '
        Me.txtMemo.Location = New System.Drawing.Point(500, 512)
        Me.txtMemo.Multiline = True
        Me.txtMemo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.Size = New System.Drawing.Size(280, 78)
        Me.txtMemo.TabIndex = 14
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(790, 512)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(95, 30)
        Me.btnSave.TabIndex = 15
        Me.btnSave.Text = "保存"
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(895, 512)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(95, 30)
        Me.btnPrint.TabIndex = 16
        Me.btnPrint.Text = "印刷"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.Filter = "測定データ (*.dat)|*.dat|すべてのファイル (*.*)|*.*"
        '
        'PrintPreviewDialog1
        '
        Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 600)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.txtMemo)
        Me.Controls.Add(Me.lblMemo)
        Me.Controls.Add(Me.grpXAxis)
        Me.Controls.Add(Me.grpYAxis)
        Me.Controls.Add(Me.trkCursor)
        Me.Controls.Add(Me.lblCursor)
        Me.Controls.Add(Me.btnStop)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.grpMeas)
        Me.Controls.Add(Me.grpUnit)
        Me.Controls.Add(Me.lblDataCursor)
        Me.Controls.Add(Me.lblDataLast)
        Me.Controls.Add(Me.lblDataFirst)
        Me.Controls.Add(Me.lblXTitle)
        Me.Controls.Add(Me.Chart1)
        Me.Name = "frmMain"
        Me.Text = "絶縁型電圧測定ユニット"
        CType(Me.nudInterval, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudAverNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkCursor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpUnit.ResumeLayout(False)
        Me.grpUnit.PerformLayout()
        Me.grpMeas.ResumeLayout(False)
        Me.grpMeas.PerformLayout()
        Me.grpYAxis.ResumeLayout(False)
        Me.grpYAxis.PerformLayout()
        Me.grpXAxis.ResumeLayout(False)
        Me.grpXAxis.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Chart1 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents lblXTitle As System.Windows.Forms.Label
    Friend WithEvents lblDataFirst As System.Windows.Forms.Label
    Friend WithEvents lblDataLast As System.Windows.Forms.Label
    Friend WithEvents lblDataCursor As System.Windows.Forms.Label
    Friend WithEvents grpUnit As System.Windows.Forms.GroupBox
    Friend WithEvents chkID0 As System.Windows.Forms.CheckBox
    Friend WithEvents chkID1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkID2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkID3 As System.Windows.Forms.CheckBox
    Friend WithEvents grpMeas As System.Windows.Forms.GroupBox
    Friend WithEvents rbPCTimer As System.Windows.Forms.RadioButton
    Friend WithEvents rbDevTimer As System.Windows.Forms.RadioButton
    Friend WithEvents lblInterval As System.Windows.Forms.Label
    Friend WithEvents nudInterval As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkAver As System.Windows.Forms.CheckBox
    Friend WithEvents lblAverNum As System.Windows.Forms.Label
    Friend WithEvents nudAverNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkLowV As System.Windows.Forms.CheckBox
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents lblCursor As System.Windows.Forms.Label
    Friend WithEvents trkCursor As System.Windows.Forms.TrackBar
    Friend WithEvents grpYAxis As System.Windows.Forms.GroupBox
    Friend WithEvents rbYAuto As System.Windows.Forms.RadioButton
    Friend WithEvents rbYManual As System.Windows.Forms.RadioButton
    Friend WithEvents lblYMax As System.Windows.Forms.Label
    Friend WithEvents txtYMax As System.Windows.Forms.TextBox
    Friend WithEvents lblYMin As System.Windows.Forms.Label
    Friend WithEvents txtYMin As System.Windows.Forms.TextBox
    Friend WithEvents btnYSet As System.Windows.Forms.Button
    Friend WithEvents grpXAxis As System.Windows.Forms.GroupBox
    Friend WithEvents rbXClock As System.Windows.Forms.RadioButton
    Friend WithEvents rbXElapsed As System.Windows.Forms.RadioButton
    Friend WithEvents lblXRange As System.Windows.Forms.Label
    Friend WithEvents cmbXRange As System.Windows.Forms.ComboBox
    Friend WithEvents tmrMeas As System.Windows.Forms.Timer
    Friend WithEvents tmrGraph As System.Windows.Forms.Timer
    Friend WithEvents lblMemo As System.Windows.Forms.Label
    Friend WithEvents txtMemo As System.Windows.Forms.TextBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
End Class
