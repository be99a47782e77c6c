''' <summary>
''' Runs a device production test and steps a status display through its stages. ShowDialog stores
''' the HID connector, and the start button sends one command report through it. The timer then
''' counts ticks, and the label and progress bar change at fixed counts until the last stage enables
''' the button again.
''' </summary>
Public Class ProductionTest

    Dim MyHidRef As HidConnector
    ''' <summary>
    ''' Ticks since the test started, compared in Timer1_Tick against fixed stage thresholds.
    ''' </summary>
    Dim TenthSecondCount As Short

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Use this overload rather than the plain ShowDialog, because the click handler writes through
    ''' MyHidRef.
    ''' </summary>
    Public Overloads Function ShowDialog(ByRef HidRef As HidConnector)
        MyHidRef = HidRef
        Me.cmdStartTest.Enabled = True
        ShowDialog()
    End Function
    Private Sub cmdStartTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStartTest.Click
        ' Indices 0 to 32; byte 0 carries the test command and every other byte is sent as zero.
        Dim OutByte(32) As Byte
        Dim Cnt As Short

        OutByte(0) = MyHidRef.ProductionTest5940
        For Cnt = 1 To 31
            OutByte(Cnt) = &H0
        Next
        MyHidRef.WriteToHid(OutByte)

        cmdStartTest.Enabled = False
        ' Counter and bar are reset before the timer starts so the first tick lands on the first
        ' stage.
        TenthSecondCount = 0
        pbTestBar.Value = 0
        Timer1.Start()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        TenthSecondCount = TenthSecondCount + 1
        If TenthSecondCount >= 2000 Then
            TenthSecondCount = 0
        End If
        ' A stage starts only when the count equals its threshold exactly. Two passes of six
        ' stages run, ticks 1–220 and then 221–426, with the bar cleared at 221. Tick 427 ends the
        ' test.
        If TenthSecondCount = 1 Then
            lblStatus.Text = "Red Test ..."
        ElseIf TenthSecondCount = 33 Then
            pbTestBar.PerformStep()
            lblStatus.Text = "Green Test ..."
        ElseIf TenthSecondCount = 66 Then
            pbTestBar.PerformStep()
            lblStatus.Text = "Blue Test ..."
        ElseIf TenthSecondCount = 99 Then
            pbTestBar.PerformStep()
            lblStatus.Text = "VPRG = 0 Volt Test ..."
        ElseIf TenthSecondCount = 136 Then
            pbTestBar.PerformStep()
            lblStatus.Text = "VPRG = 3.3 Volt Test ..."
        ElseIf TenthSecondCount = 181 Then
            pbTestBar.PerformStep()
            lblStatus.Text = "VPRG = 22 Volt Test ..."
        ElseIf TenthSecondCount = 221 Then
            pbTestBar.Value = 0
            lblStatus.Text = "Red Test ..."
        ElseIf TenthSecondCount = 250 Then
            pbTestBar.PerformStep()
            lblStatus.Text = "Green Test ..."
        ElseIf TenthSecondCount = 280 Then
            pbTestBar.PerformStep()
            lblStatus.Text = "Blue Test ..."
        ElseIf TenthSecondCount = 310 Then
            pbTestBar.PerformStep()
            lblStatus.Text = "VPRG = 0 Volt Test ..."
        ElseIf TenthSecondCount = 355 Then
            pbTestBar.PerformStep()
            lblStatus.Text = "VPRG = 3.3 Volt Test ..."
        ElseIf TenthSecondCount = 391 Then
            pbTestBar.PerformStep()
            lblStatus.Text = "VPRG = 22 Volt Test ..."
        ElseIf TenthSecondCount = 427 Then
            lblStatus.Text = "Production Test Complete"
            Timer1.Stop()
            cmdStartTest.Enabled = True
        End If
    End Sub
End Class
