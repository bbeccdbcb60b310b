''' <summary>
''' Runs each test's steps on one thread, where the program's window lives, and pumps its messages.
''' The window is created and loaded once, as the program's Main does, and never closed (closing it
''' ends the process).
''' </summary>
Friend Module Ui
    Private ReadOnly work As New System.Collections.Concurrent.BlockingCollection(Of Action)
    Private uiThread As Thread
    Public ReadOnly DataDir As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "iNet32_tests_" & Process.GetCurrentProcess().Id)).FullName

    Sub Run(ByVal body As Action)
        SyncLock work
            If uiThread Is Nothing Then
                Environment.SetEnvironmentVariable("INET32_DATA_DIR", DataDir)
                uiThread = New Thread(Sub()
                                          For Each a In work.GetConsumingEnumerable()
                                              a()
                                          Next
                                      End Sub)
                uiThread.IsBackground = True
                uiThread.SetApartmentState(ApartmentState.STA)
                uiThread.Start()
            End If
        End SyncLock
        Dim failure As Exception = Nothing
        Dim done As New ManualResetEvent(False)
        work.Add(Sub()
                     Try
                         body()
                     Catch ex As Exception
                         failure = ex
                     Finally
                         done.Set()
                     End Try
                 End Sub)
        done.WaitOne()
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ''' <summary>The program's window, shown (so loaded) on first use.</summary>
    Function Window() As EndUser_Window
        If Not EndUser_Window.DefInstance.Visible Then
            EndUser_Window.DefInstance.Show()
            Pump(Function() False, 0.3)
        End If
        Return EndUser_Window.DefInstance
    End Function

    ''' <summary>Pumps messages until the condition holds or the time runs out; returns the condition.</summary>
    Function Pump(ByVal condition As Func(Of Boolean), ByVal seconds As Double) As Boolean
        Dim deadline = DateTime.Now.AddSeconds(seconds)
        While Not condition() AndAlso DateTime.Now < deadline
            Application.DoEvents()
            Thread.Sleep(5)
        End While
        Return condition()
    End Function

    ''' <summary>
    ''' Runs the step; each message box it opens is closed, and each other modal window (a dialog) is
    ''' handed to onModal, which must close it. Returns the texts of the message boxes.
    ''' </summary>
    Function WithModals(ByVal steps As Action, Optional ByVal onModal As Action(Of Form) = Nothing) As List(Of String)
        Dim messages As New List(Of String)
        Dim seen As New HashSet(Of Form)
        Dim timer As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If Not f.Modal OrElse seen.Contains(f) Then Continue For
                                       seen.Add(f)
                                       Dim text = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                       If text IsNot Nothing Then messages.Add(CStr(text.GetValue(f)))
                                       If text IsNot Nothing Then
                                           f.Close()
                                       ElseIf onModal IsNot Nothing Then
                                           ' Run from the dialog's own message loop, so the message boxes it opens are seen too.
                                           Dim dialog = f
                                           f.BeginInvoke(Sub() onModal(dialog))
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            steps()
        Finally
            timer.Dispose()
            ' Disposed here, on their own thread, not by the finalizer at the end of the run.
            For Each f In seen
                f.Dispose()
            Next
        End Try
        Return messages
    End Function

    ''' <summary>Raises one of a control's events as the user's action would, through its On... method.</summary>
    Sub Raise(ByVal control As Control, ByVal onEvent As String, ByVal e As EventArgs)
        control.GetType().GetMethod(onEvent, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(control, {e})
    End Sub

    ''' <summary>Presses Start and pumps until the acquisition has ended.</summary>
    Sub Acquire(ByVal window As EndUser_Window)
        window.StartStopButton.PerformClick()
        Assert.True(gCurrentlyDigitizing)
        Assert.True(Pump(Function() Not gCurrentlyDigitizing, 30), "the acquisition did not end")
    End Sub
End Module
