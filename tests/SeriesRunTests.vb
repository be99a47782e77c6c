''' <summary>Playing a series on Timer1 at the chosen speed.</summary>
Public Class SeriesRunTests
    Inherits FormTest

    Public Sub New()
        'three frames whose channel 0 is 1, 2 and 3, the second disabled
        OpenForm(True)
        f.GSTable2.Rows(0)(7) = 1
        f.cmdNewFrame.PerformClick()
        f.GSTable2.Rows(0)(7) = 2
        ' Toggles the frame being edited, the one holding 2, so the run is expected to skip it.
        f.cmdEnable.PerformClick()
        f.cmdNewFrame.PerformClick()
        f.GSTable2.Rows(0)(7) = 3
        ' Empties the board file after setup so that FramesPlayed sees only the reports the test
        ' itself causes.
        IO.File.WriteAllBytes(BoardFile, New Byte() {})
    End Sub

    ''' <summary>Channel 0 of each grayscale report for the first TLC5940.</summary>
    Private Function FramesPlayed() As Integer()
        ' Keeps reports whose first byte is &H41 and second is 0, then rebuilds channel 0 from
        ' byte 2 and the high nibble of byte 3; bytes 0 and &H30 give 0*16 + 3 = 3.
        Return Reports().Where(Function(Report) Report(0) = &H41 And Report(1) = 0).Select(Function(Report) Report(2) * 16 + Report(3) \ 16).ToArray()
    End Function

    ''' <summary>
    ''' One-shot timer: it stops itself before calling Action so Action runs once, and its tick
    ''' arrives only while the UI thread pumps messages, which the tests rely on during a run.
    ''' </summary>
    Private Function AfterMilliseconds(ByVal Interval As Integer, ByVal Action As Action) As Timer
        Dim Ticker As New Timer With {.Interval = Interval}
        AddHandler Ticker.Tick, Sub()
                                    Ticker.Stop()
                                    Action()
                                End Sub
        Ticker.Start()
        Return Ticker
    End Function

    <Fact> Public Sub SpeedMenuChecksOneItemAndSetsTheInterval()
        f.mnuTenthSec.PerformClick()
        Assert.Equal(100, f.Timer1.Interval)
        f.mnuTwoSec.PerformClick()
        Assert.Equal(2000, f.Timer1.Interval)
        Assert.Equal({False, False, False, False, True}, {f.mnuTenthSec.Checked, f.mnuQuarterSec.Checked, f.mnuHalfSec.Checked, f.mnuOneSec.Checked, f.mnuTwoSec.Checked})
    End Sub

    <Fact> Public Sub RunPlaysTheEnabledFramesOnceAndEnds()
        f.mnuTenthSec.PerformClick()
        Dim StoppedByTest As Boolean
        ' If the run never ends, this clicks stop after five seconds and sets StoppedByTest, so a
        ' hang fails the test instead of blocking it; Using disposes the timer afterwards.
        Using Watchdog As Timer = AfterMilliseconds(5000, Sub()
                                                            StoppedByTest = True
                                                            ClickToolbar(7)
                                                        End Sub)
            ClickToolbar(6)
        End Using
        Assert.False(StoppedByTest)
        ' The disabled middle frame is skipped, so only 1 and 3 are played.
        Assert.Equal({1, 3}, FramesPlayed())
        Assert.False(f.Handler.SeriesPlay)
        Assert.False(f.ToolBar1.Buttons(6).Pushed)
        Assert.True(f.lstSeries.Items(2).Selected)
    End Sub

    <Fact> Public Sub RepeatLoopsUntilStop()
        f.mnuTenthSec.PerformClick()
        ClickToolbar(8)
        AfterMilliseconds(800, Sub() ClickToolbar(7))
        ClickToolbar(6)
        Dim Played() As Integer = FramesPlayed()
        ' At 100 ms per frame, 800 ms gives about eight frames; the range leaves slack for timing.
        Assert.InRange(Played.Length, 4, 10)
        Assert.Equal(Enumerable.Range(0, Played.Length).Select(Function(Index) If(Index Mod 2 = 0, 1, 3)).ToArray(), Played)
        Assert.False(f.Handler.SeriesPlay)
    End Sub

    <Fact> Public Sub ClosingTheWindowEndsARun()
        f.mnuTenthSec.PerformClick()
        ClickToolbar(8)
        ' ClickToolbar(6) must return once the window closes during a repeating run.
        AfterMilliseconds(400, Sub() f.Close())
        ClickToolbar(6)
        Assert.True(f.IsDisposed)
    End Sub

    <Fact> Public Sub RunWithNoEnabledFrameEndsAtOnce()
        f.lstSeries.Items(0).Selected = True
        f.cmdEnable.PerformClick()
        f.lstSeries.Items(2).Selected = True
        f.cmdEnable.PerformClick()
        ' Repeat is on, so this checks that the run still ends when no frame is enabled.
        ClickToolbar(8)
        IO.File.WriteAllBytes(BoardFile, New Byte() {})
        ClickToolbar(6)
        Assert.Empty(FramesPlayed())
        Assert.False(f.Handler.SeriesPlay)
    End Sub
End Class
