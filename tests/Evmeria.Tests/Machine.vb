Imports System.Data.SqlClient
Imports System.Net.Sockets
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The stand-in practice server of one test (stubs/start --lay): a fresh machine folder that is the
' working folder while the test runs, with the SQL Server stand-in started from its seed when asked.
Public Class Machine
    Implements IDisposable

    Public Shared ReadOnly Root As String = FindRoot()
    Public Const EDTV2 As String = "Data Source=127.0.0.1\APOLLOMED;UID=sa;PWD=x;Initial Catalog=EDTV2"
    ''' <summary>
    ''' Each Machine gets its own temp folder, named from a fresh GUID in "N" format (32 hex digits,
    ''' no dashes), so two machines never share files; Dispose deletes it.
    ''' </summary>
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "machine-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly SqlServerLog As New Text.StringBuilder
    Private ReadOnly sqlServer As Process
    ''' <summary>
    ''' Read while the field initialisers run, before the constructor changes the working folder, so
    ''' Dispose can put the old folder back.
    ''' </summary>
    Private ReadOnly previousFolder As String = Environment.CurrentDirectory

    ''' <summary>
    ''' Order matters: the start script lays the folder, the server is started and awaited, and only
    ''' then do the working folder, HOME and XDG_CONFIG_HOME move into the machine.
    ''' </summary>
    Public Sub New(code As String, system As String, Optional withSqlServer As Boolean = True)
        ' RunCommand reads the script's output to the end and waits for it to exit, so the folder
        ' is fully laid before anything below reads it.
        RunCommand("bash", {Path.Combine(Root, "stubs", "start"), "--lay", Folder, code, system})
        If withSqlServer Then
            sqlServer = StartProcess("mono", {Path.Combine(Root, "stubs/sqlserver/bin/Debug/net48/SqlServer.exe"), Path.Combine(Root, "stubs/sqlserver/seed.sql")})
            ' Output events arrive on a thread other than the test's, so each append takes the
            ' builder's lock.
            AddHandler sqlServer.OutputDataReceived, Sub(sender, e)
                                                          SyncLock SqlServerLog
                                                              SqlServerLog.AppendLine(e.Data)
                                                          End SyncLock
                                                      End Sub
            ' The handler is attached first; without this call it would never fire.
            sqlServer.BeginOutputReadLine()
            WaitForPort(14330)
        End If
        ' From here on, relative paths from Form1 and the tests resolve inside Folder, so
        ' Windows-style names such as "C:\..." become entries in it.
        Environment.CurrentDirectory = Folder
        Environment.SetEnvironmentVariable("HOME", Folder)
        ' Off Windows a backslash is not a separator and "C:\Users\..." is not rooted, so Combine
        ' puts this name as a single segment under Folder.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Folder, "C:\Users\" & Environment.UserName & "\AppData\Roaming"))
    End Sub

    ' Form1 as the program starts it, with the folders, practice code and connection string of this machine.
    Public Function NewForm1() As Evmeria.Form1
        Dim form As New Evmeria.Form1
        ' getprogfilepath runs before readlogandinifiles, as at program start.
        form.getprogfilepath()
        form.readlogandinifiles()
        Return form
    End Function

    Public Shared Function Report(form As Evmeria.Form1) As String
        ' installmessage is private, so it is read through Field; the tests check step results in
        ' this text.
        Return Field(form, "installmessage")
    End Function

    Public Shared Function Field(form As Evmeria.Form1, name As String) As Object
        ' GetField returns Nothing for a wrong name, and the GetValue call then throws
        ' NullReferenceException.
        Return GetType(Evmeria.Form1).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form)
    End Function

    Public Function Has(windowsName As String) As Boolean
        ' A Windows-style name is one path segment here, so "C:\Windows\..." checks an entry of
        ' that literal name inside Folder. A file or a folder both count.
        Return File.Exists(Path.Combine(Folder, windowsName)) OrElse Directory.Exists(Path.Combine(Folder, windowsName))
    End Function

    Public Function Read(windowsName As String) As String
        Return File.ReadAllText(Path.Combine(Folder, windowsName))
    End Function

    ' The state and start type of a service, as the ServiceProcess and sc stand-ins keep them.
    Public Function Service(name As String) As String()
        Return File.ReadAllLines(Path.Combine(Folder, "services", name))
    End Function

    ' The value of a SourceConfiguration row in the SQL Server stand-in.
    Public Shared Function SourceValue(name As String, sourceId As Integer) As String
        ' Rows(0) throws when no row matches, so a Nothing result always means a row whose Value
        ' is NULL.
        Dim value = Query("SELECT [Value] FROM [EDTV2].[dbo].[SourceConfiguration] WHERE [Name] = '" & name & "' AND [SourceID] = " & sourceId).Rows(0)(0)
        ' DBNull becomes Nothing so that tests can check a NULL value with Assert.Null.
        Return If(IsDBNull(value), Nothing, CStr(value))
    End Function

    Public Shared Function Query(sql As String) As DataTable
        ' Each call opens its own connection. Load reads every row before Using closes the
        ' connection.
        Using connection As New SqlConnection(EDTV2)
            Dim table As New DataTable
            connection.Open()
            table.Load(New SqlCommand(sql, connection).ExecuteReader())
            Return table
        End Using
    End Function

    Public Shared Function Postgres(database As String, sql As String) As String
        ' -A gives unaligned output, -t gives rows without headers and -c runs the one statement.
        ' Trim makes a single value directly comparable, and several rows stay newline-separated.
        Return RunCommand("psql", {"-h", "localhost", "-U", "postgres", "-d", database, "-Atc", sql}).Trim()
    End Function

    Public Shared Sub WaitUntil(condition As Func(Of Boolean))
        ' Up to 50 checks 200 ms apart (about 10 s). It returns silently if the condition never
        ' holds, so the assert that follows reports the failure.
        For attempt = 1 To 50
            If condition() Then Return
            Threading.Thread.Sleep(200)
        Next
    End Sub

    Public Shared Function RunCommand(program As String, args As String()) As String
        Using process = StartProcess(program, args)
            ' Output is read to the end before waiting, so a child that fills the pipe cannot
            ' block WaitForExit. Standard error is not redirected and is not in the result.
            Dim output = process.StandardOutput.ReadToEnd()
            process.WaitForExit()
            Return output
        End Using
    End Function

    Private Shared Function StartProcess(program As String, args As String()) As Process
        Dim info As New ProcessStartInfo(program) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        ' Each argument is wrapped in double quotes and the results are joined by spaces, so
        ' {"-c", "a b"} becomes "-c" "a b" and spaces stay inside one argument.
        info.Arguments = String.Join(" ", Array.ConvertAll(args, Function(a) """" & a & """"))
        Return Process.Start(info)
    End Function

    Public Shared Sub WaitForPort(port As Integer)
        For attempt = 1 To 100
            Try
                ' A connection that succeeds is closed at once by Using and ends the wait.
                Using client As New TcpClient("127.0.0.1", port)
                    Return
                End Using
            Catch ex As SocketException
                ' Only refused or failed connections are retried; any other exception propagates.
                Threading.Thread.Sleep(200)
            End Try
        Next
    End Sub

    Private Shared Function FindRoot() As String
        Dim folder = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(folder, "stubs"))
            ' BaseDirectory ends with a slash, and GetDirectoryName of "/a/b/" is "/a/b" itself,
            ' so the slash is trimmed to move up one level per pass.
            folder = Path.GetDirectoryName(folder.TrimEnd("/"c))
        Loop
        Return folder
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The old working folder is restored first so the current directory is not the one being
        ' deleted.
        Environment.CurrentDirectory = previousFolder
        SqlConnection.ClearAllPools()
        If sqlServer IsNot Nothing Then
            sqlServer.Kill()
            sqlServer.WaitForExit()
        End If
        ' Recursive: the whole laid machine goes.
        Directory.Delete(Folder, True)
    End Sub

End Class
