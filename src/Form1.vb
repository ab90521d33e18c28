''' <summary>
''' Records analyzer readings to a text file at a fixed interval, driving a UPV instrument over a
''' local TCP link through the UPx library. Start connects, optionally checks the instrument setup
''' against the checked channels and result types, opens file number 1, writes the header and takes
''' the first sample. Timer1 ticks then call DoMeasurement until the recording length has passed or
''' Stop is pressed, and StopMeasurement then disconnects and closes the file. PrintHeader must run
''' before DoMeasurement because it sets FunctionOn, InputOn, LevelOn and FreqMode, which decide
''' which columns each data line gets. Instrument exchanges outside connect and disconnect go
''' through UPVCommand or UPVQuery, which follow each one with an error-queue query.
''' </summary>
Public Class Form1

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#Region " Declarations "

    ''' <summary>
    ''' One instrument object is used for the life of the form; ConnectUPV opens its link at each
    ''' start or setup check, and DisconnectUPV closes it.
    ''' </summary>
    Private UPV As New UPx.Application
    ''' <summary>
    ''' True only from the end of the first sample of a run until StopMeasurement; Timer1_Tick
    ''' ignores every tick while it is False.
    ''' </summary>
    Private Running As Boolean = False
    ''' <summary>
    ''' Environment.TickCount in milliseconds, taken when the run starts; Timer1_Tick measures the
    ''' recording length from here.
    ''' </summary>
    Private StartTime As Long
    ''' <summary>
    ''' TickCount of the last tick that reached the measurement branch; while it is zero the
    ''' lateness check in Timer1_Tick is skipped.
    ''' </summary>
    Private LastTrigger As Long
    ''' <summary>
    ''' Entries 0 to 3 turn seconds, minutes, hours and days into milliseconds and match the combo
    ''' box positions; entry 4 starts at 1 and is overwritten with the timer interval in
    ''' StartButton_Click, so a length counted in samples is scaled like a time unit.
    ''' </summary>
    Private MillisecondsMultiplier() As Integer = {1000, 60000, 3600000, 86400000, 1}
    ''' <summary>
    ''' Tab for a .txt file, comma for any other name; set in StartButton_Click before any line is
    ''' built.
    ''' </summary>
    Private Separator As Char
    ''' <summary>
    ''' Culture used to format every reading; chosen from the file extension together with
    ''' Separator.
    ''' </summary>
    Private ResultCulture As Globalization.CultureInfo
    ''' <summary>
    ''' Row counter written as the first column; StartButton_Click resets it to 0 just before the
    ''' first sample, so the first data row is 1.
    ''' </summary>
    Private Index As Integer = 0
    ''' <summary>
    ''' True while DoMeasurement runs, so a tick handled in that time only shows a warning and does
    ''' not start a second measurement.
    ''' </summary>
    Private MeasurementOngoing As Boolean = False
    ''' <summary>
    ''' The trailing ".f" adds tenths of a second to absolute time stamps.
    ''' </summary>
    Private TimeFormat As String = "dd.MM.yyyy HH:mm:ss.f"
    ''' <summary>
    ''' Ten fixed decimals, e.g. 1.5 is written as 1.5000000000, with the point or comma of
    ''' ResultCulture.
    ''' </summary>
    Private ResultFormat As String = "0.0000000000"
    ''' <summary>
    ''' Written in place of any reading above 2×10^38.
    ''' </summary>
    Private NaNString As String = "- - -"
    ''' <summary>
    ''' 0 when frequency/phase measurement is off, 1 to 3 for FREQ, FQPH and FQGR; set by
    ''' PrintHeader and read by DoMeasurement.
    ''' </summary>
    Private FreqMode As Byte
    ''' <summary>
    ''' FunctionOn, LevelOn and InputOn are True when the matching SENSe subsystem reports a
    ''' function other than OFF; PrintHeader sets them, and columns appear only when flag and
    ''' checkbox are both true.
    ''' </summary>
    Private FunctionOn As Boolean
    Private LevelOn As Boolean
    Private InputOn As Boolean
    ''' <summary>
    ''' Date.Now at the start of the run; relative time stamps are measured from it.
    ''' </summary>
    Private StartAbsoluteTime As Date
    ''' <summary>
    ''' The eight channel checkboxes in order, so loops reach channel n at position n−1; filled in
    ''' Form1_Load.
    ''' </summary>
    Private ChannelCheckBox(7) As CheckBox

#End Region

#Region " Sub Main "

    Shared Sub Main()
        ' Runs the message loop with this form until it closes.
        Application.Run(New Form1)
    End Sub

#End Region

#Region " Connect/Disconnect UPV "

    ''' <summary>
    ''' Opens the TCP link and then empties the instrument's error queue, reading SYST:ERR? until a
    ''' reply starts with "0", so stale errors are not reported against this run's first commands.
    ''' </summary>
    Private Function ConnectUPV() As Boolean
        Try
            UPV.InitTCP("localhost")
            UPV.Timeout = 20000
            Dim Result As String
            Do
                UPV.Write("SYST:ERR?")
                Result = UPV.Read()
            Loop While Not Result.StartsWith("0")
            Return True
        Catch ex As Exception
            MessageBox.Show("Connect to UPV firmware failed." + ControlChars.CrLf _
            + "Please check whether firmware is running!", "UPV Sample Application", _
            MessageBoxButtons.OK, MessageBoxIcon.Error, _
            MessageBoxDefaultButton.Button1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sends a command that has no reply, then reads the error queue once; a reply not starting
    ''' with "0" is shown in a message box, appended to ErrorTextBox and turns it red. Nothing is
    ''' returned or thrown, so the caller carries on either way.
    ''' </summary>
    Private Sub UPVCommand(ByVal CommandString As String)
        Dim ErrorString As String
        UPV.Write(CommandString)
        UPV.Write("Syst:Err?")
        ErrorString = UPV.Read()
        If Not ErrorString.StartsWith("0") Then
            MessageBox.Show("UPV Error" + ControlChars.CrLf + ErrorString, String.Empty, _
                MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
            ErrorTextBox.AppendText(ControlChars.CrLf + ErrorString)
            ErrorTextBox.BackColor = Color.Red
        End If
        ' Every command and its error-queue reply go to the debug output for tracing.
        Debug.WriteLine("UPV Command = " + CommandString + "   Err = " + ErrorString)
    End Sub

    ''' <summary>
    ''' Works like UPVCommand but reads the answer before sending the error query; in the other
    ''' order the read meant for the answer would receive the error-queue reply. The answer is
    ''' returned even when the error check reports a problem.
    ''' </summary>
    Private Function UPVQuery(ByVal QueryString As String) As String
        Dim Answer As String
        Dim ErrorString As String
        UPV.Write(QueryString)
        Answer = UPV.Read()
        UPV.Write("Syst:Err?")
        ErrorString = UPV.Read()
        If Not (ErrorString.StartsWith("0")) Then
            MessageBox.Show("UPV Error" + ControlChars.CrLf + ErrorString, String.Empty, _
                MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
            ErrorTextBox.AppendText(ControlChars.CrLf + ErrorString)
            ErrorTextBox.BackColor = Color.Red
        End If
        Debug.WriteLine("UPV Query = " + QueryString + "   Answer = " + _
            Answer + "   Err = " + ErrorString)
        UPVQuery = Answer
    End Function

    Private Sub SendUPVToLocal()
        ' Called at the end of each DoMeasurement, after all DATA queries of that sample.
        UPV.Write("*GTL")
    End Sub

    Private Sub DisconnectUPV()
        ' Called by StopMeasurement and by ChkSetupButton_Click after its check.
        UPV.Close()
    End Sub

#End Region

#Region " Other methods "

    ''' <summary>
    ''' Setup controls and run controls are switched in opposite ways: False, used while running,
    ''' leaves only Pause and Stop enabled, and True does the reverse.
    ''' </summary>
    Private Sub EnableControls(ByVal EnableState As Boolean)
        FilePathTextBox.Enabled = EnableState
        FileBrowseButton.Enabled = EnableState
        AppendCheckBox.Enabled = EnableState
        ResultsGroupBox.Enabled = EnableState
        TimerGroupBox.Enabled = EnableState
        PauseCheckBox.Enabled = Not (EnableState)
        StopButton.Enabled = Not (EnableState)
        StartButton.Enabled = EnableState
        ExitButton.Enabled = EnableState
    End Sub

    ''' <summary>
    ''' Writes the column header to file 1, unless Append is checked, and records which result
    ''' types are active on the instrument. The column order is Function, Input, Level,
    ''' Freq/Phase, each by ascending channel, and it must match the order in which DoMeasurement
    ''' appends values.
    ''' </summary>
    Private Sub PrintHeader()
        Dim InstrumentSelect As String
        Dim Line As String = "Index" + Separator.ToString + "Time"
        Dim Unit, PhaseUnit As String
        Dim i As Integer
        Dim ReferenceChannel As Byte
        ' ANLG, DIG and I2SB are treated as two-channel analyzers; any other reply takes the
        ' multichannel branches below.
        InstrumentSelect = UPVQuery("INSTrument2?")
        Dim SenseFunction As String = UPVQuery("SENSe:Function?")
        FunctionOn = Not (SenseFunction = "OFF")
        Dim IsTwoChannelAnalyzer As Boolean = InstrumentSelect = "ANLG" Or _
            InstrumentSelect = "DIG" Or InstrumentSelect = "I2SB"
        If FunctionCheckBox.Checked And FunctionOn Then
            If Ch1CheckBox.Checked Then
                Unit = UPVQuery("SENSe:USERunit?")
                ' Unit replies lose their first and last character, so a five-character reply such
                ' as a quoted dBV yields dBV; a reply shorter than two characters makes Substring
                ' throw.
                Unit = Unit.Substring(1, Unit.Length - 2)
                Line = Line + Separator.ToString + "Fct(Ch1) / " + Unit
            End If
            If Ch2CheckBox.Checked Then
                ' Only two-channel analyzers query a separate unit for channel 2; otherwise
                ' channel 2 and channels 3 to 8 below reuse the unit already held in Unit.
                If IsTwoChannelAnalyzer Then
                    Unit = UPVQuery("SENSe:USERunit2?")
                    Unit = Unit.Substring(1, Unit.Length - 2)
                End If
                Line = Line + Separator.ToString + "Fct(Ch2) / " + Unit
            End If
            ' Channels 3 to 8 get columns only on multichannel analyzers; on two-channel ones
            ' their checkboxes are ignored here.
            If Not IsTwoChannelAnalyzer Then
                For i = 2 To 7
                    If ChannelCheckBox(i).Checked Then
                        Line = Line + Separator.ToString + "Fct(Ch" + (i + 1).ToString + ") / " + Unit
                    End If
                Next
            End If
        End If
        ' The Input section repeats the Function pattern with SENSe2 queries and "Inp" labels.
        SenseFunction = UPVQuery("SENSe2:Function?")
        InputOn = Not (SenseFunction = "OFF")
        If InputCheckBox.Checked And InputOn Then
            If Ch1CheckBox.Checked Then
                Unit = UPVQuery("SENSe2:USERunit?")
                Unit = Unit.Substring(1, Unit.Length - 2)
                Line = Line + Separator.ToString + "Inp(Ch1) / " + Unit
            End If
            If Ch2CheckBox.Checked Then
                If IsTwoChannelAnalyzer Then
                    Unit = UPVQuery("SENSe2:USERunit2?")
                    Unit = Unit.Substring(1, Unit.Length - 2)
                End If
                Line = Line + Separator.ToString + "Inp(Ch2) / " + Unit
            End If
            If Not IsTwoChannelAnalyzer Then
                For i = 2 To 7
                    If ChannelCheckBox(i).Checked Then
                        Line = Line + Separator.ToString + "Inp(Ch" + (i + 1).ToString + ") / " + Unit
                    End If
                Next
            End If
        End If
        ' Level columns are labelled with the SENSe6 function reply itself instead of a fixed
        ' name.
        SenseFunction = UPVQuery("SENSe6:Function?")
        LevelOn = Not (SenseFunction = "OFF")
        If LevelCheckBox.Checked And LevelOn Then
            If Ch1CheckBox.Checked Then
                Unit = UPVQuery("SENSe6:USERunit?")
                Unit = Unit.Substring(1, Unit.Length - 2)
                Line = Line + Separator.ToString + SenseFunction + "(Ch1) / " + Unit
            End If
            If Ch2CheckBox.Checked Then
                If IsTwoChannelAnalyzer Then
                    Unit = UPVQuery("SENSe6:USERunit2?")
                    Unit = Unit.Substring(1, Unit.Length - 2)
                End If
                Line = Line + Separator.ToString + SenseFunction + "(Ch2) / " + Unit
            End If
            If Not IsTwoChannelAnalyzer Then
                For i = 2 To 7
                    If ChannelCheckBox(i).Checked Then
                        Line = Line + Separator.ToString + SenseFunction + "(Ch" + (i + 1).ToString + ") / " + Unit
                    End If
                Next
            End If
        End If
        ' A reply other than the four listed leaves FreqMode unchanged, either its default 0 or
        ' the value from an earlier run.
        SenseFunction = UPVQuery("SENSe3:Function?")
        Select Case SenseFunction
            Case "OFF"
                FreqMode = 0
            Case "FREQ"
                FreqMode = 1
            Case "FQPH"
                FreqMode = 2
            Case "FQGR"
                FreqMode = 3
        End Select
        If FreqCheckBox.Checked = True And FreqMode > 0 Then
            ' On two-channel analyzers channel 1 always gets the frequency unit; channel 2 gets it
            ' in FREQ mode and the phase unit in FQPH and FQGR.
            If IsTwoChannelAnalyzer Then
                If Ch1CheckBox.Checked Then
                    Unit = UPVQuery("SENSe3:FREQuency:USERunit?")
                    Unit = Unit.Substring(1, Unit.Length - 2)
                    Line = Line + Separator.ToString + "Freq_Phase(Ch1) / " + Unit
                End If
                If Ch2CheckBox.Checked Then
                    Select Case FreqMode
                        Case 1
                            Unit = UPVQuery("SENSe3:FREQuency:USERunit?")
                            Unit = Unit.Substring(1, Unit.Length - 2)
                            Line = Line + Separator.ToString + "Freq_Phase(Ch2) / " + Unit
                        Case 2
                            Unit = UPVQuery("SENSe3:PHASe:USERunit?")
                            Unit = Unit.Substring(1, Unit.Length - 2)
                            Line = Line + Separator.ToString + "Freq_Phase(Ch2) / " + Unit
                        Case 3
                            Unit = UPVQuery("SENSe3:PHASe:USERunit?")
                            Unit = Unit.Substring(1, Unit.Length - 2)
                            Line = Line + Separator.ToString + "Freq_Phase(Ch2) / " + Unit
                    End Select
                End If
            Else
                ' The reply is cut after its first two characters and read as a number, e.g. CH3
                ' gives Val("3") = 3, which is then compared with 1-based channel numbers.
                SenseFunction = UPVQuery("SENSe:REFerence:CHANnel?")
                ReferenceChannel = Math.Round(Val(SenseFunction.Substring(2)))
                Unit = UPVQuery("SENSe3:FREQuency:USERunit?")
                Unit = Unit.Substring(1, Unit.Length - 2)
                ' FREQ mode labels every checked channel with the frequency unit and never queries
                ' the phase unit.
                If FreqMode = 1 Then
                    For i = 0 To 7
                        If ChannelCheckBox(i).Checked Then
                            Line = Line + Separator.ToString + "Freq_Phase(Ch" + (i + 1).ToString + ") / " + Unit
                        End If
                    Next
                Else
                    PhaseUnit = UPVQuery("SENSe3:PHASe:USERunit?")
                    PhaseUnit = PhaseUnit.Substring(1, PhaseUnit.Length - 2)
                    ' In phase modes only the reference channel is labelled with the frequency unit;
                    ' every other checked channel gets the phase unit.
                    For i = 0 To 7
                        If ChannelCheckBox(i).Checked Then
                            If i + 1 = ReferenceChannel Then
                                Line = Line + Separator.ToString + "Freq_Phase(Ch" + (i + 1).ToString + ") / " + Unit
                            Else
                                Line = Line + Separator.ToString + "Freq_Phase(Ch" + (i + 1).ToString + ") / " + PhaseUnit
                            End If
                        End If
                    Next
                End If
            End If
        End If
        ' When appending, the file's existing header is kept and none is written, so the current
        ' column selection must match that header for the rows to line up.
        If Not AppendCheckBox.Checked Then PrintLine(1, Line)
    End Sub

    ''' <summary>
    ''' Builds one data row: index and time stamp, then one value per checked channel for each
    ''' active result type, in the Function, Input, Level, Freq/Phase order PrintHeader uses, and
    ''' writes it to file 1.
    ''' </summary>
    Private Sub DoMeasurement()
        MeasurementOngoing = True
        Index = Index + 1
        Dim ch As Integer
        Dim Answer, Line As String
        Dim TimeRead, ResultString As String
        ' Relative stamps use TimeSpan.ToString of the time since StartAbsoluteTime, e.g. 1 minute
        ' 5.25 seconds prints as 00:01:05.2500000.
        If AbsoluteTimeRadioButton.Checked Then
            TimeRead = Index.ToString + Separator.ToString + Date.Now.ToString(TimeFormat)
        Else
            Dim TimeDifference As TimeSpan = Date.Now.Subtract(StartAbsoluteTime)
            TimeRead = Index.ToString + Separator.ToString + TimeDifference.ToString
        End If
        ' Sent through UPVCommand so its error is checked; *WAI is the IEEE 488.2 wait-to-continue
        ' command, so the DATA queries after it are handled only once pending operations have
        ' finished.
        UPVCommand("INIT:CONT OFF;*WAI")
        Dim Res As Double
        Line = TimeRead
        If FunctionCheckBox.Checked And FunctionOn Then
            ' Loops over all eight boxes without testing the analyzer type, so on a two-channel
            ' analyzer the row matches the header only while channels 3 to 8 are unchecked, which
            ' CheckSetup enforces when it runs.
            For ch = 0 To 7
                If ChannelCheckBox(ch).Checked Then
                    ' DATA queries count channels from 1, so box index ch asks for channel ch+1.
                    Answer = UPVQuery("SENSe:DATA" + (ch + 1).ToString + "?")
                    ' Val reads the leading number of the reply, and a reply it cannot read gives
                    ' 0, which is formatted like any reading; only values above 2×10^38 become
                    ' NaNString.
                    If Val(Answer) > 2.0 * Math.Pow(10.0, 38.0) Then
                        ResultString = NaNString
                    Else
                        Res = Val(Answer)
                        ' ResultCulture is the current culture for a tab-separated file, so its
                        ' decimal separator follows the system settings, and the invariant culture
                        ' for a comma-separated one, whose values must not hold a decimal comma.
                        ResultString = Res.ToString(ResultFormat, ResultCulture)
                    End If
                    Line = Line + Separator.ToString + ResultString
                End If
            Next
        End If
        ' Input values use SENSe2 with the same threshold and formatting.
        If InputCheckBox.Checked And InputOn Then
            For ch = 0 To 7
                If ChannelCheckBox(ch).Checked Then
                    Answer = UPVQuery("SENSe2:DATA" + (ch + 1).ToString + "?")
                    If Val(Answer) > 2.0 * Math.Pow(10.0, 38.0) Then
                        ResultString = NaNString
                    Else
                        Res = Val(Answer)
                        ResultString = Res.ToString(ResultFormat, ResultCulture)
                    End If
                    Line = Line + Separator.ToString + ResultString
                End If
            Next
        End If
        ' Level values use SENSe6 with the same threshold and formatting.
        If LevelCheckBox.Checked And LevelOn Then
            For ch = 0 To 7
                If ChannelCheckBox(ch).Checked Then
                    Answer = UPVQuery("SENSe6:DATA" + (ch + 1).ToString + "?")
                    If Val(Answer) > 2.0 * Math.Pow(10.0, 38.0) Then
                        ResultString = NaNString
                    Else
                        Res = Val(Answer)
                        ResultString = Res.ToString(ResultFormat, ResultCulture)
                    End If
                    Line = Line + Separator.ToString + ResultString
                End If
            Next
        End If
        ' Freq/Phase values use SENSe3; the value type per channel follows the instrument's mode,
        ' and the header already carries the matching unit.
        If FreqCheckBox.Checked And FreqMode > 0 Then
            For ch = 0 To 7
                If ChannelCheckBox(ch).Checked Then
                    Answer = UPVQuery("SENSe3:DATA" + (ch + 1).ToString + "?")
                    If Val(Answer) > 2.0 * Math.Pow(10.0, 38.0) Then
                        ResultString = NaNString
                    Else
                        Res = Val(Answer)
                        ResultString = Res.ToString(ResultFormat, ResultCulture)
                    End If
                    Line = Line + Separator.ToString + ResultString
                End If
            Next
        End If
        SendUPVToLocal()
        ' The whole row is written in one call only after every query has returned, so a row is
        ' never split across two lines.
        PrintLine(1, Line)
        CountTextBox.Text = Index.ToString
        ' Cleared only after the row is written, so a tick handled at any point during this method
        ' sees the measurement as still running.
        MeasurementOngoing = False
    End Sub

    ''' <summary>
    ''' The timer is stopped first so no further DoMeasurement runs against the closed link or file;
    ''' then the link is closed, file 1 closed and the controls restored. Unchecking Pause raises
    ''' its handler, which leaves the state text alone because Running is already False.
    ''' </summary>
    Private Sub StopMeasurement()
        Timer1.Enabled = False
        Timer1.Stop()
        DisconnectUPV()
        Running = False
        FileClose(1)
        EnableControls(True)
        PauseCheckBox.Checked = False
        StateTextBox.Text = "Stopped"
        ' Lets the form repaint the new state text and control states at once.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Compares the instrument setup with the checkboxes. Each failing test shows its own warning
    ''' and sets the result to False without returning, so one call reports every mismatch; any
    ''' exception ends the checks and returns False.
    ''' </summary>
    Private Function CheckSetup() As Boolean
        Dim Answer As String
        Dim Instrument As String
        Dim ch As Integer
        Dim HigherChannelChecked As Boolean
        CheckSetup = True
        HigherChannelChecked = False
        Try
            Instrument = UPVQuery("INSTrument2?")
            Select Case Instrument
                'Check analog analyzer for two channels
                Case "ANLG"
                    ' A reply of CH1 or CH2 marks the only active input channel; any other reply
                    ' passes both tests below.
                    Answer = UPVQuery("INPut:CHANnel?")
                    If Answer = "CH1" And Ch2CheckBox.Checked = True Then
                        MessageBox.Show("Analog analyzer channel 2 is off." + ControlChars.CrLf _
                        + "Activate channel 2 or uncheck checkbox '2'!", Me.Text, _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        CheckSetup = False
                    End If
                    If Answer = "CH2" And Ch1CheckBox.Checked = True Then
                        MessageBox.Show("Analog analyzer channel 1 is off." + ControlChars.CrLf _
                        + "Activate channel 1 or uncheck checkbox '1'!", Me.Text, _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        CheckSetup = False
                    End If
                    ' HigherChannelChecked becomes True if any channel from 3 to 8 is checked.
                    For ch = 2 To 7
                        HigherChannelChecked = HigherChannelChecked Or ChannelCheckBox(ch).Checked
                    Next
                    If HigherChannelChecked Then
                        MessageBox.Show("Analog analyzer supports only channels 1 and 2." + ControlChars.CrLf _
                        + "Select another analyzer or uncheck higher channels!", Me.Text, _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        CheckSetup = False
                    End If
                ' Multichannel analyzers: each checked channel among the eight is queried for its
                ' own state, and a reply of OFF fails the check.
                Case "A8CH"
                    For ch = 0 To 7
                        If ChannelCheckBox(ch).Checked Then
                            Answer = UPVQuery("INPut:MCHannels" + (ch + 1).ToString + "?")
                            If Answer = "OFF" Then
                                MessageBox.Show("Analog analyzer channel " + (ch + 1).ToString + " is off." + ControlChars.CrLf _
                                + "Activate channel " + (ch + 1).ToString + " or uncheck checkbox '" + (ch + 1).ToString + "'!", Me.Text, _
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                CheckSetup = False
                            End If
                        End If
                    Next
                Case "A16CH"
                    For ch = 0 To 7
                        If ChannelCheckBox(ch).Checked Then
                            Answer = UPVQuery("INPut:MCHannels" + (ch + 1).ToString + "?")
                            If Answer = "OFF" Then
                                MessageBox.Show("Analog analyzer channel " + (ch + 1).ToString + " is off." + ControlChars.CrLf _
                                + "Activate channel " + (ch + 1).ToString + " or uncheck checkbox '" + (ch + 1).ToString + "'!", Me.Text, _
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                CheckSetup = False
                            End If
                        End If
                    Next
                    'Check digital analyzer for two channels
                Case "DIG"
                    ' Channel limits of the digital analyzer depend on its mode; a mode other than
                    ' ADAT, JPH or CINP is not checked.
                    Answer = UPVQuery("SENSe:DMODe?")
                    Select Case Answer
                        Case "ADAT"
                            Answer = UPVQuery("INPut:CHANnel?")
                            If Answer = "CH1" And Ch2CheckBox.Checked Then
                                MessageBox.Show("Analog analyzer channel 2 is off." + ControlChars.CrLf _
                                + "Activate channel 2 or uncheck checkbox '2'!", Me.Text, _
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                CheckSetup = False
                            End If
                            If Answer = "CH2" And Ch1CheckBox.Checked Then
                                MessageBox.Show("Analog analyzer channel 1 is off." + ControlChars.CrLf _
                                + "Activate channel 1 or uncheck checkbox '1'!", Me.Text, _
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                CheckSetup = False
                            End If
                            For ch = 2 To 7
                                HigherChannelChecked = HigherChannelChecked Or ChannelCheckBox(ch).Checked
                            Next
                            If HigherChannelChecked Then
                                MessageBox.Show("Digital analyzer supports only channels 1 and 2." + ControlChars.CrLf _
                                + "Select another analyzer or uncheck higher channels!", Me.Text, _
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                CheckSetup = False
                            End If
                        Case "JPH"
                            ' The loop starts at index 1, so checking channel 2 or any higher one
                            ' fails; only channel 1 may be used.
                            For ch = 1 To 7
                                HigherChannelChecked = HigherChannelChecked Or ChannelCheckBox(ch).Checked
                            Next
                            If HigherChannelChecked Then
                                MessageBox.Show("Jitter/Phase measurement supports only channel 1." + ControlChars.CrLf _
                                + "Uncheck higher channels!", Me.Text, _
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                CheckSetup = False
                            End If
                        Case "CINP"
                            For ch = 1 To 7
                                HigherChannelChecked = HigherChannelChecked Or ChannelCheckBox(ch).Checked
                            Next
                            If HigherChannelChecked Then
                                MessageBox.Show("Common/Input measurement supports only channel 1." + ControlChars.CrLf _
                                + "Uncheck higher channels!", Me.Text, _
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                CheckSetup = False
                            End If
                    End Select
                    'Check I2S analyzer for two channels
                Case "I2SB"
                    Answer = UPVQuery("INPut:CHANnel?")
                    If Answer = "CH1" And Ch2CheckBox.Checked Then
                        MessageBox.Show("Analog analyzer channel 2 is off." + ControlChars.CrLf _
                        + "Activate channel 2 or uncheck checkbox '2'!", Me.Text, _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        CheckSetup = False
                    End If
                    If Answer = "CH2" And Ch1CheckBox.Checked Then
                        MessageBox.Show("Analog analyzer channel 1 is off." + ControlChars.CrLf _
                        + "Activate channel 1 or uncheck checkbox '1'!", Me.Text, _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        CheckSetup = False
                    End If
                    For ch = 2 To 7
                        HigherChannelChecked = HigherChannelChecked Or ChannelCheckBox(ch).Checked
                    Next
                    If HigherChannelChecked Then
                        MessageBox.Show("I2S analyzer supports only channels 1 and 2." + ControlChars.CrLf _
                        + "Select another analyzer or uncheck higher channels!", Me.Text, _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        CheckSetup = False
                    End If
                    'Check dual channel USI analyzer for its channels
                Case "U2CH"
                    ' Channels 1 and 2 are queried individually; any checked channel from 3 to 8
                    ' fails below.
                    For ch = 0 To 1
                        If ChannelCheckBox(ch).Checked Then
                            Answer = UPVQuery("INPut:MCHannels" + (ch + 1).ToString + "?")
                            If Answer = "OFF" Then
                                MessageBox.Show("Analog analyzer channel " + (ch + 1).ToString + " is off." + ControlChars.CrLf _
                                + "Activate channel " + (ch + 1).ToString + " or uncheck checkbox '" + (ch + 1).ToString + "'!", Me.Text, _
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                CheckSetup = False
                            End If
                        End If
                    Next
                    For ch = 2 To 7
                        HigherChannelChecked = HigherChannelChecked Or ChannelCheckBox(ch).Checked
                    Next
                    If HigherChannelChecked Then
                        MessageBox.Show("USI dual channel analyzer supports only channels 1 and 2." + ControlChars.CrLf _
                        + "Select another analyzer or uncheck higher channels!", Me.Text, _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        CheckSetup = False
                    End If
                Case "U8CH"
                    For ch = 0 To 7
                        If ChannelCheckBox(ch).Checked Then
                            Answer = UPVQuery("INPut:MCHannels" + (ch + 1).ToString + "?")
                            If Answer = "OFF" Then
                                MessageBox.Show("Analog analyzer channel " + (ch + 1).ToString + " is off." + ControlChars.CrLf _
                                + "Activate channel " + (ch + 1).ToString + " or uncheck checkbox '" + (ch + 1).ToString + "'!", Me.Text, _
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                CheckSetup = False
                            End If
                        End If
                    Next
                    'Check digital bitstream analyzer for its 4 channels
                Case "DIGB"
                    ' Channels 1 to 4 are queried individually; any checked channel from 5 to 8
                    ' fails below.
                    For ch = 0 To 3
                        If ChannelCheckBox(ch).Checked Then
                            Answer = UPVQuery("INPut:MCHannels" + (ch + 1).ToString + "?")
                            If Answer = "OFF" Then
                                MessageBox.Show("Analog analyzer channel " + (ch + 1).ToString + " is off." + ControlChars.CrLf _
                                + "Activate channel " + (ch + 1).ToString + " or uncheck checkbox '" + (ch + 1).ToString + "'!", Me.Text, _
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                CheckSetup = False
                            End If
                        End If
                    Next
                    For ch = 4 To 7
                        HigherChannelChecked = HigherChannelChecked Or ChannelCheckBox(ch).Checked
                    Next
                    If HigherChannelChecked Then
                        MessageBox.Show("Digital bitstream analyzer supports only channels 1 to 4." + ControlChars.CrLf _
                        + "Select another analyzer or uncheck higher channels!", Me.Text, _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        CheckSetup = False
                    End If
            End Select
            ' Checked result types whose function is OFF are rejected here; PrintHeader would
            ' otherwise omit their columns without a warning.
            If FunctionCheckBox.Checked Then
                Answer = UPVQuery("SENSe:FUNCtion?")
                If Answer = "OFF" Then
                    MessageBox.Show("Analyzer function is off." + ControlChars.CrLf _
                    + "Select analyzer function or uncheck checkbox 'Function'!", Me.Text, _
                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    CheckSetup = False
                End If
            End If
            If FreqCheckBox.Checked Then
                Answer = UPVQuery("SENSe3:FUNCtion?")
                If Answer = "OFF" Then
                    MessageBox.Show("Frequency/phase measurement is off." + ControlChars.CrLf _
                    + "Activate frequency/phase measurement or uncheck checkbox 'Freq/Phase'!", Me.Text, _
                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    CheckSetup = False
                End If
            End If
            If InputCheckBox.Checked Then
                Answer = UPVQuery("SENSe2:FUNCtion?")
                If Answer = "OFF" Then
                    MessageBox.Show("Input monitor is off." + ControlChars.CrLf _
                    + "Activate input monitor or uncheck checkbox 'Input'!", Me.Text, _
                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    CheckSetup = False
                End If
            End If
            If LevelCheckBox.Checked Then
                Answer = UPVQuery("SENSe6:FUNCtion?")
                If Answer = "OFF" Then
                    MessageBox.Show("Level monitor is off." + ControlChars.CrLf _
                    + "Activate level monitor or uncheck checkbox 'Level'!", Me.Text, _
                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    CheckSetup = False
                End If
            End If
        Catch ex As Exception
            ' The full exception goes to the debug output; the user only sees a general message.
            Debug.WriteLine(ex.ToString)
            MessageBox.Show("Error in setup check.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            CheckSetup = False
        End Try
    End Function

#End Region

#Region " Event Handlers "

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load runs before the form is shown, so the array is filled before any handler indexes
        ' it.
        ChannelCheckBox(0) = Ch1CheckBox
        ChannelCheckBox(1) = Ch2CheckBox
        ChannelCheckBox(2) = Ch3CheckBox
        ChannelCheckBox(3) = Ch4CheckBox
        ChannelCheckBox(4) = Ch5CheckBox
        ChannelCheckBox(5) = Ch6CheckBox
        ChannelCheckBox(6) = Ch7CheckBox
        ChannelCheckBox(7) = Ch8CheckBox
    End Sub

    Private Sub ExitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitButton.Click
        ' FileClose without arguments closes every file opened with FileOpen.
        FileClose()
        Close()
    End Sub

    Private Sub FileBrowseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileBrowseButton.Click
        With Me.SaveFileDialog1
            ' Filter order only affects the dialog; StartButton_Click later chooses tab or comma
            ' from how the chosen name ends.
            .Filter = "Tab-separated ASCII (*.txt)|*.txt|Comma-separated ASCII (*.csv)|*.csv"
            .InitialDirectory = "D:\UPV\User"
            .FileName = FilePathTextBox.Text
            If .ShowDialog = DialogResult.OK Then
                ' Only a confirmed dialog changes the path; Cancel keeps the typed one.
                FilePathTextBox.Text = .FileName
            End If
        End With
    End Sub

    Private Sub StartButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartButton.Click
        Dim Check As Boolean
        ' Controls are disabled before connecting, so Start cannot be pressed again while this
        ' handler runs.
        EnableControls(False)
        Check = ConnectUPV()
        If SetupCheckBox.Checked Then Check = CheckSetup()
        If Check Then
            StateTextBox.Text = "Running"
            CountTextBox.Text = "0"
            WarningTextBox.Text = String.Empty
            WarningTextBox.BackColor = SystemColors.Control
            ErrorTextBox.Text = String.Empty
            ErrorTextBox.BackColor = SystemColors.Control
            Application.DoEvents()
            ' Only the ending of the name counts, e.g. "log.txt" gives tab and current culture,
            ' while "log.csv" or a name without extension gives comma and invariant culture.
            If FilePathTextBox.Text.EndsWith("txt") Then
                Separator = ControlChars.Tab
                ResultCulture = Globalization.CultureInfo.CurrentCulture
            Else
                Separator = ","
                ResultCulture = Globalization.CultureInfo.InvariantCulture
            End If
            ' Index 4 of MillisecondsMultiplier is replaced by this interval just below, so a
            ' length in Samples becomes a time limit in intervals. Example: 5 seconds gives
            ' 5 × 1000 = 5000 ms, and 10 samples then end the run 9.5 × 5000 = 47500 ms after
            ' StartTime. Convert.ToInt32 throws OverflowException once the product passes
            ' Int32.MaxValue, e.g. 600 hours = 2160000000 ms.
            Timer1.Interval = Convert.ToInt32(IntervalNumericUpDown.Value * _
                MillisecondsMultiplier(IntervalComboBox.SelectedIndex))
            'Save custom interval to array
            MillisecondsMultiplier(4) = Timer1.Interval
            ' Append keeps existing rows and skips the header; Output replaces the file's
            ' contents.
            If AppendCheckBox.Checked Then
                FileOpen(1, FilePathTextBox.Text, OpenMode.Append, OpenAccess.Default, OpenShare.Default)
            Else
                FileOpen(1, FilePathTextBox.Text, OpenMode.Output, OpenAccess.Default, OpenShare.Default)
            End If
            ' Must come before DoMeasurement because it sets FunctionOn, InputOn, LevelOn and
            ' FreqMode.
            PrintHeader()
            ' Running is still False while the first sample is taken, so a tick handled meanwhile,
            ' for example while a message box is open, is ignored.
            Timer1.Start()
            Index = 0
            ' StartTime is taken after the header is written, so header queries do not count
            ' toward the recording length.
            StartTime = System.Environment.TickCount
            StartAbsoluteTime = Date.Now
            DoMeasurement()
            Timer1.Enabled = True
            ' From here on Timer1_Tick takes samples and checks the end of the run.
            Running = True
        End If
    End Sub

    ''' <summary>
    ''' Each tick either ends the run, takes a sample, or only warns when the previous sample is
    ''' still running; a paused run keeps ticking without sampling.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If Running Then
            Dim LengthOfRecording As Double
            If LengthComboBox.SelectedIndex = 4 Then
                ' The first sample is taken in StartButton_Click before any tick, so the last of 10
                ' samples is due at 9 intervals. Ticks come a few milliseconds late or early, so
                ' the limit lies half an interval after it, at 9.5 intervals.
                LengthOfRecording = Convert.ToDouble(LengthNumericUpDown.Value) - 0.5
            Else
                ' Convert.ToInt64 rounds the decimal to the nearest integer with ties to even,
                ' e.g. 2.5 becomes 2.
                LengthOfRecording = Convert.ToInt64(LengthNumericUpDown.Value)
            End If
            If MeasurementOngoing Then
                WarningTextBox.Text = "Measurement time > Interval"
                WarningTextBox.BackColor = Color.LightYellow
            Else
                ' A nonzero Long counts as True, so this check is skipped until a tick has taken
                ' the trigger branch at least once.
                If LastTrigger Then
                    ' The elapsed time since the last trigger is compared with the multiplier at
                    ' LengthComboBox's index, not with Timer1.Interval.
                    If (System.Environment.TickCount - LastTrigger _
                    > MillisecondsMultiplier(LengthComboBox.SelectedIndex)) Then
                        WarningTextBox.Text = "Measurement time > Interval"
                        WarningTextBox.BackColor = Color.LightYellow
                    End If
                End If
                ' Example: a length of 2 minutes gives StartTime + 2 × 60000, so the first tick
                ' more than 120000 ms after the start stops the run instead of sampling.
                If (System.Environment.TickCount > StartTime + LengthOfRecording _
                * MillisecondsMultiplier(LengthComboBox.SelectedIndex)) Then
                    StopMeasurement()
                Else
                    ' Updated even while paused, and pausing does not push the end of the run
                    ' back.
                    LastTrigger = System.Environment.TickCount
                    If Not (PauseCheckBox.Checked) Then
                        DoMeasurement()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The state text changes only during a run; before a start or after a stop the box is left as
    ''' it is.
    ''' </summary>
    Private Sub PauseCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PauseCheckBox.CheckedChanged
        If PauseCheckBox.Checked Then
            If Running Then StateTextBox.Text = "Paused"
        Else
            If Running Then StateTextBox.Text = "Running"
        End If
    End Sub

    Private Sub StopButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopButton.Click
        ' Stops and disconnects at once; any sample already running has finished, because clicks
        ' and ticks are handled on the same UI thread.
        StopMeasurement()
    End Sub

    ''' <summary>
    ''' Checks the setup without starting a run, opening the link just for the check and closing it
    ''' afterwards; the result of ConnectUPV is not used here.
    ''' </summary>
    Private Sub ChkSetupButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkSetupButton.Click
        ConnectUPV()
        If CheckSetup() Then MessageBox.Show("Setup is compatible with program settings.", _
            Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        DisconnectUPV()
    End Sub

    Private Sub IntervalComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IntervalComboBox.SelectedIndexChanged
        ' Start becomes enabled once both combo boxes have a selection, where SelectedIndex −1
        ' means none; whichever box is set last enables it, and neither handler disables it.
        If IntervalComboBox.SelectedIndex >= 0 And LengthComboBox.SelectedIndex >= 0 Then StartButton.Enabled = True
    End Sub

    Private Sub LengthComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LengthComboBox.SelectedIndexChanged
        ' Same test as the interval handler, so the order in which the two boxes are set does not
        ' matter.
        If IntervalComboBox.SelectedIndex >= 0 And LengthComboBox.SelectedIndex >= 0 Then StartButton.Enabled = True
    End Sub

#End Region

End Class
