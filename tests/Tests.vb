Public Class Tests
    Private Const Ignore As String = "someone@mydomain.example|some_reply@mydomain.example"

    <Fact>
    Public Sub TestButtonHandsTheSampleAndKeyToTheLicenceCheck()
        Using form As New VB_.NET_Sample.Form1
            form.Show()
            Dim button = CType(form.Controls("Button1"), System.Windows.Forms.Button)
            Dim refused = Assert.Throws(Of InvalidOperationException)(Sub() button.PerformClick())
            Assert.Contains("My Key/123456", refused.Message)
        End Using
    End Sub

    <Fact>
    Public Sub SampleIsAHardBounceOfItsRecipient()
        Dim check As New bBounceX.bBounce With {.RawMessageBuffer = IO.File.ReadAllText("sampleHBounce.txt"), .IgnoreAddresses = Ignore}
        Assert.Equal(10, check.Classify())
        Assert.Equal("jdoe@example.org", check.BouncedEmailAddress)
    End Sub

    <Theory>
    <InlineData("Subject: failure

Mail to SOMEONE@mydomain.example for ann@example.org: 550 no such user", 10, "ann@example.org")>
    <InlineData("Subject: failure

postmaster@example.org: 550 5.1.1 user unknown for someone@mydomain.example", 30, "")>
    <InlineData("Subject: Delivery Status Notification

Status: 4.2.2 mailbox full
Final-Recipient: rfc822; bob@example.org", 22, "bob@example.org")>
    <InlineData("Subject: Returned mail

554 Your host is listed on a blacklist, mail to cat@example.org refused", 51, "cat@example.org")>
    <InlineData("From: Dan <dan@example.org>
To: someone@mydomain.example
Subject: Out of Office

I am away until Monday.", 60, "dan@example.org")>
    Public Sub RulesAndAddresses(message As String, code As Integer, address As String)
        Dim check As New bBounceX.bBounce With {.RawMessageBuffer = message, .IgnoreAddresses = Ignore}
        Assert.Equal(code, check.Classify())
        Assert.Equal(address, check.BouncedEmailAddress)
    End Sub
End Class
