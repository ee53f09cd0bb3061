' Downloads files from an FTP directory into a local folder, driven by the twelve lines of
' Parameter.ini. Main reads the settings into module fields, turns the four overwrite flags into a
' mode number, and passes the list from leseDateien to kopiereDateien. leseDateien lists the
' remote directory and narrows it with two name-prefix filters (filtern1) and an ending filter
' (filtern2). kopiereDateien downloads each name to the path built by lokalerPfad and handles
' existing files by the chosen mode. All steps append to Log.txt, which is archived under Logs and
' then emptied; the fields are filled only in Main, so Main must run before the other routines.
Imports System.IO

Module Module1
    'Deklaration aller Variablen
    Dim Server As String
    Dim Serverpfad As String
    Dim User As String
    Dim Passwort As String
    Dim Rechner As String
    Dim UeberschreibenJa As Boolean
    Dim UeberschreibenNein As Boolean
    Dim UeberschreibenFragen As Boolean
    Dim UeberschreibenAeltere As Boolean
    Dim Ueberschreiben As Integer
    Dim Overwrite As Boolean
    Dim Filter1 As String
    Dim Filter2 As String
    Dim Filter3 As String
    Dim URI As String

    Sub Main()
        'Einlesen der Parameter aus Textdatei
        If Not File.Exists("Parameter.ini") Then
            ' A missing file is created with twelve lines: five empty lines for server, path,
            ' user, password and local folder, then the flags False, True, False, False, so the
            ' default mode is "do not overwrite", then three empty filter lines.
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

        ' Lines are read strictly by position, so the file's line order must match this order of
        ' assignments.
        Using sr As New StreamReader("Parameter.ini")
            Server = sr.ReadLine
            Serverpfad = sr.ReadLine
            User = sr.ReadLine
            Passwort = sr.ReadLine
            Rechner = sr.ReadLine
            ' The flag lines are converted from text to Boolean, so they must hold True or False.
            UeberschreibenJa = sr.ReadLine
            UeberschreibenNein = sr.ReadLine
            UeberschreibenFragen = sr.ReadLine
            UeberschreibenAeltere = sr.ReadLine
            Filter1 = sr.ReadLine
            Filter2 = sr.ReadLine
            Filter3 = sr.ReadLine
            'Kreirung der URL
            URI = Server & "/" & Serverpfad
        End Using

        'Referenzierung des Überschreibmodus auf die Radiobuttons
        If UeberschreibenJa Then
            ' The first true flag wins, in the order Ja, Nein, Fragen, Aeltere. If none is true,
            ' Ueberschreiben stays 0, Overwrite stays False, and any existing file is only logged
            ' as an error.
            Ueberschreiben = 1
            Overwrite = True
        ElseIf UeberschreibenNein Then
            Ueberschreiben = 2
            Overwrite = False
        ElseIf UeberschreibenFragen Then
            Ueberschreiben = 3
            Overwrite = False
        ElseIf UeberschreibenAeltere Then
            Ueberschreiben = 4
            Overwrite = False
        End If

        Dim Dateien() As String = leseDateien()
        ' With an empty list kopiereDateien is skipped, so no summary is written and Log.txt is
        ' neither archived nor cleared.
        If Dateien.Length >= 1 Then
            kopiereDateien(Dateien)

        End If
    End Sub

    Private Function leseDateien() As String()
        ' The array always holds one spare slot at the end; each accepted name fills it and the
        ' array grows by one.
        Dim Dateien(0) As String
        'Auflisten des Verzeichnisses
        Try
            Dim BeginnEinlesen As Date = Now
            My.Computer.FileSystem.WriteAllText("Log.txt", "Beginn Einlesen: " & BeginnEinlesen & vbCrLf, True)
            Dim listRequest As Net.FtpWebRequest = Net.WebRequest.Create(URI)
            listRequest.Method = Net.WebRequestMethods.Ftp.ListDirectory
            listRequest.Credentials = New Net.NetworkCredential(User, Passwort)
            Dim listResponse As Net.FtpWebResponse = listRequest.GetResponse()
            Using readStream As New StreamReader(listResponse.GetResponseStream())
                Dim anzahl As Integer = 0
                While Not readStream.EndOfStream
                    Dim Datei As String = readStream.ReadLine()
                    ' The directory entries "." and ".." are skipped.
                    If Datei.Equals(".") Or Datei.Equals("..") Then
                    Else
                        Dateien(Dateien.Length - 1) = Datei
                        anzahl += 1
                        ReDim Preserve Dateien(Dateien.Length)
                    End If
                End While
                ' Drops the spare slot: after three names the length is 4 and the new upper bound
                ' is 2, giving three names. With no names, the upper bound -1 gives an empty
                ' array.
                ReDim Preserve Dateien(Dateien.Length - 2)
                If Dateien.Length < 1 Then
                    My.Computer.FileSystem.WriteAllText("Log.txt", "Es konnten keine Dateien eingelesen werden" & vbCrLf, True)


                Else
                    My.Computer.FileSystem.WriteAllText("Log.txt", "Eingelesene Dateien: " & anzahl, True)
                End If
            End Using
        Catch ex As Exception
            My.Computer.FileSystem.WriteAllText("Log.txt", "Fehler beim Einlesen!" & vbCrLf & "--> " & ex.Message & vbCrLf, True)
            ' A failed or broken listing is not copied, not even in part.
            ReDim Dateien(-1)

        End Try
        'Filtern der Dateien nach Extension
        Dim geFiltert As Integer = 0
        ' geFiltert is passed ByRef to the filter functions and counts the matches that are logged
        ' later.
        Dim gefilterteListe1(0) As String
        Dim filter1Ein As Boolean = False
        Dim filter2Ein As Boolean = False
        'Filter optional -> keine Ahnung ob Dateiname mit "a" oder "b" beginnt, z.B.
        If Filter1.Length > 0 Then
            filter1Ein = True
            ' Filter1 and Filter2 are name prefixes, Filter3 is a name ending.
            Dim Filter As String = Filter1
            gefilterteListe1 = filtern1(Filter, Dateien, geFiltert)
        End If
        If Filter2.Length > 0 Then
            Dim Filter As String = Filter2
            'Korrektur, falls selber Filter verwendet wurde
            ' An empty Filter1 is a prefix of everything, so it must not clear Filter2. Filter2 then
            ' filters alone, like a Filter2 that is a prefix of Filter1.
            If Filter1.Length > 0 And Filter1.Equals(Left(Filter2, Filter1.Length)) Then
                ' Filter1 is a prefix of Filter2 (e.g. "ab" and "abc"), so every Filter2 match is
                ' already in the Filter1 list and Filter2 adds nothing.
                Filter2 = ""
            ElseIf Filter1.Length = 0 Or Filter2.Equals(Left(Filter1, Filter2.Length)) Then
                ' Filter2 is a prefix of Filter1 (e.g. "ab" and "abc") or Filter1 is empty: the
                ' Filter2 list holds all Filter1 matches, so it replaces the Filter1 list and the
                ' count restarts at zero.
                filter1Ein = True
                Filter1 = ""
                geFiltert = 0
                gefilterteListe1 = filtern1(Filter, Dateien, geFiltert)
                'Keine gemeinsamen Buchstaben -> klassischer Fall
            Else
                ' Unrelated prefixes: the second list is appended to the first and geFiltert sums
                ' both counts, e.g. "a" and "b" on "a1.txt" and "b2.csv" give both names and a
                ' count of 2.
                Dim gefilterteListe2 As String() = filtern1(Filter, Dateien, geFiltert)
                'Zusammenführender Listen
                For i As Integer = 0 To gefilterteListe2.Length - 1
                    ReDim Preserve gefilterteListe1(gefilterteListe1.Length)
                    gefilterteListe1(gefilterteListe1.Length - 1) = gefilterteListe2(i)
                Next
            End If
        End If

        If Filter3.Length > 0 Then
            filter2Ein = True
            ' The ending filter narrows the prefix result when a prefix filter ran, otherwise the
            ' whole listing; the count restarts so only the final matches are logged.
            If filter1Ein Then
                geFiltert = 0
                gefilterteListe1 = filtern2(gefilterteListe1, geFiltert)
            Else
                gefilterteListe1 = filtern2(Dateien, geFiltert)
            End If
        End If

        ' When any filter ran, its result replaces the listing even if it is empty, so a filter
        ' with no match leads Main to copy nothing.
        If filter1Ein = True Or filter2Ein = True Then
            My.Computer.FileSystem.WriteAllText("Log.txt", vbCrLf & "Gefilterte Dateien: " & geFiltert, True)
            ReDim Dateien(gefilterteListe1.Length - 1)
            Dateien = gefilterteListe1
        End If

        Return Dateien
    End Function

    ''' <summary>
    ''' Keeps names that start with filter. The ByRef counter is increased, not reset, so callers
    ''' set it to zero when they want a fresh count.
    ''' </summary>
    Private Function filtern1(filter As String, Dateien() As String, ByRef gefilterteDateien As Integer) As String()
        'Prozedur filtert nach Dateinamen
        Dim gefundeneDateien(0) As String
        Dim testString As String
        For i As Integer = 0 To Dateien.Length - 1
            ' Left returns the whole name when it is shorter than the filter, and that cannot
            ' equal the filter.
            testString = Left(Dateien(i), filter.Length)
            If testString.Equals(filter) Then
                gefundeneDateien(gefundeneDateien.Length - 1) = Dateien(i)
                gefilterteDateien += 1
                ReDim Preserve gefundeneDateien(gefundeneDateien.Length)
            End If
        Next

        ' Same spare-slot trim as in leseDateien; with no match the result is an empty array.
        ReDim Preserve gefundeneDateien(gefundeneDateien.Length - 2)

        Return gefundeneDateien
    End Function
    Private Function filtern2(Dateien() As String, ByRef gefilterteDateien As Integer) As String()
        'Function, die nach Dateiextension filtert
        Dim gefundeneDateien(0) As String
        Dim testString As String
        For i As Integer = 0 To Dateien.Length - 1
            ' Compares the last Filter3.Length characters, read from the module field and not from
            ' a parameter, e.g. ".csv" matches "b2.csv".
            testString = Right(Dateien(i), Filter3.Length)
            If testString.Equals(Filter3) Then
                gefundeneDateien(gefundeneDateien.Length - 1) = Dateien(i)
                gefilterteDateien += 1
                ReDim Preserve gefundeneDateien(gefundeneDateien.Length)
            End If
        Next

        ReDim Preserve gefundeneDateien(gefundeneDateien.Length - 2)

        Return gefundeneDateien
    End Function

    Private Sub kopiereDateien(Dateien() As String)
        'Kopieren aller Dateien auf Rechner in Verzeichniss

        'Zählen der Dateien, damit die Abbruchbedingung die zu kopierenden Dateien abdeckt
        Dim kopierteDateien As Integer = 0
        Dim abgelehnteDateien As Integer = 0

        ' Each file has its own error handling, so one failure never stops the loop.
        For x As Integer = 0 To Dateien.Length - 1
            Try
                'Normales Kopieren
                My.Computer.Network.DownloadFile(URI & "\" & Dateien(x), lokalerPfad(Dateien(x)), User, Passwort, showUI:=False, Connectiontimeout:=100000, Overwrite:=Overwrite)
                kopierteDateien += 1

            Catch ex As IOException
                'Fehlerbehandlung bei Konflikt -> Abfrage welcher Modus gewählt wurde
                ' The second download or the date request can fail as well. That error is logged
                ' like any other, and the loop goes on with the next file.
                Try
                    ' Mode 2 counts the existing file as rejected and leaves it untouched.
                    If Ueberschreiben = 2 Then
                        My.Computer.FileSystem.WriteAllText("Log.txt", vbCrLf & "Die Datei " & Dateien(x) & " ist schon vorhanden und wird nicht überschrieben. ", True)
                        abgelehnteDateien += 1
                    ElseIf Ueberschreiben = 3 Then
                        Dim title As String = "Datei Überschreiben?"
                        Dim text As String = "Soll die Datei " & Dateien(x) & " überschrieben werden?"
                        Dim style As MsgBoxStyle = MsgBoxStyle.YesNo
                        ' The message box blocks the run until the user answers; only Yes
                        ' overwrites.
                        Dim response As MsgBoxResult = MsgBox(text, style, title)
                        If response = MsgBoxResult.Yes Then
                            My.Computer.Network.DownloadFile(URI & "\" & Dateien(x), lokalerPfad(Dateien(x)), User, Passwort, showUI:=False, Connectiontimeout:=100000, Overwrite:=True)
                            kopierteDateien += 1
                        Else
                            abgelehnteDateien += 1
                        End If

                    ElseIf Ueberschreiben = 4 Then
                        Dim DatumRequest As Net.FtpWebRequest = Net.WebRequest.Create(URI & "\" & Dateien(x))
                        DatumRequest.Method = Net.WebRequestMethods.Ftp.GetDateTimestamp
                        DatumRequest.Credentials = New Net.NetworkCredential(User, Passwort)
                        Using DatumResponse As Net.FtpWebResponse = DatumRequest.GetResponse()
                            ' Only a server file strictly newer than the local one is downloaded;
                            ' equal or older times count as rejected.
                            If DatumResponse.LastModified > FileSystem.FileDateTime(lokalerPfad(Dateien(x))) Then
                                My.Computer.Network.DownloadFile(URI & "\" & Dateien(x), lokalerPfad(Dateien(x)), User, Passwort, showUI:=False, Connectiontimeout:=100000, Overwrite:=True)
                                kopierteDateien += 1
                            Else
                                abgelehnteDateien += 1
                            End If
                        End Using
                    Else
                        ' Modes 0 and 1 reach this branch; in mode 1 Overwrite is already True, so
                        ' the IOException has some other cause and is only logged.
                        Dim Zeitpunkt As Date = Now
                        My.Computer.FileSystem.WriteAllText("Log.txt", vbCrLf & "Fehler beim Kopieren der Datei " & Dateien(x) & " um " & Zeitpunkt & vbCrLf & "--> " & ex.Message, True)
                    End If
                Catch ex2 As Exception
                    Dim Zeitpunkt As Date = Now
                    My.Computer.FileSystem.WriteAllText("Log.txt", vbCrLf & "Fehler beim Kopieren der Datei " & Dateien(x) & " um " & Zeitpunkt & vbCrLf & "--> " & ex2.Message, True)
                End Try


            Catch ex As Exception
                Dim Zeitpunkt As Date = Now
                ' Any other failure is logged, including the UnauthorizedAccessException thrown by
                ' lokalerPfad for names that leave the target folder.
                My.Computer.FileSystem.WriteAllText("Log.txt", vbCrLf & "Fehler beim Kopieren der Datei " & Dateien(x) & " um " & Zeitpunkt & vbCrLf & "--> " & ex.Message, True)
            End Try
        Next
        'Abspeichern des Logs je nach Datum
        Dim Jetzt As Date = Now
        ' The rejected count is written only when it is above zero, while the copied count is
        ' always written.
        If abgelehnteDateien > 0 Then
            My.Computer.FileSystem.WriteAllText("Log.txt", vbCrLf & "Abgelehnte Dateien: " & abgelehnteDateien, True)
        End If

        My.Computer.FileSystem.WriteAllText("Log.txt", vbCrLf & "Kopierte Dateien: " & kopierteDateien & vbCrLf, True)
        My.Computer.FileSystem.WriteAllText("Log.txt", "Ende Kopieren: " & Jetzt & vbCrLf & vbCrLf, True)
        ' The archive name is taken from the time stamp with dots and colons turned into
        ' underscores, which cannot appear in a Windows file name.
        Dim Pfad As String = Jetzt.ToString
        Pfad = Replace(Pfad, ".", "_")
        Pfad = Replace(Pfad, ":", "_")
        Pfad = "Logs\" & Pfad & "_log.txt"
        My.Computer.FileSystem.CopyFile("Log.txt", Pfad)
        Process.Start(Pfad)
        ' Log.txt is emptied only after the archive copy succeeded, so the next run starts with a
        ' fresh log.
        My.Computer.FileSystem.WriteAllText("Log.txt", "", False)
    End Sub

    Private Function lokalerPfad(Datei As String) As String
        'Zielpfad im lokalen Verzeichnis, der Dateiname darf das Verzeichnis nicht verlassen
        Dim Basis As String = Path.GetFullPath(Rechner & "\")
        Dim Ziel As String = Path.GetFullPath(Rechner & "\" & Datei)
        ' The comparison ignores case. A name like "..\x.txt" resolves outside the base folder and
        ' is refused.
        If Not Ziel.StartsWith(Basis, StringComparison.OrdinalIgnoreCase) Then
            Throw New UnauthorizedAccessException("Ungültiger Dateiname: " & Datei)
        End If
        Return Rechner & "\" & Datei
    End Function

End Module
