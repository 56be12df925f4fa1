' Stand-in for SNC.cmd, the POS maker's batch script that Copy Plus v2 carries as the resource
' SNCdat. Mono can't start a script written without a run bit, so this is a managed program: it
' runs SNCUT2.exe from its working folder with the lines of SNCd as that program's standard
' input. SNCUT2 writes to this program's standard output, and its exit code is passed on.
Module SNC

    Function Main() As Integer
        Dim info As New Diagnostics.ProcessStartInfo(Path.Combine(Directory.GetCurrentDirectory(), "SNCUT2.exe"))
        info.UseShellExecute = False
        info.RedirectStandardInput = True
        Using sncut2 As Diagnostics.Process = Diagnostics.Process.Start(info)
            For Each line As String In File.ReadAllLines("SNCd", Text.Encoding.GetEncoding(850))
                sncut2.StandardInput.WriteLine(line)
            Next
            sncut2.StandardInput.Close()
            sncut2.WaitForExit()
            Return sncut2.ExitCode
        End Using
    End Function

End Module
