''' <summary>What reaches the board, the USB link, the communications viewer and the production test.</summary>
Public Class BoardTests
    Inherits FormTest

    ''' <summary>
    ''' Empties the board file but leaves it in place, so the board stays connected and Commands
    ''' then shows only reports sent after this.
    ''' </summary>
    Private Sub ClearBoard()
        IO.File.WriteAllBytes(BoardFile, New Byte() {})
    End Sub

    ''' <summary>
    ''' Each report as its command in hex and its driver byte, such as 42/0 for dot correction of
    ''' the first TLC5940.
    ''' </summary>
    Private Function Commands() As String
        Return String.Join(" ", Reports().Select(Function(Report) Hex(Report(0)) & "/" & Report(1)))
    End Function

    <Fact> Public Sub PlayFrameSendsDotCorrectionThenGrayscaleOfTheCurrentFrame()
        OpenForm(True)
        f.GSTable1.Rows(0)(0) = 4095
        f.DCTable2.Rows(2)(7) = 5
        ClearBoard()
        ClickToolbar(5)
        Assert.Equal("42/0 42/1 42/2 41/0 41/1 41/2", Commands())
        Dim Sent As List(Of Byte()) = Reports()
        ' Channel 15 is the last of driver 0: the 16 header bits and 15 values of 12 bits end at
        ' bit 196, so 4095 fills the low half of byte 24 and all of byte 25.
        Assert.Equal({&HF, &HFF}, {Sent(3)(24), Sent(3)(25)})
        ' Channel 32 is the first of driver 2, so its 6 bits are the top of byte 2.
        Assert.Equal(5, Sent(2)(2) >> 2)

        ' A disabled frame sends nothing when played.
        f.cmdEnable.PerformClick()
        ClearBoard()
        ClickToolbar(5)
        Assert.Equal("", Commands())
    End Sub

    <Fact> Public Sub AutoUpdateSendsEditsBlankAndSelectionOnlyWhileOn()
        OpenForm(True)
        f.cmdNewFrame.PerformClick()
        ' Auto update starts on, so this click turns it off.
        ClickToolbar(9)
        Assert.False(f.ToolBar1.Buttons(9).Pushed)
        ClearBoard()
        f.GSTable1.Rows(0)(0) = 7
        f.DCTable1.Rows(0)(0) = 7
        f.cmdBlank.PerformClick()
        f.lstSeries.Items(0).Selected = True
        Assert.Equal("", Commands())

        ClickToolbar(9)
        Assert.True(f.ToolBar1.Buttons(9).Pushed)
        f.GSTable1.Rows(0)(0) = 7
        f.DCTable1.Rows(0)(0) = 7
        f.cmdBlank.PerformClick()
        f.lstSeries.Items(1).Selected = True
        ' The grayscale edit, the dot-correction edit, blank and selection each send three
        ' reports; blank and selection send grayscale only.
        Assert.Equal("41/0 41/1 41/2 42/0 42/1 42/2 41/0 41/1 41/2 41/0 41/1 41/2", Commands())
    End Sub

    <Fact> Public Sub UsbLinkFollowsTheBoardWhileTheCheckIsOn()
        OpenForm(False)
        ' Without the board, toolbar button 5 is disabled.
        Assert.False(f.ToolBar1.Buttons(5).Enabled)
        ClearBoard()
        WaitFor(Function() f.ToolBar1.Buttons(11).ToolTipText = "USB Link Active", 3)
        Assert.Equal(4, f.ToolBar1.Buttons(11).ImageIndex)
        Assert.Equal("Series Viewer = TLC5940 Connected", f.gbSeriesViewer.Text)
        Assert.True(f.ToolBar1.Buttons(7).Enabled)
        WaitFor(Function() False, 1.5)
        ' On connecting, the board is cleared, then gets dot correction twice and grayscale once.
        Assert.Equal("40/0 42/0 42/1 42/2 42/0 42/1 42/2 41/0 41/1 41/2", Commands())

        IO.File.Delete(BoardFile)
        WaitFor(Function() f.ToolBar1.Buttons(11).ToolTipText = "USB Link Disconnected", 3)
        Assert.Equal("Series Viewer = TLC5940 Disconnected", f.gbSeriesViewer.Text)
        Assert.False(f.ToolBar1.Buttons(6).Enabled)

        f.mnuUSBCheck.PerformClick()
        Assert.False(f.mnuUSBCheck.Checked)
        ClearBoard()
        ' With the check off, a board that comes back is not noticed.
        WaitFor(Function() False, 2.5)
        Assert.Equal("USB Link Disconnected", f.ToolBar1.Buttons(11).ToolTipText)
    End Sub

    <Fact> Public Sub CommunicationsViewerListsHidesShowsAndClears()
        OpenForm(True)
        Dim Lines() As String = f.txtOutput.Lines.Where(Function(Line) Line <> "").ToArray()
        Assert.Equal(10, Lines.Length)
        ' Startup sends ten reports, the first of them the clear command.
        Assert.StartsWith("40 00 00", Lines(0))
        f.mnuCommViewer.PerformClick()
        Assert.False(f.gbOutputViewer.Visible)
        f.mnuCommViewer.PerformClick()
        Assert.True(f.gbOutputViewer.Visible)

        f.mnuClearCommViewer.PerformClick()
        Assert.Equal("", f.txtOutput.Text)
        ClickToolbar(5)
        Assert.Equal(6, f.txtOutput.Lines.Count(Function(Line) Line <> ""))
        f.cmdNewFrame.PerformClick()
        Assert.Equal(9, f.txtOutput.Lines.Count(Function(Line) Line <> ""))

        ClickInDialog("No")
        ClickToolbar(0)
        ' The new series leaves the viewer with three lines, not the earlier nine plus three.
        Assert.Equal(3, f.txtOutput.Lines.Count(Function(Line) Line <> ""))
    End Sub

    <Fact> Public Sub ProductionTestSendsTheSelfTestAndRunsToComplete()
        OpenForm(True)
        ClearBoard()
        Dim HasIcon As Boolean
        WhenDialogOpens(Function(Dialog)
                            Dim Test As ProductionTest = Dialog
                            HasIcon = Not Test.Icon Is Nothing
                            If Test.lblStatus.Text = "" Then
                                ' As the dialog opens the test is started with a one-millisecond
                                ' timer, and it is exited once its status reads complete.
                                Test.Timer1.Interval = 1
                                Test.cmdStartTest.PerformClick()
                            ElseIf Test.lblStatus.Text = "Production Test Complete" Then
                                Test.cmdExitTest.PerformClick()
                                Return True
                            End If
                            Return False
                        End Function)
        f.mnuProductionTest.PerformClick()
        Assert.True(HasIcon)
        ' The production test sends a single self-test report and nothing else.
        Assert.Equal("43/0", Commands())
    End Sub
End Class
