''' <summary>
''' When tmflg is True the report prints tmInterval in seconds. Otherwise it prints milliseconds.
''' </summary>
Public Structure MeasSetting
    Public unitset() As UnitSetting
    Public tmflg As Boolean         '時間指定：True、個数指定：False
    Public tmInterval As Integer    'time :msec
    Public averflg As Boolean       '平均化
    Public averNum As Integer       'Averageの個数
End Structure

Public Structure UnitSetting
    Public measflg As Boolean       '測定有効フラグ
    Public VmTypeFlg As Byte           '0:VM10, 1:VM250, 2:VM1000
End Structure

''' <summary>
''' These hold a running sum and count for averaging. No mean exists while dCnt is 0.
''' </summary>
Public Structure AverDataCounter
    Public dCnt As Integer          '取り込んだ数
    Public dSum As Double           '取り込んだデータ Sum
End Structure

''' <summary>
''' vbuf is a reference type, so copying this structure shares one buffer.
''' </summary>
Public Structure MeasUnitData
    Public msetting As UnitSetting      'ユニット設定情報
    Public vbuf As ArrayList            '電圧バッファ
    Public averageData As AverDataCounter
    Public vmax As Single
    Public vmin As Single
    Public errflg As Boolean        '測定データなし : True 
    Public datnum As Integer
End Structure

''' <summary>
''' The print report reads MeasStartDate, tmflg, tmInterval and averflg. Copies share the FileMemo
''' array.
''' </summary>
Public Structure MeasMainData
    Public Measflg As Boolean       '測定中:True
    Public TimerCounter As Integer  'データ取込Counter
    Public DataCounter As Integer   'データをサンプルした回数
    Public MeasDataMax As Single
    Public MeasDataMin As Single
    Public MeasStartDate As Date    '計測開始時間
    Public PCTmCounter As Integer   'ファイル用 Pc Time Counter
    Public PCTmCntmax As Integer    'ファイル用 Pc Time Max
    Public PCSetTimer As Integer    '設定された PC Timer(Timer Event引数)
    Public FileMemo() As String     '記録用メモ

    'Setting
    Public tmflg As Boolean         '時間指定：True、個数指定：False
    Public tmInterval As Integer    'time :msec
    Public averflg As Boolean       '平均化
    Public averNum As Integer       'Averageの個数
End Structure
