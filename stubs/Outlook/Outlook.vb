' Stand-in (see README.md) for the mail client that 011's OutlookMail.SendMail reaches through
' CreateObject("Outlook.Application"): that host program is not on this machine. Mono's CreateObject finds a class by
' its ProgId attribute among the assemblies beside the program, so the program loads this one. It holds only the members
' SendMail calls: CreateItem gives a mail message whose Display writes the message, its subject and its attachments,
' as a MIME .eml file into the Outlook folder of the user's home (~/Outlook), for any mail program to open and send.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

<ProgId("Outlook.Application")>
Public Class Application

    ''' <summary>A new mail message (item type 0); no other item type is made.</summary>
    Public Function CreateItem(ByVal ItemType As Integer) As MailItem
        If ItemType <> 0 Then Throw New ArgumentException("Only mail items (0) are made.", NameOf(ItemType))
        Return New MailItem()
    End Function

End Class

Public Class MailItem

    Public Property Subject As String = String.Empty
    Public ReadOnly Property Attachments As New Attachments()

    ''' <summary>The folder the messages are written into: ~/Outlook.</summary>
    Public Shared ReadOnly Property Folder As String
        Get
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "Outlook")
        End Get
    End Property

    ''' <summary>Writes the message as an .eml file named after its subject, where the client would show it.</summary>
    Public Sub Display(Optional ByVal Modal As Boolean = False)
        Directory.CreateDirectory(Folder)
        Dim MyName As String = String.Join("_", Subject.Split(Path.GetInvalidFileNameChars()))
        If MyName.Length = 0 Then MyName = "Message"
        Dim MyBoundary As String = "----=_Part_" & Guid.NewGuid().ToString("N")
        Dim MyText As New StringBuilder()
        MyText.Append("Date: ").Append(DateTime.Now.ToString("ddd, dd MMM yyyy HH:mm:ss zz00", Globalization.CultureInfo.InvariantCulture)).Append(vbCrLf)
        MyText.Append("Subject: ").Append(Subject).Append(vbCrLf)
        MyText.Append("X-Unsent: 1").Append(vbCrLf)
        MyText.Append("MIME-Version: 1.0").Append(vbCrLf)
        MyText.Append("Content-Type: multipart/mixed; boundary=""").Append(MyBoundary).Append("""").Append(vbCrLf).Append(vbCrLf)
        MyText.Append("--").Append(MyBoundary).Append(vbCrLf)
        MyText.Append("Content-Type: text/plain; charset=utf-8").Append(vbCrLf).Append(vbCrLf)
        MyText.Append(Subject).Append(vbCrLf)
        For Each MyFile As String In Attachments.Files
            MyText.Append("--").Append(MyBoundary).Append(vbCrLf)
            MyText.Append("Content-Type: application/octet-stream; name=""").Append(Path.GetFileName(MyFile)).Append("""").Append(vbCrLf)
            MyText.Append("Content-Transfer-Encoding: base64").Append(vbCrLf)
            MyText.Append("Content-Disposition: attachment; filename=""").Append(Path.GetFileName(MyFile)).Append("""").Append(vbCrLf).Append(vbCrLf)
            MyText.Append(Convert.ToBase64String(File.ReadAllBytes(MyFile), Base64FormattingOptions.InsertLineBreaks)).Append(vbCrLf)
        Next
        MyText.Append("--").Append(MyBoundary).Append("--").Append(vbCrLf)
        File.WriteAllText(Path.Combine(Folder, MyName & ".eml"), MyText.ToString(), New UTF8Encoding(False))
    End Sub

End Class

Public Class Attachments

    Friend ReadOnly Files As New List(Of String)

    Public Sub Add(ByVal Source As String)
        If Not File.Exists(Source) Then Throw New FileNotFoundException("The attachment does not exist.", Source)
        Files.Add(Source)
    End Sub

End Class
