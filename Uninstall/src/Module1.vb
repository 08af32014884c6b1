' Uninstalls one MSI product with msiexec, only when the OS version string contains "NT 5".
Imports System.Diagnostics.Process
Imports system.environment
Module Module1

    Sub Main()
        If OSVersion.ToString.IndexOf("NT 5") >= 0 Then
            Start("msiexec", "/X {E8471566-0916-4D3B-996C-C29B3DC20494}")
        End If
    End Sub

End Module
