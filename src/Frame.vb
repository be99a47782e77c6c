''' <summary>
''' One frame of a series: a name, whether it plays, and the grayscale and dot-correction values of
''' the 48 channels. Every field must serialize, as Series is saved with SoapFormatter.
''' </summary>
<Serializable()> Public Class Frame

    ''' <summary>
    ''' Three chained TLC5940s of 16 channels each; every array here has this length.
    ''' </summary>
    Const NumChannels As Integer = 48
    Private aName As String
    Private aEnabled As Boolean
    ''' <summary>
    ''' Int16 holds a 12-bit grayscale value and Byte a 6-bit dot correction.
    ''' </summary>
    Private aGrayScale(NumChannels - 1) As Int16
    Private aDotCorrection(NumChannels - 1) As Byte

    Public Sub New(ByVal ControllerInfo As Controller)
        aName = ""
        aEnabled = True
        For i As Integer = 0 To NumChannels - 1
            ' A new frame has every dot correction at its maximum, 63 for 6 bits, and all
            ' grayscale at zero.
            aDotCorrection(i) = ControllerInfo.GetMaxDCValue()
        Next
    End Sub

    Public Property Name() As String
        Get
            Return aName
        End Get
        Set(ByVal Value As String)
            aName = Value
        End Set
    End Property
    Public Property Enabled() As Boolean
        Get
            Return aEnabled
        End Get
        Set(ByVal Value As Boolean)
            aEnabled = Value
        End Set
    End Property

    Public Sub CopyFrame(ByVal Source As Frame)
        aName = Source.Name
        aEnabled = Source.Enabled
        SetGrayScaleDataFromIntValue(Source.GetGrayScaleDataIntValues())
        ' Both arrays end up as fresh copies, so later edits to either frame do not show in the
        ' other.
        OverwriteDotCorrectionData(Source.CloneDotCorrectionData())
    End Sub

    Public Sub setToBlank()
        ' Only grayscale is cleared; dot correction stays as it was.
        Array.Clear(aGrayScale, 0, NumChannels)
    End Sub

    Public Function GetGrayScaleDataIntValues() As Int16()
        Return aGrayScale.Clone()
    End Function
    Public Sub SetGrayScaleDataFromIntValue(ByVal Values() As Int16)
        Array.Copy(Values, aGrayScale, NumChannels)
    End Sub

    Public Function GetDotCorrectionDataIntValues() As Int16()
        Dim Values(NumChannels - 1) As Int16
        Array.Copy(aDotCorrection, Values, NumChannels)
        Return Values
    End Function
    Public Sub SetDotCorrectionDataFromIntValue(ByVal Values() As Int16)
        For i As Integer = 0 To NumChannels - 1
            ' Each value is narrowed to Byte, so one outside 0 to 255 raises an OverflowException.
            aDotCorrection(i) = Values(i)
        Next
    End Sub

    Public Function CloneDotCorrectionData() As Byte()
        Return aDotCorrection.Clone()
    End Function
    Public Sub OverwriteDotCorrectionData(ByVal Data() As Byte)
        ' Keeps the given array itself rather than a copy; CopyFrame hands it a fresh clone.
        aDotCorrection = Data
    End Sub
End Class
