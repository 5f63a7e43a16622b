' Replacement of the outside bBounceX component: the bBounce class with the members Form1 calls.
' Its licence check refuses every key; the bounce check itself lies behind it, in Classify.
Public Class bBounce
    Public RawMessageBuffer As String
    Public IgnoreAddresses As String
    Public LicenseKey As String
    Public BouncedEmailAddress As String

    ' Searched in order over the subject and the body; the first rule that matches gives the code.
    Private Shared ReadOnly Rules As (Code As Integer, Pattern As String)() = {
        (100, "verify (that )?you are (a )?human|challenge.response|confirm (that )?you (are|sent)"),
        (90, "^subject:\s*(unsubscribe|remove)\b"),
        (80, "^subject:\s*subscribe\b"),
        (60, "auto.?reply|out of (the )?office|on vacation|autoresponder"),
        (70, "action:\s*delayed|delivery (is )?delayed|will (retry|be retried)"),
        (54, "relay(ing)? (access )?denied|not permitted to relay"),
        (53, "virus|attachment (is )?(not allowed|blocked|rejected)|(prohibited|forbidden) attachment"),
        (51, "black ?list|block ?list|known spammer"),
        (52, "spam"),
        (50, "\b5\.7\.\d+\b|blocked|rejected (by|due to) policy"),
        (21, "\b[45]\.4\.[347]\b|\b5\.1\.2\b|host (not found|unknown)|domain (lookup failed|not found)"),
        (22, "\b[45]\.2\.2\b|mailbox (is )?full|over quota|quota exceeded"),
        (23, "\b[45]\.3\.4\b|message (is )?too (large|big)|size limit"),
        (10, "\b5\.1\.\d+\b|user unknown|unknown user|no such user"),
        (20, "\b4\.\d+\.\d+\b|temporary failure|temporarily"),
        (40, "\b5\.\d+\.\d+\b|permanent(ly)? fail|undeliverable|delivery failed")}

    Public Function DoBounceCheck() As Integer
        Throw New InvalidOperationException("bBounceX licence key refused: " & LicenseKey)
        Return Classify()
    End Function

    Friend Function Classify() As Integer
        Dim text As String = If(RawMessageBuffer, "")
        Dim cut As Match = Regex.Match(text, "\r?\n\r?\n")
        Dim body As String = If(cut.Success, text.Substring(cut.Index), text)
        Dim subject As String = Regex.Match(text, "^Subject:.*", RegexOptions.IgnoreCase Or RegexOptions.Multiline).Value
        Classify = 0
        For Each rule In Rules
            If Regex.IsMatch(subject & vbLf & body, rule.Pattern, RegexOptions.IgnoreCase Or RegexOptions.Multiline) Then
                Classify = rule.Code
                Exit For
            End If
        Next

        ' Auto-replies and requests name their sender; bounces name the failed recipient.
        Dim search As String
        If Classify >= 60 Then
            search = Regex.Match(text, "^From:.*", RegexOptions.IgnoreCase Or RegexOptions.Multiline).Value
        Else
            search = String.Join(vbLf, Regex.Matches(text, "^(Final|Original)-Recipient:.*", RegexOptions.IgnoreCase Or RegexOptions.Multiline).Cast(Of Match)) & vbLf & body
        End If
        Dim ignored As New List(Of String)(If(IgnoreAddresses, "").ToLower().Split("|"c))
        BouncedEmailAddress = ""
        For Each address As Match In Regex.Matches(search, "[\w.+-]+@[\w-]+(\.[\w-]+)+")
            Dim lower As String = address.Value.ToLower()
            If Not ignored.Contains(lower) AndAlso Not lower.StartsWith("mailer-daemon@") AndAlso Not lower.StartsWith("postmaster@") Then
                BouncedEmailAddress = address.Value
                Exit For
            End If
        Next
        If BouncedEmailAddress = "" AndAlso Classify > 0 AndAlso Classify < 60 Then Classify = 30
    End Function
End Class
