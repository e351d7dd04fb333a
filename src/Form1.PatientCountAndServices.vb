' Runs diagnostics and upkeep for the EDT and A3 software on the local machine. It runs bundled
' SQL scripts through psql against local PostgreSQL databases and reports patient counts. It also
' checks services and processes, rewrites the A3DataClient.INI schedule, and stops or starts
' services. Results are added to the shared installmessage string, each entry ending in "|" and a
' new line. ServiceController2 is shared: each method sets MachineName and ServiceName and calls
' Refresh before reading Status, so no method relies on what an earlier call left there. The
' readinfiles text box holds a file's text so it can be split with Lines.
Imports Microsoft.Win32
Imports System.Threading
Imports System.IO
Imports System.Web.Services.Protocols
Imports System.Security.Principal
Imports System.Data.SqlClient

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs only when the failedtomovefile text contains the natcode text, ignoring case. A blank
    ''' natcode would match any text, which is why validatenatcode replaces a blank code with fixed
    ''' text.
    ''' </summary>
    Public Sub failedtomovefilefix()
        If failedtomovefile.Text.ToLower.Contains(natcode.Text.ToLower) Then
            Dim pgpassfile As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\postgresql\pgpass.conf"
            ' The user's current pgpass.conf bytes are kept before the file is overwritten below.
            ' When there was no file, this stays Nothing and the temporary file is only deleted at
            ' the end.
            Dim oldpgpass As Byte() = If(File.Exists(pgpassfile), File.ReadAllBytes(pgpassfile), Nothing)
            Try
                ' Each step has its own Try, so a failed write here does not stop the later steps.
                ' psql is then simply pointed at whatever file is at that path.
                Dim newtpptables As String = My.Resources.newtpptables
                File.WriteAllText("C:\apolloshared\newtpptables.sql", newtpptables)
            Catch ex As Exception
            End Try

            Try
                Dim srreportsrequired As String = My.Resources.SRReportsRequired
                ' Both copies are in one Try, so if the write to system32 throws, the second copy
                ' is skipped too.
                File.WriteAllText("C:\windows\system32\SRReportsRequired.txt", srreportsrequired)
                File.WriteAllText("C:\Program Files (x86)\Selvoto\EDT\SRReportsRequired.txt", srreportsrequired)
            Catch ex As Exception
            End Try

            Try
                ' The psql run happens only when the TPP bulk loader DLL is installed.
                If System.IO.File.Exists("C:\Program Files (x86)\Selvoto\EDT\Evmeria.Orpheus.IM1.TPP.BulkDataLoader.dll") = True Then
                    If System.IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\postgresql") = False Then
                        System.IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\postgresql")
                    End If
                    ' On Windows, psql reads passwords from pgpass.conf under the user's
                    ' AppData\postgresql. Without a matching entry, --no-password makes it fail
                    ' instead of prompting. The * matches any database. A file the user already has
                    ' is put back at the end.
                    Dim pgpasswriter As New System.IO.StreamWriter(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\postgresql\pgpass.conf")
                    pgpasswriter.WriteLine("localhost:5432:*:postgres:<db-password>")
                    pgpasswriter.Close()
                    ' Pauses the calling thread for three seconds after the password file is
                    ' closed, before psql starts.
                    Threading.Thread.Sleep(3000)
                    Dim exepath As String = ""
                    ' Only the 9.4 install location is checked. Otherwise exepath stays empty.
                    If System.IO.File.Exists("C:\Program Files\PostgreSQL\9.4\bin\psql.exe") Then
                        exepath = "C:\Program Files\PostgreSQL\9.4\bin\psql.exe"
                    End If
                    Dim process As New Process()
                    Dim startInfo As New ProcessStartInfo()
                    ' The path is wrapped in Chr(34) quotes because "Program Files" contains a
                    ' space. -f runs the script and -o writes its output to spatcount.txt. The
                    ' result looks like: /C "C:\Program Files\PostgreSQL\9.4\bin\psql.exe" -h
                    ' localhost -d im1tpp ...
                    Dim arg = "/C " & Chr(34) & exepath & Chr(34) & " -h localhost -d im1tpp -U postgres -f C:\apolloshared\newtpptables.sql -o C:\apolloshared\spatcount.txt --no-password"
                    startInfo.WindowStyle = ProcessWindowStyle.Hidden
                    startInfo.FileName = "cmd.exe"
                    startInfo.Arguments = arg
                    process.StartInfo = startInfo
                    process.Start()
                    ' Blocks until cmd, and so psql, has exited, so the cleanup below never
                    ' deletes the script or output while they are in use.
                    process.WaitForExit()
                End If
            Catch ex As Exception
            End Try
            Try
                ' Delete comes before the write-back, so the user's own file ends up as it was. If
                ' the delete throws, the restore is skipped because both are in the same Try.
                System.IO.File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\\postgresql\\pgpass.conf")
                If oldpgpass IsNot Nothing Then File.WriteAllBytes(pgpassfile, oldpgpass)
            Catch ex As Exception
            End Try
            Try
                ' The script and its output are removed here without being read.
                System.IO.File.Delete("C:\apolloshared\newtpptables.sql")
            Catch ex As Exception
            End Try
            Try
                System.IO.File.Delete("C:\apolloshared\spatcount.txt")
            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Runs a patient-count script against the TPP database, the EMIS database, or both, depending
    ''' on which bulk loader DLL exists. It then reports the psql row-count footer from
    ''' patcount.txt.
    ''' </summary>
    Sub postgrespat()
        ' A password file that the user already has is put back at the end.
        Dim pgpassfile As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\postgresql\pgpass.conf"
        Dim oldpgpass As Byte() = If(File.Exists(pgpassfile), File.ReadAllBytes(pgpassfile), Nothing)
        Try
            ' Removing the old output first means a count from an earlier run is never reported
            ' when psql does not run this time.
            System.IO.File.Delete("C:\apolloshared\patcount.txt")
        Catch ex As Exception
        End Try
        Try
            ' Both loader blocks write the same count.sql and patcount.txt. When both DLLs exist,
            ' the EMIS run replaces the TPP files before the output is read once.
            If System.IO.File.Exists("C:\Program Files (x86)\Selvoto\EDT\Evmeria.Orpheus.IM1.TPP.BulkDataLoader.dll") = True Then
                Dim countpatienttpp As String = My.Resources.countpatienttpp
                File.WriteAllText("C:\apolloshared\count.sql", countpatienttpp)
                If System.IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\postgresql") = False Then
                    System.IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\postgresql")
                End If
                Dim pgpasswriter As New System.IO.StreamWriter(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\postgresql\pgpass.conf")
                pgpasswriter.WriteLine("localhost:5432:*:postgres:<db-password>")
                pgpasswriter.Close()
                Threading.Thread.Sleep(3000)
                Dim exepath As String = ""
                If System.IO.File.Exists("C:\Program Files\PostgreSQL\9.4\bin\psql.exe") Then
                    exepath = "C:\Program Files\PostgreSQL\9.4\bin\psql.exe"
                End If
                Dim process As New Process()
                Dim startInfo As New ProcessStartInfo()
                Dim arg = "/C " & Chr(34) & exepath & Chr(34) & " -h localhost -d im1tpp -U postgres -f C:\apolloshared\count.sql -o C:\apolloshared\patcount.txt --no-password"
                startInfo.WindowStyle = ProcessWindowStyle.Hidden
                startInfo.FileName = "cmd.exe"
                startInfo.Arguments = arg
                process.StartInfo = startInfo
                process.Start()
                process.WaitForExit()
            End If
        Catch ex As Exception
        End Try
        Try
            If System.IO.File.Exists("C:\Program Files (x86)\Selvoto\EDT\Evmeria.Orpheus.IM1.EMIS.BulkDataLoader.dll") = True Then
                Dim countpatientemis As String = My.Resources.countpatientemis
                File.WriteAllText("C:\apolloshared\count.sql", countpatientemis)
                If System.IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\postgresql") = False Then
                    System.IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\postgresql")
                End If
                Dim pgpasswriter As New System.IO.StreamWriter(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\postgresql\pgpass.conf")
                pgpasswriter.WriteLine("localhost:5432:*:postgres:<db-password>")
                pgpasswriter.Close()
                Threading.Thread.Sleep(3000)
                Dim exepath As String = ""
                If System.IO.File.Exists("C:\Program Files\PostgreSQL\9.4\bin\psql.exe") Then
                    exepath = "C:\Program Files\PostgreSQL\9.4\bin\psql.exe"
                End If
                Dim process As New Process()
                Dim startInfo As New ProcessStartInfo()
                ' The EMIS branch queries im1web, while the TPP branch uses im1tpp.
                Dim arg = "/C " & Chr(34) & exepath & Chr(34) & " -h localhost -d im1web -U postgres -f C:\apolloshared\count.sql -o C:\apolloshared\patcount.txt --no-password"
                startInfo.WindowStyle = ProcessWindowStyle.Hidden
                startInfo.FileName = "cmd.exe"
                startInfo.Arguments = arg
                process.StartInfo = startInfo
                process.Start()
                process.WaitForExit()
            End If
        Catch ex As Exception
        End Try
        Try
            ' The output goes into readinfiles so its Lines property can split it.
            If System.IO.File.Exists("C:\apolloshared\patcount.txt") Then
                Dim patcountreader As IO.StreamReader
                patcountreader = New IO.StreamReader("C:\apolloshared\patcount.txt")
                readinfiles.Text = patcountreader.ReadToEnd
                patcountreader.Close()
                For Each line In readinfiles.Lines
                    ' psql's table output ends with a footer such as "(1250 rows)", which is added
                    ' as "PostGres Pat Count: (1250 rows)|". A one-row result prints "(1 row)",
                    ' which has no "rows)", so nothing is added. Only the first match is used.
                    If line.ToLower.Contains("rows)") Then
                        installmessage = installmessage & "PostGres Pat Count: " & line & "|" & vbNewLine
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
        Try
            ' Restores the user's pgpass.conf in the same way as failedtomovefilefix.
            System.IO.File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\\postgresql\\pgpass.conf")
            If oldpgpass IsNot Nothing Then File.WriteAllBytes(pgpassfile, oldpgpass)
        Catch ex As Exception
        End Try
        Try
            System.IO.File.Delete("C:\apolloshared\count.sql")
        Catch ex As Exception
        End Try
        Try
            System.IO.File.Delete("C:\apolloshared\patcount.txt")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Compares process names without regard to case. At most one message is added, because the
    ''' method exits on the first match.
    ''' </summary>
    Public Sub issqsrunnerrunning()
        Try
            Dim checksqsrunner() As System.Diagnostics.Process = System.Diagnostics.Process.GetProcesses
            For Each sqsprocess In checksqsrunner
                If sqsprocess.ProcessName.ToLower.Contains("sqsrunner") Then
                    installmessage = installmessage & "SQSRunner is Running a Report" & "|" & vbNewLine
                    Exit Sub
                End If
            Next sqsprocess
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Copies every line of the INI into installmessage, each with its own "|" ending.
    ''' progfilepathfound is joined directly to the relative path, so it must end with a separator.
    ''' </summary>
    Sub checka3runtimes()
        Try
            If File.Exists(progfilepathfound & "Selvoto\A3\Practice1\A3DataClient.INI") Then
                Dim inireader As IO.StreamReader
                inireader = New IO.StreamReader(progfilepathfound & "Selvoto\A3\Practice1\A3DataClient.INI")
                readinfiles.Text = inireader.ReadToEnd
                inireader.Close()
                For Each Line In readinfiles.Lines
                    installmessage = installmessage & Line & "|" & vbNewLine
                Next
            Else
                installmessage = installmessage & "A3dataclient.ini not found" & "|" & vbNewLine
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs only when changea3times contains the natcode text and a3serviceorstandalone holds the
    ''' service text, which isa3runningasaservice sets. Call that method first. It stops A2Client,
    ''' A3DataClient and the A3Client service, rewrites the INI schedule, then starts the service
    ''' again.
    ''' </summary>
    Public Sub changea3runtimes()
        If changea3times.Text.ToLower.Contains(natcode.Text.ToLower) = True Then
            If a3serviceorstandalone = "A3 Running as a Service" Then
                installmessage = installmessage & "|" & vbNewLine
                Try
                    Dim runningprocesses() As System.Diagnostics.Process = System.Diagnostics.Process.GetProcesses
                    For Each process In runningprocesses
                        If process.ProcessName.ToLower.Contains("a2client") Then
                            process.Kill()
                        End If
                        If process.ProcessName.ToLower.Contains("a3dataclient") Then
                            process.Kill()
                        End If
                    Next
                    ' Shell returns without waiting for sc, so the five-second sleep after it
                    ' gives the service time to stop before the INI is rewritten.
                    Shell("sc stop a3client", AppWinStyle.Hide)
                Catch ex As Exception
                End Try
                Threading.Thread.Sleep(5000)
                Try
                    Dim writenewfile As String
                    Dim readthefile As IO.StreamReader
                    readthefile = New IO.StreamReader(progfilepathfound & "Selvoto\A3\Practice1\A3DataClient.INI")
                    readinfiles.Text = readthefile.ReadToEnd
                    readthefile.Close()
                    Dim midstring As String = ""
                    Dim copyline As Integer = 1
                    ' Keeps every non-blank line except those containing start=, end= or
                    ' activeperiods, ignoring case. The end= test also drops lines such as
                    ' "weekend=1".
                    For Each Line In readinfiles.Lines
                        If Line.Trim <> "" Then
                            copyline = 1
                            If Line.ToLower.Contains("start=") Then copyline = 0
                            If Line.ToLower.Contains("end=") Then copyline = 0
                            If Line.ToLower.Contains("activeperiods") Then copyline = 0
                            If copyline = 1 Then
                                midstring = midstring & Line & vbNewLine
                            End If
                        End If
                    Next
                    Dim startruntime As String = "05"
                    Dim endruntime As String = "20"
                    ' a3runtimes is the template for the new schedule. Each "start=" becomes
                    ' "start=05:00:00" and each "end=" becomes "end=20:59:00". Unlike the filter
                    ' above, Replace here is case-sensitive.
                    Dim schedule As String = a3runtimes.Text.Replace("start=", "start=" & startruntime & ":00:00").Replace("end=", "end=" & endruntime & ":59:00")
                    ' Only the exact text "PollServerMinutes=360" is changed, to 120. Any other
                    ' value is left as it is. midstring ends in a new line, so the schedule starts
                    ' on its own line.
                    writenewfile = midstring.Replace("PollServerMinutes=360", "PollServerMinutes=120") & schedule
                    ' The INI is overwritten only if reading it succeeded. A failed read leaves
                    ' the Try before this point and keeps the old file.
                    Dim newinifile As New StreamWriter(progfilepathfound & "Selvoto\A3\Practice1\A3DataClient.INI")
                    newinifile.Write(writenewfile)
                    newinifile.Close()
                Catch ex As Exception
                End Try
                Threading.Thread.Sleep(5000)
                Try
                    ServiceController2.MachineName = System.Environment.MachineName
                    ServiceController2.ServiceName = "A3Client"
                    ServiceController2.Refresh()
                    ' The service is started only if it is not already running. Any exception,
                    ' such as a missing service, falls back to sc start.
                    If ServiceController2.Status <> ServiceProcess.ServiceControllerStatus.Running Then
                        ServiceController2.Start()
                    End If
                Catch ex As Exception
                    Shell("sc start a3client", AppWinStyle.Hide)
                End Try
                Threading.Thread.Sleep(5000)

            End If
        End If
    End Sub

    ''' <summary>
    ''' The service name comes from sqlinstancefound. Stop returns without waiting for the service
    ''' to finish stopping, so the 20-second sleep gives it time. There is no sleep when the service
    ''' was already stopped.
    ''' </summary>
    Sub stopapollomed()
        Try
            ServiceController2.MachineName = System.Environment.MachineName
            ServiceController2.ServiceName = sqlinstancefound
            ServiceController2.Refresh()
            If ServiceController2.Status <> ServiceProcess.ServiceControllerStatus.Stopped Then
                ServiceController2.Stop()
                Thread.Sleep(20000)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors stopapollomed: a ten-second sleep follows a start request, and there is none when
    ''' the service is already running.
    ''' </summary>
    Sub startapollomed()
        Try
            ServiceController2.MachineName = System.Environment.MachineName
            ServiceController2.ServiceName = sqlinstancefound
            ServiceController2.Refresh()
            If ServiceController2.Status <> ServiceProcess.ServiceControllerStatus.Running Then
                ServiceController2.Start()
                Thread.Sleep(10000)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' After a seven-second pause, adds one "NOT RUNNING" line for each checked service that is not
    ''' in the Running state. Reading Status for a service that does not exist throws, and the empty
    ''' Catch swallows it, so a missing service adds no message.
    ''' </summary>
    Sub checkforrunningservices()
        Threading.Thread.Sleep(7000)

        issqsrunnerrunning()


        ' The APOLLOMED and EvmeriaRegulator checks apply only when the EDT folder exists.
        If IO.Directory.Exists("C:\Program Files (x86)\Selvoto\EDT") Then
            Try
                ServiceController2.MachineName = System.Environment.MachineName
                ServiceController2.ServiceName = sqlinstancefound
                ServiceController2.Refresh()
                If ServiceController2.Status <> ServiceProcess.ServiceControllerStatus.Running Then
                    installmessage = installmessage & "APOLLOMED NOT RUNNING" & "|" & vbNewLine
                End If
            Catch ex As Exception
            End Try
            Try
                ServiceController2.MachineName = System.Environment.MachineName
                ServiceController2.ServiceName = "EvmeriaRegulator"
                ServiceController2.Refresh()
                If ServiceController2.Status <> ServiceProcess.ServiceControllerStatus.Running Then
                    installmessage = installmessage & "EvmeriaRegulator NOT RUNNING" & "|" & vbNewLine
                End If
            Catch ex As Exception
            End Try
        End If


        Try
            ServiceController2.MachineName = System.Environment.MachineName
            ServiceController2.ServiceName = postgresservicenamefound
            ServiceController2.Refresh()
            If ServiceController2.Status <> ServiceProcess.ServiceControllerStatus.Running Then
                installmessage = installmessage & "POSTGRES NOT RUNNING" & "|" & vbNewLine
            End If
        Catch ex As Exception
        End Try

        Try
            ServiceController2.MachineName = System.Environment.MachineName
            ServiceController2.ServiceName = "EvmeriaDataCollection"
            ServiceController2.Refresh()
            If ServiceController2.Status <> ServiceProcess.ServiceControllerStatus.Running Then
                installmessage = installmessage & "EvmeriaDataCollection NOT RUNNING" & "|" & vbNewLine
            End If
        Catch ex As Exception
        End Try

        ' Evmeria Leto is checked only when its LetoPostgreSQL.ini exists.
        If File.Exists(progfilepathfound & "Selvoto\SQLSuite\LetoPostgreSQL.ini") Then
            Try
                ServiceController2.MachineName = System.Environment.MachineName
                ServiceController2.ServiceName = "Evmeria Leto"
                ServiceController2.Refresh()
                If ServiceController2.Status <> ServiceProcess.ServiceControllerStatus.Running Then
                    installmessage = installmessage & "Evmeria Leto NOT RUNNING" & "|" & vbNewLine
                End If
            Catch ex As Exception
            End Try
        End If

        Try
            Dim A2ClientRunning As Boolean = False
            Dim runningprocesses() As System.Diagnostics.Process = System.Diagnostics.Process.GetProcesses
            ' The whole process list is scanned to set the flag, and the message is added once,
            ' after the loop.
            For Each process In runningprocesses
                If process.ProcessName.ToLower.Contains("a2client") Then
                    A2ClientRunning = True
                End If
            Next
            If A2ClientRunning = False Then
                installmessage = installmessage & "A2Client.Exe NOT RUNNING" & "|" & vbNewLine
            End If
        Catch ex As Exception
        End Try

    End Sub

    Sub pcsoffsetruninhour()
        If changea3times.Text.ToLower.Contains(natcode.Text.ToLower) = True Then

            ' The next hour of the day as two-digit text: at 23:00 this gives "00". It only changes
            ' when changea3times contains the nat code.
            runinhouremis = Now.AddHours(1).ToString("HH")
        End If
    End Sub

    ''' <summary>
    ''' Start failures are caught by the inner Try. A failed Status read is caught by the outer one.
    ''' </summary>
    Sub starta2sftp()
        Try
            ServiceController2.MachineName = System.Environment.MachineName
            ServiceController2.ServiceName = "EvmeriaDataCollection"
            ServiceController2.Refresh()
            If ServiceController2.Status <> ServiceProcess.ServiceControllerStatus.Running Then
                Try
                    ServiceController2.Start()
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Asks EvmeriaDataCollection to stop, then kills any process whose name contains
    ''' "apollodatacollection". It does this whether or not Stop succeeded.
    ''' </summary>
    Sub stopa2sftp()
        Try
            ServiceController2.MachineName = System.Environment.MachineName
            ServiceController2.ServiceName = "EvmeriaDataCollection"
            ServiceController2.Refresh()
            If ServiceController2.Status <> ServiceProcess.ServiceControllerStatus.Stopped Then
                Try
                    ServiceController2.Stop()
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
        End Try
        Try
            Dim runningprocesses() As System.Diagnostics.Process = System.Diagnostics.Process.GetProcesses
            For Each process In runningprocesses
                If process.ProcessName.ToLower.Contains("apollodatacollection") Then
                    process.Kill()
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Searches every subfolder of systemonepathfound plus natcode.Text for a path containing
    ''' "srmanifest.csv". On the first match it sets manifestfound, reports the path and exits.
    ''' manifestfound is never set to False here. An exception during the search, such as an
    ''' unreadable folder, ends it and leaves the flag unchanged.
    ''' </summary>
    Sub lookformanifest()
        Dim foundfile As String
        Try
            For Each foundfile In IO.Directory.GetFiles(systemonepathfound & natcode.Text, "*", IO.SearchOption.AllDirectories)
                If foundfile.ToLower.Contains("srmanifest.csv") Then
                    manifestfound = True
                    installmessage = installmessage & foundfile & " Available" & "|" & vbNewLine
                    Exit Sub
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' a3serviceorstandalone is changed only when A3Client is Running. Otherwise it keeps its
    ''' earlier value, which is added to installmessage in either case.
    ''' </summary>
    Sub isa3runningasaservice()
        Try
            ServiceController2.MachineName = System.Environment.MachineName
            ServiceController2.ServiceName = "A3Client"
            ServiceController2.Refresh()
            If ServiceController2.Status = ServiceProcess.ServiceControllerStatus.Running Then
                a3serviceorstandalone = "A3 Running as a Service"
            End If
        Catch ex As Exception
        End Try

        installmessage = installmessage & a3serviceorstandalone & "|" & vbNewLine
    End Sub

    ''' <summary>
    ''' Empties RegulatorLog in the EDTV2 database, using the connection string in the
    ''' sqlserverstring text box. Fill runs the TRUNCATE, and with no result set the DataSet stays
    ''' empty. The Finally block runs even after Exit Sub, and calling Close again on a closed
    ''' connection does nothing.
    ''' </summary>
    Sub truncateregulatorlog()

        Dim sqlQuery As String
        Dim connectionString = sqlserverstring.Text
        Dim con As New SqlConnection(connectionString)
        sqlQuery = "TRUNCATE TABLE [EDTV2].[dbo].[RegulatorLog]"
        Try
            con.Open()
            Dim da As New SqlDataAdapter(sqlQuery, con)
            Dim ds As New DataSet()
            da.Fill(ds, "leto")
            da.Dispose()
            con.Close()
            Exit Sub
        Catch Ex As Exception
            con.Close()
        Finally
            con.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Removes every space before the test, so a natcode of "  " becomes "" and is replaced. This
    ''' keeps the Contains checks above from matching every text.
    ''' </summary>
    Sub validatenatcode()
        If natcode.Text.Trim.Replace(" ", "") = "" Then natcode.Text = "Nat Code Not Found"
    End Sub
End Class
