Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub AllesSenden()         'Hier werden alle Pulse für einen kompletten Durchlauf gesendet
        Dim Autopton_gefunden As Boolean
        Dim Zeitversatz As Short
        PufferString = ""
        Dim myLines As New List(Of Line)
#Region "Durchlauf 1"
        Zeilen_genutzt = 0 'Zeilen die genutzt werden initialisieren
        Autopton_gefunden = False
        ' Rows 0 to 14 are read, so every per-row array needs at least 15 entries.
        For i As Integer = 0 To Zeilen
            ' This check runs before anything is sent. One bad row aborts the whole run, and no
            ' log or undo step is written.
            If Vcbox(i) = True And Vnum(i) < 10 And Ozeit(i) = 0 Then   'Wenn Zeile aktiviert ist, es kein Ventiloeffner oder Fotosteuerziffer ist und die Oeffnungszeit 0 ist, dann ist was schief gelaufen
                Nachrichten.AppendText(vbCrLf & vbCrLf & linie(13) & i + 1 & " " & linie(14))
                Nachrichten.AppendText(vbCrLf & linie(15))
                Nachrichten.AppendText(vbCrLf & linie(16))
                Call Buttons_Grey()
                Exit Sub
            End If

            If Vcbox(i) = True Then   'Zeile ist aktiviert, ist also relevant
                Zeilen_genutzt += 1   'Für jede genutzte Zeile wird diese Variable um 1 erhöht
                Anfangszeit = Szeit(i) * 1000     'Ansteuerzeit
                Endzeit = Szeit(i) * 1000 + Ozeit(i) * 1000 'Endzeit
                Zehntelwert = Ozehn(i)  'Öffnungszeit in Sekunden mal 10
                Ventilnummer = Vnum(i) + 1    'Ventilnummer (Wird in Code bei 1 beginnend abgelegt, also +1, da 0 nie als werte erlaubt ist)
                ' Ozehn + 1500 is stored in a Short, so Ozehn above 31267 overflows here.
                Zeitversatz = Ozehn(i) + 1500
                If Vnum(i) = 10 Then 'Es ist das Autoptonventil
                    Autopton_gefunden = True 'Es wurde ein Autoptonsignal gefunden. Es ist also alles OK
                    If ASyncToolStripMenuItem.Checked = True Then
                        ' ASync uses the saved lag instead of the current Kameralag.
                        Kamerazeit = Szeit(i) - Kameralag_save 'die Kamerazeit=Zeit des Autopton Impuls minus Kameralaufzeit
                    Else
                        Kamerazeit = Szeit(i) - Kameralag 'die Kamerazeit=Zeit des Autopton Impuls minus Kameralaufzeit
                    End If
                    If Kamerazeit < 0 Then Kamerazeit = 0 'Uhr kann nicht rückwärts laufen.
                    ' Worked example: Szeit 5 and lag 2 give (5-2)*1000+1650 = 4650. The lag is
                    ' clamped at 0 before scaling, so the result is never below 1650.
                    Kamerazeit = (Kamerazeit * 1000) + 1650 ' Zeit in ms umrechnen, sowie Offset von 1,65 Sekunden dazu
                End If
                If Vnum(i) > 9 Then   'Signal ist Kamera- oder Autoptonsignal
                    ' This is a 2 s pulse ending at Szeit*1000, moved later by Zeitversatz. For
                    ' example, Szeit 5 and Ozehn 0 give 3000+1500 = 4500 to 6500.
                    Anfangszeit -= 2000   'Anfangszeit des Automatikpulses um 2 sek vorziehen
                    Endzeit = Anfangszeit + 2000   'Endzeit auf Anfangszeit +2 sek setzen
                    'Hier werden Kamerafestzeiten deklariert
                    If Vnum(i) = 12 Then 'ESC
                        Anfangszeit += Zeitversatz
                        Endzeit += Zeitversatz
                        myLines.Add(New Line(Anfangszeit & sk & 0 & sk & Ventilnummer & sk & 1 & sk & 5))
                        myLines.Add(New Line(Endzeit & sk & 0 & sk & Ventilnummer & sk & 0 & sk & 5))
                    End If

                    If Vnum(i) = 11 Then 'FOTO ROT
                        Anfangszeit += Zeitversatz
                        Endzeit += Zeitversatz
                        myLines.Add(New Line(Anfangszeit & sk & 0 & sk & Ventilnummer & sk & 1 & sk & 5))
                        myLines.Add(New Line(Endzeit & sk & 0 & sk & Ventilnummer & sk & 0 & sk & 5))
                    End If

                    ''''''''''''''''''''''''''''''''''''''''
                    'hier werden die 2 Autoptonsignale bei Kamerafoto gesetzt
                    If Vnum(i) = 10 Then 'Es ist das Autoptonventil
                        Autopton_gefunden = True 'Mindestens ein Autoptonsignal vorhanden
                        Anfangszeit += Zeitversatz
                        Endzeit += Zeitversatz
                        myLines.Add(New Line(Anfangszeit & sk & 0 & sk & Ventilnummer & sk & 1 & sk & 5))
                        myLines.Add(New Line(Endzeit & sk & 0 & sk & Ventilnummer & sk & 0 & sk & 5))
                    End If
                    '''''''''''''''''''''''''''''''''''''''''
                End If

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''
                If Fotosetup_gedrueckt = False Then
                    If Vnum(i) < 10 Then 'Es ist eine normale Zeile
                        ' A normal row ends at Szeit*1000 + Ozeit*1000 + Ozehn - 85. For example,
                        ' Szeit 2, Ozeit 1 and Ozehn 300 give 2000 to 3215.
                        Endzeit += Zehntelwert - 85   'Programm Endzeit Neu berechnen
                        myLines.Add(New Line(Anfangszeit & sk & 0 & sk & Ventilnummer & sk & 1 & sk & 5))
                        myLines.Add(New Line(Endzeit & sk & 0 & sk & Ventilnummer & sk & 0 & sk & 5))
                    End If
                Else
                    If Vnum(i) < 10 Then 'Ventiltakt
                        Endzeit += Zehntelwert - 85   'Programm Endzeit Neu berechnen
                        ' Both lines carry 0 in the fourth field, unlike the 1/0 pair above. The
                        ' row keeps its timing in the count and the sort, but it is never switched
                        ' to 1.
                        myLines.Add(New Line(Anfangszeit & sk & 0 & sk & Ventilnummer & sk & 0 & sk & 5))
                        myLines.Add(New Line(Endzeit & sk & 0 & sk & Ventilnummer & sk & 0 & sk & 5))
                    End If
                End If
            End If
        Next
#End Region


#Region "Autoptonsignal fehlt?"
        ' hier werden die Zeilen ausgewertet, ob ein oder mehrere autoptonsignale vorhanden sind
        If Autopton_gefunden = False Then 'Fehler 
            Nachrichten.AppendText(vbCrLf & linie(17))
            Call Buttons_Grey()
            If Ausl_U_Fotosetup = False Then
                btnFotosUndAuslösen.BackColor = Farbe_Buttons    'Button wieder normal färben
            Else
                btnFotosUndAuslösen.BackColor = Color.ForestGreen
            End If
            Exit Sub
        Else
            ' The start line goes out only after at least one autopton row is confirmed, and it is
            ' written before the sorted list.
            Textstring_sortiert = (Startverzoegerung & sk & 0 & sk & 22 & sk & 0 & sk & 5)
            Call OTText()
        End If
#End Region

#Region "Setup übertragung endet mit einem Kamerasignal. Alle anderen Daten werden vorher an den Trickler-10 Computer geschickt"
        'hier werden die zeilen Kameraauslösung bis ende komplett gesendet

        Zeilen_genutzt = Zeilen_genutzt * 2 + 2 'Pro genutzter Zeile zwei Pulse, dazu Startsignal und Kamerasignal
        ' This camera line is the only one with a nonzero second field. For example, Kamerazeit
        ' 4650 puts it at 2650.
        myLines.Add(New Line((Kamerazeit - 2000) & sk & Zeilen_genutzt & sk & Kameraport & sk & 1 & sk & 5))

        'Hier muss alles in senderichtiger Reihenfolge sortiert werden.
        myLines.Sort()
        For Each zeile As Line In myLines
            Textstring_sortiert = zeile._line
            Call OTText()
        Next
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
#End Region

        If LOG_Write = True Then 'Das Log Schreiben
            Call Log() 'Log schreiben
            Call Show_Log() 'Log in Nachrichtenfeld ausgeben
        End If

        ' This is reached only after a full send, so early exits never create an undo step.
        If undochange = True Then
            undostep += 1
            undonummer += 1
            redostep = 1
            btnRedo.Enabled = False
            Call UndoSave()
            undochange = False
            btnUndo.Enabled = True
        End If

    End Sub

    Public Sub OTText() 'Hier wird ein String an den Trickler-10 Computer geschickt
        ' A closed port or a failed write does not stop the caller. Every later line still goes
        ' through this path and fails the same way.
        If COMPort.IsOpen = True Then
            Try
                COMPort.WriteLine(Textstring_sortiert)
            Catch ex As Exception
                ' cT_Bereit is cleared only when a write throws, not when the port is closed.
                cT_Bereit = False
                Nachrichten.AppendText(vbCrLf & linie(18))
                Nachrichten.AppendText(vbCrLf & linie(19))
                Nachrichten.AppendText(vbCrLf & linie(20))
                Call Buttons_Red()
                COMPortToolStripMenuItem.ForeColor = Color.Red
            End Try
        Else

            Buttons_Red()
            COMPortToolStripMenuItem.ForeColor = Color.Red
        End If
        ' The outgoing string is cleared every time, so each caller must set Textstring_sortiert
        ' again before the next call.
        Textstring_sortiert = ""
        PufferString = ""
    End Sub

    Private Sub TricklerGUI_Beenden() 'Dieses Programm beenden
        For i As Integer = 0 To 9
            If IntLeer = True Then
                VleerArray(i).BackColor = Ventilfarben(i)
                ' These 10 lines must be sent before COMPort.Close below, because OTText does
                ' nothing on a closed port.
                Textstring_sortiert = (100 & sk & 0 & sk & (i + 1) & sk & 6 & sk & 5)
                Call OTText()
            End If
        Next

        ' The current directory is changed so that the relative LASTSETUP.txt lands in the setup
        ' folder.
        Directory.SetCurrentDirectory(verzeichnis)
        Directory.SetCurrentDirectory("setup")


        COMPort.Close()
        Try
            Dim datei As New StreamWriter("LASTSETUP.txt")
            ' Pfad is written first and filename second. Lastsetup_öffnen reads them back in this
            ' order.
            datei.Write(Pfad & vbCrLf)
            datei.Write(filename & vbCrLf)
            datei.Close()
            Call Speichern(Pfad)
        Catch ex As Exception
            Nachrichten.AppendText(linie(21))
        End Try

    End Sub

    Private Sub Lastsetup_öffnen()
        Try
            Directory.SetCurrentDirectory(verzeichnis)
            Directory.SetCurrentDirectory("setup")
            ' If the file is missing, a new setup is created and the method ends. If an exception
            ' occurs instead, the method goes on to the second block.
            If File.Exists("LASTSETUP.txt") Then
                Dim datei As New StreamReader("LASTSETUP.txt")
                Pfad = datei.ReadLine
                filename = datei.ReadLine
                datei.Close()

            Else
                Nachrichten.AppendText(linie(23))   'KEINE LASTSETUP-DATEI GEFUNDEN...  (falls lastsetup gelöscht oder nicht vorhanden)
                Call NeuesSetupToolStripMenuItem.PerformClick()
                Exit Sub

            End If

        Catch ex As Exception
            Call NeuesSetupToolStripMenuItem.PerformClick()
        End Try
        'hier wird das letzte setup geladen wegen den erstellten Log dateien
        Try
            ' filename is resolved relative to Pfad.
            Directory.SetCurrentDirectory(Pfad)
            If filename IsNot Nothing Then
                Using datei As New StreamReader(filename)
                ' Fields are read one per line in a fixed order. A missing or added line shifts
                ' every later value, and any failed conversion falls through to a new setup.
                FullHD = CBool(datei.ReadLine)
                Zeilen_visible = CShort(datei.ReadLine)
                SZeit_Zeilen = CShort(datei.ReadLine)
                '###########################################################################
                For i As Integer = 0 To Zeilen 'alle zeilen einlesen
                    Vnum(i) = CShort(datei.ReadLine)
                    Vcbox(i) = CBool(datei.ReadLine)
                    Szeit(i) = CInt(datei.ReadLine)
                    Ozeit(i) = CInt(datei.ReadLine)
                    Ozehn(i) = CInt(datei.ReadLine)
                    Bemerkungen(i).Text = datei.ReadLine
                Next
                For i As Integer = 0 To 1
                    Loopwerte(i) = CShort(datei.ReadLine)
                Next
                ' This reads SZeit_Zeilen+1 values.
                For i As Integer = 0 To SZeit_Zeilen
                    SZPluswerte(i) = CShort(datei.ReadLine)
                Next

                ' Each color is stored as one ARGB integer per line, ten in all.
                Ventilfarben(0) = Color.FromArgb(CInt(datei.ReadLine))
                Ventilfarben(1) = Color.FromArgb(CInt(datei.ReadLine))
                Ventilfarben(2) = Color.FromArgb(CInt(datei.ReadLine))
                Ventilfarben(3) = Color.FromArgb(CInt(datei.ReadLine))
                Ventilfarben(4) = Color.FromArgb(CInt(datei.ReadLine))
                Ventilfarben(5) = Color.FromArgb(CInt(datei.ReadLine))
                Ventilfarben(6) = Color.FromArgb(CInt(datei.ReadLine))
                Ventilfarben(7) = Color.FromArgb(CInt(datei.ReadLine))
                Ventilfarben(8) = Color.FromArgb(CInt(datei.ReadLine))
                Ventilfarben(9) = Color.FromArgb(CInt(datei.ReadLine))
                '###########################################################################
                HSyncToolStripMenuItem.Checked = CBool(datei.ReadLine)
                ASyncToolStripMenuItem.Checked = CBool(datei.ReadLine)
                Startverzoegerung = CShort(datei.ReadLine)
                Kameralag = CShort(datei.ReadLine)
                txtAddition.Text = (datei.ReadLine)
                '###########################################################################
                NachtMode = CBool(datei.ReadLine)
                LOG_Write = CBool(datei.ReadLine)
                Bildnummer = CShort(datei.ReadLine)
                ' Everything after the last field is taken as RTF, so the comment has to be the
                ' final part of the file.
                Kommentar.Rtf = datei.ReadToEnd
                datei.Close()
                End Using

                Nachrichten.AppendText(vbCrLf & linie(22) & " " & filename)
                ' This runs only after every field has been read.
                Call Werte_zuweisen()
                Icon = My.Resources.Trickler
                ShowIcon = True
                ShowInTaskbar = True
                Me.Text = "Trickler-10 GUI " & Versionsnummer & " - " & filename
            Else
                Nachrichten.AppendText(linie(23))   'KEINE LASTSETUP-DATEI GEFUNDEN... (falls lastsetup gelöscht oder nicht vorhanden)
                Call NeuesSetupToolStripMenuItem.PerformClick()
            End If
        Catch ex As Exception
            Call NeuesSetupToolStripMenuItem.PerformClick()
        End Try
    End Sub

End Class
