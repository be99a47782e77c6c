''' <summary>
''' The LED driver on the board, named by its part number. The TLC5940 takes 12-bit grayscale and
''' 6-bit dot correction on each of its channels.
''' </summary>
<Serializable()> Public Class Controller

    Private aType As String
    Private aNumBitsGS, aNumBitsDC As Integer

    Public Sub New(ByVal PartNumber As String)
        aType = PartNumber
        aNumBitsGS = 12
        aNumBitsDC = 6
    End Sub

    Public ReadOnly Property Type() As String
        Get
            Return aType
        End Get
    End Property
    Public ReadOnly Property NumBitsGSperChannel() As Integer
        Get
            Return aNumBitsGS
        End Get
    End Property
    Public ReadOnly Property NumBitsDCperChannel() As Integer
        Get
            Return aNumBitsDC
        End Get
    End Property
    ''' <summary>
    ''' Command byte of the report that clears the controller (see HidConnector).
    ''' </summary>
    Public ReadOnly Property PartCode() As Byte
        Get
            Return &H40
        End Get
    End Property

    Public Function GetMaxGSValue() As Integer
        Return 2 ^ aNumBitsGS - 1
    End Function
    Public Function GetMaxDCValue() As Integer
        Return 2 ^ aNumBitsDC - 1
    End Function
End Class
