Imports System.Security.Permissions
Imports Microsoft.Win32.RegistryKey
Imports Microsoft.Win32
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.ServiceProcess
Imports System.IO
Imports System.Threading
Imports Evmeria.IMQAService
Imports System.Security.AccessControl
Imports System.Diagnostics
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds allow rules for the SQL Server service account, built from sqlinstancefound (filled by
    ''' instancefound), and for Everyone. Each folder has its own Try with an empty Catch. A folder
    ''' that is missing, or whose access list can't be changed, is skipped without any line in
    ''' installmessage, and the later folders are still handled.
    ''' </summary>
    Public Sub sqlserverpermissions()
        ' Each rule is added to the folder's own access list. The SQL Server service gets Modify
        ' on the data folders; the program folders, which hold service binaries, are only read.

        Try
            Dim path As String = "C:\EMISIM1DATA"
            Dim User As String = "NT SERVICE\" & sqlinstancefound
            Dim dirInfo As New System.IO.DirectoryInfo(path)
            Dim dirSecurity As System.Security.AccessControl.DirectorySecurity = dirInfo.GetAccessControl()
            ' ContainerInherit with ObjectInherit and no propagation flags makes the rule cover
            ' the folder, its subfolders and its files. AddAccessRule only changes the copy
            ' returned by GetAccessControl, so nothing reaches the disk until SetAccessControl on
            ' the next line.
            dirSecurity.AddAccessRule(New System.Security.AccessControl.FileSystemAccessRule(User, System.Security.AccessControl.FileSystemRights.Modify, System.Security.AccessControl.InheritanceFlags.ContainerInherit Or System.Security.AccessControl.InheritanceFlags.ObjectInherit, System.Security.AccessControl.PropagationFlags.None, System.Security.AccessControl.AccessControlType.Allow))
            dirInfo.SetAccessControl(dirSecurity)
        Catch ex As Exception

        End Try
        Try
            ' systemonepathfound is the extract folder that fixtppsystemonefolder finds or
            ' creates, so this grant only reaches it when that method has already run.
            Dim path As String = systemonepathfound
            Dim User As String = "NT SERVICE\" & sqlinstancefound
            Dim dirInfo As New System.IO.DirectoryInfo(path)
            Dim dirSecurity As System.Security.AccessControl.DirectorySecurity = dirInfo.GetAccessControl()
            dirSecurity.AddAccessRule(New System.Security.AccessControl.FileSystemAccessRule(User, System.Security.AccessControl.FileSystemRights.Modify, System.Security.AccessControl.InheritanceFlags.ContainerInherit Or System.Security.AccessControl.InheritanceFlags.ObjectInherit, System.Security.AccessControl.PropagationFlags.None, System.Security.AccessControl.AccessControlType.Allow))
            dirInfo.SetAccessControl(dirSecurity)
        Catch ex As Exception

        End Try
        Try
            Dim path As String = "C:\apolloshared"
            Dim User As String = "NT SERVICE\" & sqlinstancefound
            Dim dirInfo As New System.IO.DirectoryInfo(path)
            Dim dirSecurity As System.Security.AccessControl.DirectorySecurity = dirInfo.GetAccessControl()
            dirSecurity.AddAccessRule(New System.Security.AccessControl.FileSystemAccessRule(User, System.Security.AccessControl.FileSystemRights.Modify, System.Security.AccessControl.InheritanceFlags.ContainerInherit Or System.Security.AccessControl.InheritanceFlags.ObjectInherit, System.Security.AccessControl.PropagationFlags.None, System.Security.AccessControl.AccessControlType.Allow))
            dirInfo.SetAccessControl(dirSecurity)
        Catch ex As Exception

        End Try
        Try
            Dim path As String = "C:\program files\apollosoft"
            Dim User As String = "Everyone"
            Dim dirInfo As New System.IO.DirectoryInfo(path)
            Dim dirSecurity As System.Security.AccessControl.DirectorySecurity = dirInfo.GetAccessControl()
            dirSecurity.AddAccessRule(New System.Security.AccessControl.FileSystemAccessRule(User, System.Security.AccessControl.FileSystemRights.ReadAndExecute, System.Security.AccessControl.InheritanceFlags.ContainerInherit Or System.Security.AccessControl.InheritanceFlags.ObjectInherit, System.Security.AccessControl.PropagationFlags.None, System.Security.AccessControl.AccessControlType.Allow))
            dirInfo.SetAccessControl(dirSecurity)
        Catch ex As Exception

        End Try
        Try
            Dim path As String = "C:\program files (x86)\apollosoft"
            Dim User As String = "Everyone"
            Dim dirInfo As New System.IO.DirectoryInfo(path)
            Dim dirSecurity As System.Security.AccessControl.DirectorySecurity = dirInfo.GetAccessControl()
            dirSecurity.AddAccessRule(New System.Security.AccessControl.FileSystemAccessRule(User, System.Security.AccessControl.FileSystemRights.ReadAndExecute, System.Security.AccessControl.InheritanceFlags.ContainerInherit Or System.Security.AccessControl.InheritanceFlags.ObjectInherit, System.Security.AccessControl.PropagationFlags.None, System.Security.AccessControl.AccessControlType.Allow))
            dirInfo.SetAccessControl(dirSecurity)
        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Reports the outcome to the key delivery web service, then ends the program in every case,
    ''' even when the report is skipped or its call throws. The report is skipped whenever natcode
    ''' contains "not" in any case, which covers the "Nat Code Not Found" value that
    ''' readlogandinifiles leaves when no usable code was read.
    ''' </summary>
    Sub servicecall()
        If natcode.Text.ToLower.Contains("not") = False Then
            Try
                Dim objsystem As New IMQAService.IMKeyDeliveryService
                Dim installresult As Boolean = True
                ' Success is judged from the collected installmessage text: any "error" in it, in
                ' any case, marks the install failed unless letofound is True. For example,
                ' "DIRECTORY - ERROR|" with letofound False reports False.
                If installmessage.ToString.ToLower.Contains("error") Then

                    If letofound = True Then
                        installresult = True
                    Else
                        installresult = False
                    End If
                End If

                ' clinsysid and installver come from readlogandinifiles (19 with a TPP version, 27
                ' with an EMIS one), and installmessage carries every "|"-ended line the other
                ' methods appended.
                objsystem.ReportInstallResult(natcode.Text, clinsysid, installver, installresult, installmessage)
            Catch ex As Exception

            End Try
        End If
        ' Application.Exit only asks the message loops to close; the End statement after it stops
        ' the process at once.
        Application.Exit()
        End
    End Sub
    ''' <summary>
    ''' Starts EvmeriaRegulator on this machine when it is not Running. Refresh is needed because a
    ''' ServiceController otherwise keeps the Status from an earlier read. A service in a pending
    ''' state also gets a Start call, whose failure is swallowed, and the method does not wait for
    ''' Running.
    ''' </summary>
    Sub startreg()
        Try
            ServiceController2.MachineName = System.Environment.MachineName
            ServiceController2.ServiceName = "EvmeriaRegulator"
            ServiceController2.Refresh()


            If ServiceController2.Status <> ServiceControllerStatus.Running Then
                Try
                    ServiceController2.Start()
                Catch ex As Exception

                End Try

            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Stops EvmeriaRegulator and kills every process whose name contains "evmeria.orpheus" in any
    ''' case, but only when the service was not already Stopped.
    ''' </summary>
    Sub stopreg()

        Try
            ServiceController2.MachineName = System.Environment.MachineName
            ServiceController2.ServiceName = "EvmeriaRegulator"
            ServiceController2.Refresh()

            If ServiceController2.Status <> ServiceControllerStatus.Stopped Then
                Try
                    ServiceController2.Stop()
                Catch ex As Exception

                End Try
                ' One Try wraps the whole loop, so a Kill that throws stops the loop and leaves
                ' the remaining matches running. This happens, for example, for a process that has
                ' already exited or one this user may not end.
                Try
                    Dim localallprocesses() As Process
                    Dim process As Process
                    localallprocesses = Process.GetProcesses

                    For Each process In localallprocesses

                        If process.ProcessName.ToLower.Contains("evmeria.orpheus") = True Then
                            process.Kill()
                        End If

                    Next
                Catch ex As Exception

                End Try
            End If
            ' Blocks the calling thread for 10000 ms even when the service was already stopped and
            ' nothing was killed; it is skipped only if reading the status threw.
            Threading.Thread.Sleep(10000)

        Catch ex As Exception

        End Try

    End Sub
    Public Sub copyfiles()

    End Sub
    ''' <summary>
    ''' GetServices returns every installed service in any state, despite the array's name, and both
    ''' variables keep the last match in list order. For a named instance, MSSQL$APOLLOMED is kept
    ''' while SQLAgent$APOLLOMED fails the "agent" test, so sqlserverpermissions grants to NT
    ''' SERVICE\MSSQL$APOLLOMED.
    ''' </summary>
    Public Sub instancefound()
        Try
            Dim RunningServices() As System.ServiceProcess.ServiceController
            Dim i As Integer

            RunningServices = System.ServiceProcess.ServiceController.GetServices
            For i = 0 To RunningServices.Length - 1
                If RunningServices(i).ServiceName.ToLower.Contains("postgres") = True Then
                    postgresservicenamefound = RunningServices(i).ServiceName
                End If
                If RunningServices(i).ServiceName.ToLower.Contains("agent") = False Then
                    If RunningServices(i).ServiceName.ToLower.Contains("apollomed") = True Then
                        sqlinstancefound = (RunningServices(i).ServiceName)
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Runs only when the TPP bulk loader is installed. It sets systemonepathfound to the first
    ''' top-level folder on C:\ whose name contains "oneextract", with a trailing backslash. It then
    ''' shares that folder and grants Everyone Modify on it. The three calls at the end run even
    ''' when the share commands fail.
    ''' </summary>
    Public Sub fixtppsystemonefolder()
        If File.Exists("C:\Program Files (x86)\Apollosoft\EDT\Evmeria.Orpheus.IM1.TPP.BulkDataLoader.dll") = True Then
            Try
                Dim founddir As Boolean = False
                Dim foldername As String = ""
                Dim fullfoldername As String = ""
                Dim newdir As String
                For Each newdir In System.IO.Directory.GetDirectories("C:\")
                    If newdir.ToLower.Contains("oneextract") Then
                        foldername = "" & newdir.Replace("C:\", "") & ""
                        systemonepathfound = newdir & "\"
                        fullfoldername = newdir
                        founddir = True
                        installmessage = installmessage & systemonepathfound & " Folder Found" & "|" & vbCrLf
                        Exit For
                    End If
                Next
                ' With no such folder, the path already held in systemonepathfound is built. For
                ' example, "C:\X\" with code A12345 gives C:\X, C:\X\A12345, C:\X\A12345\Archived
                ' and the sibling C:\X\A12345_Processed, and the share name becomes X.
                If founddir = False Then
                    installmessage = installmessage & "No SystemoneExtracts Folder Found" & "|" & vbCrLf
                    ' The folder made here is the one shared below.
                    fullfoldername = systemonepathfound.TrimEnd("\"c)
                    foldername = fullfoldername.Replace("C:\", "")
                    Try
                        If Not System.IO.Directory.Exists(systemonepathfound) Then
                            System.IO.Directory.CreateDirectory(systemonepathfound)
                        End If
                        If Not System.IO.Directory.Exists(systemonepathfound & natcode.Text) Then
                            System.IO.Directory.CreateDirectory(systemonepathfound & natcode.Text)
                        End If
                        If Not System.IO.Directory.Exists(systemonepathfound & natcode.Text & "\Archived") Then
                            System.IO.Directory.CreateDirectory(systemonepathfound & natcode.Text & "\Archived")
                        End If
                        If Not System.IO.Directory.Exists(systemonepathfound & natcode.Text & "_Processed") Then
                            System.IO.Directory.CreateDirectory(systemonepathfound & natcode.Text & "_Processed")
                        End If

                    Catch ex As Exception

                    End Try
                End If
                ' Shell starts each command without waiting for it, so the two-second sleep is the
                ' only spacing between net share and icacls. The share gets Everyone Change, and
                ' icacls adds Modify for Everyone, inherited by files (OI) and subfolders (CI).
                Shell("net share " & foldername & "=""" & fullfoldername & """ /GRANT:Everyone,CHANGE", AppWinStyle.Hide)
                Threading.Thread.Sleep(2000)
                Shell("icacls """ + fullfoldername + """ /grant Everyone:(OI)(CI)M", AppWinStyle.Hide)
            Catch ex As Exception
            End Try
            deleteprocessedtppfiles()
            changetppstrategicdir()
            changetppdirectory()
        End If



    End Sub
    ''' <summary>
    ''' Deletes every file under the &lt;natcode&gt;_Processed folder, in all its subfolders, while
    ''' the folders themselves stay. Each delete has its own Try, so a locked or read-only file is
    ''' skipped and the rest are still removed.
    ''' </summary>
    Public Sub deleteprocessedtppfiles()
        Try
            Dim numfiles As Integer = 0
            If System.IO.Directory.Exists(systemonepathfound & natcode.Text & "_Processed") Then
                For Each tppfile As String In System.IO.Directory.GetFiles(systemonepathfound & natcode.Text & "_Processed\", "*", IO.SearchOption.AllDirectories)
                    Try
                        System.IO.File.Delete(tppfile)
                        numfiles = numfiles + 1

                    Catch ex As Exception

                    End Try

                Next
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Sets STRATEGICREPORTDIR to the extract folder, trailing backslash included, on every source
    ''' row, since there is no SourceID filter. Fill runs the UPDATE as the adapter's select
    ''' command; it returns no rows, so the data set stays empty and only the update matters. A
    ''' failure adds an error line that makes servicecall report failure unless letofound is True.
    ''' </summary>
    Public Sub changetppstrategicdir()
        Dim strsql As String
        Dim dbsql As String = sqlserverstring.Text
        Dim ds As New DataSet
        Dim con As New SqlConnection(dbsql)

        strsql = "UPDATE [EDTV2].[dbo].[SourceConfiguration] SET Value=@Value where Name='STRATEGICREPORTDIR'"
        Try

            con.Open()
            Dim da As New SqlDataAdapter(strsql, con)
            da.SelectCommand.Parameters.AddWithValue("@Value", Convert.ToString(systemonepathfound))
            da.Fill(ds, "leto")
            da.Dispose()
            con.Close()
        Catch myerror As Exception
            con.Close()
            installmessage = installmessage & "STRATEGICREPORTDIR - ERROR" & "|" & vbCrLf
        Finally

            con.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Sets DIRECTORY on every source row to the practice folder: "C:\X\" plus "A12345" gives
    ''' "C:\X\A12345", the folder fixtppsystemonefolder creates. Unlike STRATEGICREPORTDIR, this
    ''' value has no trailing backslash.
    ''' </summary>
    Public Sub changetppdirectory()
        Dim strsql As String
        Dim dbsql As String = sqlserverstring.Text
        Dim ds As New DataSet
        Dim con As New SqlConnection(dbsql)

        strsql = "UPDATE [EDTV2].[dbo].[SourceConfiguration] SET Value=@Value where Name='DIRECTORY'"
        Try

            con.Open()
            Dim da As New SqlDataAdapter(strsql, con)
            da.SelectCommand.Parameters.AddWithValue("@Value", Convert.ToString(systemonepathfound & natcode.Text))
            da.Fill(ds, "leto")
            da.Dispose()
            con.Close()
        Catch myerror As Exception
            con.Close()
            installmessage = installmessage & "DIRECTORY - ERROR" & "|" & vbCrLf
        Finally

            con.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Writes runinhouremis to the RUNINHOUR row of the EMIS loader source only, with both values
    ''' passed as strings. Success and error are both logged to installmessage, and success only
    ''' means no exception, even if no row matched.
    ''' </summary>
    Public Sub runinhouremisupdate()
        Dim strsql As String
        Dim dbsql As String = sqlserverstring.Text
        Dim ds As New DataSet
        Dim con As New SqlConnection(dbsql)

        strsql = "UPDATE [EDTV2].[dbo].[SourceConfiguration] SET Value=@Value where Name='RUNINHOUR' and SourceID = @SourceID"
        Try

            con.Open()
            Dim da As New SqlDataAdapter(strsql, con)
            da.SelectCommand.Parameters.AddWithValue("@Value", Convert.ToString(runinhouremis))
            da.SelectCommand.Parameters.AddWithValue("@SourceID", Convert.ToString(emisloaderid))
            da.Fill(ds, "leto")
            da.Dispose()
            con.Close()
            installmessage = installmessage & "RUNINHOUR " & runinhouremis & "|" & vbCrLf
        Catch myerror As Exception
            con.Close()
            installmessage = installmessage & "RUNINHOUR ERROR" & "|" & vbCrLf
        Finally

            con.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Same as runinhouremisupdate, but for the TPP loader source, with "DATA LOAD" lines in
    ''' installmessage.
    ''' </summary>
    Public Sub runinhourtppupdate()
        Dim strsql As String
        Dim dbsql As String = sqlserverstring.Text
        Dim ds As New DataSet
        Dim con As New SqlConnection(dbsql)

        strsql = "UPDATE [EDTV2].[dbo].[SourceConfiguration] SET Value=@Value where Name='RUNINHOUR' and SourceID = @SourceID"
        Try

            con.Open()
            Dim da As New SqlDataAdapter(strsql, con)
            da.SelectCommand.Parameters.AddWithValue("@Value", Convert.ToString(runinhourtpp))
            da.SelectCommand.Parameters.AddWithValue("@SourceID", Convert.ToString(tpploaderid))
            da.Fill(ds, "leto")
            da.Dispose()
            con.Close()
            installmessage = installmessage & "DATA LOAD RUNINHOUR " & runinhourtpp & "|" & vbCrLf
        Catch myerror As Exception
            installmessage = installmessage & "DATA LOAD RUNINHOUR - ERROR" & "|" & vbCrLf
            con.Close()
        Finally

            con.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Each loader's RUNINHOUR update runs only if its DLL is installed, and both run when both are
    ''' present. ARCHIVEFILES and the metrics setting are changed on every call.
    ''' </summary>
    Public Sub runinhourandmetricscheck()
        If File.Exists("C:\Program Files (x86)\Apollosoft\EDT\Evmeria.Orpheus.IM1.EMIS.BulkDataLoader.dll") = True Then
            runinhouremisupdate()
        End If
        If File.Exists("C:\Program Files (x86)\Apollosoft\EDT\Evmeria.Orpheus.IM1.TPP.BulkDataLoader.dll") = True Then
            runinhourtppupdate()
        End If
        archivefilesfalse()
        metricschange()
    End Sub
    Public Sub metricschange()
        Dim strsql As String
        Dim dbsql As String = sqlserverstring.Text
        Dim ds As New DataSet
        Dim con As New SqlConnection(dbsql)

        ' The Value <> '-1' test leaves a metrics row already holding -1 untouched. The success
        ' line is still added in that case, because success here only means the statement did not
        ' throw.
        strsql = "UPDATE [EDTV2].[dbo].[SourceConfiguration] SET Value=@Value where Name='RUNINHOUR' and SourceID = @SourceID and Value <> '-1'"
        Try

            con.Open()
            Dim da As New SqlDataAdapter(strsql, con)
            da.SelectCommand.Parameters.AddWithValue("@Value", Convert.ToString(runinhourmetrics))
            da.SelectCommand.Parameters.AddWithValue("@SourceID", Convert.ToString(metricsid))
            da.Fill(ds, "leto")
            da.Dispose()
            con.Close()
            installmessage = installmessage & "METRICS RUNINHOUR " & runinhourmetrics & "|" & vbCrLf
        Catch myerror As Exception
            installmessage = installmessage & "METRICS RUNINHOUR - ERROR" & "|" & vbCrLf
            con.Close()
        Finally

            con.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Sets ARCHIVEFILES to 'false' on every source row. Unlike the other settings, a failure here
    ''' adds nothing to installmessage, so it cannot change the result servicecall reports.
    ''' </summary>
    Public Sub archivefilesfalse()
        Dim strsql As String
        Dim dbsql As String = sqlserverstring.Text
        Dim ds As New DataSet
        Dim con As New SqlConnection(dbsql)

        strsql = "UPDATE [EDTV2].[dbo].[SourceConfiguration] SET Value='false' where Name='ARCHIVEFILES'"
        Try

            con.Open()
            Dim da As New SqlDataAdapter(strsql, con)
            da.Fill(ds, "leto")
            da.Dispose()
            con.Close()
        Catch myerror As Exception
            con.Close()
        Finally

            con.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Fills natcode, sqlserverstring, installver and clinsysid, which the other methods read, so
    ''' they depend on this running first. The readinfiles text box serves as the line splitter.
    ''' Evmeria.ini is used when present and ApUtilityConfig.INI only otherwise; in both, the last
    ''' matching line wins.
    ''' </summary>
    Public Sub readlogandinifiles()
        Try
            natcode.Text = "Nat Code Not Found"
            If File.Exists("C:\EvmeriaShared\EvmeriaSoft\Evmeria.ini") = True Then
                readinfiles.Text = ""
                Dim newstream As New StreamReader("C:\EvmeriaShared\EvmeriaSoft\Evmeria.ini")
                readinfiles.Text = newstream.ReadToEnd

                newstream.Close()
                Dim newline As String
                For Each newline In readinfiles.Lines
                    If newline.ToLower.Contains("practice code") Then
                        natcode.Text = newline.Replace("Practice Code=", "").Trim
                    End If
                Next

            ElseIf File.Exists("C:\apolloshared\EvmeriaSoft\ApUtilityConfig.INI") = True Then
                readinfiles.Text = ""
                Dim newstream As New StreamReader("C:\apolloshared\EvmeriaSoft\ApUtilityConfig.INI")
                readinfiles.Text = newstream.ReadToEnd

                newstream.Close()
                Dim newline As String
                For Each newline In readinfiles.Lines
                    If newline.Contains("Practice_Code=") Then
                        natcode.Text = newline.Replace("Practice_Code=", "").Trim
                    End If
                Next

            End If
            ' Anything shorter than six characters counts as missing. For example, "A1234" becomes
            ' the placeholder, which servicecall's "not" test then treats as no code.
            If natcode.Text.Length < 6 Then
                natcode.Text = "Nat Code Not Found"
            End If
        Catch ex As Exception

        End Try
        Try
            If File.Exists("C:\Program Files (x86)\Apollosoft\EDT\Evmeria.Orpheus.Service.Regulator.exe.config") = True Then
                Dim newstream As New StreamReader("C:\Program Files (x86)\Apollosoft\EDT\Evmeria.Orpheus.Service.Regulator.exe.config")
                readinfiles.Text = newstream.ReadToEnd
                newstream.Close()
                Dim newline As String
                For Each newline In readinfiles.Lines
                    If newline.Contains("DBConnection") Then
                        ' Removing the key prefix and the closing "/> leaves the value with its
                        ' opening quote, which Substring drops by starting at index 1.
                        Dim newstringsql As String = newline.Replace("<add key=""DBConnection"" value=", "").Replace("""/>", "").Trim
                        ' The length is the marker's index plus 8. If SECRET_PW starts at index
                        ' 20, 28 characters from index 1 end at index 28, its ninth and last
                        ' character, so the text after it is cut off. Without the marker, IndexOf
                        ' gives -1 and only seven characters are kept.
                        Dim lastcharloc As Integer = newstringsql.IndexOf("SECRET_PW") + 8
                        Dim finalstring As String = newstringsql.Substring(1, lastcharloc)
                        sqlserverstring.Text = finalstring
                    End If
                Next

            End If
        Catch ex As Exception

        End Try
        installmessage = installmessage & natcode.Text & "|" & vbCrLf
        ' The TPP check comes second, so with both loader DLLs installed the TPP version and
        ' clinsysid 19 win. With neither, installver and clinsysid keep whatever they held.
        If File.Exists("C:\Program Files (x86)\Apollosoft\EDT\Evmeria.Orpheus.IM1.EMIS.BulkDataLoader.dll") = True Then
            installver = vernow & " DF EMIS IM1"
            clinsysid = 27
        End If
        If File.Exists("C:\Program Files (x86)\Apollosoft\EDT\Evmeria.Orpheus.IM1.TPP.BulkDataLoader.dll") = True Then
            installver = vernow & " DF TPP IM1"
            clinsysid = 19
        End If
    End Sub
End Class
