' Reads a saved email from a text file, passes it to a bBounce object from the imported bBounceX
' component, and shows the numeric result, a readable label and the bounced address. Button1_Click
' drives the whole flow. It loads the message buffer, sets the ignore list and key, runs
' DoBounceCheck, then reads BouncedEmailAddress. BounceError only turns the returned code into
' text and keeps no state.
Imports bBounceX

Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        '
        ' Required for Windows Form Designer support
        '
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The file name is relative, so it resolves against the process's current directory. If the
    ''' file is not there, the StreamReader constructor throws before any check runs. All of the
    ''' message text is read into one string before it is handed to the component.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        'Instantiate a StreamReader to read
        'the contents of a file("SampleHBounce.txt")
        Dim objReader As New System.IO.StreamReader("sampleHBounce.txt")

        Dim objBounceX As New bBounce

        'Read the contents to a string variable
        Dim strBounce As String = objReader.ReadToEnd
        objReader.Close()

        'Pass the file contents string into
        'the bBounceX object
        objBounceX.RawMessageBuffer = strBounce

        'Collect information about this email
        With objBounceX
            'Set Ignore addresses for adresses with your
            'domain in them or ones you know are good
            .IgnoreAddresses = "someone@mydomain.example|some_reply@mydomain.example"

            'Place your bBounceX license key here
            .LicenseKey = "My Key/123456"

            'Check to see if this is a bounce
            Dim bounceCode As Integer = .DoBounceCheck()
            ' The address is read only after DoBounceCheck. This keeps the order the handler
            ' follows: first the buffer, ignore list and key, then the check, and only then the
            ' results.
            Dim emailAddress As String
            emailAddress = .BouncedEmailAddress

            'Display the bounce address and
            'bounce code in a MsgBox
            MsgBox(bounceCode.ToString + ":" + BounceError(bounceCode) + vbCrLf + emailAddress)

        End With
    End Sub

    ''' <summary>
    ''' Codes fall into groups of tens: 0 is undetermined, 10 is a hard bounce, 20 to 23 are soft
    ''' bounces, 50 to 54 are blocks, and 60 to 100 are auto-replies, transients, requests and
    ''' challenges. A code with no Case leaves the return value as Nothing, which joins as an empty
    ''' string. For example, 25 shows "25:" followed by the address on the next line.
    ''' </summary>
    Private Function BounceError(ByVal BounceCode As Integer) As String
        Select Case BounceCode
            Case 0     'Couldn't determine what kind of email this is
                BounceError = "Undetermined" '(Soft Bounce x02)
            Case 10    'This is a hard bounce
                BounceError = "Hard Bounce" '(Hard Bounce)
            Case 20    'This is a soft bounce
                BounceError = "Soft Bounce - General" '(Soft Bounce x03)
            Case 21    'This is a soft bounce, DNS failure
                BounceError = "Soft Bounce - Dns Failure" '(Soft Bounce x02)
            Case 22    'This is a soft bounce, mailbox full
                BounceError = "Soft Bounce - Mailbox Full" '(Soft Bounce x02)
            Case 23    'This is a soft bounce, message too large
                BounceError = "Soft Bounce - Message Too Large" '(Soft Bounce x02)
            Case 30    'This is a bounce and can't find email address
                BounceError = "Bounce - No Email Address" '(Soft Bounce x07)
            Case 40    'This is a bounce - generic
                BounceError = "General Bounce" '(Soft Bounce)
            Case 50    'This is a permanent block by the receiver
                BounceError = "Mail Block - General" '(Block)
            Case 51    'This is a permanent block by the receiver (you are in their black list)
                BounceError = "Mail Block - Known Spammer" '(Block)
            Case 52    'This is a block by some anti-spam software
                BounceError = "Mail Block - Spam Detected" '(Block)
            Case 53    'This is a block by the receivers spam/virus blocking software
                BounceError = "Mail Block - Attachment Detected" '(Block)
            Case 54    'This is a block by the receivers spam/virus blocking software
                BounceError = "Mail Block - Relay Denied" '(Block)
            Case 60    'Permanent or Temporary vacation/auto-reply
                BounceError = "Auto Reply" '(Transient Bounce)
            Case 70    'It's hard to determine what kind of bounce it was
                BounceError = "Transient Bounce" '(Transient Bounce)
            Case 80    'This is a subscribe request
                BounceError = "Subsribe Request" '(Ignore)
            Case 90    'This is an unsubscribe request
                BounceError = "Unsubscribe/Remove Request" '(Ignore)
            Case 100   'This is a challenge-response message
                BounceError = "Challenge-Response" '(Challenge-Response)
        End Select
    End Function
End Class
