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

End Class
