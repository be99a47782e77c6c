''' <summary>The window, the frame buttons, the list and the grids.</summary>
Public Class FrameTests
    Inherits FormTest

    ''' <summary>
    ''' Each test starts from a freshly opened window with no board.
    ''' </summary>
    Public Sub New()
        OpenForm(False)
    End Sub

    Private Function ListTexts() As String()
        Return f.lstSeries.Items.Cast(Of ListViewItem).Select(Function(Item) Item.Text).ToArray()
    End Function

    Private Sub SelectFrame(ByVal Index As Integer)
        f.lstSeries.Items(Index).Selected = True
        ' Lets queued window messages run before the test reads the grids.
        Application.DoEvents()
    End Sub

    <Fact> Public Sub StartShowsNewSeriesWithFrame1Selected()
        Assert.Equal("NewSeries", f.Handler.Series.Name)
        Assert.Equal({"Frame 1"}, ListTexts())
        Assert.True(f.lstSeries.Items(0).Selected)
        ' Three rows, one for each TLC5940; dot correction starts at 63, the 6-bit maximum.
        Assert.Equal(3, f.GSTable1.Rows.Count)
        Assert.Equal(0, f.GSTable2.Rows(2)(7))
        Assert.Equal(63, f.DCTable1.Rows(0)(0))
        Assert.Equal("USB Link Disconnected", f.ToolBar1.Buttons(11).ToolTipText)
    End Sub

    <Fact> Public Sub NewFrameIsAddedAtTheEndAndSelected()
        f.cmdNewFrame.PerformClick()
        Assert.Equal({"Frame 1", "Frame 2"}, ListTexts())
        Assert.True(f.lstSeries.Items(1).Selected)
        Assert.Equal(1, f.Handler.Series.CurrentFrame)
    End Sub

    <Fact> Public Sub DeleteSelectsTheFrameBeforeAndKeepsTheLastFrame()
        f.cmdNewFrame.PerformClick()
        f.cmdNewFrame.PerformClick()
        SelectFrame(1)
        f.cmdDeleteFrame.PerformClick()
        ' Names are not renumbered, and the frame before the deleted one is selected.
        Assert.Equal({"Frame 1", "Frame 3"}, ListTexts())
        Assert.True(f.lstSeries.Items(0).Selected)
        Assert.Equal(0, f.Handler.Series.CurrentFrame)

        SelectFrame(0)
        f.cmdDeleteFrame.PerformClick()
        Assert.Equal({"Frame 3"}, ListTexts())
        Dim Titles As List(Of String) = ClickInDialog("OK")
        f.cmdDeleteFrame.PerformClick()
        ' Deleting the only frame shows a message and leaves the frame in place.
        Assert.Equal({"Problem Deleting Frame"}, Titles)
        Assert.Equal(1, f.Handler.Series.NumFrames)
    End Sub

    <Fact> Public Sub DuplicateCopiesNameAndValuesToTheEnd()
        f.GSTable2.Rows(0)(7) = 1234
        f.cmdEnable.PerformClick()
        f.cmdNewFrame.PerformClick()
        SelectFrame(0)
        f.cmdDuplicateFrame.PerformClick()
        ' The copy goes to the end with " (Copy)" added to its name and keeps the disabled state
        ' (image 1) and the values; GSTable2 row 0, column 7 is channel 0.
        Assert.Equal({"Frame 1", "Frame 2", "Frame 1 (Copy)"}, ListTexts())
        Assert.True(f.lstSeries.Items(2).Selected)
        Assert.Equal(1, f.lstSeries.Items(2).ImageIndex)
        Assert.False(f.Handler.Series.ReadFrame(2).Enabled)
        Assert.Equal(1234, Grayscale(2)(0))
        f.cmdDuplicateFrame.PerformClick()
        ' Duplicating the copy adds no second suffix.
        Assert.Equal("Frame 1 (Copy)", ListTexts()(3))
    End Sub

    <Fact> Public Sub EnableTogglesIconAndCaption()
        f.cmdEnable.PerformClick()
        Assert.False(f.Handler.Series.ReadFrame(0).Enabled)
        Assert.Equal(1, f.lstSeries.Items(0).ImageIndex)
        Assert.Equal("Enable Frame", f.cmdEnable.Text)
        f.cmdEnable.PerformClick()
        Assert.True(f.Handler.Series.ReadFrame(0).Enabled)
        Assert.Equal(0, f.lstSeries.Items(0).ImageIndex)
        Assert.Equal("Disable Frame", f.cmdEnable.Text)
    End Sub

    <Fact> Public Sub BlankSetsGrayscaleToZero()
        f.GSTable1.Rows(1)(3) = 700
        f.DCTable1.Rows(0)(0) = 9
        f.cmdBlank.PerformClick()
        ' Blank clears all 48 grayscale values but leaves dot correction, here channel 15, as it
        ' was set.
        Assert.All(Grayscale(0), Sub(Value) Assert.Equal(0S, Value))
        Assert.Equal(0, f.GSTable1.Rows(1)(3))
        Assert.Equal(9, f.Handler.Series.ReadFrame(0).GetDotCorrectionDataIntValues()(15))
    End Sub

    <Fact> Public Sub MoveUpAndDownSwapFramesAndKeepTheSelection()
        f.cmdNewFrame.PerformClick()
        f.GSTable2.Rows(0)(7) = 2
        f.cmdEnable.PerformClick()
        f.cmdMoveUp.PerformClick()
        ' Moving up swaps the frames' places, icons and values, and the selection follows the
        ' moved frame.
        Assert.Equal({"Frame 2", "Frame 1"}, ListTexts())
        Assert.Equal({1, 0}, f.lstSeries.Items.Cast(Of ListViewItem).Select(Function(Item) Item.ImageIndex).ToArray())
        Assert.True(f.lstSeries.Items(0).Selected)
        Assert.Equal(2, Grayscale(0)(0))
        Assert.Equal("Frame 2", f.Handler.Series.ReadFrame(0).Name)
        f.cmdMoveUp.PerformClick()
        ' Moving the first frame up, or the last one down, changes nothing.
        Assert.Equal({"Frame 2", "Frame 1"}, ListTexts())
        f.cmdMoveDown.PerformClick()
        Assert.Equal({"Frame 1", "Frame 2"}, ListTexts())
        Assert.Equal(2, Grayscale(1)(0))
        Assert.Equal(1, f.Handler.Series.CurrentFrame)
        f.cmdMoveDown.PerformClick()
        Assert.Equal({"Frame 1", "Frame 2"}, ListTexts())
    End Sub

    <Fact> Public Sub SelectingAFrameShowsItInTheGrids()
        f.cmdNewFrame.PerformClick()
        f.GSTable1.Rows(2)(0) = 4000
        SelectFrame(0)
        Assert.Equal(0, f.Handler.Series.CurrentFrame)
        ' The value edited while frame 2 was selected belongs to it alone; row 2, column 0 of
        ' GSTable1 is channel 47.
        Assert.Equal(0, f.GSTable1.Rows(2)(0))
        SelectFrame(1)
        Assert.Equal(4000, f.GSTable1.Rows(2)(0))
        Assert.Equal(4000, Grayscale(1)(47))
    End Sub

    <Fact> Public Sub TypedGrayscaleIsStoredAndClamped()
        f.dgvGS1.Rows(0).Cells(0).Value = 5000
        f.dgvGS2.Rows(1).Cells(7).Value = -3
        f.dgvGS2.Rows(2).Cells(0).Value = 17
        ' 5000 is clamped to 4095 and -3 to 0; dgvGS2 row 1, cell 7 is channel 16 and row 2, cell
        ' 0 is channel 39.
        Assert.Equal(4095, f.GSTable1.Rows(0)(0))
        Assert.Equal(4095, Grayscale(0)(15))
        Assert.Equal(0, Grayscale(0)(16))
        Assert.Equal(17, Grayscale(0)(39))
    End Sub

    <Fact> Public Sub TypedDotCorrectionIsStoredAndClamped()
        f.dgvDC1.Rows(2).Cells(7).Value = 64
        f.dgvDC2.Rows(0).Cells(0).Value = 5
        f.dgvDC2.Rows(0).Cells(1).Value = -1
        Dim Values() As Int16 = f.Handler.Series.ReadFrame(0).GetDotCorrectionDataIntValues()
        ' 64 is clamped to 63 and -1 to 0; dgvDC1 row 2, cell 7 is channel 40, and dgvDC2 row 0,
        ' cells 0 and 1 are channels 7 and 6.
        Assert.Equal(63, f.DCTable1.Rows(2)(7))
        Assert.Equal(63, Values(40))
        Assert.Equal(5, Values(7))
        Assert.Equal(0, Values(6))
    End Sub

    <Fact> Public Sub CellTipsTellBitWidthAndRange()
        Assert.Equal("12 bit value, represented by an integer (0 to 4095)", f.Handler.GetCellTipGS(0, 0))
        Assert.Equal("6 bit value, represented by an integer (0 to 63)", f.Handler.GetCellTipDC(2, 7))
        ' A header row index of -1 gives no tip.
        Assert.Null(f.Handler.GetCellTipGS(-1, 3))
    End Sub
End Class
