' Moves files between a local folder and an FTP directory, driven by this form's controls. A
' download or upload click stores the overwrite mode and server URI in fields. It then builds a
' name list from an FTP listing or the local folder, narrows it with two prefix filters and one
' suffix filter, and transfers the list file by file with a progress bar and a cancel flag checked
' between files. Every step appends to Log.txt, which is copied to a time-stamped file under Logs
' after each run, opened, and then emptied. Connection settings, the overwrite choice and the
' filters are kept in Parameter.ini, which is read on load and rewritten on close.
Imports System.IO
Imports System.Net

Public Class Form1
    ''' <summary>
    ''' Overwrite mode set from the radio buttons at the start of each transfer: 1 overwrite, 2
    ''' never, 3 ask, 4 only when the source is newer. Both transfer loops branch on this value.
    ''' </summary>
    Dim Ueberschreiben As Integer
    ''' <summary>
    ''' True only for mode 1. The download passes it to its first DownloadFile call, so in modes 2
    ''' to 4 an existing local file raises the IOException that leads into the mode branch.
    ''' </summary>
    Dim Overwrite As Boolean
    ''' <summary>
    ''' Server address and directory joined with "/". Each transfer click sets it, and it is the
    ''' base of every listing, timestamp and transfer request.
    ''' </summary>
    Dim URI As String
    ''' <summary>
    ''' Set by ButtonAbbrechen, then read by the download and upload loops. Each transfer resets it
    ''' first, so a click while none runs does not stop the next one.
    ''' </summary>
    Dim abbrechen As Boolean = False

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' A missing Parameter.ini is created in the same twelve-line layout that Form1_FormClosing
        ' writes. That is five empty text lines, then the four overwrite flags with only "never"
        ' set, then three empty filter lines. The reads below therefore find a line for each
        ' control.
        If Not IO.File.Exists("Parameter.ini") Then
            My.Computer.FileSystem.WriteAllText("Parameter.ini", vbCrLf, True)
            My.Computer.FileSystem.WriteAllText("Parameter.ini", vbCrLf, True)
            My.Computer.FileSystem.WriteAllText("Parameter.ini", vbCrLf, True)
            My.Computer.FileSystem.WriteAllText("Parameter.ini", vbCrLf, True)
            My.Computer.FileSystem.WriteAllText("Parameter.ini", vbCrLf, True)
            My.Computer.FileSystem.WriteAllText("Parameter.ini", "False" & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText("Parameter.ini", "True" & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText("Parameter.ini", "False" & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText("Parameter.ini", "False" & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText("Parameter.ini", vbCrLf, True)
            My.Computer.FileSystem.WriteAllText("Parameter.ini", vbCrLf, True)
            My.Computer.FileSystem.WriteAllText("Parameter.ini", vbCrLf, True)
        End If

        ' Lines are read in a fixed order: server, server folder, user, password, local folder,
        ' four radio flags, three filters. This order must match the writes in Form1_FormClosing.
        Using read As New IO.StreamReader("Parameter.ini")

            TextBoxServer.Text = read.ReadLine()
            TextBoxServerVerz.Text = read.ReadLine
            TextBoxUsername.Text = read.ReadLine
            TextBoxPasswort.Text = read.ReadLine
            TextBoxRechner.Text = read.ReadLine

            ' Each flag line holds "True" or "False", as written on close, and is converted
            ' implicitly into Checked.
            RadioButtonUeberschreibenJa.Checked = read.ReadLine
            RadioButtonUeberschreibenNein.Checked = read.ReadLine
            RadioButtonUeberschreibenNachfragen.Checked = read.ReadLine
            RadioButtonUeberschreibenAeltere.Checked = read.ReadLine

            TextBoxFilter1.Text = read.ReadLine
            TextBoxFilter2.Text = read.ReadLine
            TextBoxFilter3.Text = read.ReadLine
        End Using


    End Sub

    Private Sub ButtonBrowseQuelle_Click(sender As Object, e As EventArgs) Handles ButtonBrowseQuelle.Click

        'Privates Quellverzeichnis einlesen
        Dim DialogQuelle As New FolderBrowserDialog

        DialogQuelle.Description = "Quellverzeichnis suchen - Übernahme leider nicht möglich!"
        ' The dialog starts at the path in the server box. A chosen folder goes into the local
        ' folder box, the same box the target browse button fills.
        DialogQuelle.SelectedPath = TextBoxServer.Text
        DialogQuelle.ShowNewFolderButton = False

        If DialogQuelle.ShowDialog = DialogResult.OK Then
            TextBoxRechner.Text = DialogQuelle.SelectedPath
        End If

    End Sub

    Private Sub ButtonBrowseZiel_Click(sender As Object, e As EventArgs) Handles ButtonBrowseZiel.Click

        'Zielverzeichnis einlesen und überprüfen
        Dim DialogZiel As New FolderBrowserDialog

        DialogZiel.Description = "Zielverzeichnis wählen"
        ' Rooted at My Computer so every drive is offered, and a new folder can be created as the
        ' target.
        DialogZiel.RootFolder = Environment.SpecialFolder.MyComputer
        DialogZiel.ShowNewFolderButton = True

        If DialogZiel.ShowDialog = DialogResult.OK Then
            TextBoxRechner.Text = DialogZiel.SelectedPath
        End If

    End Sub

    Private Sub ButtonDownload_Click(sender As Object, e As EventArgs) Handles ButtonDownload.Click

        Dim GeleseneDateien As String()

        'Überprüfung, ob im ersten Filterfeld nur im zweiten Feld Text eingegeben wurde
        If TextBoxFilter1.Text.Length = 0 And TextBoxFilter2.Text.Length > 0 Then

            MessageBox.Show("Bitte bei Eingabe der Filter im ersten Feld beginnen!")
            ' The refusal also empties the working log Log.txt, which otherwise collects entries
            ' until a transfer copies it to Logs.
            My.Computer.FileSystem.WriteAllText("Log.txt", "", False)


            'Checken wo sich ein Verzeichnis befindet/eine Datei liegt, bzw. ob es/sie zustimmt.
        Else

            URI = TextBoxServer.Text & "/" & TextBoxServerVerz.Text

            ' Only mode 1 sets Overwrite to True. If no button is checked, both fields keep the
            ' values of the previous transfer.
            If RadioButtonUeberschreibenJa.Checked = True Then
                Ueberschreiben = 1
                Overwrite = True
            ElseIf RadioButtonUeberschreibenNein.Checked = True Then
                Ueberschreiben = 2
                Overwrite = False
            ElseIf RadioButtonUeberschreibenNachfragen.Checked = True Then
                Ueberschreiben = 3
                Overwrite = False
            ElseIf RadioButtonUeberschreibenAeltere.Checked = True Then
                Ueberschreiben = 4
                Overwrite = False
            End If

            ' An empty array, which comes back for a failed or empty listing, skips the transfer
            ' and with it the log copy under Logs.
            GeleseneDateien = leseDateienDownload()

            If GeleseneDateien.Length >= 1 Then
                Call download(GeleseneDateien)
            End If

        End If

    End Sub

    Private Function leseDateienDownload() As String()

        ' The array grows with one spare slot at the end. Each accepted name fills the last slot,
        ' a new empty slot is appended, and the spare is cut after the loop.
        Dim Dateien(0) As String
        Dim DateiName As String

        Try

            'Beginn des Einlesens + Log
            Dim BeginnEinlesen As DateTime = Now
            My.Computer.FileSystem.WriteAllText("Log.txt", "Beginn Einlesen: " & BeginnEinlesen & vbCrLf, True)

            'Einlesen der Daten, Zeilenweise
            Dim Request As FtpWebRequest = CType(WebRequest.Create(URI), FtpWebRequest)
            ' ListDirectory returns bare names one per line, without sizes or dates, so each line
            ' can be used directly as a file name.
            Request.Method = WebRequestMethods.Ftp.ListDirectory
            Request.Credentials = New NetworkCredential(TextBoxUsername.Text, TextBoxPasswort.Text)
            Dim response As FtpWebResponse = CType(Request.GetResponse(), FtpWebResponse)
            Using streamReader As New StreamReader(response.GetResponseStream)

                Dim geleseneZeile As Integer = 0

                Do While streamReader.EndOfStream = False

                    DateiName = streamReader.ReadLine()

                    ' Abfrage, um zweifach eingelesene Verzeichnisnamen zu löschen,
                    If DateiName.Equals(".") Or DateiName.Equals("..") Then

                    Else
                        Dateien(Dateien.Length - 1) = DateiName
                        geleseneZeile = geleseneZeile + 1
                        ReDim Preserve Dateien(Dateien.Length)
                    End If

                Loop

                ' Drops the spare slot. Three names leave length 4, which is cut to indices 0 to
                ' 2. No names leave length 1, and ReDim to -1 makes a zero-length array.
                ReDim Preserve Dateien(Dateien.Length - 2)

                If Dateien.Length < 1 Then
                    MessageBox.Show("Es wurden keine Daten eingelesen!" & vbCrLf & "Bitte Quellpfad kontrollieren.")
                    My.Computer.FileSystem.WriteAllText("Log.txt", "Es konnten keine Dateien eingelesen werden" & vbCrLf & vbCrLf, True)
                Else
                    ' geleseneZeile equals the number of names kept, because "." and ".." are not
                    ' counted.
                    My.Computer.FileSystem.WriteAllText("Log.txt", "Eingelesene Dateien: " & geleseneZeile, True)
                End If

            End Using


        Catch ex As Exception

            MessageBox.Show("Fehler beim Einlesen der Dateien: " & ex.Message)
            My.Computer.FileSystem.WriteAllText("Log.txt", "Fehler beim Einlesen!" & vbCrLf & "--> " & ex.Message & vbCrLf, True)
            ' A failed or broken listing is not downloaded, not even in part.
            ReDim Dateien(-1)

        End Try


        'Filtern
        Dim gefilterteDateien As Integer = 0
        ' Filtern1Aktiv marks that gefilterteListe1 holds a prefix result. Without it, the suffix
        ' filter works on the full list, and the unfiltered list is returned when no filter is
        ' set.
        Dim Filtern1Aktiv As Boolean = False
        Dim Filtern2Aktiv As Boolean = False
        Dim gefilterteListe1(0) As String

        ' Filter1 keeps names that start with its text. gefilterteDateien is passed ByRef and
        ' collects the number of matches.
        If TextBoxFilter1.Text.Length > 0 Then

            Filtern1Aktiv = True
            Dim filter1 As String = TextBoxFilter1.Text

            gefilterteListe1 = filtern1(filter1, Dateien, gefilterteDateien)

        End If

        If TextBoxFilter2.Text.Length > 0 Then

            Dim filter2 As String = TextBoxFilter2.Text

            ' If filter1 is a prefix of filter2, every name matching filter2 already matches
            ' filter1, so filter2 adds nothing and its box is cleared. With "ab" and "abc", any
            ' "abc..." name already starts with "ab".
            If TextBoxFilter1.Text.Equals(Microsoft.VisualBasic.Left(TextBoxFilter2.Text, TextBoxFilter1.Text.Length)) Then

                TextBoxFilter2.Text = ""

            ElseIf TextBoxFilter2.Text.Equals(Microsoft.VisualBasic.Left(TextBoxFilter1.Text, TextBoxFilter2.Text.Length)) Then

                ' If filter2 is a prefix of filter1, filter2 covers all of filter1's matches.
                ' Filter1's box is cleared, and the list and count are rebuilt from filter2 alone.
                ' The cleared box stays cleared and is saved that way if parameters are kept on
                ' close.
                TextBoxFilter1.Text = ""
                gefilterteDateien = 0

                gefilterteListe1 = filtern1(filter2, Dateien, gefilterteDateien)

            Else

                ' Here neither filter is a prefix of the other, so no name can start with both.
                ' The appended filter2 matches never repeat a filter1 match, and the count adds
                ' both.
                Dim gefilterteListe2 As String() = filtern1(filter2, Dateien, gefilterteDateien)

                For i As Integer = 0 To gefilterteListe2.Length - 1
                    ' gefilterteListe1 already ends without a spare slot, so each match extends it
                    ' by one and fills the new last index.
                    ReDim Preserve gefilterteListe1(gefilterteListe1.Length)
                    gefilterteListe1(gefilterteListe1.Length - 1) = gefilterteListe2(i)
                Next

            End If

        End If

        If TextBoxFilter3.Text.Length > 0 Then

            Filtern2Aktiv = True

            If Filtern1Aktiv = True Then

                ' The count restarts so it reports only names that pass both the prefix and the
                ' suffix stage.
                gefilterteDateien = 0
                gefilterteListe1 = filtern2(gefilterteListe1, gefilterteDateien)

            Else

                gefilterteListe1 = filtern2(Dateien, gefilterteDateien)

            End If

        End If

        ' Filter ausgeführt? -->
        If Filtern1Aktiv Or Filtern2Aktiv Then
            My.Computer.FileSystem.WriteAllText("Log.txt", vbCrLf & "Gefilterte Dateien: " & gefilterteDateien, True)

            ' The filtered list replaces the read list even when it is empty, and an empty list
            ' makes the click skip the transfer.
            ReDim Dateien(gefilterteListe1.Length - 1)
            Dateien = gefilterteListe1
        End If


        'Rückgabe an den Anfang zu ButtonDownload_Click
        Return Dateien

    End Function

    Private Function filtern1(filter As String, Dateien() As String, ByRef gefilterteDateien As Integer) As String()

        Dim gefilterteListe1(0) As String
        Dim vorne As String

        For i As Integer = 0 To (Dateien.Length - 1)

            ' Left returns the whole name when it is shorter than the filter, so short names
            ' cannot match. The comparison is exact and case-sensitive. With filter "ab",
            ' "abc.txt" matches, while "a" and "Abc.txt" do not.
            vorne = Microsoft.VisualBasic.Left(Dateien(i), filter.Length)

            If vorne.Equals(filter) Then
                gefilterteListe1(gefilterteListe1.Length - 1) = Dateien(i)
                gefilterteDateien = gefilterteDateien + 1
                ReDim Preserve gefilterteListe1(gefilterteListe1.Length)
            End If

        Next

        ' Cutting the spare slot turns a no-match result of length 1 into an empty array.
        ReDim Preserve gefilterteListe1(gefilterteListe1.Length - 2)

        Return gefilterteListe1

    End Function

    Private Function filtern2(Dateien() As String, ByRef gefilterteDateien As Integer) As String()

        ' The suffix is read straight from TextBoxFilter3, not passed in like the prefix.
        Dim filter3 As String = TextBoxFilter3.Text
        Dim gefilterteListe1(0) As String
        Dim hinten As String

        For i As Integer = 0 To (Dateien.Length - 1)

            ' Right takes the last filter3.Length characters. The suffix ".csv" keeps "data.csv"
            ' and drops "data.csv.bak", and names shorter than the suffix never match.
            hinten = Microsoft.VisualBasic.Right(Dateien(i), filter3.Length)

            If hinten.Equals(filter3) Then
                gefilterteListe1(gefilterteListe1.Length - 1) = Dateien(i)
                gefilterteDateien = gefilterteDateien + 1
                ReDim Preserve gefilterteListe1(gefilterteListe1.Length)
            End If

        Next

        ' Same spare-slot cut as in filtern1: no match gives an empty array.
        ReDim Preserve gefilterteListe1(gefilterteListe1.Length - 2)

        Return gefilterteListe1

    End Function

    Private Sub download(ByVal Dateien() As String)

        Dim kopierteDateien As Integer = 0
        Dim abgelehnteDateien As Integer = 0
        Dim LogNamen As String

        ' The bar runs from 0 to the last index. For a single file, both maximum and value are 0.
        ProgressBar1.Maximum = Dateien.Length - 1
        abbrechen = False

        ' The cancel button gets focus for the run.
        ButtonAbbrechen.Select()

        For i = 0 To (Dateien.Length - 1)

            ' Versuch der Übernahme der einzelnen Datei
            ProgressBar1.Value = i

            Try
                ' The name comes from the server listing, so it is checked before it becomes a
                ' local path. A failure is thrown as ArgumentException and ends in the last Catch.
                ' There it is logged and counted neither as copied nor as rejected.
                If Not LiegtImZielordner(Dateien(i)) Then
                    Throw New ArgumentException("Der Dateiname " & Dateien(i) & " verweist außerhalb des Zielverzeichnisses.")
                End If

                'Mit vorheriger Überprüfung auf vorhandene Datei
                My.Computer.Network.DownloadFile(URI & "\" & Dateien(i), TextBoxRechner.Text & "\" & Dateien(i), TextBoxUsername.Text, TextBoxPasswort.Text, False, 100000, Overwrite)
                ' Counted only when DownloadFile returns without an error.
                kopierteDateien = kopierteDateien + 1

            Catch ex As IOException ' Abfrage, ob Dateien überschrieben werden sollen

                ' The second download or the date request can fail as well. That error is logged
                ' like any other, and the loop goes on with the next file.
                Try

                    ' DownloadFile raises IOException when the local file exists and overwrite is
                    ' False, as in modes 2 to 4. Mode 1 passes True, so an IOException there has
                    ' another cause and ends in the Else branch below.
                    If Ueberschreiben = 2 Then

                        My.Computer.FileSystem.WriteAllText("Log.txt", vbCrLf & "Die Datei " & Dateien(i) & " ist schon vorhanden und wird nicht überschrieben. ", True)
                        abgelehnteDateien = abgelehnteDateien + 1

                    ElseIf Ueberschreiben = 3 Then

                        Dim Titel As String = "Datei Überschreiben?"
                        Dim Frage As String = "Soll die Datei " & Dateien(i) & " überschrieben werden?"
                        Dim Style As MsgBoxStyle = MsgBoxStyle.YesNo
                        ' The message box holds the loop until it is answered. Yes repeats the
                        ' download with overwrite True, and No counts the file as rejected.
                        Dim Antwort As MsgBoxResult = MsgBox(Frage, Style, Titel)

                        If Antwort = vbYes Then
                            My.Computer.Network.DownloadFile(URI & "\" & Dateien(i), TextBoxRechner.Text & "\" & Dateien(i), TextBoxUsername.Text, TextBoxPasswort.Text, False, 100000, True)
                            kopierteDateien = kopierteDateien + 1
                        Else
                            abgelehnteDateien = abgelehnteDateien + 1
                        End If

                    ElseIf Ueberschreiben = 4 Then

                        'Zuerst Datum des Servers checken
                        Dim DatumRequest As FtpWebRequest = CType(WebRequest.Create(URI & "\" & Dateien(i)), FtpWebRequest)
                        ' GetDateTimestamp asks the server for the file's modification time, which
                        ' is then read from LastModified.
                        DatumRequest.Method = WebRequestMethods.Ftp.GetDateTimestamp
                        DatumRequest.Credentials = New NetworkCredential(TextBoxUsername.Text, TextBoxPasswort.Text)
                        Using DatumResponse As FtpWebResponse = CType(DatumRequest.GetResponse(), FtpWebResponse)

                            ' Downloads only when the server copy is strictly newer than the local
                            ' file. Equal times count as rejected.
                            If DatumResponse.LastModified > FileDateTime(TextBoxRechner.Text & "\" & Dateien(i)) Then
                                My.Computer.Network.DownloadFile(URI & "\" & Dateien(i), TextBoxRechner.Text & "\" & Dateien(i), TextBoxUsername.Text, TextBoxPasswort.Text, False, 100000, True)
                                kopierteDateien = kopierteDateien + 1
                            Else
                                abgelehnteDateien = abgelehnteDateien + 1
                            End If

                        End Using

                    Else

                        ' Reached in mode 1 or with no mode set. The IOException is logged, and
                        ' the file is counted neither as copied nor as rejected.
                        Dim Zeitpunkt As DateTime = Now
                        My.Computer.FileSystem.WriteAllText("Log.txt", vbCrLf & "Fehler beim Kopieren der Datei " & Dateien(i) & " um " & Zeitpunkt & vbCrLf & " -> " & ex.Message, True)

                    End If

                Catch ex2 As Exception

                    Dim Zeitpunkt As DateTime = Now
                    My.Computer.FileSystem.WriteAllText("Log.txt", vbCrLf & "Fehler beim Kopieren der Datei " & Dateien(i) & " um " & Zeitpunkt & vbCrLf & "--> " & ex2.Message, True)

                End Try

            Catch ex As Exception

                Dim Zeitpunkt As DateTime = Now
                My.Computer.FileSystem.WriteAllText("Log.txt", vbCrLf & "Fehler beim Kopieren der Datei " & Dateien(i) & " um " & Zeitpunkt & vbCrLf & "--> " & ex.Message, True)

            End Try

            ' The loop runs on the UI thread. DoEvents lets the form handle queued clicks between
            ' files, above all on the cancel button, which would otherwise wait until the loop
            ' ends.
            Application.DoEvents()

            ' Abbruch-Abfrage
            If abbrechen Then

                ' Cancelling takes effect only after the current file has finished. The flag is
                ' reset and the remaining files are skipped, but the summary and log copy below
                ' still run.
                My.Computer.FileSystem.WriteAllText("Log.txt", vbCrLf & vbCrLf & "Download wurde manuell abgebrochen!" & vbCrLf, True)
                abbrechen = False
                Exit For

            End If

        Next

        ' Ende Kopiervorgang
        Dim EndeKopieren As DateTime = Now

        ' Files that failed with an error are in neither count, so copied plus rejected can be
        ' fewer than the list length.
        If abgelehnteDateien > 0 Then
            My.Computer.FileSystem.WriteAllText("Log.txt", vbCrLf & "Abgelehnte Dateien: " & abgelehnteDateien, True)
        End If

        My.Computer.FileSystem.WriteAllText("Log.txt", vbCrLf & "Kopierte Dateien: " & kopierteDateien & vbCrLf, True)
        My.Computer.FileSystem.WriteAllText("Log.txt", "Ende Kopieren: " & EndeKopieren & vbCrLf & vbCrLf, True)

        ProgressBar1.Value = 0


        ' Erstellen der Log-Datei aus temporärer Log.txt
        LogNamen = EndeKopieren.ToString()
        ' Dots and colons in the culture-formatted end time become underscores so the text can be
        ' used as a file name. A time part 13:45:10 becomes 13_45_10.
        LogNamen = Replace(LogNamen, ".", "_")
        LogNamen = Replace(LogNamen, ":", "_")
        LogNamen = "Logs\" & LogNamen & "_log.txt"

        ' Log.txt holds everything since it was last emptied, including the read and filter
        ' entries. It is copied, opened with the program registered for .txt, and then emptied for
        ' the next run.
        My.Computer.FileSystem.CopyFile("Log.txt", LogNamen)
        Process.Start(LogNamen)
        My.Computer.FileSystem.WriteAllText("Log.txt", "", False)

    End Sub

    Private Function LiegtImZielordner(DateiName As String) As Boolean

        ' GetFullPath resolves "." and ".." segments, so "..\x.txt" under "C:\Ziel" becomes
        ' "C:\x.txt" and fails the test. Basis ends with a separator, so "C:\Ziel2\x" does not
        ' count as inside "C:\Ziel".
        Dim Basis As String = Path.GetFullPath(TextBoxRechner.Text & "\")
        Dim Ziel As String = Path.GetFullPath(TextBoxRechner.Text & "\" & DateiName)

        ' The length test rejects a name that resolves to the folder itself, such as an empty
        ' name, and the prefix test ignores case. Invalid path characters make GetFullPath throw,
        ' and the download loop logs that as an error.
        Return Ziel.Length > Basis.Length AndAlso Ziel.StartsWith(Basis, StringComparison.OrdinalIgnoreCase)

    End Function

    Private Sub ButtonUpload_Click(sender As Object, e As EventArgs) Handles ButtonUpload.Click

        'Setzen der Overwrite und Ueberschreiben Variablen
        If RadioButtonUeberschreibenJa.Checked = True Then
            Ueberschreiben = 1
            Overwrite = True
        ElseIf RadioButtonUeberschreibenNein.Checked = True Then
            Ueberschreiben = 2
            Overwrite = False
        ElseIf RadioButtonUeberschreibenNachfragen.Checked = True Then
            Ueberschreiben = 3
            Overwrite = False
        ElseIf RadioButtonUeberschreibenAeltere.Checked = True Then
            Ueberschreiben = 4
            Overwrite = False
        End If

        ' Erstellen der URI
        URI = TextBoxServer.Text & "/" & TextBoxServerVerz.Text

        ' Einlesen und Filtern der zu übertragenden Dateien
        Dim leseDateien As String()
        ' Unlike the download click, this path does not refuse filter2 without filter1.
        ' leseDateienUpload then uses filter2 alone.
        leseDateien = leseDateienUpload()

        ' Wenn Daten eingelesen wurden ->
        If leseDateien.Length >= 1 Then
            Call upload(leseDateien)
        End If


    End Sub

    Private Function leseDateienUpload() As String()

        ' Same spare-slot growth as the download listing: each name fills the last slot and a new
        ' one is appended.
        Dim Dateien(0) As String

        Try

            'Beginn des Einlesens + Log
            Dim BeginnEinlesen As DateTime = Now
            My.Computer.FileSystem.WriteAllText("Log.txt", vbCrLf & "Beginn Einlesen: " & BeginnEinlesen & vbCrLf, True)

            'Einlesen der Daten, Zeilenweise
            Dim geleseneZeilen As Integer = 0
            ' Only files directly in the folder are listed, and subfolders are not entered. Each
            ' entry is a full path.
            Dim LokaleDateien() As String = My.Computer.FileSystem.GetFiles(TextBoxRechner.Text).ToArray
            Dim TextLaenge As Integer = TextBoxRechner.Text.TrimEnd("\"c, "/"c).Length
            Dim Laenge As Integer
            Dim abschneiden As Integer
            Dim DateiZaehler As Integer = 0

            For Each Datei As String In LokaleDateien

                Laenge = Datei.Length

                ' Strips the folder and its separator from the full path. "C:\Ziel" is 7
                ' characters and "C:\Ziel\a.txt" is 13, so 13 - 7 - 1 = 5 keeps "a.txt". A trailing
                ' "\", as in a drive root "C:\", is not counted in TextLaenge.
                abschneiden = Laenge - TextLaenge - 1
                Dateien(DateiZaehler) = Microsoft.VisualBasic.Right(Datei, abschneiden)

                geleseneZeilen = geleseneZeilen + 1

                ReDim Preserve Dateien(Dateien.Length)

                DateiZaehler = DateiZaehler + 1

            Next

            ' Length 1 means only the spare slot exists. Both branches trim it, so an empty folder
            ' gives a zero-length array and nothing is uploaded.
            If Dateien.Length <= 1 Then
                MessageBox.Show("Es wurden keine Daten eingelesen!" & vbCrLf & "Bitte Quellpfad kontrollieren.")
                My.Computer.FileSystem.WriteAllText("Log.txt", "Es konnten keine Dateien eingelesen werden" & vbCrLf & vbCrLf, True)
                ReDim Dateien(-1)
            Else
                My.Computer.FileSystem.WriteAllText("Log.txt", "Eingelesene Dateien: " & geleseneZeilen, True)
                ReDim Preserve Dateien(Dateien.Length - 2)
            End If


        Catch ex As Exception

            MessageBox.Show("Fehler beim Einlesen der Dateien: " & ex.Message)
            ' Unlike the download read, the exception text goes only to the message box, not to
            ' the log.
            My.Computer.FileSystem.WriteAllText("Log.txt", "Fehler beim Einlesen!" & vbCrLf & vbCrLf, True)
            ReDim Dateien(-1)

        End Try

        'Filtern
        Dim gefilterteDateien As Integer = 0
        Dim Filtern1Aktiv As Boolean = False
        Dim Filtern2Aktiv As Boolean = False
        Dim gefilterteListe1(0) As String

        ' The filter steps below follow the download's, apart from the handling of an empty
        ' filter1.
        If TextBoxFilter1.Text.Length > 0 Then

            Filtern1Aktiv = True
            Dim filter1 As String = TextBoxFilter1.Text

            gefilterteListe1 = filtern1(filter1, Dateien, gefilterteDateien)

        End If

        If TextBoxFilter2.Text.Length > 0 Then

            Dim filter2 As String = TextBoxFilter2.Text

            ' An empty filter1 is a prefix of everything, so it must not clear filter2. Filter2 then
            ' filters alone, like a filter2 that is a prefix of filter1.
            If TextBoxFilter1.Text.Length > 0 And TextBoxFilter1.Text.Equals(Microsoft.VisualBasic.Left(TextBoxFilter2.Text, TextBoxFilter1.Text.Length)) Then

                TextBoxFilter2.Text = ""

            ElseIf TextBoxFilter1.Text.Length = 0 Or TextBoxFilter2.Text.Equals(Microsoft.VisualBasic.Left(TextBoxFilter1.Text, TextBoxFilter2.Text.Length)) Then

                ' Marking filter1 as active lets the suffix filter work on filter2's result and
                ' makes the filtered list replace the read list below.
                Filtern1Aktiv = True
                TextBoxFilter1.Text = ""
                gefilterteDateien = 0

                gefilterteListe1 = filtern1(filter2, Dateien, gefilterteDateien)

            Else

                ' As in the download, two prefixes where neither is a prefix of the other cannot
                ' both match one name, so the union has no duplicates.
                Dim gefilterteListe2 As String() = filtern1(filter2, Dateien, gefilterteDateien)

                For i As Integer = 0 To gefilterteListe2.Length - 1
                    ReDim Preserve gefilterteListe1(gefilterteListe1.Length)
                    gefilterteListe1(gefilterteListe1.Length - 1) = gefilterteListe2(i)
                Next

            End If

        End If

        If TextBoxFilter3.Text.Length > 0 Then

            Filtern2Aktiv = True

            If Filtern1Aktiv = True Then

                ' The count restarts so it reports only names that pass the suffix stage as well.
                gefilterteDateien = 0
                gefilterteListe1 = filtern2(gefilterteListe1, gefilterteDateien)

            Else

                gefilterteListe1 = filtern2(Dateien, gefilterteDateien)

            End If

        End If

        ' Filter ausgeführt? -->
        If Filtern1Aktiv Or Filtern2Aktiv Then
            My.Computer.FileSystem.WriteAllText("Log.txt", vbCrLf & "Gefilterte Dateien: " & gefilterteDateien, True)

            ' The filtered list replaces the read list, and an empty result makes the click skip
            ' the upload.
            ReDim Dateien(gefilterteListe1.Length - 1)
            Dateien = gefilterteListe1
        End If


        'Rückgabe an den Anfang zu ButtonUpload_Click
        Return Dateien

    End Function

    Private Sub upload(ByVal Dateien() As String)

        Dim kopierteDateien As Integer = 0
        Dim abgelehnteDateien As Integer = 0
        Dim LogNamen As String

        ' The bar runs from 0 to the last index, and the cancel flag is cleared before the first
        ' file.
        ProgressBar1.Maximum = Dateien.Length - 1
        abbrechen = False

        For i = 0 To (Dateien.Length - 1)

            ' Versuch der Übernahme der einzelnen Datei
            ProgressBar1.Value = i

            Try

                ' Mode 1 uploads without asking the server whether the file exists.
                If Ueberschreiben = 1 Then

                    My.Computer.Network.UploadFile(TextBoxRechner.Text & "/" & Dateien(i), URI & "/" & Dateien(i), TextBoxUsername.Text, TextBoxPasswort.Text, False, 100000, Overwrite)
                    kopierteDateien = kopierteDateien + 1

                Else

                    Try

                        ' A successful timestamp request shows that the file exists on the server,
                        ' and modes 2 to 4 then decide. A 550 answer goes to the Catch below,
                        ' which uploads the file as new.
                        Dim DatumRequest As FtpWebRequest = CType(WebRequest.Create(URI & "\" & Dateien(i)), FtpWebRequest)
                        DatumRequest.Method = WebRequestMethods.Ftp.GetDateTimestamp
                        DatumRequest.Credentials = New NetworkCredential(TextBoxUsername.Text, TextBoxPasswort.Text)
                        Using DatumResponse As FtpWebResponse = CType(DatumRequest.GetResponse(), FtpWebResponse)

                            If Ueberschreiben = 2 Then

                                ' Mode 2 keeps the server file and counts it as rejected, without
                                ' the log line the download writes.
                                abgelehnteDateien = abgelehnteDateien + 1

                            ElseIf Ueberschreiben = 3 Then

                                Dim Titel As String = "Datei Überschreiben?"
                                Dim Frage As String = "Soll die Datei " & Dateien(i) & " überschrieben werden?"
                                Dim Style As MsgBoxStyle = MsgBoxStyle.YesNo
                                ' The message box holds the loop until it is answered. No counts
                                ' the file as rejected.
                                Dim Antwort As MsgBoxResult = MsgBox(Frage, Style, Titel)

                                If Antwort = vbYes Then
                                    My.Computer.Network.UploadFile(TextBoxRechner.Text & "\" & Dateien(i), URI & "\" & Dateien(i), TextBoxUsername.Text, TextBoxPasswort.Text, False, 100000, Overwrite)
                                    kopierteDateien = kopierteDateien + 1
                                Else
                                    abgelehnteDateien = abgelehnteDateien + 1
                                End If

                            ElseIf Ueberschreiben = 4 Then

                                ' Uploads only when the server copy is strictly older than the
                                ' local file. Equal times count as rejected.
                                If DatumResponse.LastModified < FileDateTime(TextBoxRechner.Text & "\" & Dateien(i)) Then
                                    My.Computer.Network.UploadFile(TextBoxRechner.Text & "\" & Dateien(i), URI & "\" & Dateien(i), TextBoxUsername.Text, TextBoxPasswort.Text, False, 100000, Overwrite)
                                    kopierteDateien = kopierteDateien + 1
                                Else
                                    abgelehnteDateien = abgelehnteDateien + 1
                                End If

                            End If

                        End Using

                    Catch ex As WebException When TypeOf ex.Response Is FtpWebResponse AndAlso CType(ex.Response, FtpWebResponse).StatusCode = FtpStatusCode.ActionNotTakenFileUnavailable

                        ' Hier wird eine neue Datei übertragen, da der Server mit 550 meldet, dass er die Datei nicht hat. Jeder andere Fehler geht in den Catch unten, damit nichts überschrieben wird. (Beim Upload)
                        My.Computer.Network.UploadFile(TextBoxRechner.Text & "\" & Dateien(i), URI & "\" & Dateien(i), TextBoxUsername.Text, TextBoxPasswort.Text, False, 100000, Overwrite)
                        kopierteDateien = kopierteDateien + 1

                    End Try
                End If

            Catch ex As Exception

                My.Computer.FileSystem.WriteAllText("Log.txt", vbCrLf & "Fehler beim Kopieren der Datei " & Dateien(i) & vbCrLf & " -> " & ex.Message & vbCrLf & URI & "\" & Dateien(i), True)

            End Try

            ' The same message pumping as in download, so a cancel click is seen between files.
            Application.DoEvents()

            ' Abbruchabfrage
            If abbrechen Then
                ' Cancelling takes effect after the current file. The flag is reset and the
                ' summary and log copy still run.
                My.Computer.FileSystem.WriteAllText("Log.txt", vbCrLf & vbCrLf & "Upload wurde manuell abgebrochen!" & vbCrLf, True)
                abbrechen = False
                Exit For
            End If

        Next

        ' Ende Kopiervorgang
        Dim EndeKopieren As DateTime = Now

        ' Failed files are in neither count.
        If abgelehnteDateien > 0 Then
            My.Computer.FileSystem.WriteAllText("Log.txt", vbCrLf & "Abgelehnte Dateien: " & abgelehnteDateien, True)
        End If

        My.Computer.FileSystem.WriteAllText("Log.txt", vbCrLf & "Kopierte Dateien: " & kopierteDateien & vbCrLf, True)
        My.Computer.FileSystem.WriteAllText("Log.txt", "Ende Kopieren: " & EndeKopieren & vbCrLf & vbCrLf, True)

        ProgressBar1.Value = 0


        ' Erstellen der Log-Datei aus temporärer Log.txt
        LogNamen = EndeKopieren.ToString()
        ' Dots and colons of the culture-formatted end time become underscores, the same naming as
        ' after a download.
        LogNamen = Replace(LogNamen, ".", "_")
        LogNamen = Replace(LogNamen, ":", "_")
        LogNamen = "Logs\" & LogNamen & "_log.txt"

        ' The full Log.txt is copied under Logs, opened, and then emptied.
        My.Computer.FileSystem.CopyFile("Log.txt", LogNamen)
        Process.Start(LogNamen)
        My.Computer.FileSystem.WriteAllText("Log.txt", "", False)

    End Sub

    Private Sub ButtonAbbrechen_Click(sender As Object, e As EventArgs) Handles ButtonAbbrechen.Click

        ' Only raises the flag. A running loop notices it after DoEvents, at the end of the file
        ' being transferred.
        abbrechen = True

    End Sub

    Private Sub ButtonLogs_Click(sender As Object, e As EventArgs) Handles ButtonLogs.Click

        Dim OFD As New OpenFileDialog

        ' A relative path, so it is the same Logs folder under the working directory that the
        ' transfers copy into.
        OFD.InitialDirectory = "Logs"
        OFD.Filter = "txt files (*.txt)|*.txt|All files (*.*)|*.*"
        OFD.FilterIndex = 1
        OFD.RestoreDirectory = True

        If OFD.ShowDialog = DialogResult.OK Then
            Try
                ' Only the chosen file's name is used. It is joined to the relative Logs folder
                ' and opened with its registered program.
                Dim LogPfad As String = "Logs\" & OFD.SafeFileName
                Process.Start(LogPfad)
            Catch ex As Exception
                MessageBox.Show("Fehler beim Öffnen des Protokolls: " & ex.Message)
            End Try
        End If

    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked

        ' Opens a new message with a fixed subject in the default mail program.
        Process.Start("mailto:support@vendor.example?subject=GetFTP")

    End Sub

    Private Sub LinkLabel2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        ' Opens the web page in the default browser.
        Process.Start("http://www.vendor.example")
    End Sub


    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

        ' The file is emptied before the question, so both answers rebuild it in full below.
        My.Computer.FileSystem.WriteAllText("Parameter.ini", "", False)

        Dim Titel As String = "Parameter speichern?"
        Dim Frage As String = "Sollen die Parameter für die nächste Sitzung gespeichert werden?"
        Dim Style As MsgBoxStyle = MsgBoxStyle.YesNo
        Dim Antwort As MsgBoxResult = MsgBox(Frage, Style, Titel)

        If Antwort = vbYes Then

            ' Twelve lines in the order Form1_Load reads them back.
            My.Computer.FileSystem.WriteAllText("Parameter.ini", TextBoxServer.Text & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText("Parameter.ini", TextBoxServerVerz.Text & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText("Parameter.ini", TextBoxUsername.Text & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText("Parameter.ini", TextBoxPasswort.Text & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText("Parameter.ini", TextBoxRechner.Text & vbCrLf, True)

            ' Boolean.ToString writes "True" or "False", which Form1_Load converts back into
            ' Checked.
            My.Computer.FileSystem.WriteAllText("Parameter.ini", RadioButtonUeberschreibenJa.Checked.ToString & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText("Parameter.ini", RadioButtonUeberschreibenNein.Checked.ToString & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText("Parameter.ini", RadioButtonUeberschreibenNachfragen.Checked.ToString & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText("Parameter.ini", RadioButtonUeberschreibenAeltere.Checked.ToString & vbCrLf, True)

            My.Computer.FileSystem.WriteAllText("Parameter.ini", TextBoxFilter1.Text & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText("Parameter.ini", TextBoxFilter2.Text & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText("Parameter.ini", TextBoxFilter3.Text & vbCrLf, True)

        Else

            ' The No answer writes the same defaults Form1_Load uses for a new file, and blanks
            ' each box with a single space.
            TextBoxServer.Text = " "
            My.Computer.FileSystem.WriteAllText("Parameter.ini", vbCrLf, True)
            TextBoxServerVerz.Text = " "
            My.Computer.FileSystem.WriteAllText("Parameter.ini", vbCrLf, True)
            TextBoxUsername.Text = " "
            My.Computer.FileSystem.WriteAllText("Parameter.ini", vbCrLf, True)
            TextBoxPasswort.Text = " "
            My.Computer.FileSystem.WriteAllText("Parameter.ini", vbCrLf, True)
            TextBoxRechner.Text = " "
            My.Computer.FileSystem.WriteAllText("Parameter.ini", vbCrLf, True)

            My.Computer.FileSystem.WriteAllText("Parameter.ini", "False" & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText("Parameter.ini", "True" & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText("Parameter.ini", "False" & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText("Parameter.ini", "False" & vbCrLf, True)

            TextBoxFilter1.Text = " "
            My.Computer.FileSystem.WriteAllText("Parameter.ini", vbCrLf, True)
            TextBoxFilter2.Text = " "
            My.Computer.FileSystem.WriteAllText("Parameter.ini", vbCrLf, True)
            TextBoxFilter3.Text = " "
            My.Computer.FileSystem.WriteAllText("Parameter.ini", vbCrLf, True)

        End If

        ' Rebuilds GetFTPKonsole.bat on every close. The first write replaces the file and the
        ' rest append. The result is "cd.. ", then "cd " with the current directory on one line,
        ' then a line that starts GetFTPKonsole.
        My.Computer.FileSystem.WriteAllText("GetFTPKonsole.bat", "cd.. " & vbCrLf, False)
        My.Computer.FileSystem.WriteAllText("GetFTPKonsole.bat", "cd ", True)
        Dim path As String = My.Computer.FileSystem.CurrentDirectory
        My.Computer.FileSystem.WriteAllText("GetFTPKonsole.bat", path & vbCrLf, True)
        My.Computer.FileSystem.WriteAllText("GetFTPKonsole.bat", "start GetFTPKonsole", True)

    End Sub

    Private Sub ButtonBeenden_Click(sender As Object, e As EventArgs) Handles ButtonBeenden.Click
        ' Close raises FormClosing, so leaving through this button also asks about the parameters
        ' and rewrites the batch file.
        Me.Close()
    End Sub

End Class
