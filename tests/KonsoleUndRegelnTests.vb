Imports System.IO

''' <summary>GetFTPKonsole als echter Prozess, dann die Regeln, auf denen die Übertragungen ruhen.</summary>
Public Class KonsoleUndRegelnTests

    ''' <summary>
    ''' Runs GetFTPKonsole.exe in the working folder, waits for it to end and returns its exit code;
    ''' the callers expect 0 even when a single file fails.
    ''' </summary>
    Private Shared Function Konsole() As Integer
        Using p As Process = Umgebung.Starte("GetFTPKonsole.exe")
            p.WaitForExit()
            Return p.ExitCode
        End Using
    End Function

    <Fact>
    Public Sub KonsoleLaedtDieGewaehltenDateien()
        Using u As New Umgebung
            u.AufDemServer("a1.txt", "b1.txt", "c1.txt", "a2.csv")
            ' The data and filters match the form test, so the console must copy a1.txt and b1.txt
            ' and leave Log.txt empty.
            u.Parameter(2, "a", "b", ".txt")
            Assert.Equal(0, Konsole())
            Assert.Equal({"a1.txt", "b1.txt"}, Umgebung.Namen(u.Ziel))
            Assert.Contains("Kopierte Dateien: 2", File.ReadAllText(Directory.GetFiles("Logs")(0)))
            Assert.Equal("", File.ReadAllText("Log.txt"))
            ' Nur der zweite Anfang ist gesetzt: er filtert allein.
            Threading.Thread.Sleep(1100)
            u.Parameter(2, "", "c", "")
            Assert.Equal(0, Konsole())
            ' a1.txt and b1.txt remain from the first run, and the beginning c adds only c1.txt,
            ' because a2.csv starts with a.
            Assert.Equal({"a1.txt", "b1.txt", "c1.txt"}, Umgebung.Namen(u.Ziel))
        End Using
        ' Ohne MDTM scheitert die Datumsabfrage: die Datei wird protokolliert, der Lauf geht weiter.
        Using u As New Umgebung("MDTM")
            u.AufDemServer("a.txt", "b.txt")
            Umgebung.Datei(u.Ziel, "a.txt", "alt")
            u.Parameter(4, "", "", "")
            Assert.Equal(0, Konsole())
            Assert.Contains("Fehler beim Kopieren der Datei a.txt", File.ReadAllText(Directory.GetFiles("Logs")(0)))
            Assert.True(File.Exists(Path.Combine(u.Ziel, "b.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub NamenAusserhalbDesRechnerpfadsWerdenAbgelehnt()
        Using u As New Umgebung
            ' touch creates a server file literally named ..\x.txt, because the backslash is an
            ' ordinary name character here. Read as a path, this name would point from Ziel into
            ' Ordner, where x.txt must not appear.
            Process.Start(New ProcessStartInfo("touch", "'..\x.txt'") With {.WorkingDirectory = u.Infos, .UseShellExecute = False}).WaitForExit()
            Umgebung.Datei(u.Infos, "a.txt", "a")
            u.Parameter(2, "", "", "")
            u.Oeffne()
            Assert.Contains("verweist außerhalb des Zielverzeichnisses", u.Lauf("ButtonDownload"))
            Assert.Equal(0, Konsole())
            ' The form run and the console run each leave a log, and Max picks the later name,
            ' which is the console's.
            Assert.Contains("Ungültiger Dateiname: ..\x.txt", File.ReadAllText(Directory.GetFiles("Logs").Max()))
            Assert.Equal({"a.txt"}, Umgebung.Namen(u.Ziel))
            Assert.False(File.Exists(Path.Combine(u.Ordner, "x.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub LeereListeUndFilter2OhneFilter1ZeigenIhreMeldung()
        Using u As New Umgebung
            u.Parameter(2, "", "", "")
            u.Oeffne()
            ' The message box has an empty title and Return closes it, so the answer process
            ' ending within 5 seconds shows that the box appeared.
            Dim antwort As Process = u.Antworte("^$", "Return")
            u.Klick("ButtonDownload")
            Assert.True(antwort.WaitForExit(5000))
            Assert.Contains("Es konnten keine Dateien eingelesen werden", File.ReadAllText("Log.txt"))

            Umgebung.Datei(u.Infos, "b.txt", "b")
            ' A second beginning without a first one brings a message instead of a run: nothing is
            ' copied and no Logs folder is made by either click.
            u.Feld("TextBoxFilter2").Text = "b"
            antwort = u.Antworte("^$", "Return")
            u.Klick("ButtonDownload")
            Assert.True(antwort.WaitForExit(5000))
            Assert.Empty(Umgebung.Namen(u.Ziel))
            Assert.False(Directory.Exists("Logs"))
        End Using
    End Sub

    <Fact>
    Public Sub VonZweiAnfaengenZaehltNurDerKuerzere()
        Using u As New Umgebung
            u.AufDemServer("a1.txt", "ab1.txt", "b.txt")
            ' With the beginnings ab and a, every name starting with ab also starts with a, so a
            ' alone decides: a1.txt and ab1.txt pass, and nothing is rejected.
            u.Parameter(2, "ab", "a", "")
            u.Oeffne()
            Dim log As String = u.Lauf("ButtonDownload")
            Assert.Contains("Gefilterte Dateien: 2", log)
            Assert.DoesNotContain("Abgelehnte", log)
            Assert.Equal({"a1.txt", "ab1.txt"}, Umgebung.Namen(u.Ziel))

            ' Deleting the copies keeps mode 2 from rejecting them on the next run.
            For Each name As String In Umgebung.Namen(u.Ziel)
                File.Delete(Path.Combine(u.Ziel, name))
            Next
            u.Feld("TextBoxFilter1").Text = "a"
            u.Feld("TextBoxFilter2").Text = "ab"
            Assert.Contains("Gefilterte Dateien: 2", u.Lauf("ButtonDownload"))
            ' With the order swapped, the longer beginning is cleared from TextBoxFilter2, and the
            ' same two files are fetched.
            Assert.Equal("", u.Feld("TextBoxFilter2").Text)
            Assert.Equal({"a1.txt", "ab1.txt"}, Umgebung.Namen(u.Ziel))
        End Using
    End Sub

End Class
