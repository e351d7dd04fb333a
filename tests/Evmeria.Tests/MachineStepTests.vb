' Steps of Form1 that work on the practice machine through its stand-ins, called as Form1_Load calls them.
Public Class MachineStepTests

    <Fact>
    Public Sub ServicesAreFoundStartedAndStopped()
        ' No SQL Server here, because these steps touch only service files and folders.
        Using machine As New Machine("F84033", "EMIS", withSqlServer:=False)
            File.WriteAllLines(Path.Combine(machine.Folder, "services", "MSSQL$APOLLOMED"), {"Stopped", "auto"})
            ' With the laid 9.4 service renamed, the found name "postgresql-x64-10" must come from
            ' reading the services and cannot come from a fixed name.
            File.Move(Path.Combine(machine.Folder, "services", "postgresql-x64-9.4"), Path.Combine(machine.Folder, "services", "postgresql-x64-10"))
            Dim form = machine.NewForm1()
            form.instancefound()
            form.startapollomed()
            form.stopa2sftp()
            form.checkforrunningservices()
            Assert.Equal("postgresql-x64-10", Machine.Field(form, "postgresservicenamefound"))
            Assert.Equal("Running", machine.Service("MSSQL$APOLLOMED")(0))
            ' Report entries end with a pipe; data collection is absent while postgres is not
            ' reported as down.
            Assert.Contains("EvmeriaDataCollection NOT RUNNING|", Machine.Report(form))
            Assert.DoesNotContain("POSTGRES NOT RUNNING", Machine.Report(form))
        End Using
    End Sub

    <Fact>
    Public Sub StopLetoStopsTheLetoService()
        Using machine As New Machine("F84033", "EMIS", withSqlServer:=False)
            machine.NewForm1().stopleto()
            Assert.Equal("Stopped", machine.Service("Evmeria Leto")(0))
        End Using
    End Sub

    <Fact>
    Public Sub OldResetTasksAndTheRunningSupportConsoleAreRemoved()
        Using machine As New Machine("F84033", "EMIS", withSqlServer:=False)
            ' A copy of /bin/sleep named SupportConsole gives a process that deleteapollores can
            ' find by that name. Its argument of 60 seconds outlasts the 5-second wait.
            File.Copy("/bin/sleep", Path.Combine(machine.Folder, "SupportConsole"))
            Using supportConsole = Process.Start(Path.Combine(machine.Folder, "SupportConsole"), "60")
                machine.NewForm1().deleteapollores()
                ' True means the step ended the process; its own 60 s sleep could not finish
                ' within 5 s.
                Assert.True(supportConsole.WaitForExit(5000))
            End Using
            ' LetoDaily may disappear only after the step returns, so the test waits for it before
            ' checking all four tasks.
            Machine.WaitUntil(Function() Not machine.Has("C:\Windows\System32\Tasks\LetoDaily"))
            For Each task In {"EvmeriaStop", "Apollores9am", "Apollores5am", "LetoDaily"}
                ' The task name is the failure message, so a failure names the task still present.
                Assert.False(machine.Has("C:\Windows\System32\Tasks\" & task), task)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub SystmOneFolderIsSharedAndPointedAt()
        ' With SQL Server, since the step writes source 5's folder values into
        ' SourceConfiguration.
        Using machine As New Machine("E86011", "TPP")
            Dim form = machine.NewForm1()
            form.fixtppsystemonefolder()
            ' The acls file can appear after the step returns, so the test waits before reading
            ' it.
            Machine.WaitUntil(Function() machine.Has("acls"))
            Assert.Contains("C:\/SystemOneExtracts\ Folder Found|", Machine.Report(form))
            Assert.Equal("/SystemOneExtracts=C:\/SystemOneExtracts /GRANT:Everyone,CHANGE", machine.Read("shares").Trim())
            Assert.Equal("C:\/SystemOneExtracts /grant Everyone:(OI)(CI)M", machine.Read("acls").Trim())
            Assert.Equal("C:\/SystemOneExtracts\E86011", Machine.SourceValue("DIRECTORY", 5))
            ' The extracts root is stored with its trailing backslash, and the practice folder
            ' without one.
            Assert.Equal("C:\/SystemOneExtracts\", Machine.SourceValue("STRATEGICREPORTDIR", 5))
        End Using
    End Sub

    <Fact>
    Public Sub WithoutAnExtractsFolderThePracticeFoldersAreMadeAndTheManifestFound()
        Using machine As New Machine("E86011", "TPP")
            ' Removes the extracts folder that the start script laid, so the step takes its
            ' no-folder branch and makes the practice folders.
            Directory.Delete(Path.Combine(machine.Folder, "C:\", "SystemOneExtracts"))
            ' The processed files are listed under the folder name with a trailing backslash.
            Directory.CreateDirectory(Path.Combine(machine.Folder, "C:\SystemOneExtracts\E86011_Processed\"))
            File.WriteAllText(Path.Combine(machine.Folder, "C:\SystemOneExtracts\E86011_Processed\", "SRPatient.csv"), "done")
            Dim form = machine.NewForm1()
            form.fixtppsystemonefolder()
            ' Written after fixtppsystemonefolder, once the practice folder it made exists, so
            ' that lookformanifest finds the manifest.
            File.WriteAllText(Path.Combine(machine.Folder, "C:\SystemOneExtracts\E86011", "SRManifest.csv"), "SRPatient.csv")
            form.lookformanifest()
            Assert.Contains("No SystemoneExtracts Folder Found|", Machine.Report(form))
            Assert.True(machine.Has("C:\SystemOneExtracts\E86011\Archived"))
            ' The processed file listed in the manifest is gone after lookformanifest.
            Assert.False(machine.Has("C:\SystemOneExtracts\E86011_Processed\/SRPatient.csv"))
            Assert.Contains("C:\SystemOneExtracts\E86011/SRManifest.csv Available|", Machine.Report(form))
        End Using
    End Sub

    <Fact>
    Public Sub RgaPracticeGetsItsReportEventAndHostOrganisationOnce()
        Using machine As New Machine("E86011", "TPP", withSqlServer:=False)
            Dim form = machine.NewForm1()
            form.nwl()
            ' The XML uses LF line ends and a four-space indent.
            Assert.Contains("<PracticeCode>E86011</PracticeCode>" & vbLf & "    <ReportName>Systems Integrated Care All Incremental_OptOutPatients.csv</ReportName>", machine.Read("C:\apolloshared\EvmeriaSoft\AdHocFiles\reportEvents.xml"))
            Assert.EndsWith("</ReportEvents>" & vbLf, machine.Read("C:\apolloshared\EvmeriaSoft\AdHocFiles\reportEvents.xml"))
            Assert.Contains("E86011", Machine.Postgres("acrweb", "SELECT organisation_code FROM apollosystems.hostorganisation"))
            ' The temporary SQL script is removed once it has run.
            Assert.False(machine.Has("C:\apolloshared\hostorganisation.sql"))
            ' A second call finds the entry already written and reports that instead of adding it
            ' again.
            form.writereportevents()
            Assert.Contains("ReportEvents Created|" & vbCrLf & "Host Organisation updated|" & vbCrLf & "ReportEvents Already Has RALMELIN ALL PATIENTS|", Machine.Report(form))
            File.Delete(Path.Combine(machine.Folder, "C:\Program Files\PostgreSQL\9.4\bin\psql.exe"))
            form.inputhostorganisation()
            Assert.EndsWith("Host Organisation update - ERROR|" & vbCrLf, Machine.Report(form))
        End Using
    End Sub

End Class
