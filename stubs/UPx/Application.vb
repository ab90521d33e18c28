' Stand-in for the UPV audio analyzer and its remote-control library UPx, which these machines
' lack. It answers from a setup file instead of an instrument: the file named by the environment
' variable UPV_SETUP holds one query a line, the query, a space and its answer, e.g.
'   INSTrument2? ANLG
'   SENSe:DATA1? 0.5012 0.4987 3E+38
' An answer with several space-separated values gives the next one at each new measurement.
Namespace UPx

    Public Class Application

        Private Const UndefinedHeader As String = "-113,""Undefined header"""
        Private Answers As Dictionary(Of String, String)
        Private ReadOnly Replies As New Queue(Of String)
        Private ReadOnly Errors As New Queue(Of String)
        Private Measurements As Integer

        Public Property Timeout As Integer

        Public Sub InitTCP(ByVal Host As String)
            Dim SetupPath As String = Environment.GetEnvironmentVariable("UPV_SETUP")
            If String.IsNullOrEmpty(SetupPath) OrElse Not File.Exists(SetupPath) Then
                Throw New IOException("No instrument at " + Host + ": UPV_SETUP names no setup file.")
            End If
            Answers = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each Line As String In File.ReadAllLines(SetupPath)
                Line = Line.Trim
                Dim Gap As Integer = Line.IndexOf(" "c)
                If Gap > 0 Then Answers(Line.Substring(0, Gap)) = Line.Substring(Gap + 1).Trim
            Next
            Replies.Clear()
            Errors.Clear()
            Measurements = 0
        End Sub

        Public Sub Write(ByVal Text As String)
            CheckConnected()
            For Each Message As String In Text.Split(";"c)
                Message = Message.Trim
                If Message.EndsWith("?") Then
                    If Message.Equals("SYST:ERR?", StringComparison.OrdinalIgnoreCase) Then
                        Replies.Enqueue(If(Errors.Count > 0, Errors.Dequeue(), "0,""No error"""))
                    ElseIf Answers.ContainsKey(Message) Then
                        Dim Values() As String = Answers(Message).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                        Replies.Enqueue(Values(Math.Max(Measurements - 1, 0) Mod Values.Length))
                    Else
                        Replies.Enqueue(String.Empty)
                        Errors.Enqueue(UndefinedHeader)
                    End If
                ElseIf Message.Equals("INIT:CONT OFF", StringComparison.OrdinalIgnoreCase) Then
                    Measurements += 1
                ElseIf Not (Message.Equals("*WAI", StringComparison.OrdinalIgnoreCase) Or Message.Equals("*GTL", StringComparison.OrdinalIgnoreCase)) Then
                    Errors.Enqueue(UndefinedHeader)
                End If
            Next
        End Sub

        Public Function Read() As String
            CheckConnected()
            If Replies.Count = 0 Then Throw New TimeoutException("No answer within " + Timeout.ToString + " ms.")
            Return Replies.Dequeue()
        End Function

        Public Sub Close()
            Answers = Nothing
        End Sub

        Private Sub CheckConnected()
            If Answers Is Nothing Then Throw New InvalidOperationException("Not connected to the instrument.")
        End Sub

    End Class

End Namespace
