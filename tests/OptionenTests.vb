Public Class OptionenTests
    ''' <summary>Bearbeiten > Optionen, with the dialog filled in by the action and closed with OK.</summary>
    Private Shared Sub Optionen(f As Form, aktion As Action(Of Form))
        ImDialog(Sub(d)
                     aktion(d)
                     Ctl(Of Button)(d, "btn_OK").PerformClick()
                 End Sub)
        Menue(f, "OptionenToolStripMenuItem").PerformClick()
    End Sub

    <Fact>
    Sub Zeilen_Kameralag_und_Startverzoegerung_werden_uebernommen()
        Mit(Sub(f)
                Dim hoehe = f.Height
                ' Bulb Sync takes the new lag and the flash span (1300 - 1100) off the camera time, also with the rows unchanged.
                Menue(f, "ASyncToolStripMenuItem").PerformClick()
                Optionen(f, Sub(d) Tippe(Ctl(Of TextBox)(d, "txb_Kameralag"), "100"))
                Menue(f, "DatenToolStripMenuItem").PerformClick()
                Assert.Contains(vbCrLf & (1300 - 100 - 200) & ",29,15,1,5", f.Nachrichten.Text)
                IO.File.Copy(Datei("save", Texte(6)), Datei("save", "dreizehn.txt"))
                Optionen(f, Sub(d)
                                Assert.Equal(Texte(85), Ctl(Of Label)(d, "lbl_Zeilen").Text)
                                Assert.Equal(13D, Ctl(Of NumericUpDown)(d, "nud_Zeilen").Value)
                                Ctl(Of NumericUpDown)(d, "nud_Zeilen").Value = 7
                                Tippe(Ctl(Of TextBox)(d, "txb_Kameralag"), "75")
                                Tippe(Ctl(Of TextBox)(d, "txb_WaitbeforeTrigger"), "250")
                                Ctl(Of Button)(d, "btn_Kamerlagtest").PerformClick()
                            End Sub)
                Assert.True(Ctl(Of TextBox)(f, "Startzeit6").Visible)
                Assert.False(Ctl(Of TextBox)(f, "Startzeit7").Visible)
                Assert.Equal(hoehe - 6 * 57, f.Height)
                Menue(f, "SpeichernToolStripMenuItem").PerformClick()
                Dim zeilen = IO.File.ReadAllLines(Datei("save", Texte(6)))
                Assert.Equal("6", zeilen(1))
                ' Start delay and lag follow the rows, loop values, extra times and colours.
                Assert.Equal({"250", "75"}, zeilen.Skip(3 + 6 * 15 + 2 + CInt(zeilen(2)) + 1 + 10 + 2).Take(2))

                ' A bad entry reverts to the stored lag.
                Optionen(f, Sub(d)
                                Tippe(Ctl(Of TextBox)(d, "txb_Kameralag"), "abc")
                                Assert.Equal("75", Ctl(Of TextBox)(d, "txb_Kameralag").Text)
                                Tippe(Ctl(Of TextBox)(d, "txb_Kameralag"), "-3")
                                Assert.Equal("75", Ctl(Of TextBox)(d, "txb_Kameralag").Text)
                            End Sub)

                ' The row count is compared with the one shown when the dialog opens.
                DateiWaehlen(Datei("save", "dreizehn.txt"))
                Menue(f, "SetupÖffnenToolStripMenuItem").PerformClick()
                Assert.True(Ctl(Of TextBox)(f, "Startzeit12").Visible)
                Optionen(f, Sub(d) Ctl(Of NumericUpDown)(d, "nud_Zeilen").Value = 7)
                Assert.False(Ctl(Of TextBox)(f, "Startzeit7").Visible)
            End Sub, frisch:=True)
    End Sub
End Class
