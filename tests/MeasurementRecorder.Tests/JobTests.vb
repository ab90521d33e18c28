''' <summary>
''' One test a job of the program, each started from the window as a user starts it.
''' </summary>
Public Class JobTests

    ''' <summary>Form1 reads its icon from its resources, so it is made only where they hold it.</summary>
    <Fact>
    Sub StartOpensTheWindowWithStartDisabledUntilBothUnitsAreChosen()
        WithForm(Sub(Form)
                     Assert.Equal("Measurement Recorder", Form.Text)
                     Assert.False(Form.StartButton.Enabled)
                     Form.IntervalComboBox.SelectedIndex = 0
                     Assert.False(Form.StartButton.Enabled)
                     Form.LengthComboBox.SelectedIndex = 4
                     Assert.True(Form.StartButton.Enabled)
                 End Sub)
    End Sub

    <Fact>
    Sub BrowsePutsThePathChosenInTheSaveDialogIntoTheFileBox()
        Dim Chosen As String = NewFile("csv")
        WithForm(Sub(Form)
                     ' SaveAs is set on the UI thread before the click. While the modal save
                     ' dialog blocks this lambda, AnswerDialogs on its 20 ms timer types SaveAs
                     ' into the dialog, clicks Save and sets SaveAs back to Nothing, so a later
                     ' dialog is left alone.
                     SaveAs = Chosen
                     Form.FileBrowseButton.PerformClick()
                     ' AnswerDialogs adds the save dialog's filter list to Messages as one string
                     ' joined by |. This single entry therefore lists the tab filter first and the
                     ' comma filter second.
                     Assert.Equal({"Tab-separated ASCII (*.txt)|Comma-separated ASCII (*.csv)"}, Messages)
                     Assert.Equal(Chosen, Form.FilePathTextBox.Text)
                 End Sub)
    End Sub

    <Fact>
    Sub CheckSetupApprovesAMatchingSetupAndAFailedCheckAtStartRecordsNothing()
        WithForm(Sub(Form)
                     UseInstrument()
                     Form.ChkSetupButton.PerformClick()
                     Assert.Equal({"Setup is compatible with program settings."}, Messages)
                     ' Replacing the channel line with CH1 turns channel 2 off. With SetupCheckBox
                     ' checked, Start runs the check first. Its warning lands at Messages(1)
                     ' because Messages(0) still holds the approval from the click above.
                     UseInstrument("INPut:CHANnel? CH1")
                     Form.SetupCheckBox.Checked = True
                     Dim Recording As String = Start(Form, 1, "Minutes")
                     Assert.StartsWith("Analog analyzer channel 2 is off.", Messages(1))
                     Assert.False(File.Exists(Recording))
                     Assert.NotEqual("Running", Form.StateTextBox.Text)
                 End Sub)
    End Sub

    <Fact>
    Sub RecordWritesTheHeaderAndOneRowEachIntervalUntilTheLengthInSamples()
        WithForm(Sub(Form)
                     ' The stub answers DATA2 by its measurement count, indexing (count - 1) Mod
                     ' 3: 0.25 at the first measurement, 3E+38 at the second and 0.5 at the third.
                     UseInstrument("SENSe:DATA2? 0.25 3E+38 0.5")
                     Choose(Form, "12", "FP")
                     Form.AbsoluteTimeRadioButton.Checked = True
                     ' A .txt path makes the file tab-separated. A length of 3 samples at the
                     ' one-second interval ends it after three rows, plus the header.
                     Dim Recording As String = Start(Form, 3, "Samples", NewFile("txt"))
                     Assert.Equal("Running", Form.StateTextBox.Text)
                     PumpUntil(Function() Form.StateTextBox.Text = "Stopped")
                     Dim Lines() As String = File.ReadAllLines(Recording)
                     Assert.Equal(String.Join(vbTab, "Index", "Time", "Fct(Ch1) / V", "Fct(Ch2) / mV",
                                              "Freq_Phase(Ch1) / Hz", "Freq_Phase(Ch2) / Hz"), Lines(0))
                     Assert.Equal(4, Lines.Length)
                     Assert.Equal("3", Form.CountTextBox.Text)
                     ' Row 1 holds the first answers: 0.1 for channel 1 from the default setup and
                     ' 0.25 for channel 2, each with ten decimals. [.,] accepts either decimal
                     ' separator of the current culture.
                     Assert.Matches("^1\t\d\d\.\d\d\.\d{4} \d\d:\d\d:\d\d\.\d\t0[.,]1000000000\t0[.,]2500000000\t", Lines(1))
                     ' Field 3 of row 2 is channel 2's Function reading. Its 3E+38 answer is
                     ' written as - - -.
                     Assert.Equal("- - -", Lines(2).Split(CChar(vbTab))(3))
                     Assert.True(Form.StartButton.Enabled)
                 End Sub)
    End Sub

    <Fact>
    Sub AppendAddsRowsWithTheReadingsAndNoSecondHeader()
        WithForm(Sub(Form)
                     UseInstrument()
                     ' One channel with all four result types gives Index, Time and four readings,
                     ' the six fields checked below.
                     Choose(Form, "1", "FILP")
                     Form.AppendCheckBox.Checked = True
                     Dim Recording As String = NewFile("csv")
                     File.WriteAllText(Recording, "earlier recording" + vbCrLf)
                     Start(Form, 1, "Samples", Recording)
                     PumpUntil(Function() Form.StateTextBox.Text = "Stopped")
                     Dim Lines() As String = File.ReadAllLines(Recording)
                     Assert.Equal(2, Lines.Length)
                     Assert.Equal("earlier recording", Lines(0))
                     Assert.Equal(6, Lines(1).Split(","c).Length)
                 End Sub)
    End Sub

    <Fact>
    Sub PauseSkipsReadingsWhileTheLengthRunsAndReleasingItResumes()
        WithForm(Sub(Form)
                     UseInstrument()
                     ' Pause is checked right after Start, and the 1.5 s held paused spans one
                     ' one-second tick. That tick counts against the three-sample length but
                     ' writes no row, leaving count 2 and the header plus two rows.
                     Dim Recording As String = Start(Form, 3, "Samples")
                     Form.PauseCheckBox.Checked = True
                     Assert.Equal("Paused", Form.StateTextBox.Text)
                     Dim Release As Date = Date.Now.AddSeconds(1.5)
                     PumpUntil(Function() Date.Now > Release)
                     Form.PauseCheckBox.Checked = False
                     Assert.Equal("Running", Form.StateTextBox.Text)
                     PumpUntil(Function() Form.StateTextBox.Text = "Stopped")
                     Assert.Equal("2", Form.CountTextBox.Text)
                     Assert.Equal(3, File.ReadAllLines(Recording).Length)
                 End Sub)
    End Sub

    <Fact>
    Sub StopEndsTheRecordingAtOnceAndClosesTheFile()
        WithForm(Sub(Form)
                     UseInstrument()
                     ' A one-minute length keeps the recording running. Stop right after Start
                     ' leaves only the row Start already wrote, and the 1.5 s wait shows that no
                     ' tick adds another.
                     Dim Recording As String = Start(Form, 1, "Minutes")
                     Form.StopButton.PerformClick()
                     Assert.Equal("Stopped", Form.StateTextBox.Text)
                     Assert.True(Form.StartButton.Enabled)
                     Dim Later As Date = Date.Now.AddSeconds(1.5)
                     PumpUntil(Function() Date.Now > Later)
                     Assert.Equal(2, File.ReadAllLines(Recording).Length)
                     Assert.Equal("1", Form.CountTextBox.Text)
                 End Sub)
    End Sub

    ''' <summary>
    ''' The setup lacks channel 2's Function reading, so every row raises an instrument error. Each
    ''' message box is held open past the interval, so the tick after the second row comes late.
    ''' Without the instrument, Start records nothing.
    ''' </summary>
    <Fact>
    Sub InstrumentErrorsAreShownAndListedInRedUntilTheNextStartAndLateRowsWarn()
        WithForm(Sub(Form)
                     ' The query alone drops channel 2's Function data line. The stub then answers
                     ' it with an empty string and queues -113, which the next SYST:ERR? hands
                     ' out.
                     UseInstrument("SENSe:DATA2?")
                     ' Each message box stays open 1.5 s, longer than the one-second interval, so
                     ' the tick after it comes late.
                     HoldMessages = TimeSpan.FromSeconds(1.5)
                     Start(Form, 10, "Seconds")
                     PumpUntil(Function() Form.WarningTextBox.Text <> String.Empty)
                     Assert.Equal("Measurement time > Interval", Form.WarningTextBox.Text)
                     Assert.Equal("UPV Error" + vbCrLf + "-113,""Undefined header""", Messages(0))
                     Assert.Contains("-113,""Undefined header""", Form.ErrorTextBox.Text)
                     Assert.Equal(Drawing.Color.Red, Form.ErrorTextBox.BackColor)
                     Form.StopButton.PerformClick()
                     ' A working setup and a new Start must clear the listed errors. HoldMessages
                     ' goes back to zero so any box closes on the next timer tick.
                     UseInstrument()
                     HoldMessages = TimeSpan.Zero
                     Start(Form, 1, "Minutes")
                     Assert.Equal(String.Empty, Form.ErrorTextBox.Text)
                     Assert.Equal(Drawing.SystemColors.Control, Form.ErrorTextBox.BackColor)
                     Form.StopButton.PerformClick()
                     ' Nothing unsets UPV_SETUP, so the stub's InitTCP throws. Last is read
                     ' because this test's earlier boxes are still in Messages.
                     UseInstrument(Nothing)
                     Dim Recording As String = Start(Form, 1, "Minutes")
                     Assert.StartsWith("Connect to UPV firmware failed.", Messages.Last)
                     Assert.False(File.Exists(Recording))
                 End Sub)
    End Sub

    <Fact>
    Sub ExitClosesTheWindow()
        WithForm(Sub(Form)
                     Form.ExitButton.PerformClick()
                     Assert.True(Form.IsDisposed)
                 End Sub)
    End Sub

End Class
