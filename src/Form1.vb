''' <summary>
''' Main window of the LED series editor. Four DataTables bound to the grids hold the current
''' frame's grayscale and dot-correction values, and every menu, toolbar, frame button, list
''' selection and cell edit is passed to the InterfaceHandler, which holds the series and the board
''' link. Load builds the tables and creates the handler, connects to the HID board and subscribes
''' the communications viewer before the first series is made. Playing a series starts Timer1 while
''' the toolbar click waits for the run; each tick selects a list item, and that selection is what
''' shows and sends the frame. A close that comes during a run waits, through ClosePending, until
''' that click returns.
''' </summary>
Public Class Form1

    'each table holds half of the channels, a row for each TLC5940 (see UpdateDataTables_GS_from_Frame)
    Friend WithEvents GSTable1 As New DataTable
    Friend WithEvents GSTable2 As New DataTable
    Friend WithEvents DCTable1 As New DataTable
    Friend WithEvents DCTable2 As New DataTable
    ''' <summary>
    ''' Created in Form1_Load; every event handler here goes through it.
    ''' </summary>
    Friend Handler As InterfaceHandler
    ''' <summary>
    ''' True while one cell edit is being passed to the handler, so the row writes made during that
    ''' pass are not passed again.
    ''' </summary>
    Private TableChanging As Boolean
    ''' <summary>
    ''' Index of the frame the current run selected last, or -1 before its first tick; a next index
    ''' at or below it means the run has wrapped round.
    ''' </summary>
    Private LastPlayedFrame As Integer
    ''' <summary>
    ''' Set when a close arrives during a run; the toolbar click that waits for the run closes the
    ''' window once that wait returns.
    ''' </summary>
    Private ClosePending As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Channel As Integer
        ' Columns run from OUT15 down to OUT8 and from OUT7 down to OUT0, so row n, column c is
        ' channel 16 * n + 15 - c in the first tables and 16 * n + 7 - c in the second; GSTable2
        ' row 2, column 7 is channel 32.
        For Channel = 15 To 8 Step -1
            GSTable1.Columns.Add("OUT" & Channel, GetType(Integer))
            DCTable1.Columns.Add("OUT" & Channel, GetType(Integer))
            GSTable2.Columns.Add("OUT" & Channel - 8, GetType(Integer))
            DCTable2.Columns.Add("OUT" & Channel - 8, GetType(Integer))
        Next
        dgvGS1.DataSource = GSTable1
        dgvGS2.DataSource = GSTable2
        dgvDC1.DataSource = DCTable1
        dgvDC2.DataSource = DCTable2
        ' Sorting would reorder the shown rows, and each row must stay at the place of its TLC5940
        ' in the chain.
        For Each Grid As DataGridView In New DataGridView() {dgvGS1, dgvGS2, dgvDC1, dgvDC2}
            For Each Column As DataGridViewColumn In Grid.Columns
                Column.SortMode = DataGridViewColumnSortMode.NotSortable
            Next
        Next

        'Mono's print preview leaves its Print button, the first on its toolbar, to the program
        For Each PreviewBar As ToolBar In PrintPreviewDialog1.Controls.OfType(Of ToolBar)()
            AddHandler PreviewBar.ButtonClick, AddressOf PreviewBar_ButtonClick
        Next
        Handler = New InterfaceHandler("TLC5940")
        Handler.isStartingUP = True
        ' The HID connection must exist before its ReportWritten event can be subscribed, and the
        ' viewer is subscribed before the series is made and the interface updated, so any report
        ' those calls send already appears.
        Handler.CreateHidConnection()
        AddHandler Handler.GetRefToHid.ReportWritten, AddressOf ShowOutput
        Handler.CreateNewSeries(Me)
        Handler.UpdateConnectionStatus(Me)
        Handler.UpdateEntireInterface(Me)
        Handler.isStartingUP = False
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        'a series run waits in UpdateToolbarButtons: end it, and close once that wait is over, as a
        'close within the wait would not end the program
        If Handler.SeriesPlay Or ClosePending Then
            Handler.SeriesPlay = False
            ClosePending = True
            ' A second close while ClosePending is set is cancelled too; ToolBar1_ButtonClick
            ' clears the flag before its own Close so that one goes through.
            e.Cancel = True
        End If
    End Sub

    Private Sub MenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNew.Click, mnuOpen.Click, mnuSave.Click, mnuCommViewer.Click, mnuClearCommViewer.Click, mnuTenthSec.Click, mnuQuarterSec.Click, mnuHalfSec.Click, mnuOneSec.Click, mnuTwoSec.Click, mnuSelectDevice.Click, mnuUSBCheck.Click, mnuProductionTest.Click
        Handler.MenuItemPressed(Me, sender)
        ' The whole interface is refreshed after every menu command, whichever it was.
        Handler.UpdateEntireInterface(Me)
    End Sub

    Friend Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        ' The timer starts before the handler gets the click, since the run waits within this
        ' click and only the ticks move it on; -1 makes the first tick begin at the first enabled
        ' frame.
        If e.Button.Tag = "playSeries" And Not Handler.SeriesPlay Then
            LastPlayedFrame = -1
            Timer1.Start()
            'the run waits within this click: let go of the mouse, so that the window takes clicks meanwhile
            ToolBar1.Capture = False
        End If
        Handler.ButtonPressedToolbar(e.Button, Me)
        Handler.UpdateEntireInterface(Me)
        ' Reached once any run's wait is over, so a close asked for during the run is carried out
        ' here.
        If ClosePending Then
            ClosePending = False
            Close()
        End If
    End Sub

    Private Sub FrameButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNewFrame.Click, cmdDeleteFrame.Click, cmdDuplicateFrame.Click, cmdEnable.Click, cmdBlank.Click, cmdMoveUp.Click, cmdMoveDown.Click
        Handler.ButtonPressed(sender, Me)
    End Sub

    Private Sub lstSeries_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstSeries.SelectedIndexChanged
        Handler.ListItemSelected(lstSeries, Me, GSTable1, GSTable2)
    End Sub

    Private Sub Table_ColumnChanged(ByVal sender As Object, ByVal e As DataColumnChangeEventArgs) Handles GSTable1.ColumnChanged, GSTable2.ColumnChanged, DCTable1.ColumnChanged, DCTable2.ColumnChanged
        'the clamping in GSTableChanged and DCTableChanged sets the row again
        If TableChanging Then Exit Sub
        TableChanging = True
        If sender Is GSTable1 Or sender Is GSTable2 Then
            Handler.GSTableChanged(GSTable1, GSTable2, New DataRow() {e.Row})
        Else
            Handler.DCTableChanged(DCTable1, DCTable2, New DataRow() {e.Row})
        End If
        TableChanging = False
    End Sub

    Private Sub Grid_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles dgvGS1.MouseMove, dgvGS2.MouseMove, dgvDC1.MouseMove, dgvDC2.MouseMove
        ' HitTest gives -1 for a row or column outside the cells, such as a header, and the
        ' handler then gives no tip.
        Dim Hit As DataGridView.HitTestInfo = sender.HitTest(e.X, e.Y)
        Dim Tip As String
        If sender Is dgvGS1 Or sender Is dgvGS2 Then
            Tip = Handler.GetCellTipGS(Hit.RowIndex, Hit.ColumnIndex)
        Else
            Tip = Handler.GetCellTipDC(Hit.RowIndex, Hit.ColumnIndex)
        End If
        ' Setting the tip only when its text differs leaves a showing tip alone while the mouse
        ' moves over cells with the same text.
        If ToolTip1.GetToolTip(sender) <> Tip Then ToolTip1.SetToolTip(sender, Tip)
    End Sub

    Private Sub ShowOutput(ByVal Report() As Byte)
        ' The viewer is refilled with the handler's whole output on each report, then scrolled to
        ' its end so the newest report shows.
        txtOutput.Text = Handler.GetCurrentOutput
        txtOutput.SelectionStart = txtOutput.TextLength
        txtOutput.ScrollToCaret()
    End Sub

    Private Sub tmrUSBCheck_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrUSBCheck.Tick
        If Not Handler.ContinuousUSBchecking Then Exit Sub
        ' The status is redrawn only when this check changed the connection, not on every tick.
        Dim WasConnected As Boolean = Handler.GetRefToHid.DeviceIsConnected
        Handler.GetRefToHid.VerifyConnection(Handler.VID, Handler.PID)
        If Handler.GetRefToHid.DeviceIsConnected <> WasConnected Then Handler.UpdateConnectionStatus(Me)
    End Sub

    ''' <summary>
    ''' Each tick of a run selects the next enabled frame, which ListItemSelected shows and sends. The
    ''' run starts at the first enabled frame and, without Repeat, ends after the last one.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim Index As Integer = Handler.Series.NextEnabledFrameIndex()
        ' A run stopped elsewhere, such as by Form1_FormClosing, ends here without another click.
        If Not Handler.SeriesPlay Then
            Timer1.Stop()
        ElseIf Index = -1 Or (Index <= LastPlayedFrame And Not Handler.RepeatModeActive) Then
            Timer1.Stop()
            ' Toolbar button 7 goes to ToolBar1_ButtonClick as if it had been clicked, so a run
            ' ends through the same path as a click.
            ToolBar1_ButtonClick(Timer1, New ToolBarButtonClickEventArgs(ToolBar1.Buttons(7)))
        Else
            If LastPlayedFrame = -1 Then
                'from the last frame the next enabled one is the first
                Handler.Series.SetCurrentFrame(Handler.Series.NumFrames - 1)
                Index = Handler.Series.NextEnabledFrameIndex()
            End If
            LastPlayedFrame = Index
            ' Clearing first leaves a single selection; selecting the item raises
            ' SelectedIndexChanged, which shows and sends the frame.
            lstSeries.SelectedItems.Clear()
            lstSeries.Items(Index).Selected = True
        End If
    End Sub

    Private Sub PreviewBar_ButtonClick(ByVal sender As System.Object, ByVal e As ToolBarButtonClickEventArgs)
        If e.Button Is sender.Buttons(0) Then
            ' StandardPrintController prints without the progress dialog that PrintDocument shows
            ' by default.
            PrintDocument1.PrintController = New System.Drawing.Printing.StandardPrintController
            PrintDocument1.Print()
        End If
    End Sub

    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Handler.PrintSeriesPage(e)
    End Sub
End Class
