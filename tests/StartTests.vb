Imports System.IO

Public Class StartTests
    <Fact>
    Sub Start_auf_frischem_Ordner_legt_Setup_Log_und_Demo_an()
        Mit(Sub(f)
                Assert.True(f.Visible)
                Assert.True(File.Exists(Path.Combine(Ordner, "save", Texte(6))))
                Assert.True(File.Exists(Path.Combine(Ordner, "setup", Date.Now.ToString("yyyy MM dd") & " - Log.txt")))
                Assert.Contains(Texte(8), f.Nachrichten.Text)
                Assert.EndsWith(Texte(6), f.Text)
                Assert.Contains("DEMO", f.Text)
                Assert.Equal(Texte(70), Menue(f, "DateiToolStripMenuItem").Text)
                Assert.Equal(Texte(77), Menue(f, "OptionenToolStripMenuItem").Text)
                Assert.Equal(Texte(1), Ctl(Of Label)(f, "lblZeile21").Text)
                Assert.True(Ctl(Of TextBox)(f, "Startzeit12").Visible)
                Assert.False(Ctl(Of TextBox)(f, "Startzeit13").Visible)
            End Sub, frisch:=True)
    End Sub
End Class
