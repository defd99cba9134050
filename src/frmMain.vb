Imports System.IO

''' <summary>
''' Main window: joins the chart and the settings to the data, device, chart and print modules.
''' </summary>
Public Class frmMain

    'フォームロード：各モジュールの初期設定
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        MyChart = Chart1
        For i As Integer = 0 To UNITMAX - 1
            gMeasUnitData(i).vbuf = New ArrayList
        Next
        InitSettingBuff()
        InitMeasureParam()
        grManuYrange(1) = DEFDATMAX1
        grManuYrange(0) = DEFDATMIN1
        GraphInitParam()
        InitGraphStyle()
        lblXTitle.Text = If(grXAxisflg = 0, XTITLE1, XTITLE2)
        gMyVersion = My.Application.Info.Version.ToString
        gTempfilePath = Path.GetTempPath()
        gTempFilename = Path.Combine(gTempfilePath, "UnitVM.tmp")
    End Sub

End Class
