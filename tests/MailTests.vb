''' <summary>
''' Sends one mail through clsOutlookRedemption.Send_Mail into the pickup folder named by
''' OUTLOOK_PICKUP_DIR. It reads the written .eml to check headers, body and attachment, then checks
''' that a call with no recipient returns an exception and writes no second file.
''' </summary>
Public Class MailTests
    <Fact>
    Public Sub Send_Mail_writes_one_message_with_its_recipients_and_attachment()
        Dim sFolder As String = NewFolder()
        File.WriteAllText(sFolder & "plan.txt", "attached plan")
        Environment.SetEnvironmentVariable("OUTLOOK_PICKUP_DIR", sFolder & "outbox")

        ' Arguments run To, Cc, hidden recipients, subject, body, attachment path; the doubled and
        ' stray semicolons and the trailing space check that empty entries are dropped.
        Dim ex As Exception = New clsOutlookRedemption().Send_Mail("a@example.com;;b@example.com;", "c@example.com", ";d@example.com", "Drawings", "See the plan.", sFolder & "plan.txt; ")

        Assert.Null(ex)
        ' Single fails unless exactly one .eml was written.
        Dim sMessage As String = File.ReadAllText(Directory.GetFiles(sFolder & "outbox", "*.eml").Single())
        Assert.Matches("(?m)^To: .*a@example\.com.*, .*b@example\.com", sMessage)
        Assert.Matches("(?m)^Cc: .*c@example\.com", sMessage)
        Assert.Matches("(?m)^X-Receiver: .*d@example\.com", sMessage)
        Assert.DoesNotMatch("(?m)^(To|Cc): .*d@example\.com", sMessage)
        Assert.Matches("(?m)^Subject: Drawings", sMessage)
        Assert.Contains("See the plan.", sMessage)
        Assert.Matches("name=""?plan\.txt", sMessage)
        Assert.Contains(Convert.ToBase64String(Text.Encoding.UTF8.GetBytes("attached plan")), sMessage)

        ' No recipient at all: the error comes back and nothing more is sent.
        Assert.NotNull(New clsOutlookRedemption().Send_Mail(";", "", "", "Drawings", "See the plan.", ""))
        Assert.Single(Directory.GetFiles(sFolder & "outbox", "*.eml"))
    End Sub
End Class
