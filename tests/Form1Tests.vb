Imports System.IO

''' <summary>Die Aufgaben von GetFTP, durch das echte Form1, wie ein Benutzer es bedient.</summary>
Public Class Form1Tests

    ''' <summary>Die sichtbaren Fenster mit dem Titel GetFTP.</summary>
    Private Shared Function Fenster() As String
        ' xdotool prints one id per line for each visible window titled exactly GetFTP, and
        ' callers compare the whole output, so any newly shown window changes it.
        Using p As Process = Process.Start(New ProcessStartInfo("xdotool", "search --onlyvisible --name ^GetFTP$") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Return p.StandardOutput.ReadToEnd()
        End Using
    End Function

    <Fact>
    Public Sub StartLiestParameterIniOderSchreibtDieVorgabe()
        Using u As New Umgebung
            ' Mode 4 makes only the fourth of the four flag lines True, which the opened form must
            ' show as RadioButtonUeberschreibenAeltere, and the ending .txt lands in
            ' TextBoxFilter3.
            u.Parameter(4, "a", "b", ".txt")
            u.Oeffne()
            Assert.Equal(u.Server, u.Feld("TextBoxServer").Text)
            Assert.Equal(u.Ziel, u.Feld("TextBoxRechner").Text)
            Assert.Equal(".txt", u.Feld("TextBoxFilter3").Text)
            Assert.True(CType(u.Feld("RadioButtonUeberschreibenAeltere"), RadioButton).Checked)
        End Using
        ' The second environment has a fresh working folder without Parameter.ini, so the real
        ' program finds nothing to read there.
        Using u As New Umgebung
            Dim vorher As String = Fenster()
            Dim nachher As String = vorher
            Using programm As Process = Umgebung.Starte("GetFTP.exe")
                ' Polls up to 300 times at 100 ms, about 30 seconds, until the list of visible
                ' windows differs from the one taken before the start.
                For versuch As Integer = 1 To 300
                    nachher = Fenster()
                    If nachher <> vorher Then Exit For
                    Threading.Thread.Sleep(100)
                Next
                ' The program is killed as soon as its window shows, and the assertions below
                ' expect Parameter.ini to exist by then.
                programm.Kill()
            End Using
            Assert.NotEqual(vorher, nachher)
            ' The default has empty text lines and only the second flag True, which the reopened
            ' form shows as RadioButtonUeberschreibenNein.
            Assert.Equal({"", "", "", "", "", "False", "True", "False", "False", "", "", ""}, File.ReadAllLines("Parameter.ini"))
            u.Oeffne()
            Assert.True(CType(u.Feld("RadioButtonUeberschreibenNein"), RadioButton).Checked)
        End Using
    End Sub

    <Fact>
    Public Sub DownloadHoltDieGefiltertenDateien()
        Using u As New Umgebung
            ' Filters a and b are name beginnings and .txt is an ending, so c1.txt fails the
            ' beginnings and a2.csv fails the ending: 4 names are read and 2 are copied.
            u.AufDemServer("a1.txt", "b1.txt", "c1.txt", "a2.csv")
            u.Parameter(2, "a", "b", ".txt")
            u.Oeffne()
            Dim log As String = u.Lauf("ButtonDownload")
            Assert.Equal({"a1.txt", "b1.txt"}, Umgebung.Namen(u.Ziel))
            Assert.Contains("Eingelesene Dateien: 4", log)
            Assert.Contains("Gefilterte Dateien: 2", log)
            Assert.Contains("Kopierte Dateien: 2", log)
            ' Log.txt stays empty on this run, while the counts go to the single file under Logs.
            ' That file is what xdg-open receives, as a path relative to the working folder with a
            ' forward slash.
            Assert.Equal("", File.ReadAllText("Log.txt"))
            Assert.Equal({"Logs/" & Path.GetFileName(Directory.GetFiles("Logs")(0))}, u.Geoeffnet(1))
        End Using
    End Sub

    <Fact>
    Public Sub DownloadFolgtDemUeberschreibModus()
        Using u As New Umgebung
            ' The server copy holds neu, and each step below first sets the local copy to alt
            ' where needed, so the content shows whether the download replaced it.
            Umgebung.Datei(u.Infos, "a.txt", "neu")
            Dim lokal As String = Path.Combine(u.Ziel, "a.txt")
            u.Parameter(2, "", "", "")
            u.Oeffne()

            Umgebung.Datei(u.Ziel, "a.txt", "alt")
            Assert.Contains("Abgelehnte Dateien: 1", u.Lauf("ButtonDownload"))
            Assert.Equal("alt", File.ReadAllText(lokal))

            u.Modus("Ja")
            u.Lauf("ButtonDownload")
            Assert.Equal("neu", File.ReadAllText(lokal))

            u.Modus("Nachfragen")
            Umgebung.Datei(u.Ziel, "a.txt", "alt")
            ' Antworte has to start before the click, because Lauf blocks on the modal question.
            ' Tab space presses the second button and keeps alt, while space alone presses the
            ' initially focused button and takes neu.
            u.Antworte("^Datei .*berschreiben", "Tab space")
            u.Lauf("ButtonDownload")
            Assert.Equal("alt", File.ReadAllText(lokal))
            u.Antworte("^Datei .*berschreiben", "space")
            u.Lauf("ButtonDownload")
            Assert.Equal("neu", File.ReadAllText(lokal))

            u.Modus("Aeltere")
            ' In mode Aeltere a local copy dated a year ahead is newer than the server's and
            ' stays, and one dated a year back is replaced.
            Umgebung.Datei(u.Ziel, "a.txt", "alt", Now.AddYears(1))
            u.Lauf("ButtonDownload")
            Assert.Equal("alt", File.ReadAllText(lokal))
            Umgebung.Datei(u.Ziel, "a.txt", "alt", Now.AddYears(-1))
            u.Lauf("ButtonDownload")
            Assert.Equal("neu", File.ReadAllText(lokal))
        End Using
        ' Ohne MDTM scheitert die Datumsabfrage: die Datei wird protokolliert, der Lauf geht weiter.
        Using u As New Umgebung("MDTM")
            u.AufDemServer("a.txt", "b.txt")
            Umgebung.Datei(u.Ziel, "a.txt", "alt")
            u.Parameter(4, "", "", "")
            u.Oeffne()
            ' a.txt has a local copy, so mode 4 asks the server for its date and fails, while
            ' b.txt has no local copy and is still fetched.
            Assert.Contains("Fehler beim Kopieren der Datei a.txt", u.Lauf("ButtonDownload"))
            Assert.Equal("b.txt", File.ReadAllText(Path.Combine(u.Ziel, "b.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub UploadBringtDieDateienAufDenServer()
        Using u As New Umgebung
            ' Server a.txt holds server, local a.txt holds lokal and is dated a year back, and
            ' x.txt exists only locally.
            Dim server As String = Path.Combine(u.Infos, "a.txt")
            Umgebung.Datei(u.Infos, "a.txt", "server")
            Umgebung.Datei(u.Ziel, "a.txt", "lokal", Now.AddYears(-1))
            Umgebung.Datei(u.Ziel, "x.txt", "x")
            u.Parameter(2, "", "", "")
            u.Oeffne()

            ' Mode 2 uploads x.txt but rejects a.txt, because the server already has it.
            Assert.Contains("Abgelehnte Dateien: 1", u.Lauf("ButtonUpload"))
            Assert.Equal("x", File.ReadAllText(Path.Combine(u.Infos, "x.txt")))
            Assert.Equal("server", File.ReadAllText(server))

            u.Modus("Aeltere")
            u.Lauf("ButtonUpload")
            Assert.Equal("server", File.ReadAllText(server))

            u.Modus("Ja")
            ' With only the second beginning x set, a.txt falls outside the filter, so even mode
            ' Ja leaves the server copy alone; clearing the box lets a.txt through.
            u.Feld("TextBoxFilter2").Text = "x"
            u.Lauf("ButtonUpload")
            Assert.Equal("server", File.ReadAllText(server))
            u.Feld("TextBoxFilter2").Text = ""
            u.Lauf("ButtonUpload")
            Assert.Equal("lokal", File.ReadAllText(server))
        End Using
        ' Ohne MDTM ist unbekannt, ob die Datei da ist: "Nein" überschreibt sie nicht.
        Using u As New Umgebung("MDTM")
            Umgebung.Datei(u.Infos, "a.txt", "server")
            Umgebung.Datei(u.Ziel, "a.txt", "lokal")
            u.Parameter(2, "", "", "")
            u.Oeffne()
            u.Lauf("ButtonUpload")
            Assert.Equal("server", File.ReadAllText(Path.Combine(u.Infos, "a.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub AbbrechenStopptNachDerLaufendenDatei()
        Using u As New Umgebung
            ' Three files are used so that a stop after the first one leaves two files on the
            ' server only.
            u.AufDemServer("a1.txt", "a2.txt", "a3.txt")
            u.Parameter(2, "", "", "")
            u.Oeffne()
            ' Der Mausklick wartet in der Warteschlange, bis die Schleife nach der ersten Datei DoEvents ruft.
            u.Maus("ButtonAbbrechen")
            Dim log As String = u.Lauf("ButtonDownload")
            Assert.Single(Umgebung.Namen(u.Ziel))
            Assert.Contains("Download wurde manuell abgebrochen!", log)
        End Using
    End Sub

    <Fact>
    Public Sub LogDateienOeffnetDasGewaehlteProtokoll()
        Using u As New Umgebung
            Directory.CreateDirectory("Logs")
            Umgebung.Datei("Logs", "x_log.txt", "x")
            u.Oeffne()
            ' The file dialog gets the name as xdotool key names, with underscore and period for _
            ' and ., followed by Return.
            u.Antworte("^Open$", "x underscore l o g period t x t Return")
            u.Klick("ButtonLogs")
            Assert.Equal({"Logs/x_log.txt"}, u.Geoeffnet(1))
        End Using
    End Sub

    <Fact>
    Public Sub SuchenUndBrowseSetzenDenRechnerpfad()
        Using u As New Umgebung
            Dim persoenlich As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            u.Oeffne()
            ' Der erste Pfeil wählt nur den Baum an; die Knoten sind Desktop, Personal, My Computer.
            u.Antworte("^Browse For Folder$", "Down Down Down Return")
            ' Both buttons fill TextBoxRechner, and clearing the box in between shows that the
            ' second button writes it anew. Its dialog needs one more Down to reach the same node.
            u.Klick("ButtonBrowseQuelle")
            Assert.Equal(persoenlich, u.Feld("TextBoxRechner").Text)
            u.Feld("TextBoxRechner").Text = ""
            u.Antworte("^Browse For Folder$", "Down Down Down Down Return")
            u.Klick("ButtonBrowseZiel")
            Assert.Equal(persoenlich, u.Feld("TextBoxRechner").Text)
        End Using
    End Sub

    <Fact>
    Public Sub SupportUndWebseiteGehenAnXdgOpen()
        Using u As New Umgebung
            u.Oeffne()
            u.Maus("LinkLabel1")
            ' Waiting for the first recorded line before the second click keeps the two lines in
            ' click order: the mail link first, then the web page.
            u.Geoeffnet(1)
            u.Maus("LinkLabel2")
            Assert.Equal({"mailto:support@vendor.example?subject=GetFTP", "http://www.vendor.example"}, u.Geoeffnet(2))
        End Using
    End Sub

    <Fact>
    Public Sub BeendenSpeichertOderSchreibtDieVorgabe()
        Using u As New Umgebung
            u.Parameter(4, "a", "b", ".txt")
            u.Oeffne()
            u.Feld("TextBoxFilter1").Text = "z"
            ' Space takes the focused answer to the save question, so the form's current values,
            ' including filter1 now set to z and mode 4, go to Parameter.ini, and
            ' GetFTPKonsole.bat gets the working folder.
            u.Antworte("^Parameter speichern", "space")
            u.Klick("ButtonBeenden")
            Assert.Equal({u.Server, "Infos", "ftpuser", "geheim", u.Ziel, "False", "False", "False", "True", "z", "b", ".txt"}, File.ReadAllLines("Parameter.ini"))
            Assert.Contains(u.Ordner, File.ReadAllText("GetFTPKonsole.bat"))

            ' Deleting the batch file shows that the other answer, given with Tab space, still
            ' writes it, while Parameter.ini falls back to the default lines.
            File.Delete("GetFTPKonsole.bat")
            u.Oeffne()
            u.Antworte("^Parameter speichern", "Tab space")
            u.Klick("ButtonBeenden")
            Assert.Equal({"", "", "", "", "", "False", "True", "False", "False", "", "", ""}, File.ReadAllLines("Parameter.ini"))
            Assert.Contains(u.Ordner, File.ReadAllText("GetFTPKonsole.bat"))
        End Using
    End Sub

End Class
