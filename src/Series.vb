''' <summary>
''' Every field, including the Controller and each Frame in the list, must also be serializable for
''' this class to serialize.
''' </summary>
<Serializable()> Public Class Series

    Const VersionNum As String = "1.0.0"
    Private aName, aSaveName As String
    Private aFrames As New ArrayList
    Private aController As Controller
    ''' <summary>
    ''' aCounter only grows, so a name like "Frame 3" is not reused after a delete.
    ''' </summary>
    Private aCounter, aSelectedFrame As Integer
    Private savedDotCorrectionData() As Byte

    Public Sub New(ByVal SeriesName As String, ByVal ControllerPN As String)
        aName = SeriesName
        aSaveName = ""
        aCounter = Nothing
        aSelectedFrame = Nothing
        aController = New Controller(ControllerPN)
        aCounter = 0
    End Sub

    Public ReadOnly Property Version()
        Get
            Version = VersionNum
        End Get
    End Property
    Public Property Name() As String
        Get
            Name = aName
        End Get
        Set(ByVal Value As String)
            aName = Value
        End Set
    End Property

    Public Property SaveName() As String
        Get
            Return aSaveName
        End Get
        Set(ByVal Value As String)
            aSaveName = Value
        End Set
    End Property

    Public ReadOnly Property CurrentFrame() As Integer
        Get
            CurrentFrame = aSelectedFrame
        End Get
    End Property

    Public ReadOnly Property Counter() As Integer
        Get
            Counter = aCounter
        End Get
    End Property

    Public ReadOnly Property NumFrames() As Integer
        Get
            NumFrames = aFrames.Count
        End Get
    End Property

    Public Function ControllerInfo() As Controller 'allows user control to access the controllerinfo structure
        Return aController
    End Function

    Public Function ReadFrame(ByVal index As Integer) As Frame
        'Return exact copy of the frame object

        If index < aFrames.Count And index > -1 Then 'do not try to read a frame if no frames are defined
            Return aFrames(index)
        Else
            Return Nothing
        End If
    End Function
    Public Sub WriteFrame(ByRef Fr As Frame, ByVal Position As Integer)
        'Overwrite an existing frame position with a new data
        If Position < aFrames.Count And Position > -1 Then
            aFrames.Item(Position) = Fr
        End If
    End Sub
    Public Sub DeleteFrame(ByVal index As Integer)

        'Remove frame object from collection
        If (index > -1) And (index < aFrames.Count) Then
            aFrames.RemoveAt(index)
        End If

    End Sub
    Public Sub AddFrame()
        'Add a new frame into the collection using the default frame values
        Dim NewFrame As Frame
        NewFrame = New Frame(ControllerInfo)
        aCounter += 1
        NewFrame.Name = "Frame " & CStr(aCounter)
        aFrames.Add(NewFrame)
    End Sub
    ''' <summary>
    ''' A position at or past the end appends. AddFrame adds a default frame and bumps the counter,
    ''' then Fr replaces that frame.
    ''' </summary>
    Public Sub InsertFrame(ByRef Fr As Frame, ByVal Position As Integer)
        'Insert the new frame object into the collection.

        If Position > -1 Then

            If Position < aFrames.Count Then
                aFrames.Insert(Position, Fr)
            ElseIf Position >= aFrames.Count Then
                Call AddFrame()
                aFrames(aFrames.Count - 1) = Fr
            End If

        End If
    End Sub
    ''' <summary>
    ''' Swaps the contents of the two frames through CopyFrame, and the frame objects keep their
    ''' slots. MoveFrame(2, 0) exchanges frames 2 and 0; frame 1 is not shifted.
    ''' </summary>
    Public Sub MoveFrame(ByVal initPos, ByVal finalPos)
        'Call this function to modify the order of the frames
        'InitIndex is the frame to be moved
        'FinalIndex is the destination for this frame

        If (initPos > -1) And (finalPos > -1) Then
            Dim TempFrame As New Frame(ControllerInfo)
            If (initPos < aFrames.Count) And (finalPos < aFrames.Count) Then
                TempFrame.CopyFrame(aFrames(initPos))
                aFrames(initPos).copyframe(aFrames(finalPos))
                aFrames(finalPos).copyframe(TempFrame)
            End If
        End If
    End Sub
    Public Sub MoveForward(ByVal InitIndex As Integer)
        'Move the selected frame forward trough the collection of frames
        If InitIndex > -1 And InitIndex < aFrames.Count Then
            ' At index 0 the target is -1, so MoveFrame does nothing.
            MoveFrame(InitIndex, InitIndex - 1)
        End If
    End Sub
    Public Sub MoveBackward(ByVal InitIndex As Integer)
        'Move the selected frame backward trough the collection of frames
        If InitIndex > -1 And InitIndex < aFrames.Count Then
            ' Swaps InitIndex with InitIndex + 1. For the last frame the target equals Count, so
            ' MoveFrame does nothing.
            MoveForward(InitIndex + 1)
        End If
    End Sub
    Public Sub SetCurrentFrame(ByVal index As Integer)
        'Set the current frame Selected
        If index > -1 And index < aFrames.Count Then
            aSelectedFrame = index
        End If
    End Sub
    Public Sub RenameFrame(ByVal index As Integer, ByVal NewName As String)
        'Rename the selected frame object

        If (index > -1) And (index < aFrames.Count) Then
            aFrames(index).Name = NewName
        End If

    End Sub
    ''' <summary>
    ''' Needs at least one frame. Dot correction is archived from frame 0 and restored to frame 0
    ''' only.
    ''' </summary>
    Public Sub ArchiveDotCorrection()
        'This copies current dot correction data into series architecture
        savedDotCorrectionData = ReadFrame(0).CloneDotCorrectionData
    End Sub
    ''' <summary>
    ''' ArchiveDotCorrection must have run first. A copy is passed so later edits to frame 0 leave
    ''' the archive intact for another restore.
    ''' </summary>
    Public Sub RetrieveArchivedDotCorrection()
        'This copies last saved dot correction data into the dot correction array
        ReadFrame(0).OverwriteDotCorrectionData(savedDotCorrectionData.Clone)
    End Sub
    ''' <summary>
    ''' Returns the internal list itself, so changes made through it skip the counter and the index
    ''' checks.
    ''' </summary>
    Public Function GetAllFrames() As ArrayList
        Return aFrames
    End Function

    ''' <summary>
    ''' Returns the first enabled index above CurrentFrame, else wraps to the lowest enabled index,
    ''' or -1 if none is enabled. With frames 1 and 4 enabled, current 2 gives 4 and current 4 gives
    ''' 1. CurrentFrame itself is not changed.
    ''' </summary>
    Public Function NextEnabledFrameIndex() As Integer
        Dim Index, CurrentEnabledFrameRef As Integer
        Dim FrameNumCollec As New Collection
        Dim CandidateEnabledFrameRef As Object

        'Check current frame
        CurrentEnabledFrameRef = CurrentFrame

        'Search for enabled frame(s)
        For Index = 0 To (aFrames.Count - 1)
            If aFrames(Index).Enabled = True Then
                FrameNumCollec.Add(Index)
            End If
        Next

        If FrameNumCollec.Count = 0 Then
            Return -1         'If there are no enabled frames, flag it with -1 and jump out
        End If

        ' Collection is 1-based and holds the indices in ascending order from the loop above.
        For Index = 1 To FrameNumCollec.Count
            CandidateEnabledFrameRef = FrameNumCollec.Item(Index)
            If CInt(CandidateEnabledFrameRef) > CurrentEnabledFrameRef Then
                'The assumption is taken that the assignment is nice and linear from lowest to highest with the collection
                Return CInt(CandidateEnabledFrameRef)
            End If
        Next

        Return CInt(FrameNumCollec.Item(1)) 'Cycle back to first enabled frame

    End Function

End Class
