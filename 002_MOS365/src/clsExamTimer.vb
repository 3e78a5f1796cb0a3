''' <summary>
''' Measures exam time in whole seconds as a Stopwatch reading plus a second offset, and formats it
''' either counting up or as time remaining against a limit. Start and Reset zero the offset, and
''' the UseTime setter loads it from a DateTime so a saved time can continue. Because Start clears
''' the offset, UseTime must be set after Start. Pause stops the main stopwatch and starts a second
''' one that times the pause, read through _GetStopTime, and Restart reverses this. Every display is
''' capped at _MaxViewTime.
''' </summary>
Public Class clsExamTimer

    ''' <summary>
    ''' In seconds, so 3000 is 50 minutes; it only matters when counting down.
    ''' </summary>
    Private _LimitTime As Long = 3000                       '制限時間
    ''' <summary>
    ''' 359999 = 99*3600 + 59*60 + 59 seconds.
    ''' </summary>
    Private _MaxViewTime As Long = 359999                   '経過時間 or 残り時間 は最大99:59:59
    Private _IsCountUp As Boolean = True                    '残り時間ならFalse
    Private _StartTime As Long                              '開始時間(秒)
    Public _Timer As New Stopwatch                          'タイマー
    Private _StopTime As Long                               '停止時間(秒)
    Private _StopTimer As New Stopwatch                     'ストップ時のタイマー

    Public Sub New(Optional ByVal countUp As Boolean = True)
        '引数：上に行くならTrue(デフォルト）、下ならFalse
        _IsCountUp = countUp
    End Sub

    Public ReadOnly Property IsOverMaxViewTime As Boolean
        Get
            If _MaxViewTime < _GetPassedSecond() Then
                Return True
            End If
            Return False
        End Get
    End Property

    Public ReadOnly Property IsTimeOver As Boolean
        Get
            ' Counting up has no limit, so it never reports time over.
            If _IsCountUp Then
                Return False
            End If
            If _LimitTime <= _GetPassedSecond() Then
                Return True
            End If
            Return False
        End Get
    End Property

    Public Property UseTime As DateTime
        Get
            If IsOverMaxViewTime = False Then
                ' A tick is 100 ns, so seconds * 10,000,000 gives a DateTime on day 1 of year 1
                ' plus the elapsed time. For example, 3725 s becomes 01:02:05.
                Return New DateTime((Convert.ToInt64(Math.Floor(_GetPassedSecond()))) * 1000 * 1000 * 10)
            Else
                Return New DateTime(_MaxViewTime * 1000 * 1000 * 10)
            End If
        End Get
        Set(DateTimeValue As DateTime)
            Try
                ' A DateTime built from ticks starts on Day 1, so Day - 1 counts whole days beyond
                ' 24 hours. For example, Day 2 at 03:00:00 gives 86400 + 10800 = 97200 seconds.
                If DateTimeValue.Day > 1 Then
                    _StartTime = (DateTimeValue.Day - 1) * 60 * 60 * 24
                    _StartTime = _StartTime + CLng(DateTimeValue.TimeOfDay.TotalSeconds)
                Else
                    _StartTime = DateTimeValue.TimeOfDay.TotalSeconds
                End If
            Catch ex As OverflowException
                _StartTime = DateTimeValue.TimeOfDay.TotalSeconds
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Clears any offset loaded through UseTime.
    ''' </summary>
    Public Sub Start()
        _StartTime = 0
        _Timer.Reset()
        _Timer.Start()
    End Sub

    ''' <summary>
    ''' _StopTimer starts from zero, so it measures only this pause.
    ''' </summary>
    Public Sub Pause()
        _Timer.Stop()
        _StopTime = 0
        _StopTimer.Reset()
        _StopTimer.Start()
    End Sub

    ''' <summary>
    ''' Continues the main stopwatch without resetting it, so elapsed time keeps accumulating. The
    ''' pause length stays readable through _GetStopTime.
    ''' </summary>
    Public Sub Restart()
        _Timer.Start()
        _StopTimer.Stop()
    End Sub

    Public Sub Reset()
        _StartTime = 0
        _Timer.Reset()
        _StopTime = 0
        _StopTimer.Reset()
    End Sub

    Public Function GetTimeString() As String
        Dim Sec As Long
        Dim ResultTime As Long
        Dim ResultHour As Long
        Dim ResultMin As Long
        Dim ResultSec As Long
        Dim ResultTimeString As String
        Sec = _GetPassedSecond()

        If _IsCountUp = False Then
            '残り時間
            If _MaxViewTime < Sec Then
                ' Beyond the cap while counting down, the result is fixed at (359999 - 3000) * -1
                ' = -356999, which formats as -99:09:59.
                Sec = (_MaxViewTime - _LimitTime) * -1
            Else
                ' For example, 3100 s passed gives -100, shown as -00:01:40.
                Sec = _LimitTime - Sec
            End If
        Else
            If _MaxViewTime < Sec Then Sec = _MaxViewTime
        End If

        ResultTime = Sec
        ' Absolute values let a negative remaining time split into hours, minutes and seconds like
        ' a positive one. The sign comes only from the format chosen below.
        ResultHour = Math.Abs(ResultTime) \ 3600
        ResultSec = Math.Abs(ResultTime) Mod 3600
        ResultMin = Math.Abs(ResultSec) \ 60
        ResultSec = Math.Abs(ResultSec) Mod 60
        If ResultTime >= 0 Then
            ' The leading space gives positive times the same width as negative ones with their
            ' minus sign.
            ResultTimeString = String.Format(" {0:00}:{1:00}:{2:00} ", ResultHour, ResultMin, ResultSec)
        Else
            '残り時間がマイナスに
            ResultTimeString = String.Format("-{0:00}:{1:00}:{2:00} ", ResultHour, ResultMin, ResultSec)
        End If
        Return ResultTimeString
    End Function

    Public Function GetResultTimeString() As String
        '限界を超えた場合の考慮
        Dim Sec As Long = _GetPassedSecond()
        If _MaxViewTime < Sec Then Sec = _MaxViewTime

        Dim ResultTime As Long
        Dim ResultHour As Long
        Dim ResultMin As Long
        Dim ResultSec As Long
        Dim ResultTimeString As String

        ResultTime = Sec
        ResultHour = ResultTime \ 3600
        ResultSec = ResultTime Mod 3600
        ResultMin = ResultSec \ 60
        ResultSec = ResultSec Mod 60
        ResultTimeString = String.Format("{0:00}:{1:00}:{2:00}", ResultHour, ResultMin, ResultSec)

        Return ResultTimeString
    End Function

    Private Function _GetPassedSecond() As Long
        ' Division by 1000 is floating point and the Long result is rounded, not truncated. For
        ' example, 1600 ms counts as 2 seconds.
        Return _Timer.ElapsedMilliseconds / 1000 + _StartTime
    End Function

    ''' <summary>
    ''' Pause length in seconds, rounded the same way. _StopTime is zeroed by Pause and Reset.
    ''' </summary>
    Public Function _GetStopTime() As Long
        Return _StopTimer.ElapsedMilliseconds / 1000 + _StopTime
    End Function

End Class
