''' <summary>
''' Sends a file by e-mail through Outlook: a new message with the file attached is shown for the
''' user to address and send.
''' </summary>
Module OutlookMail

    Friend Sub SendMail(ByVal MyOwner As IWin32Window, ByVal MyFile As IO.FileInfo)
        Try
            Dim MyOutlook As Object = CreateObject("Outlook.Application")
            Dim MyMail As Object = MyOutlook.CreateItem(0)
            MyMail.Subject = MyFile.Name
            MyMail.Attachments.Add(MyFile.FullName)
            MyMail.Display(False)
        Catch ex As Exception
            MessageBox.Show(MyOwner, ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

End Module
