''' <summary>
''' Drives the trigger paths of Form1 and checks them through today's log file, which Logeintraege
''' splits into entries. The paths covered are a single trigger, photo setup plus trigger, the flash
''' button, the picture loop, the forced pause and the one-letter controller messages passed in
''' through Empfange. Most tests tick the log box first, because runs can only be counted through
''' the log. Each test starts on empty save and setup folders, so the default rows and picture
''' number hold at the start.
''' </summary>
Public Class AusloesenTests
    ''' <summary>
    ''' Ticks the log box; without it a run adds no log entry, as the end of
    ''' Log_mit_Bildnummer_und_Logfenster shows.
    ''' </summary>
    Private Shared Sub LogAn(f As Form)
        Ctl(Of CheckBox)(f, "ckbLOG").Checked = True
    End Sub

    <Fact>
    Sub Ausloesen_schreibt_den_Lauf_ins_Log_und_meldet_Fehlzeilen()
        Mit(Sub(f)
                LogAn(f)
                Klick(f, "Auslösen")
                Assert.Single(Logeintraege())
                ' Each entry starts with the picture number from txtboxLOG, which the run then
                ' raises by one, here from 1 to 2.
                Assert.StartsWith("1" & vbTab, Logeintraege()(0))
                Assert.Equal("100", Logstart(Logeintraege()(0), "1"))
                ' Starts from 1000 up keep their own column, as the shorter ones do.
                Assert.Contains("10" & vbTab & " 1000" & vbTab & vbTab, Logeintraege()(0))
                ' Logstart finds the line whose valve column, padded to two characters, matches
                ' the given text, and returns that line's second tab field.
                Assert.Equal("1300", Logstart(Logeintraege()(0), Texte(58)))
                Assert.Equal("2", Box(f, "txtboxLOG").Text)
                Assert.True(Ctl(Of Button)(f, "Auslösen").Enabled)

                ' A zero opening time in the fifth box is reported with row number 5.
                Tippe(Box(f, "Öffzeit4"), "0")
                Klick(f, "Auslösen")
                Assert.Contains(Texte(13) & "5 " & Texte(14), f.Nachrichten.Text)
                Assert.Contains(Texte(15), f.Nachrichten.Text)
                Assert.Contains(Texte(16), f.Nachrichten.Text)
                Tippe(Box(f, "Öffzeit4"), "80")
                ' Ticking ckbVentil12 also gets a refusal, and afterwards the log still holds only
                ' the first run, so neither faulty attempt was logged.
                Klick(f, "ckbVentil12")
                Klick(f, "Auslösen")
                Assert.Contains(Texte(17), f.Nachrichten.Text)
                Assert.Single(Logeintraege())
            End Sub, frisch:=True)
    End Sub

    <Fact>
    Sub Fotos_und_Ausloesen_sendet_zweimal_mit_der_Wartezeit_dazwischen()
        Mit(Sub(f)
                LogAn(f)
                Dim fua = Ctl(Of Button)(f, "F+A")
                Klick(f, "F+A")
                Assert.Equal(Color.ForestGreen, fua.BackColor)
                ' The stopwatch covers the whole click, because Klick returns only after the click
                ' handler and DoEvents have finished.
                Dim uhr = Stopwatch.StartNew()
                Klick(f, "Auslösen")
                ' The photo-setup run, then the camera row's time plus a second, then the full run.
                Assert.True(uhr.ElapsedMilliseconds >= 2300)
                ' The first of the two entries is the photo-setup run and the second is the normal
                ' run, with row 1 at 100.
                Assert.Equal(2, Logeintraege().Length)
                Assert.Contains(Texte(42), Logeintraege()(0))
                Assert.Equal("100", Logstart(Logeintraege()(1), "1"))
                Klick(f, "F+A")
                Assert.Equal(Color.LightGray, fua.BackColor)
            End Sub, frisch:=True)
    End Sub

    <Fact>
    Sub Fotosetup_links_loest_aus_rechts_rastet_ein_und_aus()
        Mit(Sub(f)
                LogAn(f)
                Dim foto = Ctl(Of Button)(f, "Fotosetup")
                ' A left click runs the photo setup once; right clicks latch and release it, as
                ' the button colour shows.
                Ereignis(foto, "MouseDown", Maus(MouseButtons.Left))
                Assert.Contains(Texte(42), Logeintraege().Single())
                Ereignis(foto, "MouseDown", Maus(MouseButtons.Right))
                Assert.Equal(Color.ForestGreen, foto.BackColor)
                Ereignis(foto, "MouseDown", Maus(MouseButtons.Right))
                Assert.Equal(Color.LightGray, foto.BackColor)
            End Sub, frisch:=True)
    End Sub

    <Fact>
    Sub Blitz_geht_an_den_Port_ohne_Lauf()
        Mit(Sub(f)
                LogAn(f)
                Klick(f, "Blitz")
                Assert.True(Ctl(Of Button)(f, "Blitz").Enabled)
                ' The log file exists from the start, so a log with no run splits into zero
                ' entries.
                Assert.Empty(Logeintraege())
            End Sub, frisch:=True)
    End Sub

    <Fact>
    Sub Log_mit_Bildnummer_und_Logfenster()
        Mit(Sub(f)
                LogAn(f)
                Tippe(Box(f, "txtboxLOG"), "7")
                Klick(f, "Auslösen")
                Assert.StartsWith("7" & vbTab, Logeintraege()(0))
                Assert.Contains(Texte(34) & " " & Texte(6), Logeintraege()(0))
                Assert.Equal("8", Box(f, "txtboxLOG").Text)
                Klick(f, "openLOG")
                ' Opening the log window widens the form by 440 to 1920 pixels and shows the entry
                ' for picture 7.
                Assert.Equal(1480 + 440, f.Width)
                Assert.Contains(Texte(40) & " 7", Ctl(Of RichTextBox)(f, "richtxtboxLOG").Text)
                Klick(f, "openLOG")
                Assert.Equal(1480, f.Width)
                Ctl(Of CheckBox)(f, "ckbLOG").Checked = False
                Klick(f, "Auslösen")
                Assert.Single(Logeintraege())
            End Sub, frisch:=True)
    End Sub

    <Fact>
    Sub Bilderschleife_loest_nacheinander_aus_und_stellt_alles_zurueck()
        Mit(Sub(f)
                LogAn(f)
                ' The wheel puts a negative entry back to zero.
                Ereignis(Box(f, "Loop0"), "Enter")
                Box(f, "Loop0").Text = "-2"
                Ereignis(Box(f, "Loop0"), "MouseWheel", Maus(MouseButtons.None, -120))
                Assert.Equal("0", Box(f, "Loop0").Text)
                ' Three pictures are taken, with row 4's start (valve box "4", text box
                ' Startzeit3) raised by 50 each time: 400, 450, 500.
                Tippe(Box(f, "Loop0"), "3")
                Tippe(Box(f, "Loop1"), "1")
                Tippe(Box(f, "txtSzeitPlus0"), "50")
                Klick(f, "LoopGo")
                WarteBis(Function() Not Ctl(Of Button)(f, "LoopStop").Enabled)
                Assert.Equal({"400", "450", "500"}, Logeintraege().Select(Function(x) Logstart(x, "4")))
                ' The picture number went from 1 to 4. Afterwards the loop boxes, the shifted
                ' start time and the pause box are back to their earlier values.
                Assert.Equal("4", Box(f, "txtboxLOG").Text)
                Assert.Equal({"3", "1", "400", "0"}, {Box(f, "Loop0").Text, Box(f, "Loop1").Text, Box(f, "Startzeit3").Text, Box(f, "txtZwangspause").Text})

                ' Stop during the wait between two pictures ends the loop early.
                Tippe(Box(f, "Loop0"), "5")
                Tippe(Box(f, "Loop1"), "2")
                Spaeter(1000, Sub() Klick(f, "LoopStop"))
                Klick(f, "LoopGo")
                WarteBis(Function() Not Ctl(Of Button)(f, "LoopStop").Enabled)
                ' The first loop left three entries and this one adds one more, so the stop at
                ' 1000 ms let only the first of five pictures run.
                Assert.Equal(4, Logeintraege().Length)
                ' The stopped loop still restores its boxes and row 4's start time.
                Assert.Equal({"5", "2", "400"}, {Box(f, "Loop0").Text, Box(f, "Loop1").Text, Box(f, "Startzeit3").Text})
                Assert.Contains(Texte(37), f.Nachrichten.Text)
            End Sub, frisch:=True)
    End Sub

    <Fact>
    Sub Zwangspause_zaehlt_nach_der_Endmeldung_herunter()
        Mit(Sub(f)
                Ereignis(Box(f, "txtZwangspause"), "Enter")
                Box(f, "txtZwangspause").Text = "-2"
                ' Scrolling up from -2 also lands on 0, just as scrolling down does in the loop
                ' test.
                Ereignis(Box(f, "txtZwangspause"), "MouseWheel", Maus(MouseButtons.None, 120))
                Assert.Equal("0", Box(f, "txtZwangspause").Text)
                Tippe(Box(f, "txtZwangspause"), "1")
                Klick(f, "Auslösen")
                Dim mitten As String = Nothing
                Spaeter(1500, Sub() mitten = Box(f, "txtZwangspause").Text)
                ' Empfange returns only after the "e" handler finishes. So the reading taken at
                ' 1500 ms happened during the pause countdown, which had reached 0, and the box is
                ' back at 1 afterwards.
                Empfange(f, "e")
                Assert.Equal("0", mitten)
                Assert.Equal("1", Box(f, "txtZwangspause").Text)
                ' Only one pause per run.
                Dim uhr = Stopwatch.StartNew()
                Empfange(f, "e")
                Assert.True(uhr.ElapsedMilliseconds < 500)
            End Sub, frisch:=True)
    End Sub

    <Fact>
    Sub Meldungen_des_Controllers()
        Mit(Sub(f)
                LogAn(f)
                Empfange(f, "s")
                Assert.Single(Logeintraege())
                Dim foto = Ctl(Of Button)(f, "Fotosetup")
                Ereignis(foto, "MouseDown", Maus(MouseButtons.Right))
                ' With the photo setup latched by a right click, "s" runs the photo setup and logs
                ' it.
                Empfange(f, "s")
                Assert.Equal(2, Logeintraege().Length)
                Assert.Contains(Texte(42), Logeintraege()(1))

                ' With an opening-time box entered, "s" tests that valve alone.
                Ereignis(Box(f, "Öffzeit0"), "Enter")
                Empfange(f, "s")
                Box(f, "Öffzeit0").Text = "x"
                Empfange(f, "s")
                ' While the opening-time box has focus, neither "s" adds a log entry, whatever the
                ' box holds.
                Assert.Equal(2, Logeintraege().Length)
                Ereignis(Box(f, "Öffzeit0"), "Leave")

                ' External emptying: "s" opens the valve, "v" closes it.
                Dim leer = Ctl(Of Button)(f, "VleerArray1")
                Ereignis(leer, "MouseDown", Maus(MouseButtons.Right))
                Empfange(f, "s")
                Assert.True(CBool(Feld(f, "extON")))
                Empfange(f, "v")
                Assert.False(CBool(Feld(f, "extON")))
                Ereignis(leer, "MouseDown", Maus(MouseButtons.Right))
                ' Switching external emptying on and off logs no run.
                Assert.Equal(2, Logeintraege().Length)

                For Each meldung In {"b", "e"}
                    ' The button is disabled by hand so that each message is seen to enable it
                    ' again.
                    Ctl(Of Button)(f, "Auslösen").Enabled = False
                    Empfange(f, meldung)
                    Assert.True(Ctl(Of Button)(f, "Auslösen").Enabled)
                Next
            End Sub, frisch:=True)
    End Sub
End Class
