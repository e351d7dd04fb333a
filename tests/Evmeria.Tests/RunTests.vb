' Runs of the program on a fresh stand-in practice server (stubs/start), read through the report it sends.
Public Class RunTests

    Private Shared Function Run(code As String, system As String) As String
        ' exec replaces the shell with the start script, and 2>&1 merges standard error into the
        ' output. The script path is single-quoted; code and system are passed bare.
        Dim output = Machine.RunCommand("bash", {"-c", "exec '" & Path.Combine(Machine.Root, "stubs", "start") & "' " & code & " " & system & " 2>&1"})
        ' When the marker is missing, the whole output becomes the failure message.
        Assert.True(output.Contains("NatCode: "), output)
        ' Text before the first "NatCode: " is dropped, so the report begins with its header, as
        ' the StartsWith checks expect.
        Return output.Substring(output.IndexOf("NatCode: "))
    End Function

    <Fact>
    Public Sub EmisPracticeRunReportsWhatItDidOnTheMachine()
        Dim report = Run("F84033", "EMIS")
        ' Header lines end in LF, while the entries checked below end with a pipe.
        Assert.StartsWith("NatCode: F84033" & vbLf & "ClinSysID: 27" & vbLf & "InstallerVersion: 1.54 DF EMIS IM1" & vbLf & "InstallSuccess: true", report)
        For Each line In {"EDTV2 RECREATED SUCCESSFULLY |", "HOSTIP 10.207.118.98|", "RUNINHOUR 09|", "METRICS RUNINHOUR 08|",
                          "GW IP: GW IP Unknown", "C:\EvmeriaDataCollection\SFTPPreprocessor\ENCRYPTION_QUEUE/F84033_Extract_001.gpg|",
                          "PostGres Pat Count: (5 rows)|", "PollServerMinutes=360|", "(A)1(B)4(C)HOST(D)10.207.118.98|", "(A)2(B)4(C)Port(D)22|",
                          "(A)11(B)4(C)ARCHIVEFILES(D)false|", "(A)12(B)4(C)PRACTICECODE(D)F84033|", "(A)13(B)6(C)RUNINHOUR(D)08|"}
            Assert.Contains(line, report)
        Next
        ' Entries written only by steps for other practices or systems must be absent.
        For Each line In {"Emis R2 Patch Applied", "64 bit fix applied", "ReportEvents Created", "A3 A2 stopped and removed", "IM1 PING", "IM1TPP CREATE DB"}
            Assert.DoesNotContain(line, report)
        Next
    End Sub

    <Fact>
    Public Sub TppPracticeRunGivesItsOwnReport()
        Dim report = Run("E86011", "TPP")
        Assert.StartsWith("NatCode: E86011" & vbLf & "ClinSysID: 19" & vbLf & "InstallerVersion: 1.54 DF TPP IM1", report)
        For Each line In {"TPPIM1Config Removed|", "C:\/SystemOneExtracts\ Folder Found|", "DATA LOAD RUNINHOUR 03|", "64 bit fix applied|",
                          "ReportEvents Created|", "Host Organisation updated|", "<PracticeCode>E86011</PracticeCode>|", "PostGres Pat Count: (3 rows)|",
                          "(C)DIRECTORY(D)C:\/SystemOneExtracts\E86011|", "(C)STRATEGICREPORTDIR(D)C:\/SystemOneExtracts\|", "(A)1(B)4(C)HOST(D)10.207.118.1|"}
            Assert.Contains(line, report)
        Next
        ' This practice's run does not rebuild EDTV2.
        Assert.DoesNotContain("EDTV2 RECREATED", report)
    End Sub

    ' stopandremovelist ends the process with the report, and its list is empty in the Designer: the step
    ' runs in a process of its own (StepRunner) with the list filled for this practice and machine.
    <Fact>
    Public Sub StopAndRemoveListRemovesA3AndEndsTheRunWithItsReport()
        Using machine As New Machine("E86011", "TPP", withSqlServer:=False)
            Using keyDelivery = Process.Start("mono", """" & Path.Combine(Machine.Root, "stubs/keydelivery/bin/Debug/net48/KeyDelivery.exe") & """ 8731 ReportInstallResult.txt")
                Machine.WaitForPort(8731)
                ' Runs the test assembly itself as a program, with the service URL as its
                ' argument. RunCommand returns once it exits, because the step ends that process.
                Machine.RunCommand("mono", {New Uri(GetType(RunTests).Assembly.CodeBase).LocalPath, "http://127.0.0.1:8731/IMKeyDelivery/Service.asmx"})
                ' Killed only after the runner has exited and sent its report.
                keyDelivery.Kill()
            End Using
            ' Service removal can finish after the run, so the test waits before the checks.
            Machine.WaitUntil(Function() Not machine.Has("services/Evmeria Leto"))
            ' LF follows "InstallMessage:", CRLF follows the practice line, and a tab ends the
            ' removal entry.
            Assert.Contains("InstallMessage:" & vbLf & "E86011|" & vbCrLf & "A3 A2 stopped and removed" & vbTab, machine.Read("ReportInstallResult.txt"))
            Assert.False(machine.Has("services/A3Client"))
            Assert.False(machine.Has("services/Evmeria Leto"))
            Assert.Equal({"Stopped", "disabled"}, machine.Service("EvmeriaRegulator"))
            Assert.False(machine.Has("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Startup\/A3 Data Client.lnk"))
        End Using
    End Sub

End Class
