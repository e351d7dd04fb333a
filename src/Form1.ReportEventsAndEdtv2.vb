' Runs install-time database updates and collects status text for Form1. One method runs psql on a
' script built from a text box. Another rebuilds the EDTV2 SQL Server database from text boxes and
' script files, then resets its SourceConfiguration rows; others append report-event XML, or read
' loader IDs and configuration rows. Results reach the user only through the shared installmessage
' string, to which the methods append entries ending in "|" and a line break. natcode's text is
' put into the TextBox15 and TextBox16 templates and written as the practice code. Caught
' exceptions are dropped without recording them, so a failure shows only as a missing entry or an
' ERROR entry in installmessage.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Data.OleDb
Imports System.Text
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Updates the acrweb PostgreSQL database by writing a script from TextBox16 and running psql
    ''' on it through cmd, with a temporary pgpass entry. It logs success or error by psql's exit
    ''' code, then restores the user's pgpass state and removes the script.
    ''' </summary>
    Sub inputhostorganisation()
        ' The path is computed once and reused at the end, and the file's earlier bytes are
        ' captured before anything overwrites it. This read sits outside the Try, so an unreadable
        ' existing file ends the method before psql runs.
        Dim pgpassfile As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\postgresql\pgpass.conf"
        Dim oldpgpass As Byte() = If(File.Exists(pgpassfile), File.ReadAllBytes(pgpassfile), Nothing)

        Try

            Try
                ' Every "natcodechange" in TextBox16's text becomes natcode's text. If the write
                ' fails, for example because the folder is absent, the error is ignored; psql then
                ' cannot read the file, giving a non-zero exit code.
                Dim filehostorganisation As New StreamWriter("C:\apolloshared\hostorganisation.sql")
                filehostorganisation.Write(TextBox16.Text.Replace("natcodechange", natcode.Text))
                filehostorganisation.Close()

            Catch ex As Exception

            End Try
            Dim dbin As String
            ' Creating the folder first lets the StreamWriter below succeed on a machine that has
            ' no PostgreSQL client folder yet.
            If System.IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\postgresql") = False Then
                System.IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\postgresql")
            End If
            ' On Windows, psql reads pgpass.conf from this AppData folder. With --no-password,
            ' psql fails instead of prompting when no entry matches. The StreamWriter
            ' overwrites any existing file, which is put back at the end; otherwise this one
            ' is deleted then.
            Dim filepgpass As New StreamWriter(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\postgresql\pgpass.conf")
            filepgpass.WriteLine("localhost:5432:*:postgres:YOUR_PASSWORD")
            filepgpass.Close()
            System.Threading.Thread.Sleep(3000)
            dbin = ""
            ' Only this one install path is looked for. If it is absent, dbin stays "", cmd
            ' gets an empty program name, psql never runs, and cmd's exit code says so below.
            If File.Exists("C:\Program Files\PostgreSQL\9.4\bin\psql.exe") Then

                dbin = "C:\Program Files\PostgreSQL\9.4\bin\psql.exe"

            End If

            Dim SQLinstallation As New Process
            Dim sqlstartInfo As New ProcessStartInfo
            Dim argspostgresql As String
            ' Only the psql path is quoted; the -f script path is passed bare, so it must stay
            ' free of spaces. Host localhost, the default port 5432 and user postgres match the
            ' single pgpass line written above, whose database field is *, so acrweb is covered.
            argspostgresql = "/C """ & dbin & """ -h localhost -d acrweb -U postgres -f C:\apolloshared\hostorganisation.sql --no-password"

            ' With a hidden window, cmd runs psql without showing a console, and WaitForExit
            ' blocks the calling thread until cmd ends.
            sqlstartInfo.WindowStyle = ProcessWindowStyle.Hidden
            sqlstartInfo.FileName = "cmd.exe"
            sqlstartInfo.Arguments = argspostgresql

            SQLinstallation.StartInfo = sqlstartInfo
            SQLinstallation.Start()
            SQLinstallation.WaitForExit()

            ' cmd exits with psql's exit code, which is not 0 when psql is missing, cannot
            ' connect or cannot read the script.
            If SQLinstallation.ExitCode = 0 Then
                installmessage = installmessage & "Host Organisation updated" & "|" & ControlChars.NewLine
            Else
                installmessage = installmessage & "Host Organisation update - ERROR" & "|" & ControlChars.NewLine
            End If

        Catch ex As Exception

        End Try


        Try
            ' This runs whether psql succeeded or not. The earlier pgpass bytes are written back,
            ' or the file created above is removed when none existed before, and then the
            ' generated script is deleted.
            If oldpgpass IsNot Nothing Then File.WriteAllBytes(pgpassfile, oldpgpass) Else File.Delete(pgpassfile)
            File.Delete("C:\apolloshared\hostorganisation.sql")
        Catch ex As Exception

        End Try
    End Sub

    Sub getssftpfileswaitingtosend()
        Try
            Dim SFTPEncryptionQueuefile As String
            ' Adds the full path of each file directly in the queue folder; subfolders are not
            ' searched. An empty folder adds nothing, and a missing folder throws, which is
            ' ignored, so it also adds nothing.
            For Each SFTPEncryptionQueuefile In Directory.GetFiles("C:\EvmeriaDataCollection\SFTPPreprocessor\ENCRYPTION_QUEUE", "*", SearchOption.TopDirectoryOnly)
                installmessage = installmessage & SFTPEncryptionQueuefile & "|" & ControlChars.NewLine
            Next
        Catch ex As Exception

        End Try
    End Sub

    Sub getsnewreportevents()
        Try

            If File.Exists("C:\apolloshared\EvmeriaSoft\AdHocFiles\reportEvents.xml") = True Then
                Dim filereportevents As New StreamReader("C:\apolloshared\EvmeriaSoft\AdHocFiles\reportEvents.xml")
                ' The file passes through readinfiles so that its Lines property splits the text,
                ' and each line becomes its own installmessage entry. readinfiles keeps this text
                ' afterwards, until writereportevents clears it.
                readinfiles.Text = filereportevents.ReadToEnd
                filereportevents.Close()
                Dim readinfilefiles As String
                For Each readinfilefiles In readinfiles.Lines
                    installmessage = installmessage & readinfilefiles & "|" & ControlChars.NewLine
                Next
            Else
                installmessage = installmessage & "ReportEvents not found" & "|" & ControlChars.NewLine
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Appends the TextBox15 template to the report-events XML file, creating the file when absent,
    ''' unless the file already names a specific CSV. It ends with a 5-second pause.
    ''' </summary>
    Sub writereportevents()
        ' readinfiles is the buffer the new file content is built from, so text left by
        ' getsnewreportevents must not carry over if the read below fails.
        readinfiles.Text = ""
        Try

            If File.Exists("C:\apolloshared\EvmeriaSoft\AdHocFiles\reportEvents.xml") = True Then
                Dim filereportevents As New StreamReader("C:\apolloshared\EvmeriaSoft\AdHocFiles\reportEvents.xml")
                readinfiles.Text = filereportevents.ReadToEnd
                filereportevents.Close()
                System.Threading.Thread.Sleep(2000)
                ' This is the duplicate guard: if the file already names this CSV, nothing is
                ' appended and the method returns at once, skipping the closing pause. Repeated
                ' runs therefore append the template once, provided the template mentions that
                ' name.
                If readinfiles.Text.Contains("Systems Integrated Care All Incremental_OptOutPatients.csv") = True Then
                    installmessage = installmessage & "ReportEvents Already Has RALMELIN ALL PATIENTS" & "|" & ControlChars.NewLine
                    Exit Sub
                End If

            Else
                ' With no file, the buffer starts as a bare opening tag, so the appended template
                ' becomes the first content of the root.
                readinfiles.Text = "<ReportEvents>"
            End If
        Catch ex As Exception

        End Try
        Try
            ' Every closing root tag is removed and the template is appended with each "X00001"
            ' replaced by natcode's text, so the template must supply the closing tag. Example:
            ' "<ReportEvents><A/></ReportEvents>" plus "<B/></ReportEvents>" gives
            ' "<ReportEvents><A/><B/></ReportEvents>".
            Dim textreportevents As String = readinfiles.Text.Replace("</ReportEvents>", "") & TextBox15.Text.Replace("X00001", natcode.Text)
            ' A StreamWriter opened with only a path replaces the whole file with the rebuilt
            ' text.
            Dim filewritereportevents As New StreamWriter("C:\apolloshared\EvmeriaSoft\AdHocFiles\reportEvents.xml")
            filewritereportevents.Write(textreportevents)
            filewritereportevents.Close()
            installmessage = installmessage & "ReportEvents Created" & "|" & ControlChars.NewLine
        Catch ex As Exception

        End Try
        System.Threading.Thread.Sleep(5000)


    End Sub

    ''' <summary>
    ''' Drops and recreates the database with the TextBox13 and TextBox14 batches, runs six script
    ''' files, then resets SourceConfiguration rows. The fixed pauses of 15 and 5 seconds plus 2
    ''' seconds per script make a run take at least 15 + 5 + 6 × 2 = 32 seconds once the service is
    ''' running.
    ''' </summary>
    Sub deleteedtv2andcreateallagain()
        ' The rebuild runs only when TextBox12's text contains natcode's text, compared
        ' case-insensitively; otherwise the method does nothing and adds no message.
        If TextBox12.Text.ToLower.Contains(natcode.Text.ToLower) Then

            Dim gogetsqlrunningstatus As Boolean = False
            Try
                ' The service named by sqlinstancefound must report Running on this machine. If
                ' the lookup throws, for example because no such service exists, the flag stays
                ' False and the rebuild is skipped.
                ServiceController2.MachineName = Environment.MachineName
                ServiceController2.ServiceName = sqlinstancefound
                ServiceController2.Refresh()
                If ServiceController2.Status = ServiceProcess.ServiceControllerStatus.Running Then
                    gogetsqlrunningstatus = True

                End If
            Catch ex As Exception

            End Try
            If gogetsqlrunningstatus = True Then

                ' Connects to the APOLLOMED named instance on this machine with SQL authentication
                ' and no Initial Catalog, so the TextBox13 and TextBox14 batches must name their
                ' databases themselves.
                Dim sqlconnectionstringnotavailable As String = "Data Source=" & Environment.MachineName & "\APOLLOMED;UID=sa;PWD=YOUR_PASSWORD;"
                Dim deleteconnection As New SqlClient.SqlConnection(sqlconnectionstringnotavailable)
                Dim deletecommand As SqlClient.SqlCommand
                Try
                    deleteconnection.Open()
                    deletecommand = New SqlClient.SqlCommand
                    deletecommand.CommandText = TextBox13.Text
                    deletecommand.CommandType = CommandType.Text
                    deletecommand.CommandTimeout = 30
                    deletecommand.Connection = deleteconnection
                    Dim deleteresults As New DataTable
                    ' Load runs the whole TextBox13 batch through ExecuteReader and the rows are
                    ' discarded. A failure is ignored and not reported, and the create step still
                    ' follows after the 15-second pause.
                    deleteresults.Load(deletecommand.ExecuteReader)
                    deletecommand.Dispose()
                    deletecommand = Nothing
                    deleteconnection.Close()
                Catch ex As Exception
                    deleteconnection.Close()
                Finally
                    deleteconnection.Close()
                End Try
                System.Threading.Thread.Sleep(15000)

                Dim createconnection As New SqlClient.SqlConnection(sqlconnectionstringnotavailable)
                Dim createcommand As SqlClient.SqlCommand
                Try
                    createconnection.Open()
                    createcommand = New SqlClient.SqlCommand
                    ' Only this batch's outcome is reported in installmessage; a failure in the
                    ' delete batch above leaves no entry.
                    createcommand.CommandText = TextBox14.Text
                    createcommand.CommandType = CommandType.Text
                    createcommand.CommandTimeout = 30
                    createcommand.Connection = createconnection
                    Dim createresults As New DataTable
                    createresults.Load(createcommand.ExecuteReader)
                    createcommand.Dispose()
                    createcommand = Nothing
                    createconnection.Close()
                    installmessage = installmessage & "EDTV2 RECREATED SUCCESSFULLY |" & ControlChars.NewLine

                Catch ex As Exception
                    ' A failed second batch is reported, and the scripts and SourceConfiguration
                    ' resets below still run.
                    createconnection.Close()
                    installmessage = installmessage & "EDTV2 RECREATE - ERROR |" & ControlChars.NewLine
                Finally
                    createconnection.Close()
                End Try
                System.Threading.Thread.Sleep(5000)

                Dim justpassscripts As String = ""
                ' The six script files run in the order g = 1 to 6, each on a fresh connection. A
                ' missing file makes the StreamReader throw, which is caught, and the loop moves
                ' on to the next g after the 2-second pause.
                For g = 1 To 6

                    If g = 1 Then
                        justpassscripts = "C:\Program Files (x86)\Apollosoft\EDT\DatabaseScripts\CreateTables.sql"
                    End If

                    If g = 2 Then
                        justpassscripts = "C:\Program Files (x86)\Apollosoft\EDT\DatabaseScripts\CreateStoredProcs.sql"

                    End If

                    If g = 3 Then
                        ' When both loader DLLs exist, the EMIS script wins because it is
                        ' checked second. When neither exists, the path is empty and the
                        ' reader below throws, so g = 3 and g = 4 run no script.
                        justpassscripts = ""
                        If File.Exists("C:\Program Files (x86)\Apollosoft\EDT\Evmeria.Orpheus.IM1.TPP.BulkDataLoader.dll") = True Then
                            justpassscripts = "C:\Program Files (x86)\Apollosoft\EDT\IM1\TPPConfigurationScripts\Evmeria_IM1_TPP_ConfigurationSP.sql"
                        End If
                        If File.Exists("C:\Program Files (x86)\Apollosoft\EDT\Evmeria.Orpheus.IM1.EMIS.BulkDataLoader.dll") = True Then
                            justpassscripts = "C:\program files (x86)\apollosoft\edt\IM1\EMISConfigurationScripts\Evmeria_IM1_EMIS_Configuration.sql"
                        End If
                    End If

                    If g = 4 Then
                        justpassscripts = ""
                        If File.Exists("C:\Program Files (x86)\Apollosoft\EDT\Evmeria.Orpheus.IM1.TPP.BulkDataLoader.dll") = True Then
                            justpassscripts = "C:\Program Files (x86)\Apollosoft\EDT\IM1\TPPConfigurationScripts\Evmeria_IM1_TPP_ConfigurationEXAMPLEpostgres.sql"
                        End If
                        If File.Exists("C:\Program Files (x86)\Apollosoft\EDT\Evmeria.Orpheus.IM1.EMIS.BulkDataLoader.dll") = True Then
                            justpassscripts = "C:\program files (x86)\apollosoft\edt\IM1\EMISConfigurationScripts\Evmeria_IM1_EMIS_Configuration-RunExample.sql"
                        End If
                    End If

                    If g = 5 Then
                        justpassscripts = "C:\Program Files (x86)\Apollosoft\EDT\IM1\MetricConfigurationScripts\Evmeria_IM1_Metrics_Configuration.sql"

                    End If

                    If g = 6 Then
                        justpassscripts = "C:\Program Files (x86)\Apollosoft\EDT\IM1\MetricConfigurationScripts\Evmeria_IM1_Metrics_Configuration-RunExample.sql"

                    End If
                    Dim connectionnew As SqlConnection = New SqlConnection()
                    connectionnew.ConnectionString = sqlserverstring.Text.Replace("127.0.0.1", Environment.MachineName)
                    Try
                        connectionnew.Open()
                        Dim scriptbuilder As New StringBuilder
                        Dim line As String = ""
                        Dim reader As StreamReader = New StreamReader(justpassscripts)
                        ' Splits the script into batches at lines that are exactly "GO"; a line
                        ' such as "go" or " GO" stays in the batch as SQL text, and blank lines
                        ' are dropped. Example: lines "A", "GO", "B" give two batches, "A" then
                        ' "B". An empty file still runs the inner loop once, reads Nothing and
                        ' executes nothing.
                        Do
                            Dim command As SqlCommand = New SqlCommand
                            scriptbuilder = New StringBuilder
                            Do
                                line = reader.ReadLine()
                                If line > "" And line <> "GO" Then
                                    scriptbuilder.Append(line + vbCrLf)
                                End If
                            Loop Until line = "GO" Or reader.Peek() = (-1)
                            If scriptbuilder.ToString() > "" Then
                                Try
                                    If g = 6 Then
                                        ' Only for the sixth script, every "-1" anywhere in the
                                        ' batch text becomes "08", including inside strings and
                                        ' comments; "x = -1" becomes "x = 08".
                                        command.CommandText = scriptbuilder.ToString.Replace("-1", "08")
                                    Else
                                        command.CommandText = scriptbuilder.ToString()
                                    End If

                                    command.Connection = connectionnew
                                    ' A SqlException from one batch is swallowed so the next
                                    ' batches still run; any other exception leaves the batch loop
                                    ' and ends this script.
                                    command.ExecuteNonQuery()
                                    command.Dispose()
                                Catch exsql As SqlException
                                End Try
                            End If
                            scriptbuilder = Nothing
                        Loop Until reader.Peek() = (-1)
                        reader.Close()
                        connectionnew.Close()
                    Catch ex As Exception
                        connectionnew.Close()
                    Finally
                        connectionnew.Close()
                    End Try
                    System.Threading.Thread.Sleep(2000)
                Next

                ' One SqlConnection is opened and closed around each UPDATE, so a failing
                ' statement does not stop the ones after it.
                Dim connectionString As String = sqlserverstring.Text
                Dim con As New SqlClient.SqlConnection(connectionString)
                Dim sqlQuery As String = "UPDATE [EDTV2].[dbo].[SourceConfiguration] SET Value=@practicecode where Name='PRACTICECODE'"
                Try
                    con.Open()
                    Dim da As New SqlClient.SqlDataAdapter(sqlQuery, con)
                    ' Only the practice code is passed as a parameter; the other values are
                    ' literals in the SQL text.
                    da.SelectCommand.Parameters.AddWithValue("@practicecode", natcode.Text)
                    Dim ds As New DataSet
                    ' Fill executes the UPDATE as the adapter's select command; no rows come back
                    ' and the DataSet is discarded.
                    da.Fill(ds, "leto")
                    da.Dispose()
                    con.Close()
                Catch ex As Exception
                    con.Close()
                Finally
                    con.Close()
                End Try
                sqlQuery = "UPDATE [EDTV2].[dbo].[SourceConfiguration] SET Value='22' where Name='Port'"
                Try
                    con.Open()
                    Dim da As New SqlClient.SqlDataAdapter(sqlQuery, con)
                    Dim ds As New DataSet
                    da.Fill(ds, "leto")
                    da.Dispose()
                    con.Close()
                Catch ex As Exception
                    con.Close()
                Finally
                    con.Close()
                End Try


                ' Each statement matches rows by Name only, so a Name missing from the table
                ' changes zero rows without any error.
                sqlQuery = "UPDATE [EDTV2].[dbo].[SourceConfiguration] SET Value= NULL where Name='SFTPPPKFILEPATH'"
                Try
                    con.Open()
                    Dim da As New SqlClient.SqlDataAdapter(sqlQuery, con)
                    Dim ds As New DataSet
                    da.Fill(ds, "leto")
                    da.Dispose()
                    con.Close()
                Catch ex As Exception
                    con.Close()
                Finally
                    con.Close()
                End Try


                sqlQuery = "UPDATE [EDTV2].[dbo].[SourceConfiguration] SET Value= NULL where Name='LOCALDESTINATIONDIRECTORY'"
                Try
                    con.Open()
                    Dim da As New SqlClient.SqlDataAdapter(sqlQuery, con)
                    Dim ds As New DataSet
                    da.Fill(ds, "leto")
                    da.Dispose()
                    con.Close()
                Catch ex As Exception
                    con.Close()
                Finally
                    con.Close()
                End Try

                sqlQuery = "UPDATE [EDTV2].[dbo].[SourceConfiguration] SET Value= NULL where Name='PASSPHRASE'"
                Try
                    con.Open()
                    Dim da As New SqlClient.SqlDataAdapter(sqlQuery, con)
                    Dim ds As New DataSet
                    da.Fill(ds, "leto")
                    da.Dispose()
                    con.Close()
                Catch ex As Exception
                    con.Close()
                Finally
                    con.Close()
                End Try

                sqlQuery = "UPDATE [EDTV2].[dbo].[SourceConfiguration] SET Value= NULL where Name='PASSWORD'"
                Try
                    con.Open()
                    Dim da As New SqlClient.SqlDataAdapter(sqlQuery, con)
                    Dim ds As New DataSet
                    da.Fill(ds, "leto")
                    da.Dispose()
                    con.Close()
                Catch ex As Exception
                    con.Close()
                Finally
                    con.Close()
                End Try

                sqlQuery = "UPDATE [EDTV2].[dbo].[SourceConfiguration] SET Value= NULL where Name='USERNAME'"
                Try
                    con.Open()
                    Dim da As New SqlClient.SqlDataAdapter(sqlQuery, con)
                    Dim ds As New DataSet
                    da.Fill(ds, "leto")
                    da.Dispose()
                    con.Close()
                Catch ex As Exception
                    con.Close()
                Finally
                    con.Close()
                End Try

                sqlQuery = "UPDATE [EDTV2].[dbo].[SourceConfiguration] SET Value= NULL where Name='AGREEMENTGUID'"
                Try
                    con.Open()
                    Dim da As New SqlClient.SqlDataAdapter(sqlQuery, con)
                    Dim ds As New DataSet
                    da.Fill(ds, "leto")
                    da.Dispose()
                    con.Close()
                Catch ex As Exception
                    con.Close()
                Finally
                    con.Close()
                End Try
                sqlQuery = "UPDATE [EDTV2].[dbo].[SourceConfiguration] SET Value= '/Data/v1.00' where Name='REMOTEDIRECTORY'"
                Try
                    con.Open()
                    Dim da As New SqlClient.SqlDataAdapter(sqlQuery, con)
                    Dim ds As New DataSet
                    da.Fill(ds, "leto")
                    da.Dispose()
                    con.Close()
                Catch ex As Exception
                    con.Close()
                Finally
                    con.Close()
                End Try

                sqlQuery = "UPDATE [EDTV2].[dbo].[SourceConfiguration] SET Value= NULL where Name='DIRECTORY'"
                Try
                    con.Open()
                    Dim da As New SqlClient.SqlDataAdapter(sqlQuery, con)
                    Dim ds As New DataSet
                    da.Fill(ds, "leto")
                    da.Dispose()
                    con.Close()
                Catch ex As Exception
                    con.Close()
                Finally
                    con.Close()
                End Try

            End If
        End If
    End Sub

    Sub hiddensubs()

    End Sub

    ''' <summary>
    ''' Loads Name and LoaderTypeID from the Loader table into sourceconfiggrid, the same grid
    ''' obtainsourceconfigtable fills, so whichever runs last decides its contents. If the query
    ''' fails, the grid keeps its previous DataSource and the scan below reads those rows.
    ''' </summary>
    Sub grabsourceids()

        Dim connectionString As String = sqlserverstring.Text


        Dim con As New SqlClient.SqlConnection(connectionString)
        Dim sqlQuery As String = "SELECT [Name],[LoaderTypeID] FROM [EDTV2].[dbo].[Loader]"
        Try
            con.Open()
            Dim da As New SqlClient.SqlDataAdapter(sqlQuery, con)
            Dim ds As New DataSet
            da.Fill(ds, "sc")

            sourceconfiggrid.DataSource = ds.Tables(0)
            da.Dispose()
            con.Close()
        Catch ex As Exception
            con.Close()
        Finally
            con.Close()
        End Try


        Try
            ' Each test is a case-insensitive substring match on the name, and a later matching
            ' row overwrites an earlier one, so with two names containing "sftp" the last row's ID
            ' is kept. An ID keeps its old value when no row matches, and a cell holding Nothing
            ' throws, ending the scan silently.
            For Each row As DataGridViewRow In sourceconfiggrid.Rows
                If Not row.IsNewRow Then
                    If row.Cells(0).Value.ToString.ToLower.Contains("sftp") Then
                        emisloaderid = row.Cells(1).Value
                    End If
                    If row.Cells(0).Value.ToString.ToLower.Contains("tppshredder") Then
                        tpploaderid = row.Cells(1).Value
                    End If
                    If row.Cells(0).Value.ToString.ToLower.Contains("metrics") Then
                        metricsid = row.Cells(1).Value
                    End If

                End If
            Next row
        Catch ex As Exception

        End Try

    End Sub

    Sub updateemisstuff()

    End Sub

    Sub gwip()
        ' Unlike the other entries, this one has no "|" before the line break.
        installmessage = installmessage & "GW IP: " & Label18.Text & ControlChars.NewLine
    End Sub

    ''' <summary>
    ''' Appends a header and then one entry per SourceConfiguration row to installmessage, using
    ''' sourceconfiggrid as the row holder.
    ''' </summary>
    Sub obtainsourceconfigtable()
        Dim connectionString As String = sqlserverstring.Text


        Dim con As New SqlClient.SqlConnection(connectionString)
        ' With SELECT *, column order follows the table, and the report below reads the first four
        ' columns by position.
        Dim sqlQuery As String = "SELECT * FROM [EDTV2].[dbo].[SourceConfiguration]"
        Try
            con.Open()
            Dim da As New SqlClient.SqlDataAdapter(sqlQuery, con)
            Dim ds As New DataSet
            da.Fill(ds, "sc")

            sourceconfiggrid.DataSource = ds.Tables(0)
            da.Dispose()
            con.Close()
        Catch ex As Exception
            con.Close()
        Finally
            con.Close()
        End Try
        ' The header is appended even when the query failed.
        installmessage = installmessage & "SourceConfiguration Table" & "|" & ControlChars.NewLine
        Try
            For Each row As DataGridViewRow In sourceconfiggrid.Rows
                If Not row.IsNewRow Then
                    ' Each row becomes one entry with its first four cells labelled (A) to (D);
                    ' values 5, Port, 22, x give "(A)5(B)Port(C)22(D)x|". A NULL cell prints as
                    ' empty text, but a table with fewer than four columns throws and all
                    ' remaining rows are skipped.
                    installmessage = installmessage & "(A)" & row.Cells(0).Value.ToString & "(B)" & row.Cells(1).Value.ToString() & "(C)" & row.Cells(2).Value.ToString() & "(D)" & row.Cells(3).Value.ToString() & "|" & ControlChars.NewLine

                End If
            Next row
        Catch ex As Exception

        End Try
    End Sub

End Class
