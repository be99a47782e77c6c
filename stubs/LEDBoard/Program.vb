' Stand-in for the LED board (a TUSB3210 USB HID device driving three chained TLC5940s), for
' machines that have no board. It is plugged in while it runs: it creates the file that
' LEDBOARD_FILE (or its argument) names, and deletes it when Enter or Ctrl+C unplugs it.
' HidConnector, pointed at that file, appends each 33-byte report to it; the stand-in decodes each
' with the layout written at the top of src/HidConnector.vb, keeps the board's 48 grayscale and 48
' dot-correction values, and prints a line for each command.
Module Program

    Private GrayScale(47), DotCorrection(47) As Integer

    Sub Main(ByVal Args() As String)
        Dim BoardFile As String = Environment.GetEnvironmentVariable("LEDBOARD_FILE")
        If Args.Length > 0 Then BoardFile = Args(0)
        Dim Unplugged As New Threading.ManualResetEvent(False)
        AddHandler Console.CancelKeyPress, Sub(sender, e)
                                               e.Cancel = True
                                               Unplugged.Set()
                                           End Sub
        Dim KeyReader As New Threading.Thread(Sub()
                                                  If Not Console.ReadLine() Is Nothing Then Unplugged.Set()
                                              End Sub)
        KeyReader.IsBackground = True
        KeyReader.Start()

        Dim Reports As New IO.FileStream(BoardFile, IO.FileMode.Create, IO.FileAccess.Read Or IO.FileAccess.Write, IO.FileShare.ReadWrite Or IO.FileShare.Delete)
        Console.WriteLine("LED board plugged in at " & BoardFile & " (Enter or Ctrl+C unplugs it)")
        Dim Report(32) As Byte, Received As Integer
        Do Until Unplugged.WaitOne(20)
            Do
                Dim Count As Integer = Reports.Read(Report, Received, Report.Length - Received)
                If Count = 0 Then Exit Do
                Received += Count
                If Received = Report.Length Then
                    Decode(Report)
                    Received = 0
                End If
            Loop
        Loop
        Reports.Close()
        IO.File.Delete(BoardFile)
        Console.WriteLine("LED board unplugged")
    End Sub

    Private Sub Decode(ByVal Report() As Byte)
        Select Case Report(0)
            Case &H40
                Array.Clear(GrayScale, 0, 48)
                Array.Clear(DotCorrection, 0, 48)
                Console.WriteLine("clear")
            Case &H41
                Unpack(Report, GrayScale, 12)
                If Report(1) = 2 Then Console.WriteLine("grayscale " & String.Join(" ", GrayScale))
            Case &H42
                Unpack(Report, DotCorrection, 6)
                If Report(1) = 2 Then Console.WriteLine("dot correction " & String.Join(" ", DotCorrection))
            Case &H43
                Console.WriteLine("self-test")
            Case Else
                Console.WriteLine("unknown command " & Hex(Report(0)))
        End Select
    End Sub

    ' Byte 1 names the TLC5940 in the chain; its 16 channels follow, most significant bit first.
    Private Sub Unpack(ByVal Report() As Byte, ByVal Values() As Integer, ByVal NumBits As Integer)
        Dim BitPos As Integer = 16
        For Channel As Integer = 16 * Report(1) To 16 * Report(1) + 15
            Values(Channel) = 0
            For Bit As Integer = 1 To NumBits
                Values(Channel) = Values(Channel) * 2 + ((Report(BitPos \ 8) >> (7 - BitPos Mod 8)) And 1)
                BitPos += 1
            Next
        Next
    End Sub
End Module
