' Stand-in (see README.md) for the licence activation web service that Lormetro.Client's
' ProductKeyActivationService proxy calls over SOAP. The real service can't be had, so this one
' answers every call (ActivateKey, RegisterCustomerAndGenerateTrial, RegisterCustomerAndGenerateTrial2)
' with a SOAP fault that refuses it: it grants no key and no trial.
'
' Start: mono stubs/LicenceService/bin/Debug/LicenceService.exe [prefix]
' The prefix defaults to the address in the client's settings, http://localhost:8765/.
Imports System.IO
Imports System.Net
Imports System.Text

Module Program

    Private Const DefaultPrefix As String = "http://localhost:8765/"

    Sub Main(args As String())
        Dim prefix As String = If(args.Length > 0, args(0), DefaultPrefix)
        Using listener As New HttpListener()
            listener.Prefixes.Add(prefix)
            listener.Start()
            Console.WriteLine("Licence service stand-in on " & prefix & ": it refuses every call.")
            Do
                Refuse(listener.GetContext())
            Loop
        End Using
    End Sub

    Private Sub Refuse(context As HttpListenerContext)
        Dim action As String = If(context.Request.Headers("SOAPAction"), "").Trim(""""c)
        Using reader As New StreamReader(context.Request.InputStream)
            reader.ReadToEnd()
        End Using
        Console.WriteLine(DateTime.Now.ToString("s") & " refused " & action)

        Dim body As String =
            "<?xml version=""1.0"" encoding=""utf-8""?>" &
            "<soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/"">" &
            "<soap:Body><soap:Fault><faultcode>soap:Client</faultcode>" &
            "<faultstring>The licence service refused the request: the product key is not valid.</faultstring><detail />" &
            "</soap:Fault></soap:Body></soap:Envelope>"
        Dim bytes As Byte() = Encoding.UTF8.GetBytes(body)

        context.Response.StatusCode = 500
        context.Response.ContentType = "text/xml; charset=utf-8"
        context.Response.ContentLength64 = bytes.Length
        context.Response.OutputStream.Write(bytes, 0, bytes.Length)
        context.Response.Close()
    End Sub

End Module
