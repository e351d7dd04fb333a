' Runs install and cleanup steps on the local machine. Each public method checks its own
' condition, usually whether a list in a text box contains the value in natcode, ignoring case.
' The methods delete configuration XML files, stop, disable and delete services and kill related
' processes, and run a one-time SQL setup from statements held in text boxes. Every outcome is
' appended to the shared installmessage string rather than raised. The stop and start methods
' reuse ServiceController2 and set its machine and service name before each use.
#Region "Imports"

Imports System.IO.Path
Imports System.IO
Imports System.Threading
Imports System.IO.File
Imports Microsoft.Win32
Imports System.Security.Permissions
Imports System.ServiceProcess
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Xml
Imports Microsoft.VisualBasic.Devices
Imports System.Text.RegularExpressions
Imports System.Data
Imports System.Data.DataTable
Imports System.Security.Principal

Imports System.Runtime.InteropServices
Imports System.Security
Imports System.ServiceProcess.ServiceController
Imports System.Windows.Forms
Imports System.Windows.Forms.ComboBox
Imports System.Windows.Forms.Timer
Imports System.Windows.Forms.ButtonBase
Imports System.Windows.Forms.ListBox
Imports System.Windows.Forms.ComboBox.ObjectCollection
Imports System.Diagnostics
Imports Microsoft.VisualBasic.Logging
Imports System.Threading.Thread
Imports System.Drawing.Drawing2D

#End Region

Partial Public Class Form1
	Inherits System.Windows.Forms.Form

	Public Sub emisrebulking()
		' The check is a case-insensitive substring test. With natcode "ab12", a list containing
		' "XAB123" also passes.
		If emisrebulks.Text.ToLower.Contains(natcode.Text.ToLower) Then
			Try

				If System.IO.File.Exists("C:\Windows\System32\EMISIM1BatchConfig.xml") Then
					Try

						' Success or failure of this delete is recorded in installmessage with a
						' tab separator. The copy under Program Files below is removed silently.
						' File.Delete does not throw for a missing file, so it needs no Exists
						' check; a missing folder does throw and is swallowed.
						File.Delete("C:\Windows\System32\EMISIM1BatchConfig.xml")
						installmessage = installmessage & "EMISIM1BatchConfig Removed" & vbTab
					Catch ex As Exception
						installmessage = installmessage & "EMISIM1Config Cannot Remove" & vbTab
					End Try
				End If
				Try
					File.Delete("C:\Program Files (x86)\Selvoto\EDT\EMISIM1BatchConfig.xml")
					Exit Try
				Catch ex As Exception
				End Try
			Catch ex As Exception
			End Try
		End If
	End Sub

	Public Sub deletetppconfigfile()
		' Runs only when the loader DLL is installed. Its messages end with "|" and a new line,
		' unlike the tab used by the other methods.
		If IO.File.Exists("C:\Program Files (x86)\Selvoto\EDT\Evmeria.Orpheus.IM1.TPP.BulkDataLoader.dll") = True Then
			Try
				If System.IO.File.Exists("C:\Windows\System32\TPPIM1Config.xml") Then
					Try

						File.Delete("C:\Windows\System32\TPPIM1Config.xml")
						installmessage = installmessage & "TPPIM1Config Removed" & "|" & vbNewLine
					Catch ex As Exception
						installmessage = installmessage & "TPPIM1Config Cannot Remove" & "|" & vbNewLine
					End Try
				Else
					installmessage = installmessage & "TPPIM1Config Not Found" & "|" & vbNewLine
				End If
			Catch ex As Exception
			End Try
			Try
				File.Delete("C:\Program Files (x86)\Selvoto\EDT\TPPIM1Config.xml")
			Catch ex As Exception
			End Try
		End If
	End Sub

	Public Sub stopandremovelist()
		Dim match As Integer = 0
		' match becomes 1 only when a single line holds both natcode and this machine's name,
		' ignoring case. With natcode "abc" and machine "PC-01", the line "ABC pc-01" matches.
		' "abc" on one line and "pc-01" on another does not.
		For Each line In stopa3regulator.Lines
			If line.ToLower.Contains(natcode.Text.ToLower) = True Then
				If line.ToLower.Contains(Environment.MachineName.ToLower) Then
					match = 1
				End If
			End If
		Next
		If match = 1 Then
			Try
				' Shell starts sc without waiting, so the stop and the disable run side by side.
				' sc needs the space after "start=".
				Shell("sc stop A3Client", AppWinStyle.Hide)
				Shell("sc config A3Client start= disabled", AppWinStyle.Hide)
			Catch ex As Exception
			End Try
			Try
				Shell("sc stop EvmeriaRegulator", AppWinStyle.Hide)
				Shell("sc config EvmeriaRegulator start= disabled", AppWinStyle.Hide)
			Catch ex As Exception
			End Try
			Try
				Shell("sc stop ""Evmeria Leto""", AppWinStyle.Hide)
				Shell("sc config ""Evmeria Leto"" start= disabled", AppWinStyle.Hide)
			Catch ex As Exception
			End Try
			Try
				' Names are matched by lowercase substring. A Kill that throws, for example on an
				' exited process, skips only that process.
				For Each proc As System.Diagnostics.Process In System.Diagnostics.Process.GetProcesses()
					Try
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
						If proc.ProcessName.ToLower.Contains("sqsrun") Then
							proc.Kill()
						End If
					Catch ex1 As Exception
					End Try
				Next
			Catch ex As Exception
			End Try
			Try
				' Refresh makes Status reflect the service's current state. If the service does
				' not exist, reading Status throws, and the outer Catch skips the rest of this
				' block.
				ServiceController2.MachineName = Environment.MachineName
				ServiceController2.ServiceName = "A3Client"
				ServiceController2.Refresh()

				If ServiceController2.Status <> ServiceProcess.ServiceControllerStatus.Stopped Then
					Try
						ServiceController2.Stop()
						Try
							' These kills run only when Stop did not throw. This loop has no
							' per-process Try, so one failing Kill ends it.
							For Each proc As System.Diagnostics.Process In System.Diagnostics.Process.GetProcesses()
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
								If proc.ProcessName.ToLower.Contains("sqsrun") Then
									proc.Kill()
								End If
							Next
						Catch ex As Exception
						End Try
					Catch ex As Exception
					End Try
				End If

			Catch ex As Exception

			End Try
			Try
				' Each delete is preceded by a four-second pause, about twelve seconds in all,
				' giving the stop commands started above without waiting time to take effect.
				Thread.Sleep(4000)
				Shell("sc delete a3client", AppWinStyle.Hide)
			Catch ex As Exception
			End Try
			Try
				Thread.Sleep(4000)
				Shell("sc delete apolloregulator", AppWinStyle.Hide)
			Catch ex As Exception
			End Try
			Try
				Thread.Sleep(4000)
				Shell("sc delete ""Evmeria Leto""", AppWinStyle.Hide)
			Catch ex As Exception
			End Try
			Try
				' The whole path is tested, so a subfolder whose name contains one of the four
				' strings causes every file inside it to be deleted. Any exception ends the walk
				' for the remaining files.
				Dim path As String = "C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Startup\"
				For Each filedelete In Directory.GetFiles(path, "*", SearchOption.AllDirectories)
					If filedelete.ToLower.Contains("a3data") Then
						File.Delete(filedelete)
					End If
					If filedelete.ToLower.Contains("a2client") Then
						File.Delete(filedelete)
					End If
					If filedelete.ToLower.Contains("a2 client") Then
						File.Delete(filedelete)
					End If
					If filedelete.ToLower.Contains("a3 data") Then
						File.Delete(filedelete)
					End If
				Next
			Catch ex As Exception
			End Try
			' Appended whatever the individual steps did, since all their errors are swallowed.
			installmessage = installmessage & "A3 A2 stopped and removed" & vbTab
			servicecall()
		End If
	End Sub

	Public Sub runsqlscriptspingmetrics()

		' pingmetrics.log acts as a done marker. Once it exists, this method does nothing.
		If newmetrics.Text.ToLower.Contains(natcode.Text.ToLower) Then
			If IO.File.Exists("C:\apolloshared\SelvoTo\InstallScripts\pingmetrics.log") = True Then
			Else
				' The scripts folder acts as a second guard. If it already exists, nothing is
				' copied or run, even when the marker is absent; a failed install below removes
				' the folder it made.
				If System.IO.Directory.Exists("C:\program files (x86)\selvoto\edt\IM1\ExtendedMetricsConfigurationScripts") Then
				Else
					Try
						If System.IO.Directory.Exists("C:\Program Files (x86)\Selvoto\EDT\IM1\ExtendedMetricsConfigurationScripts") Then
						Else
							System.IO.Directory.CreateDirectory("C:\Program Files (x86)\Selvoto\EDT\IM1\ExtendedMetricsConfigurationScripts")
						End If
					Catch ex As Exception
					End Try
					Thread.Sleep(3000)
					Try
						' WriteAllText overwrites existing files. The two scripts come from string
						' resources. The pauses around this step are fixed delays, not waits on
						' any condition.
						System.IO.File.WriteAllText("C:\Program Files (x86)\Selvoto\EDT\IM1\ExtendedMetricsConfigurationScripts\Evmeria_IM1_Ping_Configuration.sql", My.Resources.Evmeria_IM1_Ping_Configuration)
						System.IO.File.WriteAllText("C:\Program Files (x86)\Selvoto\EDT\IM1\ExtendedMetricsConfigurationScripts\Evmeria_IM1_Ping_Configuration-RunExample.sql", My.Resources.Evmeria_IM1_Ping_Configuration_RunExample)
						installmessage = installmessage & "IM1 PING SQL FILES COPIED - OK" & vbTab
					Catch ex As Exception
						installmessage = installmessage & "IM1 PING SQL FILES COPIED - FAILED" & vbTab
					End Try
					Thread.Sleep(5000)
					' The TextBox9 statement runs first. Only if it throws is TextBox10 tried in
					' its place, and a failure of both is reported.
					Try
						' Each statement opens its own connection from sqlserverstring, with a
						' 30-second command timeout. Rows read into the DataTable are discarded,
						' so only whether the statement throws matters.
						Using connection As SqlConnection = New SqlConnection(Me.sqlserverstring.Text)
							connection.Open()
							Dim command As SqlCommand = New SqlCommand()
							command.CommandText = TextBox9.Text
							command.CommandType = CommandType.Text
							command.CommandTimeout = 30
							command.Connection = connection
							Dim results As DataTable = New DataTable()
							results.Load(command.ExecuteReader())
							command.Dispose()
							command = Nothing
							connection.Close()
						End Using
					Catch ex As Exception
						Try
							Using connection As SqlConnection = New SqlConnection(Me.sqlserverstring.Text)
								connection.Open()
								Dim command As SqlCommand = New SqlCommand()
								command.CommandText = TextBox10.Text
								command.CommandType = CommandType.Text
								command.CommandTimeout = 30
								command.Connection = connection
								Dim results As DataTable = New DataTable()
								results.Load(command.ExecuteReader())
								command.Dispose()
								command = Nothing
								connection.Close()
							End Using
						Catch ex1 As Exception
							installmessage = installmessage & "IM1 PING PROCEDURE - FAILED" & vbTab
						End Try
					End Try
					Try
						' The TextBox11 statement runs even if both earlier statements failed.
						' When it succeeds, the marker file is written, which stops later runs.
						Using connection As SqlConnection = New SqlConnection(Me.sqlserverstring.Text)
							connection.Open()
							Dim command As SqlCommand = New SqlCommand()
							command.CommandText = TextBox11.Text
							command.CommandType = CommandType.Text
							command.CommandTimeout = 30
							command.Connection = connection
							Dim results As DataTable = New DataTable()
							results.Load(command.ExecuteReader())
							command.Dispose()
							command = Nothing
							connection.Close()
						End Using
						installmessage = installmessage & "IM1 PING METRICS INSTALLED - OK" & vbTab
						System.IO.File.WriteAllText("C:\apolloshared\SelvoTo\InstallScripts\pingmetrics.log", My.Resources.pingmetricsdone)
					Catch ex As Exception
						' When the statement itself failed, the scripts folder is removed so that the
						' next run tries again.
						If Not installmessage.EndsWith("IM1 PING METRICS INSTALLED - OK" & vbTab) Then
							Try
								System.IO.Directory.Delete("C:\Program Files (x86)\Selvoto\EDT\IM1\ExtendedMetricsConfigurationScripts", True)
							Catch ex1 As Exception
							End Try
						End If
						installmessage = installmessage & "IM1 PING METRICS INSTALLED - FAILED" & vbTab
					End Try
				End If
			End If
		End If
	End Sub

	Public Sub startleto()
		' If reading Status throws, for example when the service is not installed, sc start is
		' tried instead. A Start that throws after a successful status read has no fallback.
		Try
			ServiceController2.MachineName = Environment.MachineName
			ServiceController2.ServiceName = "Evmeria Leto"
			ServiceController2.Refresh()

			If ServiceController2.Status <> ServiceProcess.ServiceControllerStatus.Running Then
				Try
					ServiceController2.Start()
				Catch ex As Exception
				End Try
			End If
		Catch ex As Exception
			Shell("sc start ""Evmeria Leto""", AppWinStyle.Hide)
		End Try
	End Sub

	Public Sub stopleto()
		Try
			ServiceController2.MachineName = Environment.MachineName
			ServiceController2.ServiceName = "Evmeria Leto"
			ServiceController2.Refresh()

			If ServiceController2.Status <> ServiceProcess.ServiceControllerStatus.Stopped Then
				Try
					' Stop only requests the stop. The kill loop runs straight away without
					' waiting for the Stopped state, ending any process whose name contains the
					' given text.
					ServiceController2.Stop()
				Catch ex As Exception
				End Try
				Try
					For Each proc As System.Diagnostics.Process In System.Diagnostics.Process.GetProcesses()
						If proc.ProcessName.ToLower.Contains("apolloemisservice") Then
							proc.Kill()
						End If
					Next
				Catch ex As Exception
				End Try
			End If
			' The two-second pause also runs when the service was already stopped. It is skipped
			' only when the status read throws.
			Thread.Sleep(2000)

		Catch ex As Exception
		End Try

	End Sub
End Class
