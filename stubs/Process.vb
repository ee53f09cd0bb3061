' Stand-in for System.Diagnostics.Process.Start(name): Debian's Mono finds xdg-open for a file
' or link, but never starts it and throws Win32Exception. Compiled into GetFTP and GetFTPKonsole,
' so their Process.Start(...) lines bind to this class of their own root namespace. It hands the
' name, with "\" turned into "/", to xdg-open (Debian's xdg-utils).
Public Class Process

    Public Shared Function Start(name As String) As Global.System.Diagnostics.Process
        Return Global.System.Diagnostics.Process.Start("xdg-open", """" & name.Replace("\", "/") & """")
    End Function

End Class
