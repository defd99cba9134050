' Holds the shared measurement state for up to four units and moves samples from the TUSBSVM calls
' into each unit's vbuf list. Those lists then feed the min/max scans, the elapsed-time labels and
' a binary save file. InitSettingBuff and InitMeasureParam must run before measuring, because the
' other routines index gSetData.unitset and expect cleared buffers and averaging sums.
' GetPCMeasureData takes one value, or one averaged value, per enabled unit per call.
' GetDevMeasureData drains a batch per unit and carries partial averages across calls in
' averageData. The sampling routines return the first non-zero status, and the file routines
' swallow exceptions.
Imports System.IO

Module mdlData

    ''' <summary>
    ''' FILEMEMOMAX is the number of memo strings kept and written to file, UNITMAX the number of
    ''' units (IDs 0 to 3), and DATBUFMAX the per-unit buffer size at which sampling stops adding.
    ''' </summary>
    Public Const FILEMEMOMAX As Byte = 5
    Public Const UNITMAX As Short = 4
    Public Const DATBUFMAX As Integer = 1000000
    ''' <summary>
    ''' These are the initial per-unit range outside low-voltage mode; InitMeasureParam uses ±1.0
    ''' instead when gLowVViewflg is set.
    ''' </summary>
    Public Const DEFDATMAX1 As Short = 300
    Public Const DEFDATMIN1 As Short = -300
    Public Const NOTDATA As Integer = -99999
    Public Const TSUTIMER As Short = 300
    Public Const GRTIMER As Short = 500

    Public gTempfilePath As String
    Public gTempFilename As String
    Public Const MYVERSTR As String = "Ver"
    Public gMyVersion As String
    Public gDlgDispDataflg As Byte 'データ表示ダイアログ用データで、個別ユニットの表示の仕方指定
    Public gDispDataValueflg As Byte 'データ表示ダイアログ用データで、スタートから何回目のデータを表示するか
    Public gLowVViewflg As Boolean  '低電圧用測定モードフラグ

    Public gSetData As MeasSetting
    Public gMeasMainData As MeasMainData
    ''' <summary>
    ''' One entry per unit, indexed by the same 0-based ID passed to the sampling calls.
    ''' </summary>
    Public gMeasUnitData(UNITMAX - 1) As MeasUnitData

    'ユニットの設定バッファを初期化
    Public Sub InitSettingBuff()
        ' The array is recreated, so earlier unit settings are discarded. Every unit starts
        ' disabled, and the defaults are timed mode with a 1000 ms interval and averaging off with
        ' one sample.
        gSetData.unitset = New UnitSetting(UNITMAX - 1) {}
        For i As Byte = 0 To UNITMAX - 1
            gSetData.unitset(i).measflg = False
            gSetData.unitset(i).VmTypeFlg = 0
        Next
        gSetData.tmflg = True
        gSetData.tmInterval = 1000
        gSetData.averflg = False
        gSetData.averNum = 1
    End Sub

    '測定パラメータを初期化
    Public Sub InitMeasureParam()

        ' These lists gather every unit's starting range, enabled or not, so MeasDataMax becomes
        ' the largest vmax and MeasDataMin the smallest vmin. With the defaults these are 300 and
        ' -300, or 1.0 and -1.0 in low-voltage mode.
        Dim vmaxL As New ArrayList
        Dim vminL As New ArrayList
        For i As Byte = 0 To UNITMAX - 1
            gMeasUnitData(i).vbuf.Clear()
            ' The running average must be reset here because GetDevMeasureData carries partial
            ' sums across calls.
            gMeasUnitData(i).averageData.dCnt = 0
            gMeasUnitData(i).averageData.dSum = 0.0#
            If gLowVViewflg Then
                gMeasUnitData(i).vmax = 1.0
                gMeasUnitData(i).vmin = -1.0
            Else
                gMeasUnitData(i).vmax = DEFDATMAX1
                gMeasUnitData(i).vmin = DEFDATMIN1
            End If
            vmaxL.Add(gMeasUnitData(i).vmax)
            vminL.Add(gMeasUnitData(i).vmin)
            gMeasUnitData(i).errflg = False
        Next

        ' FileMemo gets exactly FILEMEMOMAX slots, filled with empty strings. This matters because
        ' WriteBinaryfileN writes each slot, and a Nothing entry would make that write throw.
        ReDim gMeasMainData.FileMemo(FILEMEMOMAX - 1)
        For i As Byte = 0 To FILEMEMOMAX - 1
            gMeasMainData.FileMemo(i) = ""
        Next

        vmaxL.Sort()
        gMeasMainData.MeasDataMax = vmaxL.Item(vmaxL.Count - 1)
        vminL.Sort()
        gMeasMainData.MeasDataMin = vminL.Item(0)
        gMeasMainData.DataCounter = 0
        gMeasMainData.Measflg = False
        gMeasMainData.TimerCounter = 0
        ' This start time is the base that GetPastMeasTMStr adds offsets to.
        gMeasMainData.MeasStartDate = Now()
        gMeasMainData.PCTmCounter = 0
        gMeasMainData.PCSetTimer = 0
        gMeasMainData.PCTmCntmax = 0
        Return
    End Sub

    'PC測定タイマーの設定（ms）
    Public Function SetPCTimer() As Boolean
        Dim rtn As Boolean = True
        Try
            ' Integer division drops milliseconds, so intervals under 1000 ms give 0 and fail.
            ' Each branch keeps PCSetTimer × PCTmCntmax equal to s_intvl × 1000 while shrinking
            ' PCSetTimer as the interval grows. For example, 120000 ms gives s_intvl 120,
            ' PCSetTimer 12000 and PCTmCntmax 10.
            Dim s_intvl As Integer = gSetData.tmInterval \ 1000
            If s_intvl >= 1 And s_intvl <= 65 Then
                'タイマーの最大カウント65536ms
                gMeasMainData.PCSetTimer = s_intvl * 1000
                gMeasMainData.PCTmCntmax = 1
            ElseIf s_intvl > 65 And s_intvl <= 655 Then
                gMeasMainData.PCSetTimer = s_intvl * 100
                gMeasMainData.PCTmCntmax = 10
            ElseIf s_intvl > 655 And s_intvl <= 6553 Then
                gMeasMainData.PCSetTimer = s_intvl * 10
                gMeasMainData.PCTmCntmax = 100
            ElseIf s_intvl > 6553 Then
                gMeasMainData.PCSetTimer = s_intvl
                gMeasMainData.PCTmCntmax = 1000
            Else
                gMeasMainData.PCSetTimer = 0
                gMeasMainData.PCTmCntmax = 0
                rtn = False
            End If
        Catch ex As Exception
            rtn = False
        End Try
        Return rtn
    End Function

    'データ配列の中のデータの最大値と最小値を求める
    Private Sub GetIDDataMaxmin(ByRef datV As ArrayList, ByRef maxV As Single, ByRef minV As Single)

        ' Sorting a clone leaves the caller's buffer order untouched. When the list is empty, maxV
        ' and minV keep the values they had on entry.
        Dim datlist As ArrayList = datV.Clone()
        If datlist.Count > 0 Then
            datlist.Sort()
            minV = datlist.Item(0)
            maxV = datlist.Item(datlist.Count - 1)
        End If
        Return
    End Sub

    'データ配列の中のデータの最大値と最小値を求める
    Public Function GetMeasMainDataMaxmin(ByRef maxV As Single, ByRef minV As Single, ByRef data() As MeasUnitData) As Boolean

        Dim vmax As Single
        Dim vmin As Single
        Dim datlist As New ArrayList
        Dim rtn As Boolean = False
        ' Only units selected in gSetData.unitset are scanned. Each one's vmax/vmin is overwritten
        ' with its buffer extremes, and the overall range comes from sorting all those pairs
        ' together.
        For i As Integer = 0 To UNITMAX - 1
            If gSetData.unitset(i).measflg = True Then
                GetIDDataMaxmin(data(i).vbuf, vmax, vmin)
                data(i).vmax = vmax
                data(i).vmin = vmin
                datlist.Add(vmax)
                datlist.Add(vmin)
            End If
        Next
        ' When no unit is selected, the result is False and maxV/minV are left untouched.
        If datlist.Count > 0 Then
            datlist.Sort()
            minV = datlist.Item(0)
            maxV = datlist.Item(datlist.Count - 1)
            rtn = True
        End If
        Return rtn
    End Function

    'データ配列の配列数の内、一番多いもの
    Public Function GetMeasDatnumMax() As Integer
        ' Returns 0 when no unit is selected. It also returns 0 when the scan throws, for example
        ' before InitSettingBuff has created unitset, because the exception is swallowed.
        Dim rtn As Integer = 0
        Dim countL As New ArrayList
        Try
            For i As Byte = 0 To UNITMAX - 1
                If gSetData.unitset(i).measflg = True Then
                    countL.Add(gMeasUnitData(i).vbuf.Count)
                End If
            Next
            If countL.Count > 0 Then
                countL.Sort()
                rtn = countL.Item(countL.Count - 1)
            End If
        Catch ex As Exception
        End Try
        Return rtn
    End Function

    '各ユニットの測定データを取得
    Public Function GetPCMeasureData() As Short

        ' rtn holds the status of the last sample call, and zero means success. Any other value
        ' stops the whole unit loop and is returned, so later units get no sample that round.
        Dim rtn As Short = 0
        For i As Short = 0 To UNITMAX - 1
            If gSetData.unitset(i).measflg = True Then
                ' A full buffer exits the unit loop, not just this unit, so the units after it are
                ' skipped too.
                If gMeasUnitData(i).vbuf.Count >= DATBUFMAX Then
                    Exit For
                End If
                If gSetData.averflg = False Then
                    Dim nData As Double
                    rtn = TUSBSVM.Tusbs01vm_Single_Sample(i, nData)
                    If rtn = 0 Then
                        gMeasUnitData(i).vbuf.Add(nData)
                    End If
                Else
                    Dim ndsum As Double = 0.0
                    ' With averaging on, averNum consecutive samples are summed and a single mean
                    ' is stored. For example, averNum 4 with readings 1, 2, 3 and 6 stores 3.0. A
                    ' failed read discards the partial sum.
                    For j As Integer = 0 To gSetData.averNum - 1
                        Dim nData As Double
                        rtn = TUSBSVM.Tusbs01vm_Single_Sample(i, nData)
                        If rtn <> 0 Then
                            Exit For
                        Else
                            ndsum += nData
                        End If
                    Next
                    If rtn = 0 Then
                        Dim ndavg As Double = ndsum / gSetData.averNum
                        gMeasUnitData(i).vbuf.Add(ndavg)
                    End If
                End If
                If rtn <> 0 Then
                    Exit For
                End If
            End If
        Next
        Return rtn
    End Function
    Public Function GetDevMeasureData() As Short

        ' dcount is reset to 128 before each unit's call. After the call, its value is taken as
        ' how many entries of ndata to consume, within the 151 slots allocated.
        Dim ndata(150) As Double
        Dim dcount As Byte
        ' rtn stays 0 when no unit is selected, so that case reports success.
        Dim rtn As Short
        Dim didx(150) As Byte

        For ni As Short = 0 To UNITMAX - 1
            If gSetData.unitset(ni).measflg = True Then
                dcount = 128
                rtn = TUSBSVM.Tusbs01vm_Get_Datas(ni, ndata, didx, dcount)
                If rtn <> 0 Then
                    Exit For
                End If
                If dcount > 0 Then
                    For j As Byte = 0 To dcount - 1
                        ' Once the buffer is full, the rest of this batch is dropped, but later
                        ' units are still read.
                        If gMeasUnitData(ni).vbuf.Count >= DATBUFMAX Then
                            Exit For
                        End If
                        If gSetData.averflg = True Then
                            ' averageData keeps the running sum and count across calls, so one
                            ' mean can combine values from two batches. For example, averNum 3
                            ' with batches of 2 stores one mean during the second batch and leaves
                            ' one value pending.
                            gMeasUnitData(ni).averageData.dSum += ndata(j)
                            gMeasUnitData(ni).averageData.dCnt += 1
                            If gMeasUnitData(ni).averageData.dCnt >= gSetData.averNum Then
                                Dim nd As Double
                                nd = gMeasUnitData(ni).averageData.dSum / gMeasUnitData(ni).averageData.dCnt
                                gMeasUnitData(ni).vbuf.Add(nd)
                                gMeasUnitData(ni).averageData.dCnt = 0
                                gMeasUnitData(ni).averageData.dSum = 0
                            End If
                        Else
                            gMeasUnitData(ni).vbuf.Add(ndata(j))
                        End If
                    Next
                End If
            End If
        Next
        Return rtn
    End Function

    ''' <summary>
    ''' Builds the label for sample number dcnt by offsetting MeasStartDate. In timed mode the
    ''' interval is cut to whole seconds; otherwise milliseconds are kept. grXAxisflg 0 gives a
    ''' two-line date and clock text, and any other value gives an elapsed span.
    ''' </summary>
    Public Function GetPastMeasTMStr(ByVal dcnt As Integer) As String
        Dim nsecs As Long
        Dim strTm As String = ""

        If gSetData.tmflg = True Then
            Dim intv As Integer
            intv = gSetData.tmInterval \ 1000
            ' Here tmInterval 1500 counts as 1 s, so dcnt 10 gives 10 s, not 15.
            nsecs = intv * dcnt
            If mdlMyChart.grXAxisflg = 0 Then
                Dim tmDate As Date
                tmDate = gMeasMainData.MeasStartDate.AddSeconds(nsecs)
                strTm = tmDate.ToString("yyyy/MM/dd") & vbCrLf & tmDate.ToString("HH:mm:ss")
            Else
                Dim span As TimeSpan = New TimeSpan(0, 0, nsecs)
                strTm = span.ToString()
            End If
        Else
            nsecs = gSetData.tmInterval * dcnt
            Dim tmDate As Date
            tmDate = gMeasMainData.MeasStartDate.AddMilliseconds(nsecs)
            If mdlMyChart.grXAxisflg = 0 Then
                strTm = tmDate.ToString("yyyy/MM/dd") & vbCrLf & tmDate.ToString("HH:mm:ss")
            Else
                ' For example, tmInterval 1500 and dcnt 3 give 4500 ms, formatted as "4.50" and
                ' split into "4" and "50", producing "00:00:04.50".
                Dim nsec As Double = nsecs / 1000
                Dim s_secs As String = nsec.ToString("0.00", Globalization.CultureInfo.InvariantCulture)
                ' The split expects "." as the decimal separator, which the invariant culture gives
                ' whatever the current culture.
                Dim s_sec() As String = s_secs.Split(".")
                Dim span As TimeSpan = New TimeSpan(0, 0, CLng(s_sec(0)))
                strTm = span.ToString()
                strTm &= "." & s_sec(1)
            End If
        End If
        Return strTm
    End Function

    ''' <summary>
    ''' Writes the save file in a fixed order that a reader must follow. The order is:
    ''' length-prefixed version and start-time strings, the FILEMEMOMAX memos, then gMeasMainData's
    ''' tmflg, tmInterval and averflg. After those come each unit's VmTypeFlg, then per unit an
    ''' Integer count followed by that many Double values. FileMode.Create overwrites an existing
    ''' file, and any exception leaves the result False.
    ''' </summary>
    Public Function WriteBinaryfileN(ByRef fname As String) As Boolean
        Dim i As Integer
        Dim rtn As Boolean = False
        Dim s As String

        Try
            Dim fs As New FileStream(fname, FileMode.Create)
            Using fs
                Dim bw As New BinaryWriter(fs)
                s = MYVERSTR & gMyVersion
                bw.Write(s)
                s = gMeasMainData.MeasStartDate.ToString("yyyy/M/d H:m:s")
                bw.Write(s)
                For j As Byte = 0 To FILEMEMOMAX - 1
                    s = gMeasMainData.FileMemo(j)
                    bw.Write(s)
                Next
                bw.Write(gMeasMainData.tmflg)
                bw.Write(gMeasMainData.tmInterval)
                bw.Write(gMeasMainData.averflg)
                For j As Byte = 0 To UNITMAX - 1
                    bw.Write(gMeasUnitData(j).msetting.VmTypeFlg)
                Next
                For j As Byte = 0 To UNITMAX - 1
                    Dim lnum As Integer
                    Dim nsave As Double
                    lnum = gMeasUnitData(j).vbuf.Count
                    bw.Write(lnum)
                    For i = 0 To lnum - 1
                        ' vbuf entries are read back as Double, matching what the sampling
                        ' routines add.
                        nsave = gMeasUnitData(j).vbuf.Item(i)
                        bw.Write(nsave)
                    Next
                Next
                bw.Close()
                fs.Close()
            End Using
            rtn = True
        Catch ex As Exception
        End Try
        Return rtn
    End Function

    Public Sub DeleteTempfile()
        Try
            ' Any error while checking or deleting is ignored.
            If System.IO.File.Exists(gTempFilename) = True Then
                System.IO.File.Delete(gTempFilename)
            End If
        Catch ex As Exception
        End Try
        Return
    End Sub

    'エラーメッセージ表示
    Public Sub DispErrorMessage(ByVal errmsg As String)
        MessageBox.Show(errmsg, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Return
    End Sub
    'OKメッセージ表示
    Public Sub DispOKMessage(ByVal okmsg As String)
        MessageBox.Show(okmsg, "Message", MessageBoxButtons.OK, MessageBoxIcon.None)
        Return
    End Sub

    'データ確認用読み込み
    Public Function GetTestDataValue(ByRef Id As Short, ByRef data As Double) As Short
        ' Returns a fixed value per ID without reading hardware. An Id outside 0 to 3 yields 0.0,
        ' and the status is always 0.
        Dim rtn As Short = 0
        Dim ndata As Double
        Select Case Id
            Case 0
                ndata = 10.0
            Case 1
                ndata = 20.0
            Case 2
                ndata = 30.0
            Case 3
                ndata = 40.0
        End Select
        data = ndata
        Return rtn
    End Function

    ''' <summary>
    ''' Fills the first 30 entries of Data with one constant chosen by unit number and low-voltage
    ''' mode, then sets count and dnum to 30. Data must have at least 30 slots.
    ''' </summary>
    Public Sub TestData(ByRef no As Short, ByRef Data() As Double, ByRef count As Short, ByRef dnum As Byte)
        Dim inData As Double
        If gLowVViewflg = True Then
            Select Case no
                Case 0
                    inData = 0.12345
                Case 1
                    inData = 20.0
                Case 2
                    inData = 30.0
                Case 3
                    inData = 40.0
            End Select
        Else
            Select Case no
                Case 0
                    inData = 10.0
                Case 1
                    inData = 20.0
                Case 2
                    inData = 30.0
                Case 3
                    inData = 40.0
            End Select
        End If
        For i As Short = 0 To 29
            Data(i) = inData
        Next
        count = 30
        dnum = 30
    End Sub

End Module
