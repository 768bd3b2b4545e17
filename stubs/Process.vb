' Stand-in for the Windows shell's Process.Start(folder), which Mono does not hand to the
' desktop on Linux: it passes the folder to xdg-open (Debian's xdg-utils), which shows it in
' the desktop's file manager. Form1's Process.Start binds to this class ahead of
' System.Diagnostics; the .vbproj compiles it only where the OS is not Windows_NT.
Public Class Process

    Public Shared Function Start(ByVal FileName As String) As System.Diagnostics.Process
        Return System.Diagnostics.Process.Start("xdg-open", """" & FileName & """")
    End Function

End Class
