''' <summary>New, save, open and print a series.</summary>
Public Class SeriesFileTests
    Inherits FormTest

    ''' <summary>
    ''' Deleted in the constructor, so each test starts without a saved file.
    ''' </summary>
    Private SeriesFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "SeriesFileTests.led")

    Public Sub New()
        OpenForm(False)
        IO.File.Delete(SeriesFile)
    End Sub

    <Fact> Public Sub NewSeriesAsksToSaveThenStartsAFreshSeries()
        f.cmdNewFrame.PerformClick()
        Dim Titles As List(Of String) = ClickInDialog("No")
        ClickToolbar(0)
        ' A changed series asks to be saved first; declining gives a fresh series of one frame.
        Assert.Equal({"Save Changes?"}, Titles)
        Assert.Equal(1, f.Handler.Series.NumFrames)
        Assert.Equal("Frame 1", f.lstSeries.Items(0).Text)

        f.cmdNewFrame.PerformClick()
        f.GSTable1.Rows(0)(0) = 99
        Titles = ClickInDialog("No")
        f.mnuNew.PerformClick()
        Assert.Equal({"Save Changes?"}, Titles)
        Assert.Equal(1, f.lstSeries.Items.Count)
        ' The menu command does what toolbar button 0 does, and the edited value is gone.
        Assert.Equal(0, f.GSTable1.Rows(0)(0))
    End Sub

    <Fact> Public Sub SavedSeriesOpensWithItsFramesAndValues()
        f.GSTable2.Rows(0)(7) = 321
        f.DCTable2.Rows(0)(7) = 21
        f.cmdNewFrame.PerformClick()
        f.cmdEnable.PerformClick()
        ' With SaveName set and the dialog answered Save, toolbar button 2 writes the temporary
        ' file.
        f.Handler.Series.SaveName = SeriesFile
        ClickInDialog("Save")
        ClickToolbar(2)
        Assert.True(IO.File.Exists(SeriesFile))

        ClickInDialog("No")
        f.mnuNew.PerformClick()
        f.OpenFileDialog1.FileName = SeriesFile
        Dim Titles As List(Of String) = ClickInDialog("Open")
        f.mnuOpen.PerformClick()
        Assert.Equal({"Open Series..."}, Titles)
        ' The opened series has both frames, the second still disabled (image 1), with its first
        ' frame selected and its values back in the grids.
        Assert.Equal({"Frame 1", "Frame 2"}, f.lstSeries.Items.Cast(Of ListViewItem).Select(Function(Item) Item.Text).ToArray())
        Assert.Equal(1, f.lstSeries.Items(1).ImageIndex)
        Assert.True(f.lstSeries.Items(0).Selected)
        Assert.Equal(321, f.GSTable2.Rows(0)(7))
        Assert.Equal(21, f.DCTable2.Rows(0)(7))
        Assert.Equal(SeriesFile, f.Handler.Series.SaveName)

        'a second save starts from the name that the series was opened under
        WhenDialogOpens(Function(Dialog)
                            ' Closing the save dialog cancels the save, leaving only its prefilled
                            ' name to check.
                            Dialog.Close()
                            Return True
                        End Function)
        f.mnuSave.PerformClick()
        Assert.Equal(SeriesFile, f.SaveFileDialog1.FileName)
    End Sub

    <Fact> Public Sub AFileThatIsNoSeriesGivesTheErrorAndKeepsTheSeries()
        ' Text that is not a serialized series.
        IO.File.WriteAllText(SeriesFile, "not a series")
        f.cmdNewFrame.PerformClick()
        f.OpenFileDialog1.FileName = SeriesFile
        Dim Titles As List(Of String) = WhenDialogOpens(Function(Dialog)
                                                            ' The Open dialog is left to ClickInDialog; the
                                                            ' dialog after it, the error, is closed.
                                                            If Dialog.Text = "Open Series..." Then Return False
                                                            Dialog.Close()
                                                            Return True
                                                        End Function)
        ClickInDialog("Open")
        ClickToolbar(1)
        Assert.Equal("Open Series...", Titles(0))
        Assert.StartsWith("Error", Titles(1))
        ' The series in the window keeps both its frames.
        Assert.Equal(2, f.Handler.Series.NumFrames)
    End Sub

    <Fact> Public Sub AFileOfOtherObjectsIsRefusedBeforeAnyIsBuilt()
        Using Stream As IO.FileStream = IO.File.Create(SeriesFile)
            ' A well-formed SOAP file whose only object is of a type that no series is made of.
            Call New Runtime.Serialization.Formatters.Soap.SoapFormatter().Serialize(Stream, New NotASeries)
        End Using
        f.OpenFileDialog1.FileName = SeriesFile
        Dim Titles As List(Of String) = ClickInDialog("OK")
        ClickInDialog("Open")
        ClickToolbar(1)
        Assert.Equal({"Open Series...", "Error"}, Titles)
        ' SeriesFileBinder refused the type before any object of it was deserialized.
        Assert.False(NotASeries.Built)
    End Sub

    <Fact> Public Sub PrintedPagesHoldEachFrameWithItsValues()
        f.GSTable1.Rows(0)(0) = 4095
        f.cmdNewFrame.PerformClick()
        f.DCTable2.Rows(2)(7) = 7
        f.cmdEnable.PerformClick()
        Dim Pages As New List(Of String)
        Using Page As New Bitmap(850, 1100), Graphic As Graphics = Graphics.FromImage(Page)
            ' A letter-sized page in hundredths of an inch with one-inch margins, drawn to a
            ' bitmap; PrintSeriesPage returns the text it drew.
            Dim e As New Printing.PrintPageEventArgs(Graphic, New Rectangle(100, 100, 650, 900), New Rectangle(0, 0, 850, 1100), New Printing.PageSettings())
            Pages.Add(f.Handler.PrintSeriesPage(e))
            ' Two frames fit on one page.
            Assert.False(e.HasMorePages)
        End Using
        Dim Text As String = Pages(0)
        Assert.StartsWith("Series: NewSeries", Text)
        Assert.Contains("Frame 1 (enabled)", Text)
        Assert.Contains("Frame 2 (disabled)", Text)
        ' Each row lists its TLC5940's channels from OUT15 down, so channel 15's 4095 comes first
        ' on row 1 and channel 32's 7 last on row 3.
        Assert.Contains("  TLC5940 1" & vbTab & "4095" & vbTab & "0" & vbTab, Text)
        Assert.Contains("  TLC5940 3" & vbTab & String.Join(vbTab, Enumerable.Repeat("63", 15)) & vbTab & "7" & vbCrLf, Text)
    End Sub

    <Fact> Public Sub ALongSeriesGoesOnToFurtherPagesAndPrintsAgain()
        For Index As Integer = 2 To 12
            f.cmdNewFrame.PerformClick()
        Next
        For Run As Integer = 1 To 2
            Dim Pages As New List(Of String)
            Using Page As New Bitmap(850, 1100), Graphic As Graphics = Graphics.FromImage(Page)
                Dim e As New Printing.PrintPageEventArgs(Graphic, New Rectangle(100, 100, 650, 900), New Rectangle(0, 0, 850, 1100), New Printing.PageSettings())
                Do
                    Pages.Add(f.Handler.PrintSeriesPage(e))
                Loop While e.HasMorePages And Pages.Count < 10
            End Using
            ' Twelve frames need more than one page; the page cap stops the loop if HasMorePages
            ' never clears.
            Assert.InRange(Pages.Count, 2, 4)
            Dim Text As String = String.Join("", Pages)
            For Index As Integer = 1 To 12
                ' Every frame appears exactly once across the pages, and the second run shows that
                ' a new print starts again at frame 1.
                Assert.Single(Split(Text, "Frame " & Index & " (").Skip(1))
            Next
        Next
    End Sub
End Class

''' <summary>
''' Serializable so SoapFormatter can write it, giving a file that names a type outside
''' SeriesFileBinder's list.
''' </summary>
<Serializable()> Public Class NotASeries
    ''' <summary>
    ''' Shared, so it records an instance being deserialized anywhere in the test process.
    ''' </summary>
    Public Shared Built As Boolean

    ''' <summary>
    ''' Runs as deserialization of an instance starts, so Built turns True only if one was begun.
    ''' </summary>
    <Runtime.Serialization.OnDeserializing()> Private Sub Building(ByVal Context As Runtime.Serialization.StreamingContext)
        Built = True
    End Sub
End Class
