Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'The images of the toolbar and of the frame list are blank placeholders.
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNew As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSave As System.Windows.Forms.MenuItem
    Friend WithEvents mnuView As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCommViewer As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClearCommViewer As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSpeed As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTenthSec As System.Windows.Forms.MenuItem
    Friend WithEvents mnuQuarterSec As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHalfSec As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOneSec As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTwoSec As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUSB As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSelectDevice As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUSBCheck As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProductionTest As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents gbFrameViewer As System.Windows.Forms.GroupBox
    Friend WithEvents dgvGS1 As System.Windows.Forms.DataGridView
    Friend WithEvents dgvGS2 As System.Windows.Forms.DataGridView
    Friend WithEvents gbSeriesViewer As System.Windows.Forms.GroupBox
    Friend WithEvents lstSeries As System.Windows.Forms.ListView
    Friend WithEvents cmdNewFrame As System.Windows.Forms.Button
    Friend WithEvents cmdDeleteFrame As System.Windows.Forms.Button
    Friend WithEvents cmdDuplicateFrame As System.Windows.Forms.Button
    Friend WithEvents cmdEnable As System.Windows.Forms.Button
    Friend WithEvents cmdBlank As System.Windows.Forms.Button
    Friend WithEvents cmdMoveUp As System.Windows.Forms.Button
    Friend WithEvents cmdMoveDown As System.Windows.Forms.Button
    Friend WithEvents dgvDC1 As System.Windows.Forms.DataGridView
    Friend WithEvents dgvDC2 As System.Windows.Forms.DataGridView
    Friend WithEvents gbOutputViewer As System.Windows.Forms.GroupBox
    Friend WithEvents txtOutput As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents tmrUSBCheck As System.Windows.Forms.Timer
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.mnuNew = New System.Windows.Forms.MenuItem("New")
        Me.mnuOpen = New System.Windows.Forms.MenuItem("Open")
        Me.mnuSave = New System.Windows.Forms.MenuItem("Save")
        Me.mnuFile = New System.Windows.Forms.MenuItem("&File", New System.Windows.Forms.MenuItem() {Me.mnuNew, Me.mnuOpen, Me.mnuSave})
        Me.mnuCommViewer = New System.Windows.Forms.MenuItem("Communications Viewer")
        Me.mnuClearCommViewer = New System.Windows.Forms.MenuItem("Clear Communications Viewer")
        Me.mnuView = New System.Windows.Forms.MenuItem("&View", New System.Windows.Forms.MenuItem() {Me.mnuCommViewer, Me.mnuClearCommViewer})
        Me.mnuTenthSec = New System.Windows.Forms.MenuItem("0.1 seconds")
        Me.mnuQuarterSec = New System.Windows.Forms.MenuItem("0.25 seconds")
        Me.mnuHalfSec = New System.Windows.Forms.MenuItem("0.5 seconds")
        Me.mnuOneSec = New System.Windows.Forms.MenuItem("1 seconds")
        Me.mnuTwoSec = New System.Windows.Forms.MenuItem("2 seconds")
        Me.mnuSpeed = New System.Windows.Forms.MenuItem("&Speed", New System.Windows.Forms.MenuItem() {Me.mnuTenthSec, Me.mnuQuarterSec, Me.mnuHalfSec, Me.mnuOneSec, Me.mnuTwoSec})
        Me.mnuSelectDevice = New System.Windows.Forms.MenuItem("Select Device To Use ...")
        Me.mnuUSBCheck = New System.Windows.Forms.MenuItem("Continous USB Device Check")
        Me.mnuUSB = New System.Windows.Forms.MenuItem("&USB", New System.Windows.Forms.MenuItem() {Me.mnuSelectDevice, Me.mnuUSBCheck})
        Me.mnuProductionTest = New System.Windows.Forms.MenuItem("Production Test Mode")
        Me.mnuTools = New System.Windows.Forms.MenuItem("&Tools", New System.Windows.Forms.MenuItem() {Me.mnuProductionTest})
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuView, Me.mnuSpeed, Me.mnuUSB, Me.mnuTools})
        Me.ToolBar1 = New System.Windows.Forms.ToolBar
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.gbFrameViewer = New System.Windows.Forms.GroupBox
        Me.dgvGS1 = New System.Windows.Forms.DataGridView
        Me.dgvGS2 = New System.Windows.Forms.DataGridView
        Me.gbSeriesViewer = New System.Windows.Forms.GroupBox
        Me.lstSeries = New System.Windows.Forms.ListView
        Me.cmdNewFrame = New System.Windows.Forms.Button
        Me.cmdDeleteFrame = New System.Windows.Forms.Button
        Me.cmdDuplicateFrame = New System.Windows.Forms.Button
        Me.cmdEnable = New System.Windows.Forms.Button
        Me.cmdBlank = New System.Windows.Forms.Button
        Me.cmdMoveUp = New System.Windows.Forms.Button
        Me.cmdMoveDown = New System.Windows.Forms.Button
        Me.dgvDC1 = New System.Windows.Forms.DataGridView
        Me.dgvDC2 = New System.Windows.Forms.DataGridView
        Me.gbOutputViewer = New System.Windows.Forms.GroupBox
        Me.txtOutput = New System.Windows.Forms.TextBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.tmrUSBCheck = New System.Windows.Forms.Timer(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog
        Me.gbFrameViewer.SuspendLayout()
        Me.gbSeriesViewer.SuspendLayout()
        Me.gbOutputViewer.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.mnuHalfSec.Checked = True
        Me.mnuUSBCheck.Checked = True
        '
        'ImageList1: 0 to 3 the series buttons, 4 USB link active, 5 USB link disconnected
        '
        Dim Index As Integer
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        For Index = 0 To 5
            Me.ImageList1.Images.Add(New System.Drawing.Bitmap(16, 16))
        Next
        '
        'ImageList2: 0 enabled frame, 1 disabled frame
        '
        Me.ImageList2.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList2.Images.Add(New System.Drawing.Bitmap(16, 16))
        Me.ImageList2.Images.Add(New System.Drawing.Bitmap(16, 16))
        '
        'ToolBar1: the buttons in the order that InterfaceHandler indexes them
        '
        Me.ToolBar1.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.ToolBar1.ImageList = Me.ImageList1
        Me.ToolBar1.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
        Me.ToolBar1.ShowToolTips = True
        Me.ToolBar1.Name = "ToolBar1"
        Dim Captions() As String = {"New", "Open", "Save", "Print", "", "Play Frame", "Play Series", "Stop", "Repeat", "Auto Update", "", "USB Link"}
        Dim Tags() As String = {"newSeries", "openSeries", "saveSeries", "printSeries", "", "playFrame", "playSeries", "playStop", "playRepeat", "playAutoUpdate", "", "usbLink"}
        For Index = 0 To 11
            Dim ToolButton As New System.Windows.Forms.ToolBarButton(Captions(Index))
            ToolButton.Tag = Tags(Index)
            ToolButton.ToolTipText = Captions(Index)
            If Index = 4 Or Index = 10 Then
                ToolButton.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
            ElseIf Index = 5 Or Index = 6 Or Index = 8 Or Index = 9 Then
                ToolButton.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
            End If
            If Index < 4 Then ToolButton.ImageIndex = Index
            Me.ToolBar1.Buttons.Add(ToolButton)
        Next
        Me.ToolBar1.Buttons(11).ImageIndex = 5
        '
        'gbFrameViewer: grayscale, a row for each TLC5940
        '
        Me.gbFrameViewer.Controls.Add(Me.dgvGS1)
        Me.gbFrameViewer.Controls.Add(Me.dgvGS2)
        Me.gbFrameViewer.Location = New System.Drawing.Point(8, 48)
        Me.gbFrameViewer.Name = "gbFrameViewer"
        Me.gbFrameViewer.Size = New System.Drawing.Size(864, 128)
        Me.gbFrameViewer.Text = "Frame Viewer - Grayscale"
        Me.dgvGS1.Location = New System.Drawing.Point(8, 20)
        Me.dgvGS1.Name = "dgvGS1"
        Me.dgvGS1.Size = New System.Drawing.Size(420, 98)
        Me.dgvGS2.Location = New System.Drawing.Point(436, 20)
        Me.dgvGS2.Name = "dgvGS2"
        Me.dgvGS2.Size = New System.Drawing.Size(420, 98)
        '
        'gbSeriesViewer: the frames and dot correction
        '
        Me.gbSeriesViewer.Controls.Add(Me.lstSeries)
        Me.gbSeriesViewer.Controls.Add(Me.cmdNewFrame)
        Me.gbSeriesViewer.Controls.Add(Me.cmdDeleteFrame)
        Me.gbSeriesViewer.Controls.Add(Me.cmdDuplicateFrame)
        Me.gbSeriesViewer.Controls.Add(Me.cmdEnable)
        Me.gbSeriesViewer.Controls.Add(Me.cmdBlank)
        Me.gbSeriesViewer.Controls.Add(Me.cmdMoveUp)
        Me.gbSeriesViewer.Controls.Add(Me.cmdMoveDown)
        Me.gbSeriesViewer.Controls.Add(Me.dgvDC1)
        Me.gbSeriesViewer.Controls.Add(Me.dgvDC2)
        Me.gbSeriesViewer.Location = New System.Drawing.Point(8, 184)
        Me.gbSeriesViewer.Name = "gbSeriesViewer"
        Me.gbSeriesViewer.Size = New System.Drawing.Size(864, 252)
        Me.gbSeriesViewer.Text = "Series Viewer"
        Me.lstSeries.HideSelection = False
        Me.lstSeries.Location = New System.Drawing.Point(8, 20)
        Me.lstSeries.MultiSelect = False
        Me.lstSeries.Name = "lstSeries"
        Me.lstSeries.Size = New System.Drawing.Size(200, 224)
        Me.lstSeries.SmallImageList = Me.ImageList2
        Me.lstSeries.View = System.Windows.Forms.View.List
        Index = 0
        For Each FrameButton As System.Windows.Forms.Button In New System.Windows.Forms.Button() {Me.cmdNewFrame, Me.cmdDeleteFrame, Me.cmdDuplicateFrame, Me.cmdEnable, Me.cmdBlank, Me.cmdMoveUp, Me.cmdMoveDown}
            FrameButton.Location = New System.Drawing.Point(216, 20 + 32 * Index)
            FrameButton.Size = New System.Drawing.Size(120, 26)
            Index += 1
        Next
        Me.cmdNewFrame.Name = "cmdNewFrame"
        Me.cmdNewFrame.Text = "New Frame"
        Me.cmdDeleteFrame.Name = "cmdDeleteFrame"
        Me.cmdDeleteFrame.Text = "Delete Frame"
        Me.cmdDuplicateFrame.Name = "cmdDuplicateFrame"
        Me.cmdDuplicateFrame.Text = "Duplicate Frame"
        Me.cmdEnable.Name = "cmdEnable"
        Me.cmdEnable.Text = "Disable Frame"
        Me.cmdBlank.Name = "cmdBlank"
        Me.cmdBlank.Text = "Blank Frame"
        Me.cmdMoveUp.Name = "cmdMoveUp"
        Me.cmdMoveUp.Text = "Move Up"
        Me.cmdMoveDown.Name = "cmdMoveDown"
        Me.cmdMoveDown.Text = "Move Down"
        Me.dgvDC1.Location = New System.Drawing.Point(344, 20)
        Me.dgvDC1.Name = "dgvDC1"
        Me.dgvDC1.Size = New System.Drawing.Size(252, 98)
        Me.dgvDC2.Location = New System.Drawing.Point(604, 20)
        Me.dgvDC2.Name = "dgvDC2"
        Me.dgvDC2.Size = New System.Drawing.Size(252, 98)
        For Each Grid As System.Windows.Forms.DataGridView In New System.Windows.Forms.DataGridView() {Me.dgvGS1, Me.dgvGS2, Me.dgvDC1, Me.dgvDC2}
            Grid.AllowUserToAddRows = False
            Grid.AllowUserToDeleteRows = False
            Grid.AllowUserToResizeRows = False
            Grid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
            Grid.RowHeadersVisible = False
            Grid.ShowCellToolTips = False
        Next
        '
        'gbOutputViewer: the reports sent to the board
        '
        Me.gbOutputViewer.Controls.Add(Me.txtOutput)
        Me.gbOutputViewer.Location = New System.Drawing.Point(8, 444)
        Me.gbOutputViewer.Name = "gbOutputViewer"
        Me.gbOutputViewer.Size = New System.Drawing.Size(864, 164)
        Me.gbOutputViewer.Text = "Communications Viewer"
        Me.txtOutput.Font = New System.Drawing.Font(System.Drawing.FontFamily.GenericMonospace, 8.25!)
        Me.txtOutput.Location = New System.Drawing.Point(8, 20)
        Me.txtOutput.Multiline = True
        Me.txtOutput.Name = "txtOutput"
        Me.txtOutput.ReadOnly = True
        Me.txtOutput.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtOutput.Size = New System.Drawing.Size(848, 136)
        '
        'Timer1 plays a series; tmrUSBCheck checks the USB link
        '
        Me.Timer1.Interval = 500
        Me.tmrUSBCheck.Enabled = True
        Me.tmrUSBCheck.Interval = 1000
        '
        'PrintPreviewDialog1
        '
        Me.PrintPreviewDialog1.ClientSize = New System.Drawing.Size(700, 800)
        Me.PrintPreviewDialog1.Document = Me.PrintDocument1
        Me.PrintPreviewDialog1.Text = "Print Preview"
        '
        'Form1
        '
        Me.ClientSize = New System.Drawing.Size(880, 616)
        Me.Controls.Add(Me.gbOutputViewer)
        Me.Controls.Add(Me.gbSeriesViewer)
        Me.Controls.Add(Me.gbFrameViewer)
        Me.Controls.Add(Me.ToolBar1)
        Me.Menu = Me.MainMenu1
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "LED Frame Designer"
        Me.gbFrameViewer.ResumeLayout(False)
        Me.gbSeriesViewer.ResumeLayout(False)
        Me.gbOutputViewer.ResumeLayout(False)
        Me.gbOutputViewer.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
