' Stand-in for Microsoft Outlook (a host program this machine lacks): a mail item that prints the
' message (recipients, subject, body, attachments with their size) on standard output.
Namespace Microsoft.Office.Interop.Outlook

    <System.Runtime.InteropServices.ProgId("Outlook.Application")>
    Public Class Application
        Public Function CreateItem(ItemType As Integer) As MailItem
            If ItemType <> 0 Then Throw New ArgumentException("Solo se admite olMailItem (0)")
            Return New MailItem
        End Function
    End Class

    Public Class MailItem
        Public Property [To] As String = ""
        Public Property CC As String = ""
        Public Property BCC As String = ""
        Public Property Subject As String = ""
        Public Property Body As String = ""
        Public ReadOnly Property Attachments As New Attachments

        Public Sub Display(Optional Modal As Object = Nothing)
            Print("Display")
        End Sub

        Public Sub Send()
            Print("Send")
        End Sub

        Private Sub Print(how As String)
            Console.WriteLine("Outlook {0}: To: {1} | CC: {2} | BCC: {3}", how, [To], CC, BCC)
            Console.WriteLine("Subject: " & Subject)
            Console.WriteLine("Body: " & Body)
            Attachments.L.ForEach(Sub(a) Console.WriteLine("Attachment: " & a))
        End Sub
    End Class

    Public Class Attachments
        Friend L As New List(Of String)

        ' Como Outlook, toma el fichero al añadirlo: falla si no existe.
        Public Sub Add(Source As Object)
            L.Add(Source & " (" & New IO.FileInfo(Source).Length & " bytes)")
        End Sub
    End Class

End Namespace
