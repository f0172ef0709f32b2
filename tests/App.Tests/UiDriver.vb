''' <summary>
''' Answers the program's modal windows as a user would: each queued step waits, on a timer of the
''' UI thread, for the next window it accepts and acts on it. What Form_ErrorDisplay and message
''' boxes showed is kept in Shown.
''' </summary>
Friend Class UiDriver
    Implements IDisposable

    Private ReadOnly mzTimer As New Timer With {.Interval = 50}
    Private ReadOnly mzSteps As New Queue(Of Func(Of Form, Boolean))
    Private ReadOnly mzHandled As New HashSet(Of Form)
    Public ReadOnly Shown As New List(Of String)

    Public Sub New()
        AddHandler mzTimer.Tick, AddressOf Tick
        mzTimer.Start()
    End Sub

    ''' <summary>Runs rzAction on the next window of type T.</summary>
    Public Function Answer(Of T As Form)(ByVal rzAction As Action(Of T)) As UiDriver
        mzSteps.Enqueue(Function(f)
                            If TypeOf f IsNot T Then Return False
                            rzAction(DirectCast(f, T))
                            Return True
                        End Function)
        Return Me
    End Function

    ''' <summary>Keeps the messages of the next Form_ErrorDisplay and closes it.</summary>
    Public Function AcceptErrorDisplay() As UiDriver
        Return Answer(Of Form_ErrorDisplay)(Sub(f)
                                                Shown.Add(f.txtMessages.Text)
                                                f.cmdOK.PerformClick()
                                            End Sub)
    End Function

    ''' <summary>Keeps the caption of the next message box and presses the button with that text.</summary>
    Public Function AnswerMessageBox(ByVal rstrButton As String) As UiDriver
        mzSteps.Enqueue(Function(f)
                            If Not f.GetType.FullName.Contains("MessageBox") Then Return False
                            Shown.Add(f.Text)
                            For Each zButton As Button In f.Controls.OfType(Of Button)()
                                If zButton.Text.Replace("&", "") = rstrButton Then zButton.PerformClick()
                            Next
                            Return True
                        End Function)
        Return Me
    End Function

    Public ReadOnly Property Done As Boolean
        Get
            Return mzSteps.Count = 0
        End Get
    End Property

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        If mzSteps.Count = 0 Then Return
        Dim zForms() As Form = Application.OpenForms.Cast(Of Form)().ToArray
        For zintIndex As Integer = zForms.Length - 1 To 0 Step -1
            Dim zForm As Form = zForms(zintIndex)
            If zForm.Visible AndAlso Not mzHandled.Contains(zForm) AndAlso mzSteps.Peek()(zForm) Then
                mzHandled.Add(zForm)
                mzSteps.Dequeue()
                Return
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mzTimer.Dispose()
    End Sub

End Class
