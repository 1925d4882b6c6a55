''' <summary>
''' Checks that one Undo takes back all three edits made before a run, covering a start time and two
''' loop boxes, and that Redo restores them.
''' </summary>
Public Class UndoTests
    <Fact>
    Sub Undo_und_Redo_bringen_Zeilen_und_Schleifenwerte_zurueck()
        Mit(Sub(f)
                Dim start = Ctl(Of TextBox)(f, "Startzeit0"), schleife = Ctl(Of TextBox)(f, "Loop0"), plus = Ctl(Of TextBox)(f, "txtSzeitPlus0")
                Assert.False(Ctl(Of Button)(f, "Undo").Enabled)
                Tippe(start, "150")
                Tippe(schleife, "30")
                Tippe(plus, "7")
                Klick(f, "Auslösen")
                Klick(f, "Undo")
                Assert.Equal({"100", "10", "0"}, {start.Text, schleife.Text, plus.Text})
                ' All three edits form a single step, so Undo is disabled again after it.
                Assert.False(Ctl(Of Button)(f, "Undo").Enabled)
                Klick(f, "Redo")
                Assert.Equal({"150", "30", "7"}, {start.Text, schleife.Text, plus.Text})

                ' Runs without a change add no undo step.
                For i = 1 To 7
                    Klick(f, "Auslösen")
                Next
                Klick(f, "Undo")
                ' Getting back to 100 with one Undo shows that the seven runs left the single step
                ' on top.
                Assert.Equal("100", start.Text)
            End Sub, frisch:=True)
    End Sub
End Class
