Imports System.IO
Imports System.Net
Imports System.Net.Sockets

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Was jeder Test braucht: einen eigenen Arbeitsordner als aktuelles Verzeichnis, einen echten
''' FTP-Server (Debians pyftpdlib) auf 127.0.0.1 mit eigener Wurzel, ein aufzeichnendes xdg-open
''' vorn im PATH und xdotool als Benutzer, der Dialoge beantwortet und klickt.
''' </summary>
Public Class Umgebung
    Implements IDisposable

    Public ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "getftp-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Ziel As String = Path.Combine(Ordner, "ziel")
    Public ReadOnly Infos As String = Path.Combine(Ordner, "ftp", "Infos")
    Public ReadOnly Server As String
    Private ReadOnly ftp As Process
    Private ReadOnly altesPfad As String = Environment.GetEnvironmentVariable("PATH")
    Private ReadOnly alterOrdner As String = Environment.CurrentDirectory
    Public Fenster As WindowsApplication1.Form1
    Private ReadOnly Antworten As New List(Of Process)

    ''' <summary>ohneBefehl: ein FTP-Befehl, den dieser Server nicht kennt, z.B. "MDTM".</summary>
    Public Sub New(Optional ohneBefehl As String = "")
        Directory.CreateDirectory(Infos)
        Directory.CreateDirectory(Ziel)
        Directory.CreateDirectory(Path.Combine(Ordner, "bin"))
        Dim xdg As String = Path.Combine(Ordner, "bin", "xdg-open")
        File.WriteAllText(xdg, "#!/bin/sh" & vbLf & "echo ""$1"" >> """ & Ordner & "/xdg.txt""" & vbLf)
        Process.Start("chmod", "+x " & xdg).WaitForExit()
        Environment.SetEnvironmentVariable("PATH", Path.GetDirectoryName(xdg) & ":" & altesPfad)
        Environment.CurrentDirectory = Ordner

        Dim frei As New TcpListener(IPAddress.Loopback, 0)
        frei.Start()
        Dim port As Integer = CType(frei.LocalEndpoint, IPEndPoint).Port
        frei.Stop()
        Server = "ftp://127.0.0.1:" & port
        ftp = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-c ""import runpy; from pyftpdlib.handlers import FTPHandler; FTPHandler.proto_cmds.pop('" & ohneBefehl & "', None); runpy.run_module('pyftpdlib', run_name='__main__')"" -i 127.0.0.1 -p " & port & " -w -d """ & Path.Combine(Ordner, "ftp") & """ -u ftpuser -P geheim") With {.UseShellExecute = False, .RedirectStandardError = True})
        For versuch As Integer = 1 To 100
            Try
                Using c As New TcpClient("127.0.0.1", port)
                End Using
                Exit For
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
    End Sub

    ''' <summary>Schreibt Parameter.ini: Server, Verzeichnis, Benutzer, Passwort, Rechnerpfad, Modus 1-4, Filter.</summary>
    Public Sub Parameter(modus As Integer, filter1 As String, filter2 As String, filter3 As String)
        File.WriteAllLines("Parameter.ini", {Server, "Infos", "ftpuser", "geheim", Ziel,
            (modus = 1).ToString, (modus = 2).ToString, (modus = 3).ToString, (modus = 4).ToString,
            filter1, filter2, filter3})
    End Sub

    ''' <summary>Öffnet Form1, wie das Programm es öffnet.</summary>
    Public Function Oeffne() As WindowsApplication1.Form1
        Fenster = New WindowsApplication1.Form1
        Fenster.Show()
        Application.DoEvents()
        Return Fenster
    End Function

    ''' <summary>Startet GetFTP.exe oder GetFTPKonsole.exe mit Mono im Arbeitsordner.</summary>
    Public Shared Function Starte(programm As String) As Process
        Return Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, programm) & """") With {.UseShellExecute = False})
    End Function

    Public Function Feld(name As String) As Control
        Return Fenster.Controls.Find(name, True)(0)
    End Function

    Public Sub Klick(name As String)
        CType(Feld(name), Button).PerformClick()
    End Sub

    Public Sub Modus(name As String)
        CType(Feld("RadioButtonUeberschreiben" & name), RadioButton).Checked = True
    End Sub

    ''' <summary>
    ''' Wartet im Hintergrund auf das oberste Fenster, dessen Titel zum Muster passt, und gibt ihm die
    ''' xdotool-Tasten, wie ein Benutzer. Der Klick, der den Dialog öffnet, folgt danach.
    ''' </summary>
    Public Function Antworte(titel As String, tasten As String) As Process
        Antworten.Add(Process.Start("sh", "-c ""until w=$(xdotool search --onlyvisible --maxdepth 1 --name '" & titel &
            "' | grep -vx $(xdotool search --maxdepth 0 --name '')); do sleep 0.2; done; xdotool windowfocus --sync $w sleep 1 key --delay 200 " & tasten & """"))
        Return Antworten.Last
    End Function

    ''' <summary>Klickt wie ein Benutzer mit der Maus auf das Steuerelement.</summary>
    Public Sub Maus(name As String)
        Dim punkt As Drawing.Point = Feld(name).PointToScreen(New Drawing.Point(5, 5))
        Process.Start("xdotool", "mousemove " & punkt.X & " " & punkt.Y & " click 1").WaitForExit()
    End Sub

    ''' <summary>Was xdg-open bekam, eine Zeile je Aufruf; wartet, bis es so viele sind.</summary>
    Public Function Geoeffnet(anzahl As Integer) As String()
        Dim datei As String = Path.Combine(Ordner, "xdg.txt")
        For versuch As Integer = 1 To 100
            Application.DoEvents()
            If File.Exists(datei) AndAlso File.ReadAllLines(datei).Length >= anzahl Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Return If(File.Exists(datei), File.ReadAllLines(datei), {})
    End Function

    ''' <summary>Klickt Download oder Upload und gibt das Protokoll dieses Laufs aus Logs zurück.</summary>
    Public Function Lauf(knopf As String) As String
        If Directory.Exists("Logs") Then Directory.Delete("Logs", True)
        Klick(knopf)
        ' Der Name des Protokolls ist die Uhrzeit: der nächste Lauf braucht eine andere Sekunde.
        Threading.Thread.Sleep(1100)
        Return File.ReadAllText(Directory.GetFiles("Logs")(0))
    End Function

    Public Shared Function Namen(ordner As String) As String()
        Return Directory.GetFiles(ordner).Select(Function(d) Path.GetFileName(d)).OrderBy(Function(d) d).ToArray()
    End Function

    ''' <summary>Legt Dateien ins Serververzeichnis Infos, jede mit ihrem Namen als Inhalt.</summary>
    Public Sub AufDemServer(ParamArray namen() As String)
        For Each name As String In namen
            Datei(Infos, name, name)
        Next
    End Sub

    Public Shared Sub Datei(ordner As String, name As String, text As String, Optional zeit As Date = Nothing)
        File.WriteAllText(Path.Combine(ordner, name), text)
        If zeit <> Nothing Then File.SetLastWriteTime(Path.Combine(ordner, name), zeit)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Fenster IsNot Nothing Then Fenster.Dispose()
        For Each antwort As Process In Antworten.Where(Function(a) Not a.HasExited)
            antwort.Kill()
        Next
        ftp.Kill()
        ftp.WaitForExit()
        Environment.CurrentDirectory = alterOrdner
        Environment.SetEnvironmentVariable("PATH", altesPfad)
        Directory.Delete(Ordner, True)
    End Sub

End Class
