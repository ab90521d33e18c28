''' <summary>
''' The rules the jobs rest on, a table each. A row names the setup lines that differ from the
''' analog analyzer of UseInstrument, the checked channels by their digits and the checked result
''' types by their initials (Function, Input, Level, freq/Phase).
''' </summary>
Public Class RuleTests

    ''' <summary>
    ''' Each row expects every warning in order, split at |. For example, CH2 alone with channels 1
    ''' to 3 turns channel 1 off and exceeds the analog analyzer's two channels, which gives two
    ''' warnings.
    ''' </summary>
    <Theory>
    <InlineData("INPut:CHANnel? CH1", "12", "F", "Analog analyzer channel 2 is off.")>
    <InlineData("INPut:CHANnel? CH2", "123", "F", "Analog analyzer channel 1 is off.|Analog analyzer supports only channels 1 and 2.")>
    <InlineData("INSTrument2? A8CH|INPut:MCHannels2? OFF", "12", "F", "Analog analyzer channel 2 is off.")>
    <InlineData("INSTrument2? A16CH|INPut:MCHannels8? OFF", "178", "F", "Analog analyzer channel 8 is off.")>
    <InlineData("INSTrument2? DIG|SENSe:DMODe? ADAT|INPut:CHANnel? CH2", "13", "F", "Analog analyzer channel 1 is off.|Digital analyzer supports only channels 1 and 2.")>
    <InlineData("INSTrument2? DIG|SENSe:DMODe? JPH", "12", "F", "Jitter/Phase measurement supports only channel 1.")>
    <InlineData("INSTrument2? DIG|SENSe:DMODe? CINP", "13", "F", "Common/Input measurement supports only channel 1.")>
    <InlineData("INSTrument2? DIG|SENSe:DMODe? BITS", "123", "F", "Setup is compatible with program settings.")>
    <InlineData("INSTrument2? I2SB|INPut:CHANnel? CH1", "123", "F", "Analog analyzer channel 2 is off.|I2S analyzer supports only channels 1 and 2.")>
    <InlineData("INSTrument2? U2CH|INPut:MCHannels1? OFF", "13", "F", "Analog analyzer channel 1 is off.|USI dual channel analyzer supports only channels 1 and 2.")>
    <InlineData("INSTrument2? U8CH|INPut:MCHannels6? OFF", "56", "F", "Analog analyzer channel 6 is off.")>
    <InlineData("INSTrument2? DIGB|INPut:MCHannels4? OFF", "45", "F", "Analog analyzer channel 4 is off.|Digital bitstream analyzer supports only channels 1 to 4.")>
    <InlineData("INSTrument2? OTHER", "12345678", "F", "Setup is compatible with program settings.")>
    <InlineData("SENSe:FUNCtion? OFF|SENSe3:FUNCtion? OFF|SENSe2:FUNCtion? OFF|SENSe6:FUNCtion? OFF", "1", "FILP",
                "Analyzer function is off.|Frequency/phase measurement is off.|Input monitor is off.|Level monitor is off.")>
    <InlineData(Nothing, "1", "F", "Connect to UPV firmware failed.|Error in setup check.")>
    Sub CheckSetupShowsOneWarningAMismatch(ByVal Changes As String, ByVal Channels As String, ByVal Results As String, ByVal Warnings As String)
        WithForm(Sub(Form)
                     ' For the Nothing row, Changes?.Split yields Nothing, which UseInstrument
                     ' takes as no setup. The connect then fails and the check adds its own error.
                     UseInstrument(Changes?.Split("|"c))
                     Choose(Form, Channels, Results)
                     Form.ChkSetupButton.PerformClick()
                     ' Only each box's text before its first carriage return is compared. The
                     ' whole sequence must match, so a missing, extra or reordered box fails the
                     ' row.
                     Assert.Equal(Warnings.Split("|"c), Messages.Select(Function(Message) Message.Split(ControlChars.Cr)(0)))
                 End Sub)
    End Sub

    ''' <summary>
    ''' Every row of the file must have as many fields as its header, also where the culture writes
    ''' a decimal comma.
    ''' </summary>
    <Theory>
    <InlineData("SENSe3:FUNCtion? FQPH", "12", "P", "Freq_Phase(Ch1) / Hz,Freq_Phase(Ch2) / deg")>
    <InlineData("INSTrument2? DIG|SENSe3:FUNCtion? FQGR", "12", "FP", "Fct(Ch1) / V,Fct(Ch2) / mV,Freq_Phase(Ch1) / Hz,Freq_Phase(Ch2) / deg")>
    <InlineData("INSTrument2? I2SB", "2", "IP", "Inp(Ch2) / mV,Freq_Phase(Ch2) / Hz")>
    <InlineData("INSTrument2? A8CH|SENSe3:FUNCtion? FQPH|SENSe:REFerence:CHANnel? CH3", "123", "LP",
                "DC(Ch1) / V,DC(Ch2) / V,DC(Ch3) / V,Freq_Phase(Ch1) / deg,Freq_Phase(Ch2) / deg,Freq_Phase(Ch3) / Hz")>
    <InlineData("INSTrument2? U8CH", "14", "FIP", "Fct(Ch1) / V,Fct(Ch4) / V,Inp(Ch1) / V,Inp(Ch4) / V,Freq_Phase(Ch1) / Hz,Freq_Phase(Ch4) / Hz")>
    <InlineData("SENSe2:FUNCtion? OFF|SENSe3:FUNCtion? OFF", "1", "FIP", "Fct(Ch1) / V")>
    Sub HeaderHasOneColumnAReadingWithItsUnit(ByVal Changes As String, ByVal Channels As String, ByVal Results As String, ByVal Columns As String)
        ' With SENSe3 on FQPH or FQGR, the reference channel (CH1 unless changed) reads in Hz and
        ' the others in deg. A result type whose function is OFF gives no column even when
        ' checked.
        WithForm(Sub(Form)
                     UseInstrument(Changes.Split("|"c))
                     Choose(Form, Channels, Results)
                     ' The culture turns German after Choose and before Start, so a reading
                     ' written with a decimal comma would add a field. WithForm restores the
                     ' culture afterwards.
                     Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
                     ' Stop right after Start leaves the header and the one row Start wrote, which
                     ' is enough to compare field counts.
                     Dim Recording As String = Start(Form, 1, "Minutes")
                     Form.StopButton.PerformClick()
                     Dim Lines() As String = File.ReadAllLines(Recording)
                     Assert.Equal("Index,Time," + Columns, Lines(0))
                     Assert.Equal(Lines(0).Split(","c).Length, Lines(1).Split(","c).Length)
                 End Sub)
    End Sub

End Class
