Option Explicit On

Public Class InterfaceHandler

    'declare series that will be used during program execution
    Private ShowFrameView As Boolean = False
    Private ShowSeriesView As Boolean = False
    Private ShowOutputView As Boolean = False
    Private aSeries As Series

    Const TI_VID As String = "0451"
    Const TUSB3210_Custom_PID As String = "2f00"
    Private WithEvents aHidRef As HidConnector
    Private AutoPlayMode As Boolean
    Private RepeatMode As Boolean
    Private bPlaySeries As Boolean
    Private ContinousUSBCheck As Boolean
    Private OutputBufferToUser As String
    Private StartingUP As Boolean
    Private PrintedFrames As Integer
#Region "Properties"
    ReadOnly Property Series() As Series
        Get
            Return aSeries
        End Get
    End Property
    ReadOnly Property VID()
        Get
            Return TI_VID
        End Get
    End Property
    ReadOnly Property PID()
        Get
            Return TUSB3210_Custom_PID
        End Get

    End Property
    ReadOnly Property ContinuousUSBchecking()
        Get
            Return ContinousUSBCheck
        End Get
    End Property
    ReadOnly Property GetCurrentOutput()
        Get
            Return OutputBufferToUser
        End Get
    End Property
    Property isStartingUP() As Boolean
        Get
            Return StartingUP
        End Get
        Set(ByVal Value As Boolean)
            StartingUP = Value

        End Set
    End Property
    Property SeriesPlay() As Boolean
        Get
            Return bPlaySeries
        End Get
        Set(ByVal Value As Boolean)
            bPlaySeries = Value
        End Set
    End Property
    Property RepeatModeActive() As Boolean
        Get
            Return RepeatMode
        End Get
        Set(ByVal Value As Boolean)
            RepeatMode = Value
        End Set
    End Property


#End Region

#Region "Constructor"
    Public Sub New(ByVal ControllerPN As String)
        aSeries = New Series("NewSeries", ControllerPN)
        ShowFrameView = True
        ShowSeriesView = True
        ShowOutputView = True
        AutoPlayMode = True
        ContinousUSBCheck = True
    End Sub
#End Region

#Region "Invoke Class methods"
    Sub CreateNewSeries(ByRef f As Form1)
        Dim NewItem As System.Windows.Forms.ListViewItem
        'Called when making whole new series (from toolbar) or when enter a frame while playing
        aSeries = New Series("NewSeries", aSeries.ControllerInfo.Type)

        aSeries.AddFrame()
        OutputBufferToUser = "Clear"
        f.lstSeries.Clear()
        NewItem = New ListViewItem
        NewItem.ImageIndex = 0
        NewItem.Text = aSeries.ReadFrame(0).Name
        f.lstSeries.Items.Add(NewItem)
        aSeries.SetCurrentFrame(0)
        f.lstSeries.Items.Item(0).Selected = True

    End Sub

#End Region

#Region "Frame Changes Processed"
    Sub GSTableChanged(ByRef GSArray1 As DataTable, ByRef GSArray2 As DataTable, ByRef NewData As Array)
        'check data validity check
        If StartingUP = True Then Exit Sub
        Const iZero As Int16 = 0
        Dim i As Integer, j As Integer
        Dim Row As DataRow, iMAX As Int16

        iMAX = aSeries.ControllerInfo.GetMaxGSValue()

        For j = 0 To NewData.Length - 1
            Row = CType(NewData.GetValue(j), DataRow)
            For i = 0 To Row.ItemArray.Length - 1
                If Row.Item(i) < iZero Then
                    Row.Item(i) = iZero
                ElseIf Row.Item(i) > iMAX Then
                    Row.Item(i) = iMAX
                End If
            Next i
        Next j
        UpdateFrame_GS_from_DataTables(Series.ReadFrame(Series.CurrentFrame), GSArray1, GSArray2)
        If AutoPlayMode = True Then
            aHidRef.WriteGSData(aSeries)
        End If

    End Sub
    Sub DCTableChanged(ByRef DCArray1 As DataTable, ByRef DCArray2 As DataTable, ByRef NewData As Array)
        If StartingUP = True Then Exit Sub
        Const iZero As Int16 = 0
        Dim i As Integer, j As Integer
        Dim Row As DataRow, iMAX As Int16

        iMAX = aSeries.ControllerInfo.GetMaxDCValue()

        For j = 0 To NewData.Length - 1
            Row = CType(NewData.GetValue(j), DataRow)
            For i = 0 To Row.ItemArray.Length - 1
                If Row.Item(i) < iZero Then
                    Row.Item(i) = iZero
                ElseIf Row.Item(i) > iMAX Then
                    Row.Item(i) = iMAX
                End If
            Next i
        Next j
        UpdateFrame_DC_from_DataTables(Series.ReadFrame(Series.CurrentFrame), DCArray1, DCArray2)
        If AutoPlayMode = True Then
            aHidRef.WriteDCData(Series)
        End If
    End Sub
#End Region

#Region "Evaluate Events"

    Public Sub ButtonPressed(ByRef b As Button, ByRef f As Form1)
        Dim NewItem As ListViewItem, NewFrame As Frame
        Select Case b.Name
            Case "cmdNewFrame"
                'add a new frame to end of frame list
                NewItem = New ListViewItem
                aSeries.AddFrame()
                aSeries.SetCurrentFrame(aSeries.NumFrames - 1)

                NewItem.ImageIndex = 0 'this command will always add an enabled frame (no need to check)
                NewItem.Text = aSeries.ReadFrame(aSeries.NumFrames - 1).Name
                f.lstSeries.Items.Add(NewItem)
                f.lstSeries.Items.Item(aSeries.NumFrames - 1).Selected = True
            Case "cmdDeleteFrame"
                'delete a frame from the list
                'as long as the frame isn't the only frame (at least one frame has to exist)
                'if you get here then a frame is selected so get index

                Dim lvic As ListView.SelectedListViewItemCollection = f.lstSeries.SelectedItems
                Dim sel As Integer = lvic.Count
                Dim index As Integer
                If sel > 0 And aSeries.NumFrames > 1 Then
                    index = lvic.Item(0).Index
                    aSeries.DeleteFrame(index)
                    f.lstSeries.Items.RemoveAt(index)
                    'now select frame in slot
                    If aSeries.NumFrames > 0 Then
                        If index > 0 Then
                            aSeries.SetCurrentFrame(index - 1)
                            f.lstSeries.Items.Item(index - 1).Selected = True
                        Else
                            aSeries.SetCurrentFrame(index)
                            f.lstSeries.Items.Item(index).Selected = True
                        End If
                    End If
                Else
                    If aSeries.NumFrames <= 1 Then
                        MsgBox("A series must have at least one frame", MsgBoxStyle.Exclamation, "Problem Deleting Frame")
                    End If
                End If

            Case "cmdDuplicateFrame"
                'copy selected frame and make copy of frame to end of list
                Dim myListviewitem As ListViewItem
                myListviewitem = New ListViewItem
                Dim lvic As ListView.SelectedListViewItemCollection = f.lstSeries.SelectedItems
                Dim sel As Integer = lvic.Count
                If sel > 0 Then
                    Dim idx As Integer, idxImage As Integer
                    idx = lvic.Item(0).Index
                    idxImage = f.lstSeries.Items(idx).ImageIndex
                    'copy frame
                    NewFrame = New Frame(aSeries.ControllerInfo)
                    NewFrame.CopyFrame(aSeries.ReadFrame(idx))
                    If InStr(NewFrame.Name, " (Copy)") = 0 Then
                        NewFrame.Name = NewFrame.Name & " (Copy)"
                    End If

                    idx = f.lstSeries.Items.Count
                    aSeries.InsertFrame(NewFrame, idx)
                    'select new inserted frame
                    aSeries.SetCurrentFrame(idx)

                    myListviewitem.ImageIndex = idxImage
                    myListviewitem.Text = aSeries.ReadFrame(idx).Name
                    f.lstSeries.Items.Add(myListviewitem)
                    f.lstSeries.Items.Item(idx).Selected = True
                End If
            Case "cmdEnable"
                Dim lvic As ListView.SelectedListViewItemCollection = f.lstSeries.SelectedItems
                Dim sel As Integer = lvic.Count
                If sel > 0 Then
                    Dim index As Integer
                    index = lvic.Item(0).Index
                    NewFrame = aSeries.ReadFrame(index)
                    If NewFrame.Enabled = True Then
                        NewFrame.Enabled = False
                        f.lstSeries.Items(index).ImageIndex = 1
                        f.cmdEnable.Text = "Enable Frame"
                    Else
                        NewFrame.Enabled = True
                        f.lstSeries.Items(index).ImageIndex = 0
                        f.cmdEnable.Text = "Disable Frame"
                    End If

                End If
            Case "cmdBlank"
                'get index
                Dim lvic As ListView.SelectedListViewItemCollection = f.lstSeries.SelectedItems
                Dim sel As Integer = lvic.Count
                'call frame
                Dim idx As Integer
                If sel > 0 Then
                    idx = lvic.Item(0).Index
                    Dim Myframe As Frame = aSeries.ReadFrame(idx)
                    Myframe.setToBlank()
                    If AutoPlayMode = True Then
                        aHidRef.WriteGSData(Series)
                    End If

                End If
            Case "cmdMoveUp"
                Dim lvic As ListView.SelectedListViewItemCollection = f.lstSeries.SelectedItems
                Dim sel As Integer = lvic.Count
                If sel > 0 Then
                    Dim idx As Integer, temp1 As String, idxImage As Integer
                    idx = lvic.Item(0).Index
                    If idx > 0 Then
                        aSeries.MoveForward(idx)
                        aSeries.SetCurrentFrame(idx - 1)
                        temp1 = f.lstSeries.Items(idx).Text
                        idxImage = f.lstSeries.Items(idx).ImageIndex
                        f.lstSeries.Items(idx).Text = f.lstSeries.Items(idx - 1).Text
                        f.lstSeries.Items(idx).ImageIndex = f.lstSeries.Items(idx - 1).ImageIndex
                        f.lstSeries.Items(idx - 1).Text = temp1
                        f.lstSeries.Items(idx - 1).ImageIndex = idxImage
                        f.lstSeries.Items(idx - 1).Selected = True
                    Else
                        Exit Sub
                    End If
                End If
            Case "cmdMoveDown"
                Dim lvic As ListView.SelectedListViewItemCollection = f.lstSeries.SelectedItems
                Dim sel As Integer = lvic.Count
                If sel > 0 Then
                    Dim idx As Integer, temp1 As String, idxImage As Integer
                    idx = lvic.Item(0).Index
                    If idx < aSeries.NumFrames - 1 Then
                        aSeries.MoveBackward(idx)
                        aSeries.SetCurrentFrame(idx + 1)
                        temp1 = f.lstSeries.Items(idx).Text
                        idxImage = f.lstSeries.Items(idx).ImageIndex
                        f.lstSeries.Items(idx).Text = f.lstSeries.Items(idx + 1).Text
                        f.lstSeries.Items(idx).ImageIndex = f.lstSeries.Items(idx + 1).ImageIndex
                        f.lstSeries.Items(idx + 1).Text = temp1
                        f.lstSeries.Items(idx + 1).ImageIndex = idxImage
                        f.lstSeries.Items(idx + 1).Selected = True
                    Else
                        Exit Sub
                    End If
                End If
        End Select
        UpdateFrameViewer_from_Frame(Series.ReadFrame(Series.CurrentFrame), f)
    End Sub

    Public Sub ButtonPressedToolbar(ByRef tb As ToolBarButton, ByRef f As Form1)
        Dim ToolButton As ToolBarButton, ReturnValue
        Select Case tb.Tag

            Case "newSeries"
                ReturnValue = MsgBox("Do you want to save changes to the existing series", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Save Changes?")
                If ReturnValue = MsgBoxResult.Yes Then
                    SaveSeries(f)
                End If
                CreateNewSeries(f)

            Case "openSeries"
                openSeries(f)

            Case "saveSeries"
                SaveSeries(f)
            Case "printSeries"
                PrintSeries(f)
            Case "playFrame"
                'play single frame here only
                'change button from push to dep automatticall (no code required)
                bPlaySeries = False
                If Series.ReadFrame(Series.CurrentFrame).Enabled = True Then

                    'code to play out GS based on easy mode
                    aHidRef.WriteDCData(aSeries)
                    aHidRef.WriteGSData(aSeries)

                End If
            Case "playSeries"
                'square button should now change to pause button
                'change button from push to dep automatticall (no code required)
                If bPlaySeries = True Then
                    bPlaySeries = False

                Else
                    'code to play out GS based on either easy mode
                    bPlaySeries = True
                    If f.ToolBar1.Buttons(9).Pushed = False Then
                        f.ToolBar1.Buttons(9).Pushed = True
                        AutoPlayMode = True

                    End If
                End If
            Case "playStop"
                'this should the only way to call stop
                For Each ToolButton In f.ToolBar1.Buttons()
                    If Left(ToolButton.Tag, 4) = "play" Then

                        ToolButton.Enabled = True
                    End If
                    If ToolButton.Tag = "playFrame" Or ToolButton.Tag = "playSeries" Then
                        ToolButton.Pushed = False
                    End If
                Next ToolButton
                bPlaySeries = False
            Case "playAutoUpdate"
                If AutoPlayMode = True Then
                    AutoPlayMode = False
                Else
                    AutoPlayMode = True
                End If
            Case "playRepeat"
                If RepeatMode = True Then
                    RepeatMode = False
                Else
                    RepeatMode = True
                End If

        End Select
        UpdateToolbarButtons(f)
    End Sub
    Public Sub ListItemSelected(ByRef l As ListView, ByRef f As Form1, ByRef GSArray1 As DataTable, ByVal GSArray2 As DataTable)
        If l.SelectedItems.Count > 0 Then 'if nothing selcted for some reason, ignore
            aSeries.SetCurrentFrame(l.SelectedItems.Item(0).Index)
            UpdateDataTables_GS_from_Frame(Series.ReadFrame(Series.CurrentFrame), GSArray1, GSArray2)
            If aSeries.ReadFrame(aSeries.CurrentFrame).Enabled = True Then
                f.cmdEnable.Text = "Disable Frame"
            Else
                f.cmdEnable.Text = "Enable Frame"
            End If

            If AutoPlayMode = True And Not (aHidRef Is Nothing) Then
                If Series.ReadFrame(Series.CurrentFrame).Enabled = True Then
                    aHidRef.WriteGSData(aSeries)
                End If
            End If
        End If
    End Sub

    Public Sub MenuItemPressed(ByRef f As Form1, ByRef m As MenuItem)
        Dim e As ToolBarButtonClickEventArgs, Myproductiontest As ProductionTest
        Select Case m.Text
            Case "Select Device To Use ..."

            Case "Continous USB Device Check"
                If ContinousUSBCheck = True Then
                    ContinousUSBCheck = False
                    m.Checked = False
                Else
                    ContinousUSBCheck = True
                    m.Checked = True
                End If
            Case "Clear Communications Viewer"
                OutputBufferToUser = "Clear"
            Case "New"
                e = New ToolBarButtonClickEventArgs(f.ToolBar1.Buttons(0)) 'argument number is button of toolbar to press
                f.ToolBar1_ButtonClick(New Object, e)
            Case "Open"
                e = New ToolBarButtonClickEventArgs(f.ToolBar1.Buttons(1)) 'argument number is button of toolbar to press
                f.ToolBar1_ButtonClick(New Object, e)
            Case "Save"
                e = New ToolBarButtonClickEventArgs(f.ToolBar1.Buttons(2)) 'argument number is button of toolbar to press
                f.ToolBar1_ButtonClick(New Object, e)

            Case "Communications Viewer"
                If ShowOutputView = True Then
                    ShowOutputView = False

                Else
                    ShowOutputView = True

                End If
            Case "0.1 seconds"
                If f.mnuTenthSec.Checked = False Then
                    f.mnuQuarterSec.Checked = False
                    f.mnuTenthSec.Checked = True
                    f.mnuHalfSec.Checked = False
                    f.mnuOneSec.Checked = False
                    f.mnuTwoSec.Checked = False
                    f.Timer1.Interval = 100
                End If
            Case "0.25 seconds"
                If f.mnuQuarterSec.Checked = False Then
                    f.mnuQuarterSec.Checked = True
                    f.mnuTenthSec.Checked = False
                    f.mnuHalfSec.Checked = False
                    f.mnuOneSec.Checked = False
                    f.mnuTwoSec.Checked = False
                    f.Timer1.Interval = 250
                End If
            Case "0.5 seconds"
                If f.mnuHalfSec.Checked = False Then
                    f.mnuQuarterSec.Checked = False
                    f.mnuTenthSec.Checked = False
                    f.mnuHalfSec.Checked = True
                    f.mnuOneSec.Checked = False
                    f.mnuTwoSec.Checked = False
                    f.Timer1.Interval = 500
                End If
            Case "1 seconds"
                If f.mnuOneSec.Checked = False Then
                    f.mnuQuarterSec.Checked = False
                    f.mnuTenthSec.Checked = False
                    f.mnuHalfSec.Checked = False
                    f.mnuOneSec.Checked = True
                    f.mnuTwoSec.Checked = False
                    f.Timer1.Interval = 1000
                End If
            Case "2 seconds"
                If f.mnuTwoSec.Checked = False Then
                    f.mnuQuarterSec.Checked = False
                    f.mnuTenthSec.Checked = False
                    f.mnuHalfSec.Checked = False
                    f.mnuOneSec.Checked = False
                    f.mnuTwoSec.Checked = True
                    f.Timer1.Interval = 2000
                End If
            Case "Production Test Mode"
                Myproductiontest = New ProductionTest
                Myproductiontest.ShowDialog(aHidRef)

        End Select

    End Sub

    Public Function GetCellTipGS(ByVal row As Integer, ByVal col As Integer) As String
        'return string based on column identified.
        If col >= 0 And row < 3 And row >= 0 Then
            Return aSeries.ControllerInfo.NumBitsGSperChannel & " bit value, represented by an integer (0 to " & Math.Pow(2, aSeries.ControllerInfo.NumBitsGSperChannel) - 1 & ")"
        End If

    End Function
    Public Function GetCellTipDC(ByVal row As Integer, ByVal col As Integer) As String
        'return string based on column identified.
        If col >= 0 And row < 3 And row >= 0 Then
            Return aSeries.ControllerInfo.NumBitsDCperChannel & " bit value, represented by an integer (0 to " & Math.Pow(2, aSeries.ControllerInfo.NumBitsDCperChannel) - 1 & ")"
        End If
    End Function
#End Region


#Region "Connect to Controller"
    'the following methods and functions will attempt to connect to LED controller chip
    Public Sub CreateHidConnection()
        aHidRef = New HidConnector
    End Sub
    Public Function GetRefToHid() As HidConnector
        Return aHidRef
    End Function
    Private Sub aHidRef_ReportWritten(ByVal Report() As Byte) Handles aHidRef.ReportWritten
        'the communications viewer lists each report sent, one line each in hex
        If OutputBufferToUser = "Clear" Then OutputBufferToUser = ""
        OutputBufferToUser &= BitConverter.ToString(Report).Replace("-", " ") & vbCrLf
    End Sub
    Public Function UpdateConnectionStatus(ByRef f As Form1)
        aHidRef.VerifyConnection(VID, PID)
        If aHidRef.DeviceIsConnected = True Then
            'clear all data of controller and report 0
            Dim bytData(32) As Byte
            bytData(0) = aSeries.ControllerInfo.PartCode
            aHidRef.WriteToHid(bytData)


            If Series.ReadFrame(Series.CurrentFrame).Enabled = True Then
                aHidRef.WriteDCData(aSeries)
                aHidRef.WriteDCData(aSeries)
                aHidRef.WriteGSData(aSeries)
            End If
        End If
        '1  --  Make toolbar buttons change based on connection status
        UpdateToolbarButtons(f)

    End Function

#End Region

#Region "Convert between ADT and Frames"
    Public Sub UpdateDataTables_GS_from_Frame(ByRef f As Frame, ByRef GSArray1 As DataTable, ByRef GSArray2 As DataTable)
        'this sub does the opposite from the above sub by putting values into the listview
        'the order is identical to the above sub
        Dim values(48) As Int16
        GSArray1.Rows.Clear()
        GSArray2.Rows.Clear()
        'the only way to update controller is to call update frame :(

        '============= NOW CHANGES THE 48 array below for listview using GS column from frame
        'this is the rev 0 code for reference
        values = f.GetGrayScaleDataIntValues()
        GSArray2.Rows.Add(values(7), values(6), values(5), values(4), values(3), values(2), values(1), values(0))
        GSArray1.Rows.Add(values(15), values(14), values(13), values(12), values(11), values(10), values(9), values(8))
        GSArray2.Rows.Add(values(23), values(22), values(21), values(20), values(19), values(18), values(17), values(16))
        GSArray1.Rows.Add(values(31), values(30), values(29), values(28), values(27), values(26), values(25), values(24))
        GSArray2.Rows.Add(values(39), values(38), values(37), values(36), values(35), values(34), values(33), values(32))
        GSArray1.Rows.Add(values(47), values(46), values(45), values(44), values(43), values(42), values(41), values(40))

    End Sub
    Public Sub UpdateFrame_GS_from_DataTables(ByRef f As Frame, ByRef GSArray1 As DataTable, ByRef GSArray2 As DataTable)
        Dim values(48) As Int16
        'update frame from listview data
        Dim j As Integer, i As Integer
        j = 0
        For i = 7 To 0 Step -1
            values(j) = GSArray2.Rows(0).ItemArray(i)
            j = j + 1
        Next i
        For i = 7 To 0 Step -1
            values(j) = GSArray1.Rows(0).ItemArray(i)
            j = j + 1
        Next i
        For i = 7 To 0 Step -1
            values(j) = GSArray2.Rows(1).ItemArray(i)
            j = j + 1
        Next i
        For i = 7 To 0 Step -1
            values(j) = GSArray1.Rows(1).ItemArray(i)
            j = j + 1
        Next i
        For i = 7 To 0 Step -1
            values(j) = GSArray2.Rows(2).ItemArray(i)
            j = j + 1
        Next i
        For i = 7 To 0 Step -1
            values(j) = GSArray1.Rows(2).ItemArray(i)
            j = j + 1
        Next i
        f.SetGrayScaleDataFromIntValue(values)
    End Sub

    Public Sub UpdateDataTables_DC_from_Frame(ByRef f As Frame, ByRef DCArray1 As DataTable, ByRef DCArray2 As DataTable)
        'this sub does the opposite from the above sub by putting values into the listview
        'the order is identical to the above sub
        Dim Values(48) As Int16
        DCArray1.Rows.Clear()
        DCArray2.Rows.Clear()
        'the only way to update controller is to call update frame :(

        '============= NOW CHANGES THE 48 Values below for listview using 0 column from frame
        'this is the rev 0 code for reference
        Values = f.GetDotCorrectionDataIntValues()
        DCArray2.Rows.Add(Values(7), Values(6), Values(5), Values(4), Values(3), Values(2), Values(1), Values(0))
        DCArray1.Rows.Add(Values(15), Values(14), Values(13), Values(12), Values(11), Values(10), Values(9), Values(8))
        DCArray2.Rows.Add(Values(23), Values(22), Values(21), Values(20), Values(19), Values(18), Values(17), Values(16))
        DCArray1.Rows.Add(Values(31), Values(30), Values(29), Values(28), Values(27), Values(26), Values(25), Values(24))
        DCArray2.Rows.Add(Values(39), Values(38), Values(37), Values(36), Values(35), Values(34), Values(33), Values(32))
        DCArray1.Rows.Add(Values(47), Values(46), Values(45), Values(44), Values(43), Values(42), Values(41), Values(40))

    End Sub
    Public Sub UpdateFrame_DC_from_DataTables(ByRef f As Frame, ByRef DCArray1 As DataTable, ByRef DCArray2 As DataTable)
        Dim Values(48) As Int16
        'update frame from listview data
        Dim j As Integer, i As Integer
        j = 0
        For i = 7 To 0 Step -1
            Values(j) = DCArray2.Rows(0).ItemArray(i)
            j = j + 1
        Next i
        For i = 7 To 0 Step -1
            Values(j) = DCArray1.Rows(0).ItemArray(i)
            j = j + 1
        Next i
        For i = 7 To 0 Step -1
            Values(j) = DCArray2.Rows(1).ItemArray(i)
            j = j + 1
        Next i
        For i = 7 To 0 Step -1
            Values(j) = DCArray1.Rows(1).ItemArray(i)
            j = j + 1
        Next i
        For i = 7 To 0 Step -1
            Values(j) = DCArray2.Rows(2).ItemArray(i)
            j = j + 1
        Next i
        For i = 7 To 0 Step -1
            Values(j) = DCArray1.Rows(2).ItemArray(i)
            j = j + 1
        Next i

        f.SetDotCorrectionDataFromIntValue(Values)
    End Sub

    Public Sub UpdateFrameViewer_from_Frame(ByRef f As Frame, ByRef MyForm As Form1)
        '1  this method updates the frameEditor window from the frame f.
        '2  if change made, then call change method to update custom frame
        UpdateDataTables_GS_from_Frame(f, MyForm.GSTable1, MyForm.GSTable2)
        If f.Enabled = True Then
            MyForm.cmdEnable.Text = "Disable Frame"
        Else
            MyForm.cmdEnable.Text = "Enable Frame"
        End If


    End Sub
    Public Sub UpdateSeriesViewer_from_Frame(ByRef f As Frame, ByRef MyForm As Form1)
        '1  this method updates the SeriesEditor window from the frame f.
        '2  if change made, then call change method to update custom frame
        UpdateDataTables_DC_from_Frame(f, MyForm.DCTable1, MyForm.DCTable2)
        If f.Enabled = True Then
            MyForm.cmdEnable.Text = "Disable Frame"
        Else
            MyForm.cmdEnable.Text = "Enable Frame"
        End If

    End Sub


#End Region

#Region "Enable/Disable Interface Windows"
    Public Sub UpdateEntireInterface(ByRef f As Form1)
        '1  enable/Disable frame window
        '2  enable/disable series window
        '    this part has a lot of side effects and where it is placed in the process is important
        '    also, things such as selected frame, if changed need to change grayscale window when shown.
        'control the status of each view based on the state of a private varible showxxx
        If ShowFrameView = True Then
            f.gbFrameViewer.Show()
            If aSeries.NumFrames > 0 Then
                UpdateFrameViewer_from_Frame(aSeries.ReadFrame(aSeries.CurrentFrame), f)
            End If

        Else
            f.gbFrameViewer.Hide()
        End If
        If ShowSeriesView = True Then
            f.gbSeriesViewer.Show()
            f.lstSeries.Refresh()
            UpdateSeriesViewer_from_Frame(aSeries.ReadFrame(aSeries.CurrentFrame), f)
        Else
            f.gbSeriesViewer.Hide()

        End If
        If ShowOutputView = True Then
            f.gbOutputViewer.Show()
        Else
            f.gbOutputViewer.Hide()
        End If
        If OutputBufferToUser = "Clear" Then f.txtOutput.Clear()

    End Sub

    Sub UpdateToolbarButtons(ByRef f As Form1)
        'c) change icon of toolbar for lightning bolt to green d) ensure that all buttons powered up are able to active
        'e) powerup only grayed out those previously enabled
        'f) change custom content menu item from show custom to hide custom
        'g) Change X in Toolbar connect button to lightning bolt
        Dim ToolButton As ToolBarButton
        If aHidRef.DeviceIsConnected = True Then
            f.ToolBar1.Buttons(11).ImageIndex = 4
            f.ToolBar1.Buttons(11).ToolTipText = "USB Link Active"
            For Each ToolButton In f.ToolBar1.Buttons()
                If Left(ToolButton.Tag, 4) = "play" Then
                    ToolButton.Enabled = True
                End If
            Next ToolButton
            f.gbSeriesViewer.Text = "Series Viewer = " & Series.ControllerInfo.Type & " Connected"
        Else
            f.ToolBar1.Buttons(11).ImageIndex = 5
            f.ToolBar1.Buttons(11).ToolTipText = "USB Link Disconnected"
            For Each ToolButton In f.ToolBar1.Buttons()
                If Left(ToolButton.Tag, 4) = "play" Then
                    ToolButton.Enabled = False
                End If
            Next ToolButton
            f.gbSeriesViewer.Text = "Series Viewer = " & Series.ControllerInfo.Type & " Disconnected"

        End If

        If AutoPlayMode = True Then
            f.ToolBar1.Buttons(9).Pushed = True
        Else
            f.ToolBar1.Buttons(9).Pushed = False

        End If
        If RepeatMode = True Then
            f.ToolBar1.Buttons(8).Pushed = True
        Else
            f.ToolBar1.Buttons(8).Pushed = False

        End If
        While bPlaySeries = True

            System.Windows.Forms.Application.DoEvents()

        End While


        'repeat mode, automatic changing, stop mode etc..
        'for some toolbuttons you want to ensure that the screen is updated

    End Sub
#End Region
    Function SaveSeries(ByRef f As Form1)
        'save current series
        aSeries.ArchiveDotCorrection()
        f.SaveFileDialog1.Filter = "LED Frame Designer (*.led) |*.led"
        f.SaveFileDialog1.DefaultExt = "led"
        f.SaveFileDialog1.OverwritePrompt = True
        f.SaveFileDialog1.Title = "Save Series File As ..."

        If aSeries.SaveName <> "" Then
            Dim aInfo As New System.IO.FileInfo(aSeries.SaveName)
            f.SaveFileDialog1.FileName = aInfo.FullName
        End If

        'if series was opened before, then update the save as string

        If f.SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            ' Create a file by using the File class Create method.
            Dim mystream As System.IO.FileStream
            Dim SaveSeriesFormatter As New System.Runtime.Serialization.Formatters.Soap.SoapFormatter
            Try
                mystream = System.IO.File.Create(f.SaveFileDialog1.FileName)
                SaveSeriesFormatter.Serialize(mystream, aSeries)
                'This point runs only if no errors happen.
                Exit Function
            Catch Err As Exception
                MessageBox.Show("Error Saving File" & vbCrLf & Err.ToString, "Error:", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                If Not mystream Is Nothing Then mystream.Close()
            End Try
        End If
    End Function
    Sub openSeries(ByRef f As Form1)
        'get full path of file
        Dim mycounter As Int32
        Dim mystream As System.IO.FileStream
        Dim OpenSeriesFormatter As New System.Runtime.Serialization.Formatters.Soap.SoapFormatter
        OpenSeriesFormatter.FilterLevel = System.Runtime.Serialization.Formatters.TypeFilterLevel.Low
        OpenSeriesFormatter.Binder = New SeriesFileBinder
        f.OpenFileDialog1.Filter = "LED Frame Designer (*.led) |*.led"
        f.OpenFileDialog1.DefaultExt = "led"
        f.OpenFileDialog1.Title = "Open Series..."
        If f.OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            'this data just opens file
            Try
                mystream = System.IO.File.OpenRead(f.OpenFileDialog1.FileName)
                aSeries = OpenSeriesFormatter.Deserialize(mystream)
                aSeries.SaveName = f.OpenFileDialog1.FileName

            Catch err As Runtime.Serialization.SerializationException
                MessageBox.Show("Error Opening File:" & vbCrLf & _
                "This file's xml name space doesn't match the xml" & vbCrLf & "name space of the assembly.  This could mean that" & _
                vbCrLf & "this file wasn't created with this application." & vbCrLf & _
                "if you think that it is the right file type then " & vbCrLf & _
                "try manually changing the xml namespace of the file", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

                'if you get here it means that this file is an invalid series file
                mystream.Close()
                Exit Sub

            Catch Err As Exception

                MessageBox.Show("Error Opening File" & vbCrLf & Err.ToString, "Error:", MessageBoxButtons.OK, MessageBoxIcon.Error)
                If Not mystream Is Nothing Then mystream.Close()
                Exit Sub
            Finally
                If Not mystream Is Nothing Then mystream.Close()
            End Try
            'This point runs only if no errors happen.
            'update series archive of dotcorrection data (extra just put in)
            Series.RetrieveArchivedDotCorrection()
            'now setup form1 list of frames with image
            'now have to modify listview adding new items
            Dim myfentries As ListViewItem
            f.lstSeries.Clear()
            For mycounter = 0 To aSeries.NumFrames - 1
                myfentries = New ListViewItem
                If aSeries.ReadFrame(mycounter).Enabled = True Then
                    myfentries.ImageIndex = 0
                Else
                    myfentries.ImageIndex = 1
                End If
                myfentries.Text = aSeries.ReadFrame(mycounter).Name
                f.lstSeries.Items.Add(myfentries)
            Next mycounter

            aSeries.SetCurrentFrame(0)
            f.lstSeries.Items(0).Selected = True

            'this line of code is suspect to errors
            UpdateDataTables_DC_from_Frame(aSeries.ReadFrame(aSeries.CurrentFrame), f.DCTable1, f.DCTable2)

        End If
    End Sub
    Sub PrintSeries(ByVal f As Form1)
        PrintedFrames = 0
        f.PrintDocument1.DocumentName = aSeries.Name
        f.PrintPreviewDialog1.ShowDialog()
    End Sub
    ''' <summary>
    ''' Draws the series name on the first page, then the frames that fit, each as the grids show
    ''' it; the next page goes on from there. Returns the text drawn, a tab between columns.
    ''' </summary>
    Function PrintSeriesPage(ByVal e As System.Drawing.Printing.PrintPageEventArgs) As String
        Dim PageText As String = "", FrameText As String, Line As String, Cell As Integer
        Dim PrintFont As New Font(FontFamily.GenericMonospace, 7)
        'in points, which the preview and Mono's printing scale alike; the margins are in hundredths of an inch
        e.Graphics.PageUnit = GraphicsUnit.Point
        Dim LineHeight As Single = PrintFont.GetHeight(e.Graphics)
        Dim Y As Single = e.MarginBounds.Top * 0.72
        If PrintedFrames = 0 Then PageText = "Series: " & aSeries.Name & vbCrLf & vbCrLf
        Do While PrintedFrames < aSeries.NumFrames
            FrameText = FramePrintText(aSeries.ReadFrame(PrintedFrames))
            If PageText <> "" And Split(PageText & FrameText, vbCrLf).Length * LineHeight > e.MarginBounds.Height * 0.72 Then Exit Do
            PageText &= FrameText
            PrintedFrames += 1
        Loop
        For Each Line In Split(PageText, vbCrLf)
            Dim Cells() As String = Split(Line, vbTab)
            For Cell = 0 To Cells.Length - 1
                e.Graphics.DrawString(Cells(Cell), PrintFont, Brushes.Black, e.MarginBounds.Left * 0.72 + IIf(Cell = 0, 0, 60 + 26 * Cell), Y)
            Next
            Y += LineHeight
        Next
        e.HasMorePages = PrintedFrames < aSeries.NumFrames
        If Not e.HasMorePages Then PrintedFrames = 0
        Return PageText
    End Function
    Private Function FramePrintText(ByVal Fr As Frame) As String
        Dim Titles() As String = {" Grayscale", " Dot correction"}
        Dim Values()() As Int16 = {Fr.GetGrayScaleDataIntValues(), Fr.GetDotCorrectionDataIntValues()}
        Dim Text As String = Fr.Name & IIf(Fr.Enabled, " (enabled)", " (disabled)") & vbCrLf & " Channel"
        Dim Part, Driver, Channel As Integer
        For Channel = 15 To 0 Step -1
            Text &= vbTab & Channel
        Next
        For Part = 0 To 1
            Text &= vbCrLf & Titles(Part)
            For Driver = 0 To 2
                Text &= vbCrLf & "  TLC5940 " & Driver + 1
                For Channel = 16 * Driver + 15 To 16 * Driver Step -1
                    Text &= vbTab & Values(Part)(Channel)
                Next
            Next
        Next
        Return Text & vbCrLf & vbCrLf
    End Function
End Class
