''' <summary>
''' Checks three view switches on a freshly started Form1, each turned on and then back off: the
''' FullHD menu item, the night mode menu item, and the button that swaps the remark column for the
''' comment field. The COM-port test checks that the menu item writes a language-file message and
''' leaves both trigger buttons enabled.
''' </summary>
Public Class AnsichtTests
    <Fact>
    Sub FullHD_und_Nachtmodus_schalten_um_und_zurueck()
        Mit(Sub(f)
                Assert.Equal(1480, f.Width)
                Menue(f, "FullHDToolStripMenuItem").PerformClick()
                Assert.Equal(985, f.Width)
                ' The height is 12 * 36 + 200 = 632 pixels.
                Assert.Equal(12 * 36 + 200, f.Height)
                Assert.Equal("1/4", Ctl(Of Label)(f, "lblHilfszeiten").Text)
                Menue(f, "FullHDToolStripMenuItem").PerformClick()
                Assert.Equal(1480, f.Width)

                Menue(f, "NachtmodusToolStripMenuItem").PerformClick()
                ' Night mode recolours the form and the text boxes, and a second click brings back
                ' the light colours.
                Assert.Equal(Color.DimGray, f.BackColor)
                Assert.Equal(Color.Gray, Ctl(Of TextBox)(f, "Startzeit0").BackColor)
                Menue(f, "NachtmodusToolStripMenuItem").PerformClick()
                Assert.Equal(Color.LightSteelBlue, f.BackColor)
                Assert.Equal(Color.AliceBlue, Ctl(Of TextBox)(f, "Startzeit0").BackColor)
            End Sub, frisch:=True)
    End Sub

    <Fact>
    Sub COM_Port_meldet_die_Demo_und_laesst_die_Ausloeser_frei()
        Mit(Sub(f)
                f.Nachrichten.Clear()
                Menue(f, "COMPortToolStripMenuItem").PerformClick()
                Assert.Contains(Texte(8), f.Nachrichten.Text)
                Assert.True(Ctl(Of Button)(f, "Auslösen").Enabled)
                Assert.True(Ctl(Of Button)(f, "Blitz").Enabled)
            End Sub, frisch:=True)
    End Sub

    <Fact>
    Sub Bemerkungen_und_Kommentar_tauschen_den_Platz()
        Mit(Sub(f)
                ' One click hides the remark boxes, shows the comment field and relabels the
                ' column header; a second click reverses all three.
                Klick(f, "btnBemKom")
                Assert.True(Ctl(Of RichTextBox)(f, "Kommentarfeld").Visible)
                Assert.False(Ctl(Of TextBox)(f, "Bemerkung0").Visible)
                Assert.Equal(Texte(24), Ctl(Of Label)(f, "lblZeile23").Text)
                Klick(f, "btnBemKom")
                Assert.False(Ctl(Of RichTextBox)(f, "Kommentarfeld").Visible)
                Assert.True(Ctl(Of TextBox)(f, "Bemerkung0").Visible)
                Assert.Equal(Texte(3), Ctl(Of Label)(f, "lblZeile23").Text)
            End Sub, frisch:=True)
    End Sub
End Class
