''' <summary>
''' Opens, starts and closes the enabled units through TUSBSVM and maps its return codes to
''' messages.
''' </summary>
Module mdlDevice

    Public Const MeasDebug As Short = 0
    'VMデバイスオープン
    Public Function DeviceOpen() As Boolean
        Dim rtn As Boolean = True
        Dim vtype As Byte

        ' 99 with no failure stays only if no unit was tried, which is reported as "no unit
        ' specified".
        Dim rcode As Short = 99
        Try
            For nid As Short = 0 To UNITMAX - 1
                If gMeasUnitData(nid).msetting.measflg = True Then
                    rcode = TUSBSVM.Tusbs01vm_Device_Open(nid)
                    ' Only positive codes count as a failure for open, but the type query fails on
                    ' any nonzero code.
                    If rcode > 0 Then
                        DispErrcodeMessage(rcode)
                        rtn = False
                    Else
                        rcode = TUSBSVM.Tusbs01vm_Get_DevType(nid, vtype)
                        If rcode = 0 Then
                            ' With vtype 4 the unit gets flag 2, with 10 it gets flag 1, and with
                            ' 7 it gets flag 0. GetVMTypeString turns flag 1 into the DC label and
                            ' flag 2 into the AC label. The vtype >= 0 test always holds for a
                            ' Byte.
                            If (vtype >= 0 And vtype < 3) Or vtype = 10 Then
                                gMeasUnitData(nid).msetting.VmTypeFlg = 1
                            ElseIf (vtype >= 3 And vtype <= 5) Or vtype = 20 Then
                                gMeasUnitData(nid).msetting.VmTypeFlg = 2
                            Else
                                gMeasUnitData(nid).msetting.VmTypeFlg = 0
                            End If
                        Else
                            DispErrcodeMessage(rcode)
                            rtn = False
                        End If
                    End If
                    ' Only the unit that just failed is closed here, and Exit For leaves every
                    ' later enabled unit unopened. Units opened earlier in the loop stay open.
                    If rtn = False Then
                        TUSBSVM.Tusbs01vm_Device_Close(nid)
                        Exit For
                    End If
                End If
            Next
            ' A negative open code with a good type query also leaves rtn True, but rcode is then
            ' no longer 99.
            If rtn = True And rcode = 99 Then
                DispOKMessage("使用ユニットの指定がありません")
                rtn = False
            End If
        Catch ex As Exception
            ' Any exception ends the attempt with False and no unit is closed here.
            rtn = False
            DispErrorMessage(ex.Message)
        End Try
        Return rtn
    End Function
    'VMデバイスクローズ
    Public Sub DeviceClose()
        ' Close is called for every enabled unit whether or not DeviceOpen succeeded for it.
        For nID As Short = 0 To UNITMAX - 1
            If gMeasUnitData(nID).msetting.measflg = True Then
                TUSBSVM.Tusbs01vm_Device_Close(nID)
            End If
        Next
        Return
    End Sub
    'サンプリング開始設定
    Public Function StartSampling(ByRef tm As Short) As Boolean
        Dim rtn As Boolean = True
        Dim scd As Short

        scd = 99
        ' The same tm goes to each enabled unit in index order. The first positive code stops the
        ' loop, and units already started stay started. With no enabled unit the function still
        ' returns True.
        For i As Short = 0 To UNITMAX - 1
            If gMeasUnitData(i).msetting.measflg = True Then
                scd = TUSBSVM.Tusbs01vm_Start_Sample(i, tm)
                If scd > 0 Then
                    DispErrcodeMessage(scd)
                    rtn = False
                    Exit For
                End If
            End If

        Next
        Return rtn
    End Function
    ''' <summary>
    ''' A code not listed gives an empty message text.
    ''' </summary>
    Public Sub DispErrcodeMessage(ByRef ErrCode As Short)

        Dim msg As String = ""
        Select Case ErrCode
            Case 0
                msg = "正常終了"
            Case 1
                msg = "ID番号が異なる"
            Case 2
                msg = "ドライバが正常にインストールされていない"
            Case 3
                msg = "このデバイスは既にオープンされている"
            Case 4
                msg = "接続台数が多すぎる"
            Case 5
                msg = "デバイスをオープンできなかった"
            Case 6
                msg = "指定のデバイスが見つからない"
            Case 7
                msg = "指定のデバイスはオープンされてない"
            Case 8
                msg = "指定パラメータのエラー"
            Case 9
                msg = "USB通信エラー"
            Case 99
                msg = "装置エラー発生"
        End Select
        ' DispErrorMessage is called for every code, including 0, which shows the normal-end text.
        DispErrorMessage(msg)
        Return
    End Sub
    'VMユニットのVM計測タイプフラグから意味を示す文字列へ
    Public Function GetVMTypeString(ByVal no As Byte) As String
        Dim rtn As String = ""
        ' Flag 0 gives a single space, but a value outside 0 to 2 gives an empty string.
        Select Case no
            Case 0
                rtn = " "
            Case 1
                rtn = " 直流"
            Case 2
                rtn = " 交流"
        End Select
        Return rtn
    End Function
End Module
