' The entry point of this test assembly run as a program (RunTests): Form1 as the program starts it, with
' the stop and remove list naming this practice and machine, calls stopandremovelist, which ends the process.
Module StepRunner

    Sub Main(args As String())
        Evmeria.My.MySettings.Default("EvmeriaMedicalIM1Patch_IMQAService_IMKeyDeliveryService") = args(0)
        Dim form As New Evmeria.Form1
        form.readlogandinifiles()
        form.stopa3regulator.Text = form.natcode.Text & " " & Environment.MachineName
        form.stopandremovelist()
    End Sub

End Module
