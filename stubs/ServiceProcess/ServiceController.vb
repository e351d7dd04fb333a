' Stand-in for the framework's System.ServiceProcess where the build is not on Windows (Mono's throws
' NotImplementedException there): the practice server's Windows services, kept in the machine folder,
' the working folder. services/<name> holds the state (Running or Stopped) on its first line and the
' start type (auto, demand or disabled) on its second; the sc stand-in works on the same files.
Namespace System.ServiceProcess

    Public Enum ServiceControllerStatus
        Stopped = 1
        StartPending = 2
        StopPending = 3
        Running = 4
        ContinuePending = 5
        PausePending = 6
        Paused = 7
    End Enum

    Public Class ServiceController

        Public Property MachineName As String = "."
        Public Property ServiceName As String = ""

        Public Shared Function GetServices() As ServiceController()
            Dim services As New List(Of ServiceController)
            For Each entry In Directory.GetFiles("services")
                services.Add(New ServiceController With {.ServiceName = Path.GetFileName(entry)})
            Next
            Return services.ToArray()
        End Function

        ' Status reads the state file each time, so there is nothing to refresh.
        Public Sub Refresh()
        End Sub

        Public ReadOnly Property Status As ServiceControllerStatus
            Get
                Return [Enum].Parse(GetType(ServiceControllerStatus), File.ReadAllLines(StateFile())(0))
            End Get
        End Property

        Public Sub Start()
            Dim state = StateFile()
            Dim lines = File.ReadAllLines(state)
            If lines(0) = "Running" OrElse lines(1) = "disabled" Then
                Throw New InvalidOperationException("Cannot start service " & ServiceName & " on computer '" & MachineName & "'.")
            End If
            File.WriteAllLines(state, {"Running", lines(1)})
        End Sub

        Public Sub [Stop]()
            Dim state = StateFile()
            Dim lines = File.ReadAllLines(state)
            If lines(0) = "Stopped" Then
                Throw New InvalidOperationException("Cannot stop " & ServiceName & " service on computer '" & MachineName & "'.")
            End If
            File.WriteAllLines(state, {"Stopped", lines(1)})
        End Sub

        ' Service names are matched without regard to case, as Windows does.
        Private Function StateFile() As String
            If Directory.Exists("services") Then
                For Each found In Directory.GetFiles("services")
                    If String.Equals(Path.GetFileName(found), ServiceName, StringComparison.OrdinalIgnoreCase) Then Return found
                Next
            End If
            Throw New InvalidOperationException("Service " & ServiceName & " was not found on computer '" & MachineName & "'.")
        End Function

    End Class

End Namespace
