<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs every test on one UI thread, the way Sub Main runs Form1 on its own, answers the message
''' boxes and the save dialog as a user would, and writes the instrument's setup for the UPx
''' stand-in.
''' </summary>
Friend Module Ui

    Private ReadOnly Work As New BlockingCollection(Of Action)
    Private ReadOnly Worker As Thread = StartWorker()
    Private Current As Form1
    Private Seen As Form
    Private SeenAt As Date

    ''' <summary>The text of every message box shown, and the filters of the save dialog.</summary>
    Friend ReadOnly Messages As New List(Of String)
    ''' <summary>How long a message box stays open before it is answered with its first button.</summary>
    Friend HoldMessages As TimeSpan
    ''' <summary>The path typed into the save dialog before Save is clicked.</summary>
    Friend SaveAs As String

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
    ''' recording that is still running, closes the window and gives back the culture.
    ''' </summary>
    Sub WithForm(ByVal Body As Action(Of Form1))
        Dim Failure As ExceptionDispatchInfo = Nothing
        Using Done As New ManualResetEventSlim
            Work.Add(Sub()
                         Dim Culture As Globalization.CultureInfo = Thread.CurrentThread.CurrentCulture
                         Messages.Clear()
                         HoldMessages = TimeSpan.Zero
                         Current = New Form1
                         Dim User As New Windows.Forms.Timer With {.Interval = 20}
                         AddHandler User.Tick, AddressOf AnswerDialogs
                         Try
                             User.Start()
                             Current.Show()
                             Application.DoEvents()
                             Body(Current)
                         Catch ex As Exception
                             Failure = ExceptionDispatchInfo.Capture(ex)
                         Finally
                             If Current.StopButton.Enabled Then Current.StopButton.PerformClick()
                             Current.Dispose()
                             Thread.CurrentThread.CurrentCulture = Culture
                             User.Dispose()
                             Application.DoEvents()
                             Done.Set()
                         End Try
                     End Sub)
            Done.Wait()
        End Using
        If Failure IsNot Nothing Then Failure.Throw()
    End Sub

    ''' <summary>
    ''' Reads and answers the dialog that is open. Mono draws a message box's text itself, so the
    ''' text is read from the field it keeps it in.
    ''' </summary>
    Private Sub AnswerDialogs(ByVal sender As Object, ByVal e As EventArgs)
        For Each Dialog As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Dialog Is Current OrElse Not Dialog.Visible Then Continue For
            If Dialog.GetType.Name = "MessageBoxForm" Then
                If Dialog IsNot Seen Then
                    Seen = Dialog
                    SeenAt = Date.Now
                    Messages.Add(CStr(Dialog.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Dialog)))
                End If
                If Date.Now - SeenAt >= HoldMessages Then Dialog.Controls.OfType(Of Button).First.PerformClick()
            ElseIf SaveAs IsNot Nothing Then
                Dim FileDialog As SaveFileDialog = Current.SaveFileDialog1
                Messages.Add(String.Join("|", Field(Of ComboBox)(FileDialog, "fileTypeComboBox").Items.Cast(Of Object)))
                Field(Of ComboBox)(FileDialog, "fileNameComboBox").Text = SaveAs
                SaveAs = Nothing
                Field(Of Button)(FileDialog, "openSaveButton").PerformClick()
            End If
        Next
    End Sub

    Private Function Field(Of T)(ByVal Dialog As FileDialog, ByVal Name As String) As T
        Return CType(GetType(FileDialog).GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Dialog), T)
    End Function

    ''' <summary>Pumps the message loop until Done holds, for at most 20 seconds.</summary>
    Sub PumpUntil(ByVal Done As Func(Of Boolean))
        Dim Deadline As Date = Date.Now.AddSeconds(20)
        While Not Done() And Date.Now < Deadline
            Application.DoEvents()
            Thread.Sleep(10)
        End While
        Assert.True(Done(), "Timed out pumping the message loop.")
    End Sub

    ''' <summary>
    ''' Points the UPx stand-in at a new setup: an analog analyzer with both channels and every
    ''' result type on, units and two readings for each of 8 channels, then Changes, each of which
    ''' replaces the line of its query, or drops it when it is the query alone. Nothing points it at
    ''' no setup.
    ''' </summary>
    Sub UseInstrument(ByVal ParamArray Changes() As String)
        If Changes Is Nothing Then
            Environment.SetEnvironmentVariable("UPV_SETUP", Nothing)
            Return
        End If
        Dim Lines As New List(Of String) From {"INSTrument2? ANLG", "INPut:CHANnel? BOTH",
            "SENSe:FUNCtion? RMS", "SENSe2:FUNCtion? PEAK", "SENSe6:FUNCtion? DC", "SENSe3:FUNCtion? FREQ",
            "SENSe:REFerence:CHANnel? CH1", "SENSe3:FREQuency:USERunit? ""Hz""", "SENSe3:PHASe:USERunit? ""deg"""}
        For Each Sense As String In {"SENSe", "SENSe2", "SENSe6"}
            Lines.Add(Sense + ":USERunit? ""V""")
            Lines.Add(Sense + ":USERunit2? ""mV""")
        Next
        For ch As Integer = 1 To 8
            Lines.Add("INPut:MCHannels" + ch.ToString + "? ON")
            For Each Sense As String In {"SENSe", "SENSe2", "SENSe6", "SENSe3"}
                Lines.Add(Sense + ":DATA" + ch.ToString + "? 0." + ch.ToString + " 1." + ch.ToString)
            Next
        Next
        For Each Change As String In Changes
            Dim Query As String = Change.Split(" "c)(0)
            Lines.RemoveAll(Function(Line) Line.StartsWith(Query + " "))
            If Change <> Query Then Lines.Add(Change)
        Next
        Dim SetupPath As String = Path.GetTempFileName()
        File.WriteAllLines(SetupPath, Lines)
        Environment.SetEnvironmentVariable("UPV_SETUP", SetupPath)
    End Sub

    ''' <summary>Checks the channels named by their digits and the result types by their initials.</summary>
    Sub Choose(ByVal Form As Form1, ByVal Channels As String, ByVal Results As String)
        Dim Boxes() As CheckBox = {Form.Ch1CheckBox, Form.Ch2CheckBox, Form.Ch3CheckBox, Form.Ch4CheckBox,
            Form.Ch5CheckBox, Form.Ch6CheckBox, Form.Ch7CheckBox, Form.Ch8CheckBox}
        For ch As Integer = 0 To 7
            Boxes(ch).Checked = Channels.Contains((ch + 1).ToString)
        Next
        Form.FunctionCheckBox.Checked = Results.Contains("F")
        Form.InputCheckBox.Checked = Results.Contains("I")
        Form.LevelCheckBox.Checked = Results.Contains("L")
        Form.FreqCheckBox.Checked = Results.Contains("P")
    End Sub

    ''' <summary>A path for a file that does not exist yet, ending in Extension.</summary>
    Function NewFile(ByVal Extension As String) As String
        Return Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString + "." + Extension)
    End Function

    ''' <summary>
    ''' Sets the file, a new .csv one unless Recording names it, an interval of one second and the
    ''' length, then clicks Start.
    ''' </summary>
    Function Start(ByVal Form As Form1, ByVal Length As Integer, ByVal LengthUnit As String, Optional ByVal Recording As String = Nothing) As String
        If Recording Is Nothing Then Recording = NewFile("csv")
        Form.FilePathTextBox.Text = Recording
        Form.IntervalComboBox.SelectedIndex = 0
        Form.LengthNumericUpDown.Value = Length
        Form.LengthComboBox.SelectedItem = LengthUnit
        Form.StartButton.PerformClick()
        Return Recording
    End Function

End Module
