Imports UnitVM

''' <summary>
''' Reading units through mdlDevice and mdlData, on the device stand-in's units file.
''' </summary>
Public Class DeviceTests

    ''' <summary>
    ''' Points the device stand-in at a units file of these lines.
    ''' </summary>
    Friend Shared Sub UseUnits(ParamArray lines() As String)
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "UnitVM.Tests.units.txt")
        IO.File.WriteAllLines(path, lines)
        Environment.SetEnvironmentVariable("TUSBSVM_UNITS", path)
    End Sub

    ''' <summary>
    ''' The settings and buffers as frmMain joins them for a measurement of these units.
    ''' </summary>
    Private Shared Sub PrepareMeasure(ByVal averNum As Integer, ParamArray ids() As Integer)
        For i As Integer = 0 To UNITMAX - 1
            gMeasUnitData(i).vbuf = New ArrayList
        Next
        InitSettingBuff()
        gSetData.averflg = True
        gSetData.averNum = averNum
        For Each id As Integer In ids
            gSetData.unitset(id).measflg = True
            gMeasUnitData(id).msetting = gSetData.unitset(id)
        Next
        InitMeasureParam()
    End Sub

    <Fact>
    Public Sub OpenSetsEachUnitsTypeAndPCReadingsAverage()
        UseUnits("0 2 1.0 1.25 0.75 1.0", "1 20 -3 -5")
        PrepareMeasure(4, 0, 1)
        Assert.True(DeviceOpen())
        Try
            Assert.Equal(CByte(1), gMeasUnitData(0).msetting.VmTypeFlg)
            Assert.Equal(CByte(2), gMeasUnitData(1).msetting.VmTypeFlg)
            Assert.Equal(0S, GetPCMeasureData())
            Assert.Equal(0S, GetPCMeasureData())
            Assert.Equal({1.0, 1.0}, gMeasUnitData(0).vbuf.Cast(Of Double)())
            Assert.Equal({-4.0, -4.0}, gMeasUnitData(1).vbuf.Cast(Of Double)())
        Finally
            DeviceClose()
        End Try
    End Sub

    <Fact>
    Public Sub UnitSamplingAveragesAcrossBatchesAsTimePasses()
        UseUnits("0 10 1 3", "1 3 10 20 30 40")
        PrepareMeasure(4, 0, 1)
        Assert.True(DeviceOpen())
        Try
            Dim clock As Stopwatch = Stopwatch.StartNew()
            Assert.True(StartSampling(50S))
            Assert.Equal(0S, GetDevMeasureData())
            Assert.Equal(0, gMeasUnitData(0).vbuf.Count)
            ' Polled more often than the unit samples, so every average spans batches.
            While clock.ElapsedMilliseconds < 1200
                Threading.Thread.Sleep(30)
                Assert.Equal(0S, GetDevMeasureData())
            End While
            Dim most As Long = clock.ElapsedMilliseconds \ (50 * 4)
            For Each id As Integer In {0, 1}
                Assert.InRange(gMeasUnitData(id).vbuf.Count, 3, most)
            Next
            Assert.All(gMeasUnitData(0).vbuf.Cast(Of Double)(), Sub(v) Assert.Equal(2.0, v))
            Assert.All(gMeasUnitData(1).vbuf.Cast(Of Double)(), Sub(v) Assert.Equal(25.0, v))
            ' ID0's sampling restarts, so it hands over no sample; ID1 still hands over those waiting.
            Threading.Thread.Sleep(500)
            TUSBSVM.Tusbs01vm_Start_Sample(0, 50)
            Dim before As Integer = gMeasUnitData(1).vbuf.Count
            Assert.Equal(0S, GetDevMeasureData())
            Assert.True(gMeasUnitData(1).vbuf.Count > before)
        Finally
            DeviceClose()
        End Try
    End Sub

End Class
