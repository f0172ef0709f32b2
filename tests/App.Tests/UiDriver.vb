''' <summary>
''' Answers the program's modal windows as a user would: each queued step waits, on a timer of the
''' UI thread, for the next window it accepts and then acts on it from the window's message queue,
''' so a window the action opens in turn can be answered by the next step; a window answered
''' once is offered to later steps after half a second. What Form_ErrorDisplay
''' and message boxes showed is kept in Shown; a failing action is kept in Failure.
''' </summary>
Friend Class UiDriver
    Implements IDisposable

    Private ReadOnly mzTimer As New Timer With {.Interval = 50}
    Private ReadOnly mzSteps As New Queue(Of KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form)))
    Private ReadOnly mzHandled As New Dictionary(Of Form, Date)
    Public ReadOnly Shown As New List(Of String)
    Public Failure As Exception

    Public Sub New()
        AddHandler mzTimer.Tick, AddressOf Tick
        mzTimer.Start()
    End Sub

    ''' <summary>Runs rzAction on the next window of type T.</summary>
    Public Function Answer(Of T As Form)(ByVal rzAction As Action(Of T)) As UiDriver
        Return AddStep(Function(f) TypeOf f Is T, Sub(f) rzAction(DirectCast(f, T)))
    End Function

    ''' <summary>Keeps the messages of the next Form_ErrorDisplay and closes it.</summary>
    Public Function AcceptErrorDisplay() As UiDriver
        Return Answer(Of Form_ErrorDisplay)(Sub(f)
                                                Shown.Add(f.txtMessages.Text)
                                                f.cmdOK.PerformClick()
                                            End Sub)
    End Function

    ''' <summary>Keeps the text of the next message box (kept by Mono in msgbox_text) and presses the button with that text.</summary>
    Public Function AnswerMessageBox(ByVal rstrButton As String) As UiDriver
        Return AddStep(Function(f) f.GetType.FullName.Contains("MessageBox"),
                       Sub(f)
                           Shown.Add(CStr(f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                           f.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = rstrButton).PerformClick()
                       End Sub)
    End Function

    Private Function AddStep(ByVal rzAccepts As Func(Of Form, Boolean), ByVal rzAction As Action(Of Form)) As UiDriver
        mzSteps.Enqueue(New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(rzAccepts, rzAction))
        Return Me
    End Function

    ''' <summary>Fails the test if an action failed or a step found no window.</summary>
    Public Sub Verify()
        If Failure IsNot Nothing Then Throw New Exception("A window's action failed", Failure)
        Assert.True(mzSteps.Count = 0, mzSteps.Count & " window(s) never came")
    End Sub

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        If mzSteps.Count = 0 Then Return
        For Each zForm As Form In Application.OpenForms.Cast(Of Form)().Reverse.ToArray
            If zForm.Visible AndAlso (Not mzHandled.ContainsKey(zForm) OrElse Now > mzHandled(zForm).AddSeconds(0.5)) AndAlso mzSteps.Peek().Key(zForm) Then
                Dim zAction As Action(Of Form) = mzSteps.Dequeue().Value
                mzHandled(zForm) = Now
                zForm.BeginInvoke(New Action(Sub()
                                                 Try
                                                     zAction(zForm)
                                                 Catch ex As Exception
                                                     Failure = If(Failure, ex)
                                                     zForm.Close()
                                                 End Try
                                             End Sub))
                Return
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mzTimer.Dispose()
    End Sub

End Class
