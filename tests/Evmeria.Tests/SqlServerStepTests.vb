' Steps of Form1 that read or change EDTV2 on the SQL Server stand-in, started from its seed.
Public Class SqlServerStepTests

    <Fact>
    Public Sub LoaderIdsFromLoaderFeedTheRunInHourUpdates()
        Using machine As New Machine("F84033", "EMIS")
            Dim form = machine.NewForm1()
            ' Must run first, because runinhourandmetricscheck uses the loader source IDs read
            ' here.
            form.grabsourceids()
            form.runinhourandmetricscheck()
            ' Seeded sources 4, 6 and 5 get the two-digit hours 09, 08 and 01.
            Assert.Equal("09", Machine.SourceValue("RUNINHOUR", 4))
            Assert.Equal("08", Machine.SourceValue("RUNINHOUR", 6))
            Assert.Equal("01", Machine.SourceValue("RUNINHOUR", 5))
            ' ARCHIVEFILES is false on exactly three sources.
            Assert.Equal(3, Machine.Query("SELECT * FROM [SourceConfiguration] WHERE [Name] = 'ARCHIVEFILES' AND [Value] = 'false'").Rows.Count)
            Assert.Contains("RUNINHOUR 09|" & vbCrLf & "METRICS RUNINHOUR 08|", Machine.Report(form))
        End Using
    End Sub

    <Fact>
    Public Sub PracticeInTheRebuildListGetsEdtv2AgainFromTheMachinesScripts()
        Using machine As New Machine("F84033", "EMIS")
            Dim form = machine.NewForm1()
            ' Drops EDTV2 and rebuilds it from the scripts held on the machine.
            form.deleteedtv2andcreateallagain()
            Assert.Contains("EDTV2 RECREATED SUCCESSFULLY |", Machine.Report(form))
            Dim loaders = Machine.Query("SELECT [Name], [LoaderTypeID] FROM [Loader]")
            ' Exactly two loaders, in row order.
            Assert.Equal({"IM1 EMIS SFTP Loader", "IM1 Metrics Loader"}, {loaders.Rows(0)(0), loaders.Rows(1)(0)})
            Assert.Equal(2, loaders.Rows.Count)
            Assert.Equal("F84033", Machine.SourceValue("PRACTICECODE", 4))
            Assert.Equal("22", Machine.SourceValue("Port", 4))
            Assert.Equal("10.207.118.237", Machine.SourceValue("HOST", 4))
            ' USERNAME stays NULL after the rebuild.
            Assert.Null(Machine.SourceValue("USERNAME", 4))
            Assert.Equal("/Data/v1.00", Machine.SourceValue("REMOTEDIRECTORY", 4))
            Assert.Equal("08", Machine.SourceValue("RUNINHOUR", 6))
            ' The regulator log is empty after the rebuild.
            Assert.Equal(0, Machine.Query("SELECT * FROM [RegulatorLog]").Rows.Count)
            ' A second batch that fails is reported, and the scripts and resets still run.
            form.TextBox14.Text &= "SELECT * FROM [Loader]"
            form.deleteedtv2andcreateallagain()
            Assert.Contains("EDTV2 RECREATE - ERROR |", Machine.Report(form))
            ' PRACTICECODE is still set, which shows the later scripts ran despite the error.
            Assert.Equal("F84033", Machine.SourceValue("PRACTICECODE", 4))
        End Using
    End Sub

    <Fact>
    Public Sub PingMetricsInstallOnceAndCreateTheProcedure()
        Using machine As New Machine("F84033", "EMIS")
            Dim form = machine.NewForm1()
            form.newmetrics.Text = "F84033"
            form.runsqlscriptspingmetrics()
            Dim report = Machine.Report(form)
            ' The report ends with both tab-terminated entries.
            Assert.EndsWith("IM1 PING SQL FILES COPIED - OK" & vbTab & "IM1 PING METRICS INSTALLED - OK" & vbTab, report)
            Assert.StartsWith("INSERT INTO [dbo].[Loader] ([Name], [LoaderTypeID]) VALUES ('IM1 Ping Metrics', 99)", machine.Read("C:\Program Files (x86)\Selvoto\EDT\IM1\ExtendedMetricsConfigurationScripts\Evmeria_IM1_Ping_Configuration.sql"))
            Assert.True(machine.Has("C:\Program Files (x86)\Selvoto\EDT\IM1\ExtendedMetricsConfigurationScripts\Evmeria_IM1_Ping_Configuration-RunExample.sql"))
            Assert.Equal("IM1 ping metrics installed" & vbLf, machine.Read("C:\apolloshared\SelvoTo\InstallScripts\pingmetrics.log"))
            Assert.Equal("15", Machine.SourceValue("PINGINTERVAL", 99))
            ' The seed has no PingMetrics procedure, so it is created, not altered.
            Assert.DoesNotContain("ALTER PROCEDURE", machine.SqlServerLog.ToString())
            form.runsqlscriptspingmetrics()
            ' The report is unchanged after a second call, so the metrics install only once.
            Assert.Equal(report, Machine.Report(form))
        End Using
    End Sub

    <Fact>
    Public Sub PingMetricsAlterTheProcedureThatIsThereAlready()
        Using machine As New Machine("F84033", "EMIS")
            ' A procedure that already exists makes the step issue ALTER, which the server log
            ' shows.
            Machine.Query("CREATE PROCEDURE [dbo].[PingMetrics] AS SELECT 1")
            Dim form = machine.NewForm1()
            form.newmetrics.Text = "F84033"
            form.runsqlscriptspingmetrics()
            Assert.Contains("[EDTV2] ALTER PROCEDURE [dbo].[PingMetrics]", machine.SqlServerLog.ToString())
            Assert.EndsWith("IM1 PING METRICS INSTALLED - OK" & vbTab, Machine.Report(form))
        End Using
    End Sub

    <Fact>
    Public Sub SourceConfigurationIsReportedAndRegulatorLogEmptied()
        Using machine As New Machine("F84033", "EMIS")
            Dim form = machine.NewForm1()
            form.obtainsourceconfigtable()
            form.truncateregulatorlog()
            Assert.Contains("SourceConfiguration Table|" & vbCrLf & "(A)1(B)4(C)HOST(D)10.207.118.1|" & vbCrLf & "(A)2(B)4(C)Port(D)2222|", Machine.Report(form))
            Assert.Equal(0, Machine.Query("SELECT * FROM [RegulatorLog]").Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub WithTheServerDownTheStepsReportTheirErrorLines()
        ' With no server, each step adds its error line to the report instead of throwing.
        Using machine As New Machine("F84033", "EMIS", withSqlServer:=False)
            Dim form = machine.NewForm1()
            form.grabsourceids()
            form.emiscleanupsandrighthostip()
            form.runinhourandmetricscheck()
            ' vbNewLine and vbCrLf are the same CR LF pair, so all three entries end alike.
            Assert.EndsWith("HOSTIP CANNOT UPDATE|" & vbNewLine & "RUNINHOUR ERROR|" & vbCrLf & "METRICS RUNINHOUR - ERROR|" & vbCrLf, Machine.Report(form))
            ' The old batch file is removed even with the server down.
            Assert.False(machine.Has("C:\EMISIM1DATA\/F84033_old_batch.csv"))
        End Using
    End Sub

End Class
