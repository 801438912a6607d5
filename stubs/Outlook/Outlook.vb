'***************************************************************************************************
' STAND-IN for Outlook and the Redemption library (a mail client, late-bound COM), compiled into Base
' only off Windows, where CreateObject makes the class whose ProgId fits. Only the members that
' clsOutlookRedemption.Send_Mail calls. Send hands the message to System.Net.Mail with a pickup folder,
' so each message sent becomes one .eml file in the folder named by the environment variable
' OUTLOOK_PICKUP_DIR (by default "outlook-pickup" under the temp folder).
'***************************************************************************************************
Option Strict Off
Option Explicit On

Namespace Global.OutlookStandIn

    <ComVisible(True), ProgId("Outlook.Application")>
    Public Class OutlookApplication
        Public Function CreateItem(ByVal iItemType As Integer) As Object
            Return New MailItem
        End Function
    End Class

    Public Class MailItem
    End Class

    <ComVisible(True), ProgId("Redemption.SafeMailItem")>
    Public Class SafeMailItem
        Public Item As Object
        Public Subject As String
        Public Body As String
        Public ReadOnly Recipients As New SafeRecipients
        Public ReadOnly Attachments As New SafeAttachments

        Public Sub Send()
            'Outlook sends no message without a recipient (Mono's SmtpClient does not check it).
            If Recipients.Count = 0 Then Throw New InvalidOperationException("The message has no recipient.")
            Dim sFolder As String = Environment.GetEnvironmentVariable("OUTLOOK_PICKUP_DIR")
            If String.IsNullOrEmpty(sFolder) Then sFolder = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "outlook-pickup")
            System.IO.Directory.CreateDirectory(sFolder)

            Using msg As New MailMessage()
                msg.From = New MailAddress(Environment.UserName & "@" & Environment.MachineName)
                For Each oRecipient As SafeRecipient In Recipients
                    Select Case oRecipient.Type
                        Case 2 : msg.CC.Add(oRecipient.Address)
                        Case 3 : msg.Bcc.Add(oRecipient.Address)
                        Case Else : msg.To.Add(oRecipient.Address)
                    End Select
                    'The envelope of a pickup message, as .NET writes it; Mono leaves it out.
                    msg.Headers.Add("X-Receiver", oRecipient.Address)
                Next
                msg.Subject = Subject
                msg.Body = Body
                For Each sPath As String In Attachments
                    msg.Attachments.Add(New Attachment(sPath))
                Next
                Dim smtp As New SmtpClient With {.DeliveryMethod = SmtpDeliveryMethod.SpecifiedPickupDirectory, .PickupDirectoryLocation = sFolder}
                smtp.Send(msg)
            End Using
        End Sub
    End Class

    Public Class SafeRecipient
        Public ReadOnly Address As String
        Public Type As Integer = 1

        Public Sub New(ByVal sAddress As String)
            Address = sAddress
        End Sub
    End Class

    Public Class SafeRecipients
        Inherits List(Of SafeRecipient)

        Public Shadows Function Add(ByVal sAddress As String) As SafeRecipient
            Dim oRecipient As New SafeRecipient(sAddress)
            MyBase.Add(oRecipient)
            Return oRecipient
        End Function

        Public Function ResolveAll() As Boolean
            Return True
        End Function
    End Class

    Public Class SafeAttachments
        Inherits List(Of String)
    End Class

    <ComVisible(True), ProgId("Redemption.MAPIUtils")>
    Public Class MAPIUtils
        Public Sub Cleanup()
        End Sub
    End Class

End Namespace
