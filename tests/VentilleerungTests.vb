''' <summary>
''' Checks the valve-emptying buttons. The cases are a timed emptying started by a left click, the
''' colour choice opened by a middle click, stopping one of two running emptyings, and external
''' emptying switched by right clicks. Private timers and state fields are reached through
''' reflection.
''' </summary>
Public Class VentilleerungTests
    Private Shared Function Uhr(f As Form, nummer As Integer) As Timer
        Return CType(Feld(f, "_TimerVentleer" & nummer), Timer)
    End Function

    <Fact>
    Sub Zeitleerung_Farbwahl_und_externe_Leerung()
        Mit(Sub(f)
                Dim leer = Ctl(Of Button)(f, "VleerArray2")
                ' A 200 ms interval shortens the wait for the timer's end.
                Uhr(f, 2).Interval = 200
                Ereignis(leer, "MouseDown", Maus(MouseButtons.Left))
                ' While emptying, the button turns white and shows no number; at the end it shows
                ' its valve number 3 on orange.
                Assert.Equal({Color.White.ToArgb(), 0}, {leer.BackColor.ToArgb(), leer.Text.Length})
                WarteBis(Function() leer.Text = "3")
                Assert.Equal(Color.Orange, leer.BackColor)

                ' After the timer's end the colour choice is free again. It colours the ticked
                ' rows on that valve only; row 3 is put on valve 3 and unticked.
                Dim zeile3 = Ctl(Of ComboBox)(f, "numUDVentil3")
                zeile3.SelectedIndex = 2
                Ereignis(zeile3, "Leave")
                Klick(f, "ckbVentil3")
                ImDialog(Sub(d)
                             ' Clicks the dialog's 21st colour swatch, then OK.
                             Ereignis(Nachfahren(d).Where(Function(c) c.GetType().Name = "SmallColorControl")(20), "Click")
                             Nachfahren(d).OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                         End Sub)
                Ereignis(leer, "MouseDown", Maus(MouseButtons.Middle))
                Assert.NotEqual(Color.Orange.ToArgb(), leer.BackColor.ToArgb())
                Assert.Equal(leer.BackColor, Ctl(Of ComboBox)(f, "numUDVentil2").BackColor)
                Assert.Equal(Color.LightGray, zeile3.BackColor)

                ' A stop by hand keeps the emptying state while another valve still runs.
                Ereignis(Ctl(Of Button)(f, "VleerArray0"), "MouseDown", Maus(MouseButtons.Left))
                Ereignis(Ctl(Of Button)(f, "VleerArray1"), "MouseDown", Maus(MouseButtons.Left))
                Ereignis(Ctl(Of Button)(f, "VleerArray0"), "MouseDown", Maus(MouseButtons.Left))
                ' Valve 1's timer is still running, so the shared emptying flag stays set.
                Assert.True(CBool(Feld(f, "IntLeer")))
                Assert.True(Uhr(f, 1).Enabled)
                Ereignis(Ctl(Of Button)(f, "VleerArray1"), "MouseDown", Maus(MouseButtons.Left))
                ' Stopping the last running emptying clears the flag, and the button shows its
                ' number 2 again.
                Assert.False(CBool(Feld(f, "IntLeer")))
                Assert.Equal("2", Ctl(Of Button)(f, "VleerArray1").Text)

                Dim extern = Ctl(Of Button)(f, "VleerArray4")
                Ereignis(extern, "MouseDown", Maus(MouseButtons.Right))
                ' External emptying shows an image and locks the picture loop until the second
                ' right click.
                Assert.NotNull(extern.Image)
                Assert.False(Ctl(Of Button)(f, "LoopGo").Enabled)
                Ereignis(extern, "MouseDown", Maus(MouseButtons.Right))
                Assert.True(Ctl(Of Button)(f, "LoopGo").Enabled)
                Assert.Equal("5", extern.Text)
            End Sub, frisch:=True)
    End Sub
End Class
