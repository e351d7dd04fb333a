' The patch steps that a site list switches on for a practice, called on Form1 as Form1_Load calls them;
' a test fills a list that the Designer leaves empty.
Public Class PatchStepTests

    <Fact>
    Public Sub EmisRebulkRemovesTheBatchConfig()
        Using machine As New Machine("F84033", "EMIS", withSqlServer:=False)
            Dim form = machine.NewForm1()
            ' With the machine's practice code in this list, the rebulk step is switched on for
            ' it.
            form.emisrebulks.Text = "F84033"
            form.emisrebulking()
            Assert.False(machine.Has("C:\Windows\System32\EMISIM1BatchConfig.xml"))
            ' This step's report entries end with a tab, not with the pipe that other steps use.
            Assert.EndsWith("EMISIM1BatchConfig Removed" & vbTab, Machine.Report(form))
        End Using
    End Sub

    <Fact>
    Public Sub A3RunTimesAreRewrittenWhereA3RunsAsAService()
        Using machine As New Machine("F84033", "EMIS", withSqlServer:=False)
            Dim form = machine.NewForm1()
            form.changea3times.Text = "F84033"
            ' Must come before changea3runtimes, whose result depends on what this finds; the next
            ' test covers the stopped case.
            form.isa3runningasaservice()
            form.changea3runtimes()
            Dim ini = machine.Read("\Selvoto\A3\Practice1\A3DataClient.INI")
            ' The [Settings] lines keep CRLF while the rewritten [ActivePeriods] lines use LF, so
            ' the exact comparison pins both.
            Assert.Equal("[Settings]" & vbCrLf & "PollServerMinutes=120" & vbCrLf & "[ActivePeriods]" & vbLf & "start=05:00:00" & vbLf & "end=20:59:00" & vbLf, ini)
            ' The service runs again after the rewrite.
            Assert.Equal("Running", machine.Service("A3Client")(0))
        End Using
    End Sub

    <Fact>
    Public Sub A3RunTimesStayWhereA3RunsStandalone()
        Using machine As New Machine("F84033", "EMIS", withSqlServer:=False)
            ' A stopped A3Client service makes the check report A3 as standalone.
            File.WriteAllLines(Path.Combine(machine.Folder, "services", "A3Client"), {"Stopped", "auto"})
            Dim before = machine.Read("\Selvoto\A3\Practice1\A3DataClient.INI")
            Dim form = machine.NewForm1()
            form.changea3times.Text = "F84033"
            form.isa3runningasaservice()
            form.changea3runtimes()
            Assert.Contains("A3 Running as Standalone|", Machine.Report(form))
            ' Compared with the text read before any step ran, so any rewrite fails the test.
            Assert.Equal(before, machine.Read("\Selvoto\A3\Practice1\A3DataClient.INI"))
        End Using
    End Sub

    <Fact>
    Public Sub A3TurnedStandaloneGetsShortcutsInsteadOfItsService()
        Using machine As New Machine("F84033", "EMIS", withSqlServer:=False)
            Dim form = machine.NewForm1()
            form.a3standalone.Text = "F84033"
            form.turna3tostandalone()
            ' The service file can go only after the step returns; the wait allows about 10 s.
            Machine.WaitUntil(Function() Not machine.Has("services/A3Client"))
            Assert.False(machine.Has("services/A3Client"))
            Assert.Equal("TargetPath=\apollosoft\SQLSuite\A3DataClient.EXE" & vbCrLf & "WindowStyle=1" & vbCrLf, machine.Read("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Startup\A3DataClient.exe.lnk"))
            Assert.StartsWith("TargetPath=\apollosoft\A2\Client\A2Client.exe", machine.Read("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Startup\A2Client.exe.lnk"))
            Assert.StartsWith("TargetPath=\apollosoft\SQLSuite\A3DataClient.EXE", machine.Read("C:\Users\" & Environment.UserName & "\Desktop\A3DataClient.exe.lnk"))
            Assert.StartsWith("TargetPath=\apollosoft\A2\Client\A2Client.exe", machine.Read("C:\Users\" & Environment.UserName & "\Desktop\A2Client.exe.lnk"))
        End Using
    End Sub

    <Fact>
    Public Sub EmisRunHourMovesToTheNextHourAsTwoDigits()
        Using machine As New Machine("F84033", "EMIS")
            Dim form = machine.NewForm1()
            form.changea3times.Text = "F84033"
            ' The next hour is read before and after the steps, so a run that crosses an hour
            ' still matches. "HH" gives two digits, so 08:40 gives "09" and 23:10 gives "00".
            Dim before = Now.AddHours(1).ToString("HH")
            form.pcsoffsetruninhour()
            form.grabsourceids()
            form.runinhourandmetricscheck()
            ' RUNINHOUR of source 4 must be one of the two readings.
            Assert.Contains(Machine.SourceValue("RUNINHOUR", 4), {before, Now.AddHours(1).ToString("HH")})
        End Using
    End Sub

    <Fact>
    Public Sub MissingPostgresDatabaseScriptsAreWrittenForTheSystem()
        Using machine As New Machine("E86011", "TPP", withSqlServer:=False)
            Dim form = machine.NewForm1()
            form.missingdbs.Text = "E86011"
            ' The batch files cannot run off Windows: Shell throws after the scripts are written.
            Assert.Throws(Of FileNotFoundException)(AddressOf form.missingpostdbs)
            ' Cutting at the first "IM1TPP" keeps only this step's own entry.
            Assert.Equal("IM1TPP CREATE DB INITIALISED - SUCCESS" & vbTab, Machine.Report(form).Substring(Machine.Report(form).IndexOf("IM1TPP")))
            ' Each script file holds its text box's text unchanged.
            Assert.Equal(form.c1reatedtppdb.Text, machine.Read("C:\apolloshared\createdb.sql"))
            Assert.Equal(form.createdbtppim1.Text, machine.Read("C:\apolloshared\dbtables.sql"))
            Assert.StartsWith("GRANT CONNECT ON DATABASE im1tpp TO PUBLIC;", machine.Read("C:\apolloshared\postpermis.sql"))
            Assert.Contains("""C:\Program Files\PostgreSQL\9.4\bin\psql"" -h localhost -p 5432 -U postgres -d im1tpp -f ""C:\apolloshared\dbtables.sql""", machine.Read("C:\apolloshared\rundbtables.bat"))
            Assert.Equal(form.createdbtemplate.Text, machine.Read("C:\apolloshared\createdbtemplate.bat"))
        End Using
    End Sub

    <Fact>
    Public Sub EmisR2PatchAltersIm1Web()
        Using machine As New Machine("F85705", "EMIS", withSqlServer:=False)
            Dim form = machine.NewForm1()
            form.emisr2patch()
            Assert.Contains("Emis R2 Patch Applied|", Machine.Report(form))
            ' The patch adds the registrationstatus column to the patient table in im1web.
            Assert.Equal("registrationstatus", Machine.Postgres("im1web", "SELECT column_name FROM information_schema.columns WHERE table_name = 'patient' AND column_name = 'registrationstatus'"))
            ' The temporary patch script is removed after it runs.
            Assert.False(machine.Has("C:\apolloshared\emisr2.sql"))
        End Using
    End Sub

    <Fact>
    Public Sub FailedToMoveFileFixAddsTheTppTablesAndReportList()
        Using machine As New Machine("E86011", "TPP", withSqlServer:=False)
            ' Machine's constructor set XDG_CONFIG_HOME, so this pgpass file lies inside the
            ' machine folder.
            Dim pgpass = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME") & "\postgresql\pgpass.conf"
            File.WriteAllText(pgpass, "db.example:5432:reports:analyst:secret" & vbLf)
            Dim form = machine.NewForm1()
            form.failedtomovefile.Text = "E86011"
            form.failedtomovefilefix()
            Assert.Equal("db.example:5432:reports:analyst:secret" & vbLf, File.ReadAllText(pgpass))
            Assert.Equal("srcode", Machine.Postgres("im1tpp", "SELECT table_name FROM information_schema.tables WHERE table_name = 'srcode'"))
            ' One report name per line, each ending in LF.
            Assert.Equal("SRPatient" & vbLf & "SREvent" & vbLf & "SRCode" & vbLf, machine.Read("C:\windows\system32\SRReportsRequired.txt"))
            Assert.True(machine.Has("C:\Program Files (x86)\Selvoto\EDT\SRReportsRequired.txt"))
            ' The temporary table script is removed after it runs.
            Assert.False(machine.Has("C:\apolloshared\newtpptables.sql"))
        End Using
    End Sub

End Class
