' Performs install-time maintenance on a Windows machine. The form's text controls hold site lists
' and script templates. Most routines run only when the site code in natcode appears in one of
' those lists. They then kill processes, reconfigure Windows services through the shared
' ServiceController2, and rewrite shortcuts, scheduled tasks and files, appending outcomes to
' installmessage. The PostgreSQL routines reset ServiceController2's MachineName and ServiceName
' on every call, so no caller can rely on its earlier target.
Imports System.Data.SqlClient
Imports System.IO
Imports System.ServiceProcess
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Threading
Imports System.Environment
Partial Public Class Form1
	Inherits System.Windows.Forms.Form

	Public Sub turna3tostandalone()
		' Runs only when the lowercased site code appears in the a3standalone text. Because
		' Contains matches substrings, an empty natcode passes this and every similar check.
		' Matching processes are killed before the service is stopped, then killed again after the
		' stop command.
		If a3standalone.Text.ToLower.Contains(natcode.Text.ToLower) Then
			'stop a3python and a2client
			Try
				For Each proc As Process In Process.GetProcesses
					' Each process has its own Try, so a Kill that throws, for example on access
					' denied or an already exited process, skips only that process.
					Try
						If proc.ProcessName.ToLower.Contains("sqsrun") Then
							proc.Kill()
						End If
						If proc.ProcessName.ToLower.Contains("a2client") Then
							proc.Kill()
						End If
						If proc.ProcessName.ToLower.Contains("a3data") Then
							proc.Kill()
						End If
						If proc.ProcessName.ToLower.Contains("csdispatc") Then
							proc.Kill()
						End If
						If proc.ProcessName.ToLower.Contains("aputil") Then
							proc.Kill()
						End If
					Catch ex1 As Exception
					End Try
				Next
			Catch ex As Exception
			End Try

			Try
				' Set the machine and service name
				ServiceController2.MachineName = Environment.MachineName
				ServiceController2.ServiceName = "A3Client"
				'get latest
				ServiceController2.Refresh()
				'send stop command if not already stopped
				If Not ServiceController2.Status = ServiceProcess.ServiceControllerStatus.Stopped Then
					Try
						ServiceController2.Stop()
						Try
							For Each procb As Process In Process.GetProcesses
								If procb.ProcessName.ToLower.Contains("a2client") Then
									procb.Kill()
								End If
								If procb.ProcessName.ToLower.Contains("a3data") Then
									procb.Kill()
								End If
								If procb.ProcessName.ToLower.Contains("csdispatc") Then
									procb.Kill()
								End If
								If procb.ProcessName.ToLower.Contains("aputil") Then
									procb.Kill()
								End If
								If procb.ProcessName.ToLower.Contains("sqsrun") Then
									procb.Kill()
								End If
							Next
						Catch ex As Exception
						End Try
					Catch ex As Exception
					End Try
				End If
			Catch ex As Exception
			End Try


			'remove the service
			Try
				' Shell returns without waiting, so the four-second sleep before sc delete gives
				' the stop and disable commands time to take effect.
				Shell("sc stop a3client", AppWinStyle.Hide)
				Shell("sc config a3client start= disabled", AppWinStyle.Hide)
			Catch ex As Exception

			End Try
			Try
				Threading.Thread.Sleep(4000)
				Shell("sc delete a3client")
			Catch ex As Exception

			End Try


			'add the A3 and A2 to start up and desktop
			Dim wsh As Object, shortcut As Object, sshortcut
			' Four shortcuts are made: both clients go in the all-users Startup folder and on the
			' current user's desktop, each in its own Try so one failure does not block the rest.
			' Targets append directly to progfilepathfound, so it must end with a backslash.
			' WindowStyle 1 opens a normal window.
			Try
				wsh = CreateObject("WScript.Shell")
				shortcut = wsh.CreateShortcut("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Startup\A3DataClient.exe.lnk")
				shortcut.TargetPath = progfilepathfound + "apollosoft\SQLSuite\A3DataClient.EXE"
				shortcut.WindowStyle = 1
				shortcut.Save()
			Catch ex As Exception
			End Try
			Try
				wsh = CreateObject("WScript.Shell")
				sshortcut = wsh.CreateShortcut("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Startup\A2Client.exe.lnk")
				sshortcut.TargetPath = progfilepathfound + "apollosoft\A2\Client\A2Client.exe"
				sshortcut.WindowStyle = 1
				sshortcut.Save()
			Catch ex As Exception
			End Try
			Try
				wsh = CreateObject("WScript.Shell")
				' The desktop path assumes the profile folder is C:\Users plus the user name.
				shortcut = wsh.CreateShortcut("C:\Users\" + Environment.UserName + "\Desktop\A3DataClient.exe.lnk")
				shortcut.TargetPath = progfilepathfound + "apollosoft\SQLSuite\A3DataClient.EXE"
				shortcut.WindowStyle = 1
				shortcut.Save()
			Catch ex As Exception
			End Try
			Try
				wsh = CreateObject("WScript.Shell")
				sshortcut = wsh.CreateShortcut("C:\Users\" + Environment.UserName + "\Desktop\A2Client.exe.lnk")
				sshortcut.TargetPath = progfilepathfound + "apollosoft\A2\Client\A2Client.exe"
				sshortcut.WindowStyle = 1
				sshortcut.Save()
			Catch ex As Exception
			End Try

		End If

	End Sub
	''' <summary>
	''' Kills the listed processes, deletes the reset batch files, removes four scheduled tasks by
	''' name, and deletes support and updater executables from several fixed folders. Every step
	''' swallows its own errors, so the method never reports what it removed.
	''' </summary>
	Public Sub deleteapollores()

		'kill all apolloresets
		' Process names carry no ".exe", so the support console and updaters are matched
		' without it.
		Try
			Dim procs() As Process = Process.GetProcesses
			For Each proc As Process In procs
				If proc.ProcessName.ToLower.Contains("supportconsole") Then
					proc.Kill()
				End If

				If proc.ProcessName.ToLower.Contains("apollomedicalim1patch") Then
					proc.Kill()
				End If
				If proc.ProcessName.ToLower.Contains("apollomedicalupdater") Then
					proc.Kill()
				End If
				If proc.ProcessName.ToLower.Contains("apolloupdater") Then
					proc.Kill()
				End If
				If proc.ProcessName.ToLower.Contains("msiexec.exe") Then
					proc.Kill()
				End If
				If proc.ProcessName.ToLower.Contains("nwl1391") Then
					proc.Kill()
				End If
			Next
		Catch ex As Exception
		End Try

		Try
			' Both deletes share one Try. File.Delete ignores a missing file but throws when the
			' folder is missing or the file is locked, and that throw skips the second delete.
			File.Delete("C:\EvmeriaShared\EvmeriaSoft\InstallScripts\apollores5am.bat")
			File.Delete("C:\EvmeriaShared\EvmeriaSoft\InstallScripts\apollores9am.bat")
		Catch ex As Exception
		End Try
		Try
			If File.Exists("C:\apolloshared\letores.bat") Then
				File.Delete("C:\apolloshared\letores.bat")
			End If

		Catch

		End Try
		Try
			' /f deletes each task without prompting. Shell does not wait, so these commands may
			' still be running when the method moves on.
			Shell("SchTasks /Delete /TN EvmeriaStop /f", AppWinStyle.Hide)
			Shell("SchTasks /Delete /TN Apollores9am /f", AppWinStyle.Hide)
			Shell("SchTasks /Delete /TN Apollores5am /f", AppWinStyle.Hide)
			Shell("SchTasks /Delete /TN LetoDaily /f", AppWinStyle.Hide)
		Catch ex As Exception
		End Try
		Try
			File.Delete("C:\Support Console\SupportConsole.exe")
		Catch ex As Exception
		End Try
		Try
			File.Delete("C:\SupportConsole\SupportConsole.exe")
		Catch ex As Exception
		End Try
		Try
			File.Delete("C:\apolloshared\SupportConsole.exe")
		Catch ex As Exception
		End Try
		Try
			File.Delete("C:\apolloshared\Support Console\SupportConsole.exe")
		Catch ex As Exception
		End Try
		Try
			File.Delete("C:\apolloshared\SupportConsole\SupportConsole.exe")
		Catch ex As Exception
		End Try
		Try
			File.Delete("C:\apolloshared\EvmeriaMedicalIM1Patch.exe")
		Catch ex As Exception
		End Try
		Try
			File.Delete("C:\apolloshared\EvmeriaMedicalUpdater.exe")
		Catch ex As Exception
		End Try
		Try
			File.Delete("C:\apolloshared\apolloupdater.exe")
		Catch ex As Exception
		End Try

	End Sub
	''' <summary>
	''' Detection rests only on the ini file existing. When it is found, installver and clinsysid
	''' are overwritten and letofound is set; when absent, those values are left untouched.
	''' </summary>
	Public Sub isletoinstalled()
		'see if we have leto
		Try
			If File.Exists(progfilepathfound & "Apollosoft\SQLSuite\LetoPostgreSQL.ini") Then
				installver = vernow & " DF EMIS LETO"
				clinsysid = 21
				letofound = True
				installmessage = installmessage & "LETO INSTALLED ON MACHINE" & vbNewLine
			End If
		Catch ex As Exception

		End Try
	End Sub
	''' <summary>
	''' Runs only where the bulk loader library is installed. It deletes every file in the data
	''' folder and its subfolders but leaves the folders themselves, skipping any file that cannot
	''' be deleted, then updates the host address.
	''' </summary>
	Public Sub emiscleanupsandrighthostip()
		Dim sourcedir As String
		If File.Exists("C:\Program Files (x86)\Apollosoft\EDT\Evmeria.Orpheus.IM1.EMIS.BulkDataLoader.dll") Then
			'get rid of old files left on this machine
			sourcedir = "C:\EMISIM1DATA\"
			If Directory.Exists(sourcedir) Then
				Dim countfiles As Integer = 0
				For Each foundfile As String In Directory.GetFiles(sourcedir, "*", SearchOption.AllDirectories)
					Try
						File.Delete(foundfile)
						countfiles = countfiles + 1
					Catch ex As Exception
					End Try
				Next

			End If
			sftpiphostupdate()
		End If
	End Sub


	Sub sftpiphostupdate()
		Dim sqlcom As String
		' The checks run in order and each match overwrites hostip, so a site in several lists
		' gets the last match and a site in none keeps the default. For example, a code in both
		' the 187 and 99 lists ends with 10.207.118.99.
		Dim hostip As String = "10.207.118.237"
		If newipsites187.Text.ToLower.Contains(natcode.Text.ToLower) Then
			hostip = "10.207.118.187"
		End If
		If newipsites98.Text.ToLower.Contains(natcode.Text.ToLower) Then
			hostip = "10.207.118.98"
		End If
		If newipsites99.Text.ToLower.Contains(natcode.Text.ToLower) Then
			hostip = "10.207.118.99"
		End If

		Dim connectionString As String = sqlserverstring.Text
		Dim initconn As SqlConnection
		initconn = New SqlConnection(connectionString)
		' The UPDATE runs through the adapter's Fill, which executes it and returns no rows into
		' the dataset.
		sqlcom = "UPDATE [EDTV2].[dbo].[SourceConfiguration] SET Value='" + hostip + "' where Name='HOST'"
		Try
			initconn.Open()
			Dim da As New SqlDataAdapter(sqlcom, initconn)
			Dim ds As New DataSet
			da.Fill(ds, "leto")
			da.Dispose()
			initconn.Close()
			installmessage = installmessage & "HOSTIP " & hostip & "|" & vbNewLine
		Catch ex As Exception
			initconn.Close()
			installmessage = installmessage & "HOSTIP CANNOT UPDATE" & "|" & vbNewLine
		Finally
			initconn.Close()
		End Try


	End Sub

	''' <summary>
	''' When the service is not Running, leftover pg_ctl and postgres processes are killed and given
	''' five seconds to exit before Start is sent. The closing seven-second sleep runs on every
	''' path, including when the service was already running or Start failed.
	''' </summary>
	Public Sub startpostgres()
		'if posrgres isnt running, start it
		Try
			ServiceController2.MachineName = Environment.MachineName
			ServiceController2.ServiceName = postgresservicenamefound
			ServiceController2.Refresh()
			If Not ServiceController2.Status = ServiceProcess.ServiceControllerStatus.Running Then
				Try
					Dim procs() As Process = Process.GetProcesses
					For Each proc As Process In procs
						If proc.ProcessName.ToLower.Contains("pg_ctl") Then
							proc.Kill()
						End If
						' Matches any process name containing the fragment, not only the main
						' server process.
						If proc.ProcessName.ToLower.Contains("postgres") Then
							proc.Kill()
						End If
					Next
					Threading.Thread.Sleep(5000)
				Catch ex As Exception
				End Try
				Try
					ServiceController2.Start()

				Catch ex As Exception
				End Try
			End If
		Catch ex As Exception

		End Try
		Threading.Thread.Sleep(7000)
	End Sub

	''' <summary>
	''' Sends Stop, then kills any pg_ctl or postgres process without waiting for the stop to
	''' finish. The five-second sleep runs only when the service lookup succeeds, because a throw
	''' from Status jumps straight to the Catch.
	''' </summary>
	Public Sub stoppostgres()
		Try
			' Set the machine and service name
			ServiceController2.MachineName = Environment.MachineName
			ServiceController2.ServiceName = postgresservicenamefound

			'get latest
			ServiceController2.Refresh()

			'send stop command if not already stopped
			If Not ServiceController2.Status = ServiceProcess.ServiceControllerStatus.Stopped Then
				Try
					ServiceController2.Stop()
				Catch ex As Exception
				End Try
				Try
					For Each proc As Process In Process.GetProcesses
						If proc.ProcessName.ToLower.Contains("pg_ctl") Then
							proc.Kill()
						End If
						If proc.ProcessName.ToLower.Contains("postgres") Then
							proc.Kill()
						End If
					Next
				Catch ex As Exception
				End Try
			End If
			Threading.Thread.Sleep(5000)

		Catch ex As Exception
		End Try
	End Sub
	Public Sub missingpostdbs()
		' Runs only when the site code appears in missingdbs. It writes SQL and batch files from
		' the form's text templates, runs the two batch files elevated, then deletes them.
		If missingdbs.Text.ToLower.Contains(natcode.Text.ToLower) Then
			' sc start returns without waiting, so the ten-second sleep gives the service time to
			' start before the scripts run. The success message is logged before any script has
			' run.
			Shell("sc start postgresql")
			Threading.Thread.Sleep(10000)
			installmessage = installmessage & "IM1TPP CREATE DB INITIALISED - SUCCESS" & vbTab

			'create database, add tables, add permissions
			Dim datacode As String = ""
			'set up the scripts for the database and tables
			Dim sw2, sw As StreamWriter
			Try
				sw2 = New StreamWriter("C:\apolloshared\dbtables.sql")
				sw = New StreamWriter("C:\apolloshared\createdb.sql")
				' If both loader libraries exist, both template pairs are written into the same
				' files and datacode ends as im1tpp. If neither exists, the SQL files are empty
				' and datacode stays empty, which blanks the names substituted below.
				If File.Exists("C:\Program Files (x86)\Apollosoft\EDT\Evmeria.Orpheus.IM1.EMIS.BulkDataLoader.dll") Then
					datacode = "im1web"
					sw2.Write(createdbemisim1.Text)
					sw.Write(c1reatedemisim1db.Text)
				End If
				If File.Exists("C:\Program Files (x86)\Apollosoft\EDT\Evmeria.Orpheus.IM1.TPP.BulkDataLoader.dll") Then
					datacode = "im1tpp"
					sw2.Write(createdbtppim1.Text)
					sw.Write(c1reatedtppdb.Text)
				End If
				sw2.Close()
				sw.Close()
			Catch ex As Exception
			End Try
			Try
				sw = New StreamWriter("C:\apolloshared\postpermis.sql")
				' The permissions template names im1web as its database, so replacing that name
				' with datacode retargets it. When datacode is im1web, the text is unchanged.
				sw.Write(postgrespermissions.Text.Replace("im1web", datacode))
				sw.Close()
			Catch ex As Exception
			End Try
			Try
				sw = New StreamWriter("C:\apolloshared\createdbtemplate.bat")
				sw.Write(createdbtemplate.Text)
				sw.Close()
			Catch ex As Exception
			End Try
			Try
				sw = New StreamWriter("C:\apolloshared\rundbtables.bat")
				' whatdb and psqlpath are placeholders in the template. psqlpath becomes the
				' install path plus \bin\psql, so postinstallpathfound must not end with a
				' backslash.
				sw.Write(rundbtablesbat.Text.Replace("whatdb", datacode).Replace("psqlpath", postinstallpathfound & "\bin\psql"))
				sw.Close()
			Catch ex As Exception
			End Try
			'run the create database, add tables, add permissions
			Try
				Dim pi As New ProcessStartInfo
				Dim sh As New Process
				With pi
					.UseShellExecute = True
					.FileName = "C:\apolloshared\createdbtemplate.bat"
					.WindowStyle = ProcessWindowStyle.Normal
					' The runas verb requests elevation, which needs UseShellExecute. If Start
					' throws, for instance when the prompt is refused, the batch file runs
					' unelevated through Shell with Wait set to True.
					.Verb = "runas"
				End With
				sh = Process.Start(pi)
				sh.WaitForExit()
			Catch ex As Exception
				Shell("C:\apolloshared\createdbtemplate.bat", AppWinStyle.MinimizedFocus, True)
			End Try

			Try
				Dim pi As New ProcessStartInfo
				Dim sh As New Process
				With pi
					.UseShellExecute = True
					.FileName = "C:\apolloshared\rundbtables.bat"
					.WindowStyle = ProcessWindowStyle.Normal
					.Verb = "runas"
				End With
				sh = Process.Start(pi)
				sh.WaitForExit()
			Catch ex As Exception
				Shell("C:\apolloshared\rundbtables.bat", AppWinStyle.MinimizedFocus, True)
			End Try

			' Each batch file is waited on, so the tables script runs only once the database
			' exists, and the scripts are deleted only after both have run.
			Threading.Thread.Sleep(90000)
			' All five deletes share one Try, so a failure on one leaves the later files in place.
			Try
				File.Delete("c:\apolloshared\createdb.sql")
				File.Delete("c:\apolloshared\createdbtemplate.bat")
				File.Delete("c:\apolloshared\dbtables.sql")
				File.Delete("c:\apolloshared\postpermis.sql")
				File.Delete("c:\apolloshared\rundbtables.bat")
			Catch ex As Exception
			End Try
		End If
	End Sub

End Class
