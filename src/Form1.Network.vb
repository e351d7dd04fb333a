' Collects machine and network details for a text report built up in installmessage.
' getprogfilepath works out the Program Files folder, a bitness label and a database install
' directory, then makes sure an application folder exists. getipandhostnameuptime adds the host
' and user name to installmessage. It then writes each non-loopback interface's addresses, masks
' and DNS servers into readinfiles and parses those lines back to choose a private IPv4 address
' and its subnet. The parsing relies on the exact "IP Address : " and "Subnet Mask : " prefixes
' written earlier in that method. The browser handler pulls an address out of a loaded page into
' Label18.
Imports System.Runtime.InteropServices
Imports System.Net
Imports System.Data
Imports System.IO


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Sub getprogfilepath()
        Try
            ' The trailing "\" lets later code join folder names onto the path directly.
            progfilepathfound = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) + "\"
            ' The path holds "86" when a 32-bit process runs on 64-bit Windows and gets "Program
            ' Files (x86)", so only that case is labelled "64 Bit".
            If progfilepathfound.Contains("86") = True Then
                osversionfound = "64 Bit"
                ' The 64-bit install key is read in the 64-bit registry view, which a 32-bit
                ' process is otherwise redirected away from.
                postinstallpathfound = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64).OpenSubKey("SOFTWARE\PostgreSQL\Installations\postgresql-x64-9.4")?.GetValue("Base Directory", Nothing)
                ' If the key is missing, ?. yields Nothing, and VB treats Nothing = "" as True, so
                ' the default path is used.
                If postinstallpathfound = "" Then
                    postinstallpathfound = "C:\Program Files\PostgreSQL\9.4"
                Else

                End If


            Else
                osversionfound = "32 Bit"
                ' GetValue returns Nothing when the key or value is absent, which the test below
                ' also catches.
                postinstallpathfound = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\PostgreSQL\Installations\postgresql-9.4", "Base Directory", Nothing)
                If postinstallpathfound = "" Then
                    postinstallpathfound = "C:\Program Files\PostgreSQL\9.4"
                Else

                End If
            End If
         
        Catch ex As Exception

        End Try
        ' This runs even if the first block failed, but progfilepathfound may then be unset.
        Try
            If Directory.Exists(progfilepathfound + "Apollosoft\") = False Then
                Directory.CreateDirectory(progfilepathfound + "Apollosoft\")
            End If
        Catch ex As Exception

        End Try

    End Sub

 

    Public Sub getipandhostnameuptime()
        Try

        Catch ex As Exception

        End Try
        Dim hoststring, userstring As String
        Try
            hoststring = Environment.MachineName
            userstring = Environment.UserName
            ' Each report entry has the form "LABEL - value|" followed by a newline.
            installmessage = installmessage & "HOST NAME - " & hoststring & "|" & vbNewLine        'hostname
  
            installmessage = installmessage & "User Logged In - " & userstring & "|" & vbNewLine

        Catch ex As Exception

        End Try

        Try

            Dim ni As System.Net.NetworkInformation.NetworkInterface
            Dim nics As System.Net.NetworkInformation.NetworkInterface() = _
                    System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()

            Dim ipprops As System.Net.NetworkInformation.IPInterfaceProperties = Nothing
            Dim gws As System.Net.NetworkInformation.GatewayIPAddressInformationCollection = Nothing

            For Each ni In nics

                If ni.NetworkInterfaceType <> System.Net.NetworkInformation.NetworkInterfaceType.Loopback Then

                    ' readinfiles holds this listing so the loop after it can parse it line by
                    ' line.
                    readinfiles.AppendText(ni.Name + Environment.NewLine)
                    readinfiles.AppendText(ni.Description + Environment.NewLine)
                    ipprops = ni.GetIPProperties
                    gws = ipprops.GatewayAddresses

                    Dim uniCol As System.Net.NetworkInformation.UnicastIPAddressInformationCollection = ni.GetIPProperties().UnicastAddresses
                    Dim props As System.Net.NetworkInformation.IPInterfaceProperties = ni.GetIPProperties

                    Dim uniInfo As System.Net.NetworkInformation.UnicastIPAddressInformation

                    For Each uniInfo In uniCol

                        Try
                            readinfiles.AppendText("IP Address : " + uniInfo.Address.ToString + Environment.NewLine)
                        Catch ex As Exception

                        End Try

                        Try
                            readinfiles.AppendText("Subnet Mask : " + uniInfo.IPv4Mask.ToString + Environment.NewLine)
                        Catch ex As Exception
                            subnet = ("Can't Obtain Subnet")
                        End Try

                    Next

                    ' Each DNS address is joined through its ToString into one comma-separated
                    ' line.
                    readinfiles.AppendText("DNS Address :" + String.Join(", ", props.DnsAddresses) + Environment.NewLine)
                End If

            Next

            ' Every address line is tested for the three private prefixes at the start of the
            ' address, and the last matching line wins; the subnet is the mask that follows it.
            ' Lines with "%" are skipped, which drops IPv6 addresses that carry a scope suffix.
            Dim maskfollows As Boolean = False
            For Each foundline As String In readinfiles.Lines
                If foundline.ToLower.Contains("ip address") = True AndAlso foundline.Contains("%") = False Then
                    If foundline.Contains(": 192.") = True Then
                        ipfound.Text = foundline.Replace("IP Address : ", "")
                    End If
                    If foundline.Contains(": 172.") = True Then
                        ipfound.Text = foundline.Replace("IP Address : ", "")
                    End If

                    If foundline.Contains(": 10.") = True Then
                        ipfound.Text = foundline.Replace("IP Address : ", "")
                    End If
                    maskfollows = (ipfound.Text = foundline.Replace("IP Address : ", ""))

                End If
                If maskfollows AndAlso foundline.ToLower.Contains("subnet mask") = True AndAlso foundline.Contains("255.") = True Then
                    subnet = foundline.Replace("Subnet Mask : ", "")
                End If

            Next

            ' If no private address matched, ipfound.Text keeps whatever it held before this call.
            installmessage = installmessage & "LOCAL IP - " & ipfound.Text & "|" & vbNewLine
            installmessage = installmessage & "SUBNET - " & subnet & "|" & vbNewLine

        Catch ex As Exception

        End Try


    End Sub


    Private Sub WebBrowser1_DocumentCompleted(sender As Object, e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted

        ' The page source is copied into TextBox1 so its Lines property can split it for scanning.
        TextBox1.Text = WebBrowser1.DocumentText

        Try
            For Each line As String In TextBox1.Lines
                If line.Contains("The N3 facing IP address you are connecting from is") = True Then
                    WebBrowser1.Stop()

                    ' The fixed sentence and the bold tags are removed, leaving only the address.
                    ' Only the first matching line is used, and Stop halts any further loading.
                    Label18.Text = line.Replace("The N3 facing IP address you are connecting from is: <b>", "").Replace("</b>", "")
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try

    End Sub

 
    Private Sub TextBox1_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub
End Class
