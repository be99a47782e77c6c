<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Opens the main window as the program does, with the board at a file of the test's own (see
''' HidConnector), and answers the dialogs that the tests open.
''' </summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Protected BoardFile As String = IO.Path.GetTempFileName()
    Protected f As Form1

    Protected Sub OpenForm(ByVal BoardPluggedIn As Boolean)
        If Not BoardPluggedIn Then IO.File.Delete(BoardFile)
        Environment.SetEnvironmentVariable("LEDBOARD_FILE", BoardFile)
        f = New Form1
        f.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Hands the next dialog that opens to Answer, tick after tick, until Answer returns True.
    ''' Returns the titles of the dialogs seen.
    ''' </summary>
    Protected Function WhenDialogOpens(ByVal Answer As Func(Of Form, Boolean)) As List(Of String)
        Dim Titles As New List(Of String)
        Dim Ticker As New Timer With {.Interval = 50}
        AddHandler Ticker.Tick, Sub()
                                    For Each Dialog As Form In Application.OpenForms
                                        If Not Dialog Is f And Dialog.Visible Then
                                            If Not Titles.Contains(Dialog.Text) Then Titles.Add(Dialog.Text)
                                            If Answer(Dialog) Then Ticker.Stop()
                                            Exit For
                                        End If
                                    Next
                                End Sub
        Ticker.Start()
        Return Titles
    End Function

    Protected Function ClickInDialog(ByVal ButtonText As String) As List(Of String)
        Return WhenDialogOpens(Function(Dialog)
                                   For Each Item As Control In Dialog.Controls
                                       If Item.Text = ButtonText Then CType(Item, Button).PerformClick() : Return True
                                   Next
                                   Return False
                               End Function)
    End Function

    Protected Sub ClickToolbar(ByVal Index As Integer)
        f.ToolBar1_ButtonClick(f.ToolBar1, New ToolBarButtonClickEventArgs(f.ToolBar1.Buttons(Index)))
    End Sub

    Protected Sub WaitFor(ByVal Condition As Func(Of Boolean), ByVal Seconds As Double)
        Dim Until As Date = Now.AddSeconds(Seconds)
        Do While Not Condition() And Now < Until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    Protected Function Grayscale(ByVal Index As Integer) As Int16()
        Return f.Handler.Series.ReadFrame(Index).GetGrayScaleDataIntValues()
    End Function

    ''' <summary>The reports written to the board since it was plugged in, 33 bytes each.</summary>
    Protected Function Reports() As List(Of Byte())
        Dim Data() As Byte = IO.File.ReadAllBytes(BoardFile)
        Dim Result As New List(Of Byte())
        For Start As Integer = 0 To Data.Length - 33 Step 33
            Result.Add(Data.Skip(Start).Take(33).ToArray())
        Next
        Return Result
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not f Is Nothing Then f.Close()
        IO.File.Delete(BoardFile)
    End Sub
End Class
