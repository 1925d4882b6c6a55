''' <summary>
''' Tests how the valve rows of the form handle input: the step buttons, arrow keys and mouse wheel,
''' the entry limits and fallbacks, the flash and camera link, and what the save menu stores. Each
''' test passes its steps to Mit as a lambda that gets the form f, with frisch set to True. The
''' tests reach controls by name, fire events on them, and check the shown text. Some checks click
''' Speichern first and then read the stored values through Setupwert on Texte(6), given as a row
''' index and a field index.
''' </summary>
Public Class ZeilenTests
    Private Shared Sub Speichern(f As Form)
        ' Clicks the save menu item, so that the Setupwert reads that follow see the values
        ' entered so far.
        Menue(f, "SpeichernToolStripMenuItem").PerformClick()
    End Sub

    <Fact>
    Sub Ventil_Schalter_Plus_Minus_und_falsche_Eingaben()
        Mit(Sub(f)
                Dim ventil = Ctl(Of ComboBox)(f, "numUDVentil3")
                ventil.SelectedIndex = 5
                Ereignis(ventil, "Leave")
                Assert.Equal(Color.Gold, ventil.BackColor)

                Klick(f, "ckbVentil1")
                Assert.False(Box(f, "Startzeit1").Enabled)
                Klick(f, "ckbVentil1")
                Assert.True(Box(f, "Startzeit1").Enabled)

                Tippe(Box(f, "txtAddition"), "25")
                Klick(f, "VSZplus0")
                ' The start time goes from 100 to 125 with the step of 25. The opening label adds
                ' the opening time of 80, so 125 + 80 = 205.
                Assert.Equal("125", Box(f, "Startzeit0").Text)
                Assert.Equal("205", Ctl(Of Label)(f, "lblOeffzeit0").Text)
                Tippe(Box(f, "txtAddition"), "500")
                Klick(f, "VSZminus0")
                ' A minus step of 500 from 125 stops at 0 instead of going negative.
                Assert.Equal("0", Box(f, "Startzeit0").Text)
                Tippe(Box(f, "txtAddition"), "0")
                ' A step of 0 is raised to 1, the smallest step.
                Assert.Equal("1", Box(f, "txtAddition").Text)
                ' A step beyond the buttons' range reverts to 10; the wheel puts a negative step back to 0.
                Tippe(Box(f, "txtAddition"), "40000")
                Klick(f, "VSZplus0")
                ' Start time 0 plus the reverted step of 10 gives 10.
                Assert.Equal({"10", "10"}, {Box(f, "txtAddition").Text, Box(f, "Startzeit0").Text})
                Box(f, "txtAddition").Text = "-5"
                Ereignis(Box(f, "txtAddition"), "MouseWheel", Maus(MouseButtons.None, 120))
                Assert.Equal("0", Box(f, "txtAddition").Text)

                Tippe(Box(f, "Startzeit2"), "abc")
                ' Text that is not a number brings back the field's last value, 300.
                Assert.Equal("300", Box(f, "Startzeit2").Text)
                Tippe(Box(f, "Startzeit2"), "12000")
                ' Values above the limit are clamped to 9999.
                Assert.Equal("9999", Box(f, "Startzeit2").Text)
                Tippe(Box(f, "Öffzeit2"), "x")
                Assert.Equal("80", Box(f, "Öffzeit2").Text)
                Tippe(Box(f, "zehntelÖffzeit2"), "1500")
                Assert.Equal("0", Box(f, "zehntelÖffzeit2").Text)
                Speichern(f)
                ' The saved row 3 holds the valve index 5 chosen above in its first field. Row 2
                ' keeps the clamped start time 9999.
                Assert.Equal({"5", "True", "400"}, {Setupwert(Texte(6), 3, 0), Setupwert(Texte(6), 3, 1), Setupwert(Texte(6), 3, 2)})
                Assert.Equal("9999", Setupwert(Texte(6), 2, 2))

                ' Flash rows 1100 and 1200 and the camera at 1300 span 200; 1101 to 1300 spans 199.
                Assert.Equal("1/4", Ctl(Of Label)(f, "lblHilfszeiten").Text)
                ' Up moves row 10 from 1100 to 1101, which shortens the span as the existing
                ' comment explains.
                Ereignis(Box(f, "Startzeit10"), "KeyDown", Taste(Keys.Up))
                Assert.Equal("1/5", Ctl(Of Label)(f, "lblHilfszeiten").Text)
            End Sub, frisch:=True)
    End Sub

    <Fact>
    Sub Pfeile_Rad_und_Uebertrag_in_den_Zeitfeldern()
        Mit(Sub(f)
                Dim start = Box(f, "Startzeit0"), oeff = Box(f, "Öffzeit0"), fein = Box(f, "zehntelÖffzeit0")
                Ereignis(start, "KeyDown", Taste(Keys.Up))
                Ereignis(start, "MouseWheel", Maus(MouseButtons.None, 120))
                ' The Up key and one wheel notch each add 1 to the start time: 100 to 102.
                Assert.Equal("102", start.Text)

                ' Opening time: the arrow keys set it, typed keys leave it to Leave.
                Ereignis(oeff, "Enter")
                Ereignis(oeff, "KeyDown", Taste(Keys.Up))
                Assert.Equal("81", oeff.Text)
                Ereignis(oeff, "KeyDown", Taste(Keys.D7))
                Speichern(f)
                ' The typed 7 has not been taken yet, so the stored opening time is still the 81
                ' set by the arrow key.
                Assert.Equal("81", Setupwert(Texte(6), 0, 3))
                Ereignis(oeff, "Leave")

                ' Fine time: each wheel step is kept, and 999 carries into the opening time.
                Tippe(fein, "998")
                Ereignis(fein, "MouseWheel", Maus(MouseButtons.None, 120))
                Assert.Equal("999", fein.Text)
                Speichern(f)
                Assert.Equal("999", Setupwert(Texte(6), 0, 4))
                Dim summe = Ctl(Of Label)(f, "lblOeffzeit0")
                Ereignis(fein, "MouseWheel", Maus(MouseButtons.None, 120))
                ' Going past 999 sets the fine time to 0 and adds 1 to the opening time (81 to
                ' 82). The label shows start plus opening time: 102 + 82 = 184.
                Assert.Equal({"0", "82", "184"}, {fein.Text, oeff.Text, summe.Text})
                Ereignis(fein, "KeyDown", Taste(Keys.Down))
                ' Down from 0 borrows the 1 back: fine time 999, opening time 81, and the label
                ' shows 102 + 81 = 183.
                Assert.Equal({"999", "81", "183"}, {fein.Text, oeff.Text, summe.Text})
                Speichern(f)
                Assert.Equal({"102", "81", "999"}, {Setupwert(Texte(6), 0, 2), Setupwert(Texte(6), 0, 3), Setupwert(Texte(6), 0, 4)})

                ' The wheel puts a negative entry back to zero; at zero, going down stays at zero.
                Ereignis(oeff, "Enter")
                oeff.Text = "-4"
                Ereignis(oeff, "MouseWheel", Maus(MouseButtons.None, 120))
                Assert.Equal("0", oeff.Text)
                Ereignis(oeff, "Leave")
                Tippe(fein, "0")
                Ereignis(fein, "KeyDown", Taste(Keys.Down))
                ' When both values are 0, going down takes nothing from the opening time.
                Assert.Equal({"0", "0"}, {fein.Text, oeff.Text})
                Ereignis(fein, "MouseWheel", Maus(MouseButtons.None, -120))
                Assert.Equal({"0", "0"}, {fein.Text, oeff.Text})
                Ereignis(start, "Enter")
                start.Text = "-5"
                Ereignis(start, "MouseWheel", Maus(MouseButtons.None, 120))
                Assert.Equal("0", start.Text)
            End Sub, frisch:=True)
    End Sub

    <Fact>
    Sub Blitz_und_Bulb_Sync_schliessen_sich_aus_und_Blitze_folgen_der_Kamera()
        Mit(Sub(f)
                Dim hsync = Menue(f, "HSyncToolStripMenuItem"), async = Menue(f, "ASyncToolStripMenuItem")
                ' With the camera box in entry and empty, the flashes take its stored time.
                Ereignis(Box(f, "Startzeit12"), "Enter")
                Box(f, "Startzeit12").Text = ""
                hsync.PerformClick()
                ' Row 10 takes the camera's stored 1300 even though the camera box is empty.
                Assert.Equal("1300", Box(f, "Startzeit10").Text)
                Tippe(Box(f, "Startzeit12"), "1300")
                async.PerformClick()
                ' Turning on one sync mode clears the other.
                Assert.Equal({False, True}, {hsync.Checked, async.Checked})
                hsync.PerformClick()
                Assert.Equal({True, False}, {hsync.Checked, async.Checked})

                ' Row 12 is the camera, rows 10 and 11 the flashes.
                Ereignis(Box(f, "Startzeit12"), "KeyDown", Taste(Keys.Up))
                ' Up on the camera row carries both flash rows along with it. The flash opening
                ' label then shows 1301.
                Assert.Equal({"1301", "1301", "1301"}, {Box(f, "Startzeit10").Text, Box(f, "Startzeit11").Text, Box(f, "Startzeit12").Text})
                Assert.Equal("1301", Ctl(Of Label)(f, "lblOeffzeit10").Text)
                async.PerformClick()
                Klick(f, "VSZplus12")
                ' VSZplus12 uses the step of 10 left from the first test's steps, so 1301 + 10 =
                ' 1311, and the flash rows follow.
                Assert.Equal({"1311", "1311", "1311"}, {Box(f, "Startzeit10").Text, Box(f, "Startzeit11").Text, Box(f, "Startzeit12").Text})
                Assert.Equal("1311", Ctl(Of Label)(f, "lblOeffzeit11").Text)

                ' A typed camera start sets the flash span (1500 - 1311) that Bulb Sync takes off the camera time.
                Tippe(Box(f, "Startzeit12"), "1500")
                Assert.Equal("1/5", Ctl(Of Label)(f, "lblHilfszeiten").Text)
                Menue(f, "DatenToolStripMenuItem").PerformClick()
                ' The data line starts with 1500 - 50 - 189 = 1261.
                Assert.Contains(vbCrLf & (1500 - 50 - 189) & ",29,15,1,5", f.Nachrichten.Text)
                ' Down on the camera row keeps a linked row at zero.
                Tippe(Box(f, "Startzeit10"), "0")
                Ereignis(Box(f, "Startzeit12"), "KeyDown", Taste(Keys.Down))
                ' The camera steps down from 1311 to 1310. Row 11 follows it, while row 10 stays
                ' at 0.
                Assert.Equal({"0", "1310"}, {Box(f, "Startzeit10").Text, Box(f, "Startzeit11").Text})
            End Sub, frisch:=True)
    End Sub

    <Fact>
    Sub Doppelklick_auf_die_Oeffnungszeit_testet_das_Ventil_mit_dem_Wert_im_Feld()
        Mit(Sub(f)
                Dim oeff = Box(f, "Öffzeit0")
                Ereignis(oeff, "Enter")
                oeff.Text = "70"
                Ereignis(oeff, "DoubleClick")
                oeff.Text = "abc"
                Ereignis(oeff, "DoubleClick")
                ' A double-click with non-numeric text still leaves the trigger button enabled.
                Assert.True(Ctl(Of Button)(f, "Auslösen").Enabled)
                Speichern(f)
                ' The saved opening time is the 70 from the first double-click. The later text abc
                ' did not replace it.
                Assert.Equal("70", Setupwert(Texte(6), 0, 3))
            End Sub, frisch:=True)
    End Sub
End Class
