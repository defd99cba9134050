' Prints a one-page measurement report in millimetre units. PrintSetting shows the page setup
' dialog and, on OK, copies the chosen settings to the document and starts printing.
' PrintMeasGraph takes the Graphics from a PrintPageEventArgs and draws, in order, the current
' time, the title, the acquisition settings read from mdlData.gMeasMainData, and the chart image
' with labels copied from frmMain. PrintSetGraphImage must be called before a page is drawn, and
' mPrPaperW must hold the paper width in mm, because the layout is derived from both.
Option Explicit On
Option Strict On
Imports System.Drawing.Printing

Module mdlPrint
    Public Const PR_CHARTYPE As String = "ＭＳ 明朝"

    Public gPrFont8R As New Font(PR_CHARTYPE, 8, FontStyle.Regular)
    Public gPrFont9R As New Font(PR_CHARTYPE, 9, FontStyle.Regular)
    Public gPrFont10R As New Font(PR_CHARTYPE, 10, FontStyle.Regular)
    Public gPrFont12R As New Font(PR_CHARTYPE, 12, FontStyle.Regular)

    ''' <summary>
    ''' Set by PrintMeasGraph at the start of each page; every private drawing helper draws through
    ''' it, so they depend on being called from there.
    ''' </summary>
    Private mGr As Graphics
    Private mGrImage As Image            'グラフ取得用
    Public mPrPaperW As Single           '紙幅(mm)
    Public mPrPaperH As Single           '紙高さ(mm)
    Public mPageMult As Single           '拡大倍率


    Public Sub PrintSetGraphImage(ByVal img As Image, ByVal multSize As Single)

        mGrImage = img
        mPageMult = multSize

    End Sub

    '描画処理
    Public Sub PrintMeasGraph(ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        mGr = e.Graphics
        ' After this, every integer position passed to DrawString or DrawImage in the helpers is a
        ' distance in mm from the page origin.
        mGr.PageUnit = GraphicsUnit.Millimeter
        PrintNowDateString()        '時刻印刷
        PrTitle("----- 絶縁型電圧測定ユニット -----")
        PrMeasSetting()             '測定設定 印刷
        PrintDataGraph()            '計測データグラフ印刷

    End Sub

    ''' <summary>
    ''' Returns True only when the dialog is confirmed and Print() returns without throwing. Any
    ''' exception is shown in a message box and yields False. The preview dialog is only given the
    ''' document here and is not shown.
    ''' </summary>
    Public Function PrintSetting(ByVal objSetup As PageSetupDialog, ByVal objDoc As PrintDocument, ByVal objPreview As PrintPreviewDialog) As Boolean
        Dim rtn As Boolean
        Dim pres As DialogResult = Windows.Forms.DialogResult.Cancel

        rtn = False

        Try
            objSetup.PageSettings = objDoc.DefaultPageSettings
            pres = objSetup.ShowDialog

            If pres = Windows.Forms.DialogResult.OK Then
                objDoc.DefaultPageSettings = objSetup.PageSettings
                objPreview.Document = objDoc
                objDoc.Print()
                rtn = True
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        Return rtn

    End Function

    Private Sub PrintNowDateString()
        Dim strx As String
        Dim xpos, ypos As Integer
        Dim strce As New SolidBrush(Color.Black)
        Dim fmt As New StringFormat
        Dim fmtsize As SizeF

        strx = Now.ToString("G")
        fmtsize = mGr.MeasureString(strx, gPrFont9R, 300, fmt)

        ' The timestamp starts 50 mm left of the right paper edge, e.g. x = 160 on a 210 mm wide
        ' page.
        xpos = CInt(mPrPaperW - 50)
        ypos = 5
        mGr.DrawString(strx, gPrFont9R, strce, xpos, ypos)

        strce.Dispose()
        fmt.Dispose()

    End Sub
    Private Sub PrTitle(ByVal title As String)
        Dim strce As New SolidBrush(Color.Black)
        Dim fmt As New StringFormat
        Dim fmtsize As SizeF
        Dim tPosX, tPosY As Integer

        fmtsize = mGr.MeasureString(title, gPrFont12R, 300, fmt)

        tPosX = 105
        tPosY = 10
        mGr.DrawString(title, gPrFont12R, strce, tPosX, tPosY)

        strce.Dispose()
        fmt.Dispose()

    End Sub
    Private Sub PrMeasSetting()
        Dim strce As SolidBrush
        Dim sTitlex As String
        Dim titleW, tPosX, tPosY, cPosX, cPosY, posofs As Integer
        Dim fmt As StringFormat
        Dim fmtsize As SizeF


        tPosY = 25
        tPosX = 70
        cPosX = 100

        strce = New SolidBrush(Color.Black)
        fmt = New StringFormat
        sTitlex = "＜取込設定＞"
        fmtsize = mGr.MeasureString(sTitlex, gPrFont10R, 300, fmt)
        ' The line pitch for every following row is the measured heading height plus 2 mm.
        posofs = CInt(fmtsize.Height + 2)
        titleW = CInt(fmtsize.Width + 10)
        mGr.DrawString(sTitlex, gPrFont10R, strce, tPosX, tPosY)

        cPosY = tPosY + posofs
        mGr.DrawString("測定日", gPrFont10R, strce, tPosX, cPosY)
        sTitlex = mdlData.gMeasMainData.MeasStartDate.ToString("G")
        mGr.DrawString(sTitlex, gPrFont10R, strce, cPosX, cPosY)

        '取り込み時間間隔
        cPosY = cPosY + posofs
        mGr.DrawString("測定間隔", gPrFont10R, strce, tPosX, cPosY)
        If mdlData.gMeasMainData.tmflg = True Then
            ' Integer division truncates, so an interval of 1500 ms prints as "1 (sec)".
            sTitlex = (mdlData.gMeasMainData.tmInterval \ 1000).ToString & " (sec)"
        Else
            sTitlex = mdlData.gMeasMainData.tmInterval.ToString & " (msec)"
        End If
        mGr.DrawString(sTitlex, gPrFont10R, strce, cPosX, cPosY)

        '平均化処理
        cPosY = cPosY + posofs
        mGr.DrawString("平均化", gPrFont10R, strce, tPosX, cPosY)
        If mdlData.gMeasMainData.averflg = True Then
            sTitlex = "有り"
        Else
            sTitlex = "無し"
        End If
        mGr.DrawString(sTitlex, gPrFont10R, strce, cPosX, cPosY)

        strce.Dispose()
        fmt.Dispose()

    End Sub

    Private Sub PrintDataGraph()
        Dim xx As Integer
        Dim yy As Integer
        Dim ww As Integer
        Dim hh As Integer

        ' The graph is 75% of the paper width and centred, and its height is the width divided by
        ' mPageMult. E.g. for 210 mm and mult 2: ww = CInt(157.5) = 158 (banker's rounding), hh =
        ' 79, xx = 52 \ 2 = 26.
        ww = CInt(mPrPaperW * 0.75)
        hh = CInt(ww / mPageMult)
        xx = CInt(CLng(mPrPaperW - ww) \ 2)
        yy = 60

        mGr.DrawImage(mGrImage, xx, yy, ww, hh)

        '軸線印刷
        PrintMeasTime(xx, yy, ww, hh)

    End Sub

    Private Sub PrintMeasTime(ByVal xx As Integer, ByVal yy As Integer, ByVal ww As Integer, ByVal hh As Integer)
        Dim strw As String
        Dim xpos, ypos As Integer
        Dim styp As New SolidBrush(Color.Black)

        'グラフ上部
        xpos = xx + 1
        ypos = yy + 1
        strw = ""
        mGr.DrawString(strw, gPrFont10R, styp, xpos, ypos)

        'グラフ下部
        ypos = yy + hh + 1
        ' The X-axis caption is placed roughly at the centre under the graph.
        xpos = xx + (ww - 50) \ 2 - 10
        strw = frmMain.lblXTitle.Text
        mGr.DrawString(strw, gPrFont10R, styp, xpos, ypos)
        xpos = 50
        strw = "<<"
        mGr.DrawString(strw, gPrFont10R, styp, xpos, ypos)

        xpos = 55
        strw = frmMain.lblDataFirst.Text
        mGr.DrawString(strw, gPrFont10R, styp, xpos, ypos)

        xpos = 210
        strw = ">>"
        mGr.DrawString(strw, gPrFont10R, styp, xpos, ypos)

        strw = frmMain.lblDataLast.Text
        strw = strw.Trim
        ' With grXAxisflg 0 the last-value label goes 20 mm left of the ">>" marker. Otherwise it
        ' shifts left by half its trimmed length, rounded up to even, times 4 mm. E.g. 9 chars
        ' gives 4, so 16 mm and x = 194; 11 chars gives 5, then 6, so 24 mm and x = 186.
        If mdlMyChart.grXAxisflg = 0 Then
            xpos = xpos - 20
        Else
            '矢印前の位置調整
            Dim num As Integer = strw.Length \ 2
            If num Mod 2 <> 0 Then
                num += 1
            End If
            Dim pos As Integer = num * 4            '１文字あたり約4mmのとして処理
            xpos = xpos - pos
        End If

        mGr.DrawString(strw, gPrFont10R, styp, xpos, ypos)

        ' The cursor block sits right of the graph, 15 mm above its bottom edge, with the value 5
        ' mm lower and indented 2 mm.
        xpos = 232
        ypos = yy + hh - 15
        strw = "[カーソル位置]"
        mGr.DrawString(strw, gPrFont10R, styp, xpos, ypos)

        ypos = ypos + 5
        strw = frmMain.lblDataCursor.Text
        mGr.DrawString(strw, gPrFont10R, styp, xpos + 2, ypos)

        styp.Dispose()
    End Sub

End Module
