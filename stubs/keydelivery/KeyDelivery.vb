' Stand-in for the IMKeyDeliveryService web service that Evmeria Patch reports to, for running it on
' this machine: answers the SOAP 1.1 operation ReportInstallResult on http://127.0.0.1:<port>/, records
' the five values it receives in a file (overwritten by each report) and prints them.
' Run: KeyDelivery.exe <port> <record file>
Module KeyDelivery

    Const ServiceNamespace As String = "http://keydelivery.example/imkeydelivery"

    Sub Main(ByVal args() As String)
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        listener.Start()
        Console.WriteLine("IMKeyDeliveryService stand-in on http://127.0.0.1:" & args(0) & "/")
        Do
            Dim context = listener.GetContext()
            Dim request As New XmlDocument
            request.Load(context.Request.InputStream)
            Dim operation = request.GetElementsByTagName("ReportInstallResult", ServiceNamespace)
            Dim answer As String
            If operation.Count = 1 Then
                Dim values = operation(0)
                Dim record = "NatCode: " & values("NatCode", ServiceNamespace).InnerText & vbLf &
                    "ClinSysID: " & values("ClinSysID", ServiceNamespace).InnerText & vbLf &
                    "InstallerVersion: " & values("InstallerVersion", ServiceNamespace).InnerText & vbLf &
                    "InstallSuccess: " & values("InstallSuccess", ServiceNamespace).InnerText & vbLf &
                    "InstallMessage:" & vbLf & values("InstallMessage", ServiceNamespace).InnerText & vbLf
                File.WriteAllText(args(1), record)
                Console.Write(record)
                answer = "<ReportInstallResultResponse xmlns=""" & ServiceNamespace & """><ReportInstallResultResult>Recorded</ReportInstallResultResult></ReportInstallResultResponse>"
            Else
                context.Response.StatusCode = 500
                answer = "<soap:Fault><faultcode>soap:Client</faultcode><faultstring>Only ReportInstallResult is answered here.</faultstring></soap:Fault>"
            End If
            Dim body = Text.Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body>" & answer & "</soap:Body></soap:Envelope>")
            context.Response.ContentType = "text/xml; charset=utf-8"
            context.Response.OutputStream.Write(body, 0, body.Length)
            context.Response.Close()
        Loop
    End Sub

End Module
