' Keeps a six-slot undo buffer of the row arrays and counter values, resets everything to a
' default set, loads and saves sets as text files with one value per line, and turns the ticked
' rows into a sorted list of switch lines for display. UndoSave copies the current values into the
' undowert slot chosen by undonummer. UndoWrite copies one slot back and then calls
' Werte_zuweisen. The new-set and open handlers reset the undo counters and disable both undo
' buttons. Speichern and the open handler must keep exactly the same field order, because the
' reader has no keys and takes each line by its position. Hilfszeiten derives Kameralag_save and
' MaxBlitzTime, which the list builder in DatenToolStripMenuItem_Click uses for the camera time
' and its closing message.
Imports System.IO
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stores a snapshot in slot undonummer. A value of 7 rolls back to 1, so at most six slots are
    ''' used and the oldest is overwritten. undostep is capped at 6 to match that slot count.
    ''' </summary>
    Private Sub UndoSave()
        If undonummer > 6 Then
            undonummer = 1
        End If
        If undostep > 6 Then
            undostep = 6
        End If
        ' Redo is switched off whenever a new snapshot is taken.
        btnRedo.Enabled = False
        Try

            ' Columns 1 to 7 hold the loop and extra-time counters read from their text boxes. Row
            ' values use blocks of 100: 100+row is the valve, 200+row the tick, 300+row the start,
            ' 400+row the opening and 500+row the tenths. So row 3's start time lands in column
            ' 303.
            undowert(undonummer, 1) = CInt(txtLoop(0).Text)
            undowert(undonummer, 2) = CInt(txtLoop(1).Text)
            undowert(undonummer, 3) = CInt(txtSZPlus(0).Text)
            undowert(undonummer, 4) = CInt(txtSZPlus(1).Text)
            undowert(undonummer, 5) = CInt(txtSZPlus(2).Text)
            undowert(undonummer, 6) = CInt(txtSZPlus(3).Text)
            undowert(undonummer, 7) = CInt(txtSZPlus(4).Text)

            For j = 0 To Zeilen
                undowert(undonummer, 100 + j) = Vnum(j)
                ' CInt(True) is -1 and CInt(False) is 0. UndoWrite turns them back with CBool,
                ' which maps any nonzero value to True.
                undowert(undonummer, 200 + j) = CInt(Vcbox(j))
                undowert(undonummer, 300 + j) = Szeit(j)
                undowert(undonummer, 400 + j) = Ozeit(j)
                undowert(undonummer, 500 + j) = Ozehn(j)
            Next

        Catch ex As Exception

            ' A box that holds no number makes CInt throw. The counters then restart at 1 and both
            ' buttons are disabled.
            Nachrichten.AppendText(vbCrLf & linie(45) & vbCrLf)
            undonummer = 1
            undostep = 1
            redostep = 1
            undochange = False
            btnUndo.Enabled = False
            btnRedo.Enabled = False
        End Try
    End Sub

    ''' <summary>
    ''' Restores slot undonummer. Counters go to Loopwerte and SZPluswerte, not to the text boxes
    ''' UndoSave read from, and the rows go back into the row arrays. Werte_zuweisen runs only after
    ''' every value has been assigned.
    ''' </summary>
    Private Sub UndoWrite()

        Try
            ' CShort throws on values outside -32768 to 32767, which sends control to the Catch
            ' block.
            Loopwerte(0) = CShort(undowert(undonummer, 1))
            Loopwerte(1) = CShort(undowert(undonummer, 2))
            SZPluswerte(0) = CShort(undowert(undonummer, 3))
            SZPluswerte(1) = CShort(undowert(undonummer, 4))
            SZPluswerte(2) = CShort(undowert(undonummer, 5))
            SZPluswerte(3) = CShort(undowert(undonummer, 6))
            SZPluswerte(4) = CShort(undowert(undonummer, 7))

            For r = 0 To Zeilen
                Vnum(r) = CShort(undowert(undonummer, 100 + r))
                Vcbox(r) = CBool(undowert(undonummer, 200 + r))
                Szeit(r) = undowert(undonummer, 300 + r)
                Ozeit(r) = undowert(undonummer, 400 + r)
                Ozehn(r) = undowert(undonummer, 500 + r)
            Next
            Werte_zuweisen()
        Catch ex As Exception
            Nachrichten.AppendText(linie(45) & vbCrLf)
            undonummer = 1
            undostep = 1
            redostep = 1

            ' After a failed restore, the counters restart at 1 and UndoSave at once stores the
            ' present state in slot 1. The buffer therefore holds one snapshot again.
            UndoSave()
            undochange = False
            btnUndo.Enabled = False
            btnRedo.Enabled = False
        End Try

    End Sub


    ''' <summary>
    ''' Computes the span between the earliest and latest start time of the checked flash rows (list
    ''' index above 9) and shows a matching exposure time. Example: flashes at 300 and 450 give
    ''' Blitzspanne = 150, shown as "1/6".
    ''' </summary>
    Private Sub Hilfszeiten()
        ' The 6000 defaults keep unused rows from winning the Min, and the zero defaults of
        ' Startzeiten_Max keep them from winning the Max. If no row qualifies, Erster_Blitz stays
        ' 6000 and Letzter_Blitz 0, so Blitzspanne is negative and shows "----".
        Dim Startzeiten_Min As Short() = {6000, 6000, 6000, 6000, 6000, 6000, 6000, 6000, 6000, 6000, 6000, 6000, 6000, 6000, 6000}
        Dim Startzeiten_Max(14) As Short
        ' Kameralag_save starts from the configured lag, and the span is added below.
        ' DatenToolStripMenuItem_Click uses it instead of Kameralag in ASync mode.
        Kameralag_save = Kameralag
        For j = 0 To Zeilen
            ' A row counts only when its valve list index is above 9 and its box is ticked. A
            ' start time of 0 is skipped too, so it cannot pull the minimum down to 0.
            If cboVentil(j).SelectedIndex > 9 And Vcbox(j) = True Then ' Zeile 10 ist Fotoauslösung
                If Szeit(j) > 0 Then
                    Startzeiten_Min(j) = CShort(Szeit(j)) ' Initialwerte zuweisen
                    Startzeiten_Max(j) = CShort(Szeit(j))
                End If
            End If

        Next
        Dim Erster_Blitz, Letzter_Blitz As Short
        Erster_Blitz = Startzeiten_Min.Min
        Letzter_Blitz = Startzeiten_Max.Max
        ' MaxBlitzTime keeps the latest flash start, which the data listing prints in its last
        ' message.
        MaxBlitzTime = Letzter_Blitz
        Dim Blitzspanne As Short
        Blitzspanne = Letzter_Blitz - Erster_Blitz
        Kameralag_save += Blitzspanne

        ' Select Case takes the first case that matches, so a span of exactly 80 shows "1/10" and
        ' never reaches the 80 To 110 case.
        Select Case Blitzspanne
            Case Is <= 6
                lblHilfszeiten.Text = "----"
            Case 7 To 8
                lblHilfszeiten.Text = "1/80"
            Case 9 To 15
                lblHilfszeiten.Text = "1/60"
            Case 16 To 20
                lblHilfszeiten.Text = "1/40"
            Case 21 To 27
                lblHilfszeiten.Text = "1/30"
            Case 28 To 60
                lblHilfszeiten.Text = "1/20"
            Case 61 To 80
                lblHilfszeiten.Text = "1/10"
            Case 80 To 110
                lblHilfszeiten.Text = "1/8"
            Case 111 To 166
                lblHilfszeiten.Text = "1/6"
            Case 167 To 199
                lblHilfszeiten.Text = "1/5"
            Case 200 To 249
                lblHilfszeiten.Text = "1/4"
            Case 250 To 332
                lblHilfszeiten.Text = "1/3"
            Case 333 To 399
                lblHilfszeiten.Text = "1/2.5"
            Case 400 To 499
                lblHilfszeiten.Text = "1/2"
            Case 500 To 624
                lblHilfszeiten.Text = "1/1.6"
            Case 625 To 769
                lblHilfszeiten.Text = "1/1.3"
            Case Is >= 770
                lblHilfszeiten.Text = "> 1 s."
        End Select
    End Sub

    ''' <summary>
    ''' Resets the set to defaults, writes it straight back to disk under the new-file name and
    ''' clears the undo state.
    ''' </summary>
    Private Sub NeuesSetupToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NeuesSetupToolStripMenuItem.Click
        Nachrichten.Text = ""
        ' Default valve numbers: rows 0 to 9 map to valves 0 to 9, and rows 10 to 12 get 11, 12
        ' and 10. Rows 13 and 14 are 0 and unticked.
        Vnum = {0, 1, 2, 3, 4, 5, 6, 7, 8, 9, 11, 12, 10, 0, 0}
        Vcbox = {True, True, True, True, True, True, True, True, True, True, True, True, True, False, False}
        Ventilfarben = {Color.LimeGreen, Color.RoyalBlue, Color.Orange, Color.Crimson, Color.Magenta, Color.Gold, Color.CornflowerBlue, Color.MediumTurquoise, Color.Olive, Color.SeaGreen, Color.Bisque, Color.Beige, Color.Beige}
        ' When fewer than 12 rows are visible, the row at index Zeilen_visible gets valve 10,
        ' which the data listing treats as the camera valve. For example, Zeilen_visible 8 changes
        ' Vnum(8) from 8 to 10.
        If Zeilen_visible < 12 Then
            Vnum(Zeilen_visible) = 10 ' immer Fotoauslösung
        End If
        ' Start times step by 100 from 100 to 1500, and every row stays open for 80.
        Szeit = {100, 200, 300, 400, 500, 600, 700, 800, 900, 1000, 1100, 1200, 1300, 1400, 1500}
        Ozeit = {80, 80, 80, 80, 80, 80, 80, 80, 80, 80, 80, 80, 80, 80, 80}
        Ozehn = New Integer(14) {}
        ' A camera lag that is already set is kept; only 0 is replaced by 50.
        If Kameralag = 0 Then
            Kameralag = 50
        End If

        Loopwerte = {10, 10} ' 10 = 1 Loop
        SZPluswerte = New Short(4) {}
        For z = 0 To Zeilen
            Bemerkungen(z).Text = ""
        Next
        LOG_Write = False
        ' The second, relative change needs a "save" folder under verzeichnis; SetCurrentDirectory
        ' throws if it is absent.
        Directory.SetCurrentDirectory(verzeichnis)
        Directory.SetCurrentDirectory("save")
        txtAddition.Text = "10"    ' Addition auf Standardwert zurück setzen
        txtZwangspause.Text = "0"
        filename = linie(6)    ' neues/ noname File
        Pfad = verzeichnis & "\save"
        ' Werte_zuweisen runs before the save. Speichern reads several values from controls, such
        ' as the VleerArray colours, Bemerkungen and txtAddition.
        Werte_zuweisen()


        Icon = My.Resources.Trickler ' Logo fuer frueheren Gebrauch
        ShowIcon = True
        ShowInTaskbar = True
        Me.Text = "Trickler-10 GUI " & Versionsnummer & " - " & filename


        ' Pfad is non-empty here, so Speichern writes without a dialog to filename inside Pfad and
        ' overwrites any file of that name.
        Speichern(Pfad)      ' Standard-Set neu speichern
        Nachrichten.AppendText(vbCrLf & linie(46) & vbCrLf)    ' Set initialisiert....


        '   Undo zurücksetzen:
        undonummer = 1
        undostep = 1
        redostep = 1
        undochange = False              'Preview
        undoredobutton = False
        btnUndo.Enabled = False
        btnRedo.Enabled = False         ' Bis erstes Drücken von BTN_Preview
    End Sub      ' Neues Setup (Form1)

    ''' <summary>
    ''' Loads a set from a text file whose lines must appear in exactly the order Speichern writes
    ''' them.
    ''' </summary>
    Private Sub SetupÖffnenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SetupÖffnenToolStripMenuItem.Click
        '' Vorbeugend:
        Nachrichten.Text = ""
        Dim myStream As Stream = Nothing    ' brauchen wir für ein Textfile
        Dim openFile1 As New OpenFileDialog()    ' anzeigen, mit *.txt
        openFile1.InitialDirectory = "save"
        openFile1.Filter = "Textfile |*.txt"
        openFile1.FilterIndex = 2
        openFile1.RestoreDirectory = True
        '============================
        If openFile1.ShowDialog() = DialogResult.OK Then


            Try
                myStream = openFile1.OpenFile()
                Dim dateiname As String = openFile1.SafeFileName
                ' Pfad is taken from the chosen file before reading, so a later plain save goes
                ' back to the same folder.
                Pfad = Path.GetDirectoryName(openFile1.FileName)    ' aktuelles Verzeichnis merken
                If (myStream IsNot Nothing) Then
                    Dim file = New StreamReader(myStream)

                    ' CBool accepts the "True"/"False" text that CStr wrote. Any line that does
                    ' not convert throws and jumps to the Catch block.
                    FullHD = CBool(file.ReadLine)   ' Bilddarstellung umschalten
                    Zeilen_visible = CShort(file.ReadLine) ' Geräte, die wir einsetzen
                    SZeit_Zeilen = CShort(file.ReadLine) ' Zahl der gesetzten Zusatz-SZeiten

                    ' Each row from 0 to Zeilen takes six lines: valve, tick, start, opening,
                    ' tenths and remark.
                    For py = 0 To Zeilen
                        Vnum(py) = CShort(file.ReadLine)
                        Vcbox(py) = CBool(file.ReadLine)

                        Szeit(py) = CInt(file.ReadLine)
                        Ozeit(py) = CInt(file.ReadLine)
                        Ozehn(py) = CInt(file.ReadLine)
                        Bemerkungen(py).Text = file.ReadLine
                    Next


                    For j = 0 To 1
                        Loopwerte(j) = CShort(file.ReadLine)
                    Next

                    ' The count of extra-time values comes from the third line, so it must match
                    ' what was written. NeuesSetup sizes SZPluswerte for indices 0 to 4.
                    For s = 0 To SZeit_Zeilen
                        SZPluswerte(s) = CShort(file.ReadLine)    ' 10 = 1 sek.
                    Next

                    ''' Farben auslesen:
                    ' Colours are stored as ARGB integers taken from the VleerArray backgrounds.
                    ' Only the first ten colours are read back.
                    Ventilfarben(0) = Color.FromArgb(CInt(file.ReadLine))
                    Ventilfarben(1) = Color.FromArgb(CInt(file.ReadLine))
                    Ventilfarben(2) = Color.FromArgb(CInt(file.ReadLine))
                    Ventilfarben(3) = Color.FromArgb(CInt(file.ReadLine))
                    Ventilfarben(4) = Color.FromArgb(CInt(file.ReadLine))
                    Ventilfarben(5) = Color.FromArgb(CInt(file.ReadLine))
                    Ventilfarben(6) = Color.FromArgb(CInt(file.ReadLine))
                    Ventilfarben(7) = Color.FromArgb(CInt(file.ReadLine))
                    Ventilfarben(8) = Color.FromArgb(CInt(file.ReadLine))
                    Ventilfarben(9) = Color.FromArgb(CInt(file.ReadLine))
                    ''' END

                    HSyncToolStripMenuItem.Checked = CBool(file.ReadLine)
                    ASyncToolStripMenuItem.Checked = CBool(file.ReadLine)
                    Startverzoegerung = CShort(file.ReadLine)    ' Verzögerung Scope zu Kamera
                    Kameralag = CShort(file.ReadLine)    ' Kamera-Nachlaufzeit

                    txtAddition.Text = file.ReadLine
                    NachtMode = CBool(file.ReadLine)

                    LOG_Write = CBool(file.ReadLine)    ' loggen, 1 ja, 0 nein

                    Bildnummer = CShort(file.ReadLine)    ' Bildnummer
                    ' The comment RTF comes last because ReadToEnd takes every remaining line,
                    ' including the line break Speichern appends.
                    Kommentar.Rtf = file.ReadToEnd()    ' den Rest des Textes laden
                    ''========================================================
                    file.Close()
                    Nachrichten.AppendText(vbCrLf & dateiname & " " & linie(47))
                    Werte_zuweisen()
                End If    ' Mystream ist Nichts
                ' filename is set even when OpenFile returned Nothing, but values are read only
                ' when a stream exists.
                filename = dateiname

                Icon = My.Resources.Trickler ' Logo fuer frueheren Gebrauch
                ShowIcon = True
                ShowInTaskbar = True
                Me.Text = "Trickler-10 GUI " & Versionsnummer & " - " & filename

                '   Undo zurücksetzen:
                undonummer = 1
                undostep = 1
                redostep = 1
                undochange = False              'Preview
                undoredobutton = False
                btnUndo.Enabled = False
                btnRedo.Enabled = False         ' Bis erstes Drücken von BTN_Preview
            Catch Ex As Exception
                ' Fields read before a failing line keep their new values, and the undo counters
                ' are left as they were.
                Nachrichten.AppendText(vbCrLf & linie(48))
                Nachrichten.AppendText(vbCrLf & linie(49))
            Finally
                ' Closes the stream in every case; on success, file.Close has already closed it
                ' through the reader.
                If myStream IsNot Nothing Then myStream.Close()
            End Try

        End If

    End Sub      ' open SETUP 2021 (Form1)

    ''' <summary>
    ''' Writes the current set with one value per line. An empty argument opens a save dialog that
    ''' sets Pfad and filename. Any other value only skips the dialog, because the file always goes
    ''' to filename inside Pfad.
    ''' </summary>
    Public Sub Speichern(Optional dateipfad As String = "")
        Dim saveFile1 As SaveFileDialog
        Dim fileContents As StreamWriter
        If String.IsNullOrEmpty(dateipfad) Then    '''
            saveFile1 = New SaveFileDialog With {
                .Title = linie(50),    ' "Setup sichern unter",
                .InitialDirectory = Pfad,
                .Filter = "Textfile (*.txt)|*.txt"
                }
            If saveFile1.ShowDialog() = DialogResult.OK Then
                Pfad = Path.GetDirectoryName(saveFile1.FileName)
                filename = Path.GetFileName(saveFile1.FileName)
            Else    ' Abbruch beim Speichern unter
                Nachrichten.AppendText(vbCrLf & linie(51))  ' "Speichern des Setups abgebrochen."
                Exit Sub
            End If
        End If
        ' StreamWriter opens filename relative to the current directory, so the directory must be
        ' switched to Pfad first. An existing file is overwritten.
        Directory.SetCurrentDirectory(Pfad)
        fileContents = New StreamWriter(filename)
        ' Booleans are written as "True"/"False" so SetupÖffnen can read them back with CBool.
        fileContents.Write(CStr(FullHD) & vbCrLf)
        fileContents.Write(CStr(Zeilen_visible) & vbCrLf) ' Geräte, die wir einsetzen
        fileContents.Write(CStr(SZeit_Zeilen) & vbCrLf) ' Sonderzeiten, Zahl der gesetzten
        For py = 0 To Zeilen
            fileContents.Write(CStr(Vnum(py)) & vbCrLf)
            fileContents.Write(CStr(Vcbox(py)) & vbCrLf)
            fileContents.Write(CStr(Szeit(py)) & vbCrLf)
            fileContents.Write(CStr(Ozeit(py)) & vbCrLf)
            fileContents.Write(CStr(Ozehn(py)) & vbCrLf)
            fileContents.Write(Bemerkungen(py).Text & vbCrLf)
        Next

        For y = 0 To 1
            fileContents.Write(CStr(Loopwerte(y)) & vbCrLf)
        Next
        ' SZeit_Zeilen + 1 values are written; for example, 2 gives three lines, matching the loop
        ' in the reader.
        For j = 0 To SZeit_Zeilen
            fileContents.Write(CStr(SZPluswerte(j)) & vbCrLf)
        Next

        ' Colours come from the backgrounds of the first ten VleerArray controls as ARGB integers,
        ' not from Ventilfarben.
        For py = 0 To 9
            fileContents.Write(VleerArray(py).BackColor.ToArgb.ToString)
            fileContents.Write(vbCrLf)
        Next

        fileContents.Write(CStr(HSyncToolStripMenuItem.Checked) & vbCrLf)
        fileContents.Write(CStr(ASyncToolStripMenuItem.Checked) & vbCrLf)
        fileContents.Write(CStr(Startverzoegerung) & vbCrLf)
        fileContents.Write(CStr(Kameralag) & vbCrLf)

        fileContents.Write(txtAddition.Text & vbCrLf)

        fileContents.Write(CStr(NachtMode) & vbCrLf)

        fileContents.Write(CStr(LOG_Write) & vbCrLf)    ' LogFile toggle

        fileContents.Write(CStr(Bildnummer) & vbCrLf)
        ' This must stay the final field, because the reader loads everything after Bildnummer as
        ' RTF.
        fileContents.Write(Kommentar.Rtf & vbCrLf) ' Text in .Rtf!!!!!!!! Dateiformat
        fileContents.Close()
        Nachrichten.AppendText(vbCrLf & filename & " " & linie(53) & vbCrLf & Pfad) ' gespeichert
        Icon = My.Resources.Trickler ' Logo fuer frueheren Gebrauch
        ShowIcon = True
        ShowInTaskbar = True
        Me.Text = "Trickler-10 GUI " & Versionsnummer & " - " & filename

    End Sub      ' Public (Form1)

    Private Sub SpeichernToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SpeichernToolStripMenuItem.Click
        ' If Pfad is empty, Speichern falls back to the save dialog.
        Speichern(Pfad)    ' in dem Directory
    End Sub      ' save setup2021 (Form1)

    Private Sub SpeichernAlslToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SpeichernAlslToolStripMenuItem.Click
        Speichern("")
    End Sub      'save unter (Form1)

    Private Sub BeendenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BeendenToolStripMenuItem.Click
        ' TricklerGUI_Beenden runs before the form is closed.
        TricklerGUI_Beenden()
        Close()
    End Sub      'Ende Trickler-GUI (Form1)

    ''' <summary>
    ''' Builds a sorted list of switch lines from the ticked rows and prints each line to
    ''' Nachrichten.
    ''' </summary>
    Private Sub DatenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DatenToolStripMenuItem.Click

        Nachrichten.Clear()
        PufferString = ""
        Dim myList = New List(Of Line) From {}    ' Programm in die Listline eintragen vor dem Schreiben an den Trickler
        Zeilen_genutzt = 0
        Dim Foto_mit_Port As Boolean = False
        For h = 0 To Zeilen    ' 14 relevante Zeilen
            If Vcbox(h) = True Then
                Zeilen_genutzt += 1
                ' For each ticked row, Endzeit is the last time step of the opening and the tenths
                ' get an offset of 870. For example, Szeit 300, Ozeit 80, Ozehn 0 and Vnum 2 give
                ' Endzeit 379, Zehntelwert 870 and Ventilnummer 3.
                Anfangszeit = Szeit(h)
                Endzeit = Szeit(h) + Ozeit(h) - 1
                Zehntelwert = Ozehn(h) + 870
                Ventilnummer = Vnum(h) + 1
                ' ===================================================================
                If TricklerVentile = 12 Then    ' es wurde auf den neuen 3009 upgradet
                    If Vnum(h) > 9 Then Endzeit = Anfangszeit + 1    ' Ventil ON
                    If Vnum(h) = 10 Then            ' es ist das Kamera-Ventil anzusteuern
                        Foto_mit_Port = True
                        ' ASync uses Kameralag_save from Hilfszeiten, which includes the flash
                        ' span; otherwise the plain lag is used. The result is clamped at 0, so
                        ' start 30 with lag 50 gives 0. With several camera rows, the last one
                        ' decides.
                        If ASyncToolStripMenuItem.Checked() = True Then
                            Kamerazeit = Anfangszeit - Kameralag_save    ' Kamerazeit für Ablauf berechnen
                        Else
                            Kamerazeit = Anfangszeit - Kameralag
                        End If
                        If Kamerazeit < 0 Then Kamerazeit = 0
                    End If
                End If
                ' ====================================================================
                If TricklerVentile = 12 Then    ' neuer 3009 mit DUO-ZUSATZMODUL
                    If Vnum(h) > 9 Then
                        ' Valves above 9 get a short pulse: on at the start with the row's tenths,
                        ' then off one step later. For example, Vnum 11 starting at 500 gives
                        ' valve 12 on at 500 and off at 501.
                        Endzeit = Anfangszeit + 1    ' es müssen 2 Ventile vor- oder entlüftet werden
                        myList.Add(New Line(Anfangszeit & sk & Ozehn(h) & sk & Ventilnummer & sk & 1 & sk & 5))
                        myList.Add(New Line(Endzeit & sk & 0 & sk & Ventilnummer & sk & 0 & sk & 5))
                        If Vnum(h) = 10 Then    ' es ist das Kamera-Ventil anzusteuern
                            Foto_mit_Port = True
                            ' The camera row also pulses output 11 with the same timing and counts
                            ' as an extra used row.
                            myList.Add(New Line(Anfangszeit & sk & Ozehn(h) & sk & 11 & sk & 1 & sk & 5))
                            myList.Add(New Line(Endzeit & sk & 0 & sk & 11 & sk & 0 & sk & 5))
                            Zeilen_genutzt += 1    ' und auch in die Zählung einbeziehen!
                        End If
                    End If
                    ' Ordinary valves open at the start with tenths "000" and close at Endzeit
                    ' carrying the offset tenths value.
                    If Vnum(h) < 10 Then
                        myList.Add(New Line(Anfangszeit & sk & "000" & sk & Ventilnummer & sk &
                                            1 & sk & 5))
                        myList.Add(New Line(Endzeit & sk & Zehntelwert & sk & Ventilnummer & sk &
                                                   0 & sk & 5))
                    End If

                End If    ' Trickler-12 = 12er-Board: Ventile angeschlossen
            End If    ' Vcbox-Grafik
        Next    ' Zeilen (0 bis 14)
        ' ====================================================================
        ' NEU: seit 25.8.2021 für die Ansteuerung per LOG-File
        If Not Foto_mit_Port Then
            ' Without a camera row nothing is listed. The buttons are greyed, and the combined
            ' button's colour depends on Ausl_U_Fotosetup.
            Nachrichten.AppendText(vbCrLf & linie(54))
            Buttons_Grey()
            If Not Ausl_U_Fotosetup Then
                btnFotosUndAuslösen.BackColor = Farbe_Buttons ' =Farbe "gray"
            Else
                btnFotosUndAuslösen.BackColor = Color.ForestGreen
            End If

            Exit Sub
        End If


        ' Each used row stands for two lines, plus one. For example, three ticked rows, one of
        ' them the camera, count 4 and become 9.
        Zeilen_genutzt = Zeilen_genutzt * 2 + 1    ' Kamera Ventil im Set, zwei Zeilen pro Schaltvorgang
        myList.Add(New Line(Kamerazeit & sk & Zeilen_genutzt & sk & Kameraport & sk & 1 & sk & 5))
        ' A fixed line for output 22 at Startverzoegerung is added before sorting. The resulting
        ' order comes from the comparison defined by Line.
        myList.Add(New Line(Startverzoegerung & sk & 0 & sk & 22 & sk & 0 & sk & 5))
        myList.Sort()    ' die ganze LIST sortieren


        Nachrichten.AppendText(linie(55))
        Nachrichten.AppendText(vbCrLf & "ZG: " & Zeilen_genutzt)
        For Each Uline In myList
            Nachrichten.AppendText(vbCrLf & Uline._line)
            ' After the loop Textstring_sortiert holds only the last line, because each pass
            ' overwrites it.
            Textstring_sortiert = Uline._line    'LOG und ESP für den Batchbetrieb schreiben VOR erstem OPEN
        Next

        Nachrichten.AppendText(vbCrLf & linie(56) & MaxBlitzTime)
    End Sub    ' DATEN

    Private Sub FullHDToolStripMenuItem_CheckedChanged(sender As Object, e As EventArgs) Handles FullHDToolStripMenuItem.CheckedChanged
        ' Sets FullHD from the menu tick, applies the matching layout, then resizes.
        If FullHDToolStripMenuItem.Checked = True Then    ' Anzeige beeinflussen
            FullHD = True
            Start_FullHD()
            Resize_Application()
        Else
            FullHD = False
            Start_NormalHD()
            Resize_Application()
        End If
    End Sub
    Private Sub NachtmodusToolStripMenuItem_CheckedChanged(sender As Object, e As EventArgs) Handles NachtmodusToolStripMenuItem.CheckedChanged

        If Not NachtmodusToolStripMenuItem.Checked Then
            NachtMode = False
        Else
            NachtMode = True
        End If
        ' Start_Nachtmode and the resize run whether the mode was switched on or off.
        Start_Nachtmode()
        Resize_Application()
    End Sub      ' Nachtmode Check-State ( Form1)

    Private Sub OptionenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OptionenToolStripMenuItem.Click
        ' The options dialog runs with verzeichnis as the current directory.
        Directory.SetCurrentDirectory(verzeichnis)
        Optionen.ShowDialog()

        ' The window is only resized when the options dialog changed the number of rows. Either way the
        ' flash span and Kameralag_save follow the camera lag from the dialog.
        If Zeilenchange Then Resize_Application() Else Hilfszeiten()
    End Sub      ' Optionen (Form1)

    Private Sub COMPortToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles COMPortToolStripMenuItem.Click
        ' Toggles the port. An open port is closed and the trigger buttons go to their no-device
        ' state; a closed port is handed to ComPortOpen.
        If COMPort.IsOpen Then
            COMPort.Close()
            Buttons_Red()
            Nachrichten.AppendText(vbCrLf & linie(57)) ' "Port closed"
            COMPortToolStripMenuItem.ForeColor = Color.Red
        Else
            ComPortOpen()
        End If

    End Sub      ' COMPort

    Private Sub HSyncToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HSyncToolStripMenuItem.Click
        ' Ticking HSync clears ASync. HBZeit_Vergleich runs on every click, ticked or not.
        If HSyncToolStripMenuItem.Checked Then ASyncToolStripMenuItem.Checked = False
        HBZeit_Vergleich()
    End Sub      ' HSYNC

    ''' <summary>
    ''' Copies the camera row's start and tenths to every row whose valve list index is above
    ''' TricklerVentile - 2. With 12 valves, the source index is 10 and rows at 11 and above follow
    ''' it.
    ''' </summary>
    Private Sub HBZeit_Vergleich()
        Dim Kamera_Startzeit, Kamera_Zehntel As Short
        ' If several rows match, the last one wins because each overwrites the values. If none
        ' matches, both values stay 0 and 0 is copied.
        For d As Integer = 0 To Zeilen
            If cboVentil(d).SelectedIndex = TricklerVentile - 2 Then
                ' A box in entry that holds no number gives its stored time.
                If IsNumeric(txtArray1(d).Text) Then Kamera_Startzeit = CShort(txtArray1(d).Text) Else Kamera_Startzeit = CShort(Szeit(d))    '' suche erste ZEILE 12 mit TICK nach oben
                If IsNumeric(txtArray3(d).Text) Then Kamera_Zehntel = CShort(txtArray3(d).Text) Else Kamera_Zehntel = CShort(Ozehn(d))    '' suche erste ZEILE 12 mit TICK nach oben
            End If

        Next
        For d As Integer = 0 To Zeilen
            If cboVentil(d).SelectedIndex > TricklerVentile - 2 Then
                txtArray1(d).Text = CStr(Kamera_Startzeit)
                txtArray3(d).Text = CStr(Kamera_Zehntel)
                ' The stored arrays are updated from the boxes just written, and then the row's
                ' sum label is refreshed.
                Szeit(d) = CInt(txtArray1(d).Text) : Ozehn(d) = CInt(txtArray3(d).Text)
                Oeffzeit_anzeigen(d)
            End If

        Next
    End Sub      ' zusätzliche Ventile im 3nd

    ''' <summary>
    ''' Shows a row's sum as the Leave handlers do: start plus opening time while the opening box
    ''' is shown, else the start time alone.
    ''' </summary>
    Private Sub Oeffzeit_anzeigen(ByVal i As Integer)
        ' For example, Szeit 300 and Ozeit 80 show 380 while the opening box is visible, and 300
        ' otherwise.
        If txtArray2(i).Visible = True Then
            lblOeffzeit(i).Text = CStr(Szeit(i) + Ozeit(i))
        Else
            lblOeffzeit(i).Text = CStr(Szeit(i))
        End If
    End Sub

    Private Sub ASyncToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ASyncToolStripMenuItem.Click
        ' Unlike HSync, ticking ASync does not recopy the camera times.
        If ASyncToolStripMenuItem.Checked Then HSyncToolStripMenuItem.Checked = False ' Sync Ventile aufheben
    End Sub      ' ASYNC

    Private Sub Buttons_Red()
        ' In demo mode the buttons are enabled in their normal colour and the device counts as
        ' ready; otherwise they turn red and are disabled. Both paths reset Fotosetup_Taster.
        If Demo = True Then
            cT_Bereit = True    '' nur in der DEMO!
            btnAuslösen.Enabled = True
            btnFotosUndAuslösen.Enabled = True
            btnFotosetup.Enabled = True
            btnBlitz.Enabled = True
            btnAuslösen.BackColor = Farbe_Buttons
            btnFotosUndAuslösen.BackColor = Farbe_Buttons
            btnFotosetup.BackColor = Farbe_Buttons
            btnBlitz.BackColor = Farbe_Buttons
            Fotosetup_Taster = False    ' immer mit dem Fotoauslösen beginnen
        Else
            cT_Bereit = False    ' oder auch nicht
            btnAuslösen.BackColor = Color.IndianRed
            btnFotosUndAuslösen.BackColor = Color.IndianRed
            btnFotosetup.BackColor = Color.IndianRed
            btnBlitz.BackColor = Color.IndianRed
            btnAuslösen.Enabled = False
            btnFotosUndAuslösen.Enabled = False
            btnFotosetup.Enabled = False
            btnBlitz.Enabled = False
            Fotosetup_Taster = False
        End If
    End Sub      ' (Form1) UI- Buttons ohne Trickler, alle im Grey-Out-Status

End Class
