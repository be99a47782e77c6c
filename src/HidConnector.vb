' The link to the LED board: a TUSB3210 USB HID device driving three chained TLC5940s, 48 channels.
' Every write is one output report of 33 bytes:
'   byte 0      command: &H40 clear the controller (Controller.PartCode), &H41 grayscale,
'               &H42 dot correction, &H43 production self-test
'   byte 1      grayscale and dot correction: the TLC5940 in the chain, 0 to 2, which drives
'               channels 16 * n to 16 * n + 15
'   bytes 2...  grayscale and dot correction: the 16 values of those channels, lowest channel first,
'               packed most significant bit first, 12 bits each for grayscale (24 bytes) and
'               6 bits each for dot correction (12 bytes)
'   the rest    zero
' On the device the report goes out after report ID 0. When the environment variable LEDBOARD_FILE
' names a file, the board is that file instead: connected while it exists, and each report is
' appended to it (the board stand-in in stubs/ reads them).
Public Class HidConnector

    Const ReportLength As Integer = 33
    Const GSCommand As Byte = &H41
    Const DCCommand As Byte = &H42
    Private BoardFile As String = Environment.GetEnvironmentVariable("LEDBOARD_FILE")
    Private FileConnected As Boolean
    Private Device As HidSharp.HidDevice
    Private Stream As HidSharp.HidStream

    Public Event ReportWritten(ByVal Report() As Byte)

    Public ReadOnly Property ProductionTest5940() As Byte
        Get
            Return &H43
        End Get
    End Property

    Public ReadOnly Property DeviceIsConnected() As Boolean
        Get
            If BoardFile <> "" Then Return FileConnected
            Return Not Stream Is Nothing
        End Get
    End Property

    ''' <summary>
    ''' Opens the board with this vendor and product ID (hex strings) when it has come, and closes it
    ''' when it has gone.
    ''' </summary>
    Public Sub VerifyConnection(ByVal VID As String, ByVal PID As String)
        If BoardFile <> "" Then
            FileConnected = IO.File.Exists(BoardFile)
            Exit Sub
        End If
        Dim Found As HidSharp.HidDevice = HidSharp.DeviceList.Local.GetHidDeviceOrNull(Convert.ToInt32(VID, 16), Convert.ToInt32(PID, 16))
        If Found Is Nothing Then
            Disconnect()
        ElseIf Stream Is Nothing Then
            Device = Found
            If Not Device.TryOpen(Stream) Then Stream = Nothing
        End If
    End Sub

    Private Sub Disconnect()
        FileConnected = False
        If Not Stream Is Nothing Then Stream.Dispose()
        Stream = Nothing
    End Sub

    Public Sub WriteToHid(ByVal Report() As Byte)
        If Not DeviceIsConnected Then Exit Sub
        Dim Data(ReportLength - 1) As Byte
        Array.Copy(Report, Data, Math.Min(Report.Length, ReportLength))
        Try
            If BoardFile <> "" Then
                Using Board As New IO.FileStream(BoardFile, IO.FileMode.Open, IO.FileAccess.Write, IO.FileShare.ReadWrite Or IO.FileShare.Delete)
                    Board.Seek(0, IO.SeekOrigin.End)
                    Board.Write(Data, 0, ReportLength)
                End Using
            Else
                Dim Buffer(Device.GetMaxOutputReportLength() - 1) As Byte
                Array.Copy(Data, 0, Buffer, 1, Math.Min(ReportLength, Buffer.Length - 1))
                Stream.Write(Buffer)
            End If
        Catch Err As IO.IOException
            'the board has gone
            Disconnect()
            Exit Sub
        End Try
        RaiseEvent ReportWritten(Data)
    End Sub

    Public Sub WriteGSData(ByVal aSeries As Series)
        WriteChannels(GSCommand, aSeries.ReadFrame(aSeries.CurrentFrame).GetGrayScaleDataIntValues(), aSeries.ControllerInfo.NumBitsGSperChannel)
    End Sub
    Public Sub WriteDCData(ByVal aSeries As Series)
        WriteChannels(DCCommand, aSeries.ReadFrame(aSeries.CurrentFrame).GetDotCorrectionDataIntValues(), aSeries.ControllerInfo.NumBitsDCperChannel)
    End Sub

    Private Sub WriteChannels(ByVal Command As Byte, ByVal Values() As Int16, ByVal NumBits As Integer)
        Dim Driver, Channel, Bit, BitPos As Integer
        For Driver = 0 To 2
            Dim Report(ReportLength - 1) As Byte
            Report(0) = Command
            Report(1) = Driver
            BitPos = 16
            For Channel = 16 * Driver To 16 * Driver + 15
                For Bit = NumBits - 1 To 0 Step -1
                    If (Values(Channel) >> Bit And 1) = 1 Then
                        Report(BitPos \ 8) = Report(BitPos \ 8) Or (&H80 >> (BitPos Mod 8))
                    End If
                    BitPos += 1
                Next Bit
            Next Channel
            WriteToHid(Report)
        Next Driver
    End Sub
End Class
