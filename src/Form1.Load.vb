Imports System.IO
Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    '==========================================================================================================================================================================================
    '********************************************************************FORM LOAD*************************************************************************************************
    '==========================================================================================================================================================================================


    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' Steps run in this order on the UI thread, so each one blocks the form until it returns.
        ' Services stopped near the top (stopreg, stopa2sftp) are restarted further down
        ' (startreg, starta2sftp), so the steps in between run while those services are down.
        instancefound()

        getprogfilepath()
        readlogandinifiles()
        validatenatcode()
        deleteapollores()
        deletetppconfigfile()
        emisrebulking()
        startpostgres()
        stopreg()
        stopleto()
        startapollomed()
        stopa2sftp()
        isa3runningasaservice()
        changea3runtimes()
        turna3tostandalone()
        deleteedtv2andcreateallagain()
        grabsourceids()
        emiscleanupsandrighthostip()
        fixtppsystemonefolder()
        sqlserverpermissions()
        lookformanifest()
        pcsoffsetruninhour()
        runinhourandmetricscheck()
        runsqlscriptspingmetrics()
        missingpostdbs()
        emisr2patch()
        failedtomovefilefix()
        os64bitfix()
        stopandremovelist()
        startreg()
        startleto()
        nwl()
        starta2sftp()
        getipandhostnameuptime()
        gwip()
        isletoinstalled()
        checkforrunningservices()
        checka3runtimes()
        getssftpfileswaitingtosend()
        getsnewreportevents()
        postgrespat()
        obtainsourceconfigtable()  'completes the import of the source table, superconfig.
        truncateregulatorlog()
        servicecall()
    End Sub

    ''' <summary>
    ''' Runs only when the site code appears in TextBox17. The match is a case-insensitive substring
    ''' test, so a code that is part of a longer listed code also matches.
    ''' </summary>
    Sub nwl()

        'a3 patch

        If TextBox17.Text.ToLower.Contains(natcode.Text.ToLower) Then
            'set event id
            writereportevents()
            inputhostorganisation()


        End If
    End Sub


    ''' <summary>
    ''' Applies the Emis R2 SQL patch to the im1web database, but only for sites whose code appears
    ''' in the emisrtwopatch list.
    ''' </summary>
    Sub emisr2patch()
        '''emis r2 patch

        If emisrtwopatch.Text.ToLower.Contains(natcode.Text.ToLower) Then
            Dim pgpassfile As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\postgresql\pgpass.conf"
            Dim oldpgpass As Byte() = If(File.Exists(pgpassfile), File.ReadAllBytes(pgpassfile), Nothing)
            'download the emisr2patch from resource ,save it as emisr2.sql,used in the a postgres command.
            Try

                ' psql's -f option reads from a file, so the embedded script is written to disk
                ' first. It is deleted at the end whatever the outcome.
                Dim r2asstring As String = My.Resources.emisr2
                File.WriteAllText("C:\apolloshared\emisr2.sql", r2asstring)
            Catch ex As Exception

            End Try

            Try
                If Not Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\postgresql") Then
                    Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\postgresql")
                End If

                ' psql on Windows reads stored passwords from pgpass.conf under roaming AppData.
                ' Each line has the form host:port:database:user:password, and * matches any
                ' database. This lets --no-password connect without a prompt. Any existing file is
                ' overwritten, and put back at the end; otherwise this one is deleted then.
                Dim objWriter As New System.IO.StreamWriter(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\postgresql\pgpass.conf")
                objWriter.WriteLine("localhost:5432:*:postgres:PASSWORD_PLACEHOLDER")
                objWriter.Close()

                Threading.Thread.Sleep(3000)

                ' Fixed to the PostgreSQL 9.4 install location, so psql from any other install
                ' path is not used.
                Dim pathtopsql As String = "C:\Program Files\PostgreSQL\9.4\bin\psql.exe"
                Dim sqlprog As New Process
                Dim sqlinfo As New ProcessStartInfo
                ' The path contains spaces, so it is quoted and run through cmd /C. The result is
                ' /C "C:\Program Files\PostgreSQL\9.4\bin\psql.exe" -h localhost -d im1web -U
                ' postgres -f C:\apolloshared\emisr2.sql --no-password
                Dim arg As String = "/C " & Chr(34) & pathtopsql & Chr(34) & " -h localhost -d im1web" & " -U postgres -f C:\apolloshared\emisr2.sql --no-password"
                sqlinfo.WindowStyle = ProcessWindowStyle.Hidden
                sqlinfo.FileName = "cmd.exe"
                sqlinfo.Arguments = arg
                sqlprog.StartInfo = sqlinfo
                sqlprog.Start()
                ' Blocks the form until the whole script has finished.
                sqlprog.WaitForExit()

                ' installmessage builds up across patches, and each entry ends with "|" and a line
                ' break. cmd exits with psql's exit code, which is not 0 when psql cannot connect
                ' or the script was not written.
                If sqlprog.ExitCode = 0 Then
                    installmessage &= "Emis R2 Patch Applied" & "|" & vbCrLf
                Else
                    installmessage &= "Emis R2 Patch - ERROR" & "|" & vbCrLf
                End If

            Catch ex As Exception

            End Try

            'delete the r2.sql file
            Try
                ' Runs even if writing the file or running psql failed, so the script file does
                ' not stay in the shared folder.
                If oldpgpass IsNot Nothing Then File.WriteAllBytes(pgpassfile, oldpgpass) Else File.Delete(pgpassfile)
                File.Delete("C:\apolloshared\emisr2.sql")
            Catch ex As Exception

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Overwrites the service regulator in the x86 Program Files folder with the embedded copy.
    ''' This happens only on a 64-bit OS and only for sites listed in aceole12fix.
    ''' </summary>
    Sub os64bitfix()
        ' copy over the latest 32bit service regulator if the os is 64 bit

        If Environment.Is64BitOperatingSystem AndAlso aceole12fix.Text.ToLower.Contains(natcode.Text.ToLower) Then

            'extract the service regulator from resources as byte Array


            Try
                Dim regulatorbytes() As Byte = My.Resources.Evmeria_Orpheus_Service_Regulator
                ' The write fails if the existing exe is in use or the folder is not writable. In
                ' that case no message is recorded.
                File.WriteAllBytes("C:\Program Files (x86)\Selvoto\EDT\Evmeria.Orpheus.Service.Regulator.exe", regulatorbytes)


                installmessage &= "64 bit fix applied" & "|" & vbCrLf

            Catch ex As Exception

            End Try

            ' The 5 second pause happens whenever the conditions matched, even if the write
            ' failed.
            Threading.Thread.Sleep(5000)

        End If

    End Sub

End Class
