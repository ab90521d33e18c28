<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs every test on one UI thread, the way Sub Main runs Form1 on its own.
''' </summary>
Friend Module Ui

    Private ReadOnly Work As New BlockingCollection(Of Action)
    Private ReadOnly Worker As Thread = StartWorker()

    Private Function StartWorker() As Thread
        Dim UiThread As New Thread(Sub()
                                       For Each Job As Action In Work.GetConsumingEnumerable()
                                           Job()
                                       Next
                                   End Sub)
        UiThread.IsBackground = True
        UiThread.SetApartmentState(ApartmentState.STA)
        UiThread.Start()
        Return UiThread
    End Function

    ''' <summary>
    ''' Makes Form1 as Sub Main makes it, shows it and hands it to Body; afterwards stops a
    ''' recording that is still running and closes the window.
    ''' </summary>
    Sub WithForm(ByVal Body As Action(Of Form1))
        Dim Failure As ExceptionDispatchInfo = Nothing
        Using Done As New ManualResetEventSlim
            Work.Add(Sub()
                         Dim Form As New Form1
                         Try
                             Form.Show()
                             Application.DoEvents()
                             Body(Form)
                         Catch ex As Exception
                             Failure = ExceptionDispatchInfo.Capture(ex)
                         Finally
                             If Form.StopButton.Enabled Then Form.StopButton.PerformClick()
                             Form.Dispose()
                             Application.DoEvents()
                             Done.Set()
                         End Try
                     End Sub)
            Done.Wait()
        End Using
        If Failure IsNot Nothing Then Failure.Throw()
    End Sub

End Module
