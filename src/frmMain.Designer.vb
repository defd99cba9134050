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
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.lblXTitle = New System.Windows.Forms.Label()
        Me.lblDataFirst = New System.Windows.Forms.Label()
        Me.lblDataLast = New System.Windows.Forms.Label()
        Me.lblDataCursor = New System.Windows.Forms.Label()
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
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 600)
        Me.Controls.Add(Me.lblDataCursor)
        Me.Controls.Add(Me.lblDataLast)
        Me.Controls.Add(Me.lblDataFirst)
        Me.Controls.Add(Me.lblXTitle)
        Me.Controls.Add(Me.Chart1)
        Me.Name = "frmMain"
        Me.Text = "絶縁型電圧測定ユニット"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Chart1 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents lblXTitle As System.Windows.Forms.Label
    Friend WithEvents lblDataFirst As System.Windows.Forms.Label
    Friend WithEvents lblDataLast As System.Windows.Forms.Label
    Friend WithEvents lblDataCursor As System.Windows.Forms.Label
End Class
