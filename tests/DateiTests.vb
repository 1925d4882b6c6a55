Imports System.IO

''' <summary>
''' Checks the start on empty folders, then saving, opening, new setup and exit through the File
''' menu, reading the setup files in save directly.
''' </summary>
Public Class DateiTests
    <Fact>
    Sub Start_auf_frischem_Ordner_legt_Setup_Log_und_Demo_an()
        Mit(Sub(f)
                Assert.True(f.Visible)
                ' A fresh start creates the default setup file in save and today's log in setup,
                ' named the way Logeintraege expects.
                Assert.True(File.Exists(Datei("save", Texte(6))))
                Assert.True(File.Exists(Datei("setup", Date.Now.ToString("yyyy MM dd") & " - Log.txt")))
                Assert.Contains(Texte(8), f.Nachrichten.Text)
                Assert.EndsWith(Texte(6), f.Text)
                Assert.Contains("DEMO", f.Text)
                Assert.Equal(Texte(70), Menue(f, "DateiToolStripMenuItem").Text)
                Assert.Equal(Texte(77), Menue(f, "OptionenToolStripMenuItem").Text)
                Assert.Equal(Texte(1), Ctl(Of Label)(f, "lblZeile21").Text)
                Dim kopf = Ctl(Of Label)(f, "lblZeile25")
                ' The header text must fit within the label's width in its own font.
                Assert.InRange(TextRenderer.MeasureText(kopf.Text, kopf.Font).Width, 0, kopf.Width)
                ' Thirteen rows are shown: start boxes 0 to 12 are visible and 13 is hidden.
                Assert.True(Box(f, "Startzeit12").Visible)
                Assert.False(Box(f, "Startzeit13").Visible)
            End Sub, frisch:=True)
    End Sub

    <Fact>
    Sub Neues_Setup_setzt_Standardzeilen_und_speichert_sofort()
        Mit(Sub(f)
                Tippe(Box(f, "Startzeit0"), "150")
                Menue(f, "SpeichernToolStripMenuItem").PerformClick()
                Assert.Equal("150", Setupwert(Texte(6), 0, 2))
                Menue(f, "NeuesSetupToolStripMenuItem").PerformClick()
                ' A new setup sets row 0 back to 100 and writes that to the file at once, without
                ' a save.
                Assert.Equal("100", Box(f, "Startzeit0").Text)
                Assert.Equal("100", Setupwert(Texte(6), 0, 2))
                Assert.Contains(Texte(46), f.Nachrichten.Text)
                Assert.Equal("1/4", Ctl(Of Label)(f, "lblHilfszeiten").Text)
            End Sub, frisch:=True)
    End Sub

    <Fact>
    Sub Setup_oeffnen_bringt_jeden_Wert_zurueck_und_meldet_fremde_Dateien()
        Mit(Sub(f)
                Tippe(Box(f, "Startzeit1"), "250")
                Tippe(Box(f, "Öffzeit1"), "90")
                Tippe(Box(f, "zehntelÖffzeit1"), "300")
                Tippe(Box(f, "Bemerkung1"), "Tropfen")
                Tippe(Box(f, "Loop0"), "5")
                Ctl(Of RichTextBox)(f, "Kommentarfeld").Text = "Notiz"
                Menue(f, "HSyncToolStripMenuItem").PerformClick()
                Klick(f, "ckbVentil2")
                DateiWaehlen(Datei("save", "probe.txt"))
                Menue(f, "SpeichernAlslToolStripMenuItem").PerformClick()
                ' A colour of its own for valve 1, as a colour choice leaves it in the file.
                Dim zeilen = File.ReadAllLines(Datei("save", "probe.txt"))
                zeilen(100) = Color.Red.ToArgb().ToString()
                File.WriteAllLines(Datei("save", "probe.txt"), zeilen)

                Menue(f, "NeuesSetupToolStripMenuItem").PerformClick()
                ' The new setup resets row 1 to 200, so the 250 seen later can only come from the
                ' opened file.
                Assert.Equal("200", Box(f, "Startzeit1").Text)
                DateiWaehlen(Datei("save", "probe.txt"))
                Menue(f, "SetupÖffnenToolStripMenuItem").PerformClick()
                Assert.Equal("250", Box(f, "Startzeit1").Text)
                Assert.Equal("90", Box(f, "Öffzeit1").Text)
                Assert.Equal("300", Box(f, "zehntelÖffzeit1").Text)
                Assert.Equal("Tropfen", Box(f, "Bemerkung1").Text)
                Assert.Equal("5", Box(f, "Loop0").Text)
                ' The label shows 340, which matches the start of 250 plus the opening of 90.
                Assert.Equal("340", Ctl(Of Label)(f, "lblOeffzeit1").Text)
                ' Valve 1's colour from the edited line appears on the first row's buttons, at
                ' index 0.
                Assert.Equal(Color.Red.ToArgb(), Ctl(Of Button)(f, "VleerArray0").BackColor.ToArgb())
                Assert.Equal(Color.Red.ToArgb(), Ctl(Of ComboBox)(f, "numUDVentil0").BackColor.ToArgb())
                ' An unticked valve keeps the background colour through the relayout.
                Assert.Equal(Color.LightSteelBlue.ToArgb(), Ctl(Of ComboBox)(f, "numUDVentil2").BackColor.ToArgb())
                Assert.True(Menue(f, "HSyncToolStripMenuItem").Checked)
                Assert.Equal("Notiz", Ctl(Of RichTextBox)(f, "Kommentarfeld").Text.Trim())
                Assert.EndsWith("probe.txt", f.Text)
                Assert.Contains("probe.txt " & Texte(47), f.Nachrichten.Text)

                ' A file without setup content gives two error lines.
                File.WriteAllText(Datei("save", "fremd.txt"), "kein Setup")
                DateiWaehlen(Datei("save", "fremd.txt"))
                Menue(f, "SetupÖffnenToolStripMenuItem").PerformClick()
                Assert.Contains(Texte(48), f.Nachrichten.Text)
                Assert.Contains(Texte(49), f.Nachrichten.Text)

                ' A file that can't be opened gives the same error lines.
                f.Nachrichten.Clear()
                ' FileShare.None keeps the file locked while the program tries to open it, so the
                ' read fails.
                Using sperre As New FileStream(Datei("save", "probe.txt"), FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                    DateiWaehlen(Datei("save", "probe.txt"))
                    Menue(f, "SetupÖffnenToolStripMenuItem").PerformClick()
                End Using
                Assert.Contains(Texte(48), f.Nachrichten.Text)
            End Sub, frisch:=True)
    End Sub

    <Fact>
    Sub Speichern_als_schreibt_die_Datei_und_Abbrechen_laesst_den_Namen()
        Mit(Sub(f)
                DateiWaehlen(Datei("save", "zweit.txt"))
                Menue(f, "SpeichernAlslToolStripMenuItem").PerformClick()
                Assert.EndsWith("zweit.txt", f.Text)
                Tippe(Box(f, "Startzeit0"), "120")
                Menue(f, "SpeichernToolStripMenuItem").PerformClick()
                ' Save writes to the name chosen earlier with Save As.
                Assert.Equal("120", Setupwert("zweit.txt", 0, 2))

                ' Closing the Save dialog without choosing counts as a cancel. A message appears,
                ' and the title and save target stay zweit.txt, as the 130 saved later shows.
                ImDialog(Sub(d) d.Close())
                Menue(f, "SpeichernAlslToolStripMenuItem").PerformClick()
                Assert.Contains(Texte(51), f.Nachrichten.Text)
                Assert.EndsWith("zweit.txt", f.Text)
                Tippe(Box(f, "Startzeit0"), "130")
                Menue(f, "SpeichernToolStripMenuItem").PerformClick()
                Assert.Equal("130", Setupwert("zweit.txt", 0, 2))
            End Sub, frisch:=True)
    End Sub

    <Fact>
    Sub Beenden_merkt_das_Setup_fuer_den_naechsten_Start()
        Mit(Sub(f)
                DateiWaehlen(Datei("save", "ende.txt"))
                Menue(f, "SpeichernAlslToolStripMenuItem").PerformClick()
                Tippe(Box(f, "Startzeit0"), "170")
                Menue(f, "BeendenToolStripMenuItem").PerformClick()
                ' Exit disposes the form, saves the unsaved 170 and stores the file name on the
                ' second line of LASTSETUP.txt.
                Assert.True(f.IsDisposed)
                Assert.Equal("ende.txt", File.ReadAllLines(Datei("setup", "LASTSETUP.txt"))(1))
                Assert.Equal("170", Setupwert("ende.txt", 0, 2))
            End Sub, frisch:=True)
        ' Without frisch the folders are kept, so the next start opens ende.txt again, with its
        ' 170 and a load message.
        Mit(Sub(f)
                Assert.EndsWith("ende.txt", f.Text)
                Assert.Equal("170", Box(f, "Startzeit0").Text)
                Assert.Contains(Texte(22) & " ende.txt", f.Nachrichten.Text)
            End Sub)
    End Sub
End Class
