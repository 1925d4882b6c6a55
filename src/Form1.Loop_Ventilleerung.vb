' Partial Form1 holds event handlers for value rows, a picture loop and ten valve buttons. Each
' row's value is split into an upper part (txtArray1 or txtArray2, chosen by the row's cboVentil
' index) and a low part in txtArray3 that runs 0 to 999. The wheel handler carries or borrows
' between these parts and copies the results into Szeit, Ozeit and Ozehn. The loop and increment
' boxes send enter, leave and wheel events through one shared handler each, and the mode field
' Loophandler or SZPlushandler is set by the wrapper just before the call. BtnLoopGo_Click saves
' the settings and starts TimerLoop, whose tick keeps clicking btnAuslösen and adding the
' increments until the count runs out or BtnLoopStop_Click sets loop_beendet and restores the
' saved values. The valve buttons toggle internal emptying (left click), external emptying (right
' click) or a colour choice (middle click), setting Textstring_sortiert and calling OTText.
Partial Public Class Form1
    Inherits Form

    ' ''Allgemeine Haupt- und Unterprogramme--- ---- ---- --- --- -- - -

    Private Sub TxtArray3_Mousewheel(sender As Object, e As MouseEventArgs)

        ' Each handler here finds the sender's index by scanning its control array by reference;
        ' if the sender is not in the array, i stays -1 and nothing is changed.
        Dim tba3 As TextBox = DirectCast(sender, TextBox)
        Dim i As Integer = -1

        For ab = LBound(txtArray3) To UBound(txtArray3)
            If txtArray3(ab) Is tba3 Then
                i = ab
                Exit For
            End If
        Next

        ' The Text strings are converted to numbers implicitly for the arithmetic and the
        ' compares, which needs Option Strict off; non-numeric text is left alone.
        If i >= 0 AndAlso IsNumeric(txtArray3(i).Text) Then
            ' A negative Delta steps down and a positive one steps up; a Delta of 0 changes
            ' nothing but still stores Ozehn and refreshes the display at the end.
            Select Case e.Delta
                Case < 0
                    txtArray3(i).Text = txtArray3(i).Text - 1
                    ' Borrow: with txtArray1 = 5 and txtArray3 = 0 on a row whose cboVentil index
                    ' is 12, scrolling down gives txtArray1 = 4 and txtArray3 = 999; rows with an
                    ' index below 10 borrow from txtArray2 instead.
                    If txtArray3(i).Text < 0 Then
                        txtArray3(i).Text = 999

                        If cboVentil(i).SelectedIndex > 9 Then txtArray1(i).Text = txtArray1(i).Text - 1


                        If cboVentil(i).SelectedIndex < 10 Then txtArray2(i).Text = txtArray2(i).Text - 1

                        ' Neither upper part goes below 0; with nothing to borrow the low part
                        ' stays at 0 too.
                        If txtArray1(i).Text < 0 Then txtArray1(i).Text = 0 : txtArray3(i).Text = 0
                        If txtArray2(i).Text < 0 Then txtArray2(i).Text = 0 : txtArray3(i).Text = 0
                        ' Szeit and Ozeit are refreshed only after a borrow, because only then
                        ' does an upper part change.
                        Szeit(i) = txtArray1(i).Text
                        Ozeit(i) = txtArray2(i).Text

                    End If
                    ' Index 10 marks the leading row: with HSync ticked, HBZeit_Vergleich is
                    ' called; with ASync ticked, every row whose index is above 10 is stepped one
                    ' in the same direction.
                    If cboVentil(i).SelectedIndex = 10 And HSyncToolStripMenuItem.Checked Then
                        HBZeit_Vergleich()
                    End If
                    If cboVentil(i).SelectedIndex = 10 And ASyncToolStripMenuItem.Checked Then
                        For j = 0 To Zeilen
                            If cboVentil(j).SelectedIndex > 10 Then

                                ' Following rows borrow only from txtArray1, so 3 / 0 becomes 2 /
                                ' 999.
                                txtArray3(j).Text = txtArray3(j).Text - 1
                                If txtArray3(j).Text < 0 Then
                                    txtArray3(j).Text = 999
                                    txtArray1(j).Text = txtArray1(j).Text - 1 'nur bei H2Oa
                                End If
                                Ozehn(j) = txtArray3(j).Text
                                Szeit(j) = txtArray1(j).Text
                                Oeffzeit_anzeigen(j)

                            End If
                        Next

                    End If

                Case > 0
                    ' Carry: 999 plus one wraps to 0 and the upper part gains one (txtArray1 for
                    ' index above 9, txtArray2 below 10), so 4 / 999 becomes 5 / 0.
                    txtArray3(i).Text = txtArray3(i).Text + 1

                    If txtArray3(i).Text > 999 Then

                        txtArray3(i).Text = 0
                        If cboVentil(i).SelectedIndex > 9 Then txtArray1(i).Text = txtArray1(i).Text + 1 ''  nicht bei Lsm
                        If cboVentil(i).SelectedIndex < 10 Then txtArray2(i).Text = txtArray2(i).Text + 1 ''bei Lsm
                        Szeit(i) = txtArray1(i).Text
                        Ozeit(i) = txtArray2(i).Text


                    End If
                    ' The following rows are handled as in the downward case, with a carry in
                    ' place of a borrow.
                    If cboVentil(i).SelectedIndex = 10 And HSyncToolStripMenuItem.Checked Then
                        HBZeit_Vergleich()
                    End If
                    If cboVentil(i).SelectedIndex = 10 And ASyncToolStripMenuItem.Checked Then
                        For j = 0 To Zeilen
                            If cboVentil(j).SelectedIndex > 10 Then
                                txtArray3(j).Text = txtArray3(j).Text + 1
                                If txtArray3(j).Text > 999 Then

                                    txtArray3(j).Text = 0
                                    txtArray1(j).Text = txtArray1(j).Text + 1
                                End If
                                Ozehn(j) = txtArray3(j).Text
                                Szeit(j) = txtArray1(j).Text
                                Oeffzeit_anzeigen(j)

                            End If
                        Next

                    End If
            End Select
            ' This runs for either direction, after any following rows, so the leading row's own
            ' low part and display are updated last.
            Ozehn(i) = txtArray3(i).Text
            Oeffzeit_anzeigen(i)
        End If

    End Sub
    ''' <summary>
    ''' The action depends on Loophandler, which each wrapper sets just before calling; a direct
    ''' call without setting it repeats the mode last used.
    ''' </summary>
    Private Sub TxtLoop_Handler(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim tl As TextBox = DirectCast(sender, TextBox)
        Dim i As Integer = -1

        For ab = LBound(txtLoop) To UBound(txtLoop)
            If txtLoop(ab) Is tl Then
                i = ab
                Exit For
            End If
        Next

        ' Leave (1): non-numeric or negative text becomes 0, the value is copied to Loopwerte and
        ' the normal colours return.
        If i >= 0 And Loophandler = 1 Then
            If Not IsNumeric(txtLoop(i).Text) Then txtLoop(i).Text = 0
            If txtLoop(i).Text < 0 Then txtLoop(i).Text = 0
            Loopwerte(i) = txtLoop(i).Text
            txtLoop(i).BackColor = Farbe_Textbox
            txtLoop(i).ForeColor = Farbe_Vordergrund
        End If

        ' Enter (2): the same cleanup, then the text is selected and highlighted so that typing
        ' replaces it.
        If i >= 0 And Loophandler = 2 Then
            If Not IsNumeric(txtLoop(i).Text) Then txtLoop(i).Text = 0
            If txtLoop(i).Text < 0 Then txtLoop(i).Text = 0
            Loopwerte(i) = txtLoop(i).Text
            txtLoop(i).SelectAll()
            txtLoop(i).BackColor = Color.Aqua
            txtLoop(i).ForeColor = Color.Red
        End If

        ' Wheel (3): non-numeric text is left unchanged, and a negative value is reset to 0.
        If i >= 0 And Loophandler = 3 Then
            Dim Dummymessage As String = ""
            If IsNumeric(txtLoop(i).Text) Then

                Select Case True

                    Case txtLoop(i).Text = ""
                        txtLoop(i).Text = "1"
                        Loopwerte(i) = txtLoop(i).Text
                    Case txtLoop(i).Text < 0
                        txtLoop(i).Text = "0"
                        Loopwerte(i) = txtLoop(i).Text
                    Case Else

                        ' Any other number goes to CountUpDown with the wheel event and a step of
                        ' 1; Loopwerte is then read back from the box, so it takes whatever value
                        ' the call left there.
                        CountUpDown(e, txtLoop(i), Dummymessage, 1)
                        Loopwerte(i) = txtLoop(i).Text

                End Select

            End If
        End If

    End Sub

    ''' <summary>
    ''' The leave, enter and wheel wrappers only set Loophandler to 1, 2 or 3 and pass the event on
    ''' unchanged.
    ''' </summary>
    Private Sub TxtLoop_leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Loophandler = 1
        TxtLoop_Handler(sender, e)
    End Sub

    Private Sub TxtLoop_enter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Loophandler = 2
        TxtLoop_Handler(sender, e)
    End Sub

    ''' <summary>
    ''' The EventArgs passed on here is the wheel event that CountUpDown receives in mode 3.
    ''' </summary>
    Private Sub TxtLoop_Mousewheel(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '####### Mausrad ##interne Funktion####
        Loophandler = 3
        TxtLoop_Handler(sender, e)
    End Sub
    Private Sub TxtLoop_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim tl As TextBox = DirectCast(sender, TextBox)
        Dim i As Integer = -1

        For ab = LBound(txtLoop) To UBound(txtLoop)
            If txtLoop(ab) Is tl Then
                i = ab
                Exit For
            End If
        Next

        If i >= 0 Then
            ' Each Case value is a key masked by a Boolean: True converts to -1, so the And leaves
            ' the key code, and False gives 0, so a case matches its key only while its condition
            ' holds. KeyData includes modifier flags, so Shift+Up matches nothing.
            Select Case e.KeyData

                ' The first matching case wins, so an empty box is tested before the numeric case:
                ' Up on empty gives 1 and Down on empty gives 0.
                Case Keys.Up And (txtLoop(i).Text = "")
                    txtLoop(i).Text = 1
                    Loopwerte(i) = txtLoop(i).Text

                Case Keys.Up And IsNumeric(txtLoop(i).Text)
                    txtLoop(i).Text = txtLoop(i).Text + 1
                    Loopwerte(i) = txtLoop(i).Text

                Case Keys.Down And (txtLoop(i).Text = "")
                    txtLoop(i).Text = 0
                    Loopwerte(i) = txtLoop(i).Text
                ' Down on exactly "0" keeps the value at 0, and any other number is lowered by
                ' one, so "4" becomes "3".
                Case Keys.Down And (txtLoop(i).Text = "0")
                    Loopwerte(i) = txtLoop(i).Text
                Case Keys.Down And IsNumeric(txtLoop(i).Text)
                    txtLoop(i).Text = txtLoop(i).Text - 1
                    Loopwerte(i) = txtLoop(i).Text
            End Select

        End If

    End Sub

    ''' <summary>
    ''' Ends a running loop, or tidies up after the last picture; TimerLoop_Tick also calls it
    ''' directly.
    ''' </summary>
    Private Sub BtnLoopStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'txt(10).Text,(11),txtArray1(),Zwangspause
        loop_beendet = True
        ' Puts back the values held in loop_bilderanzahl, loop_Wartezeit, Szeit_vor_Loop and
        ' Zwangspause_save. Rows 3 to 7 and the forced pause return to those values.
        txtLoop(0).Text = loop_bilderanzahl
        txtLoop(1).Text = loop_Wartezeit
        ' The countdown label is reset to the restored wait time.
        lblLoop(2).Text = txtLoop(1).Text ' läuft noch nicht
        For i = 3 To 7 '11 Randnummern + 4 extra (3 für Zeit; 1 für vent)
            txtArray1(i).Text = Szeit_vor_Loop(i)
            Szeit(i) = Szeit_vor_Loop(i)
        Next
        Nachrichten.AppendText(ControlChars.NewLine & linie(37))
        txtZwangspause.Text = Zwangspause_save
        ' Disabling Stop and clearing loop_gestartet let BtnLoopGo_Click accept a new start.
        btnLoopStop.Enabled = False
        loop_gestartet = False
        Buttons_Grey()

    End Sub

    Private Sub BtnLoopGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Runs only while cT_Bereit is set and no loop is running, so a second click during a loop
        ' is ignored.
        If cT_Bereit And Not loop_gestartet Then
            ' Keeps what BtnLoopStop_Click puts back at the end of the loop.
            loop_bilderanzahl = txtLoop(0).Text
            loop_Wartezeit = txtLoop(1).Text
            For i = 3 To 7
                Szeit_vor_Loop(i) = txtArray1(i).Text
            Next
            Zwangspause_save = txtZwangspause.Text
            loop_gestartet = True
            loop_beendet = False
            btnLoopStop.Enabled = True
            ' The whole loop runs inside the first tick of TimerLoop.
            TimerLoop.Start()
        End If
    End Sub

    Private Sub TimerLoop_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerLoop.Tick
        ' Stopping the timer first means this tick runs only once, and the Do loop holds the whole
        ' run until it exits.
        TimerLoop.Stop()
        ' One run per picture, as the Auslösen button fires it; Stop sets loop_beendet.
        Do
            btnAuslösen.PerformClick()
            If loop_beendet Then Exit Do
            ' With txtLoop(0) = 3, pictures fire at counts 3, 2 and 1; the count reaches 0 after
            ' the third, and the loop stops without a final wait.
            txtLoop(0).Text -= 1
            ' Row k + 3 gains SZPluswerte(k) after every picture, so Szeit(3) = 100 with an
            ' increment of 20 becomes 120, then 140. The box is written first and Szeit is read
            ' back from it.
            For k = 0 To SZeit_Zeilen
                txtArray1(k + 3).Text = Szeit(k + 3) + SZPluswerte(k)
                Szeit(k + 3) = txtArray1(k + 3).Text
            Next
            If txtLoop(0).Text <= 0 Then
                BtnLoopStop_Click(btnLoopStop, e)
                Exit Do
            End If
            ' Counts the wait down in whole seconds on lblLoop(2) and checks loop_beendet after
            ' each second; a wait of 0 or less skips the countdown.
            For s = CInt(txtLoop(1).Text) To 1 Step -1
                lblLoop(2).Text = s
                Wait(1000)
                If loop_beendet Then Exit Do
            Next
        Loop
    End Sub


    ''' <summary>
    ''' Same pattern as TxtLoop_Handler, switched by SZPlushandler, and it writes SZPluswerte.
    ''' </summary>
    Private Sub TxtSZPlus_Handler(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim txtsz As TextBox = DirectCast(sender, TextBox)
        Dim i As Integer = -1

        For ab = LBound(txtSZPlus) To UBound(txtSZPlus)
            If txtSZPlus(ab) Is txtsz Then
                i = ab
                Exit For
            End If
        Next

        ' Leave (1) replaces non-numeric text with 0 but, unlike the loop boxes, keeps negative
        ' values, so an increment may be negative.
        If i >= 0 And SZPlushandler = 1 Then
            If Not IsNumeric(txtSZPlus(i).Text) Then txtSZPlus(i).Text = 0
            SZPluswerte(i) = txtSZPlus(i).Text
            txtSZPlus(i).BackColor = Farbe_Textbox
            txtSZPlus(i).ForeColor = Farbe_Vordergrund
        End If

        ' Enter (2) cleans up the same way, then highlights the box and selects its text.
        If i >= 0 And SZPlushandler = 2 Then
            If Not IsNumeric(txtSZPlus(i).Text) Then txtSZPlus(i).Text = 0
            SZPluswerte(i) = txtSZPlus(i).Text
            txtSZPlus(i).BackColor = Color.Aqua
            txtSZPlus(i).ForeColor = Color.Red
            txtSZPlus(i).SelectAll()
        End If


        ' Wheel (3): numeric text goes to CountUpDown with step 1 and SZPluswerte is read back;
        ' non-numeric text is left unchanged.
        If i >= 0 And SZPlushandler = 3 Then ' Mausrad
            Dim Dummymessage As String = ""

            If IsNumeric(txtSZPlus(i).Text) Then
                If txtSZPlus(i).Text = "" Then
                    txtSZPlus(i).Text = "0"
                Else

                    CountUpDown(e, txtSZPlus(i), Dummymessage, 1)
                    SZPluswerte(i) = txtSZPlus(i).Text
                End If
            End If
        End If


    End Sub

    Private Sub TxtSZPlus_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim txtsz As TextBox = DirectCast(sender, TextBox)
        Dim i As Integer = -1

        For ab = LBound(txtSZPlus) To UBound(txtSZPlus)
            If txtSZPlus(ab) Is txtsz Then
                i = ab
                Exit For
            End If
        Next

        If i >= 0 Then
            ' Uses the same masked Case idiom as TxtLoop_KeyDown but has no floor at 0, so Down on
            ' "0" gives "-1".
            Select Case e.KeyData

                Case Keys.Up And (txtSZPlus(i).Text = "")
                    txtSZPlus(i).Text = 1
                    SZPluswerte(i) = txtSZPlus(i).Text

                Case Keys.Up And IsNumeric(txtSZPlus(i).Text)
                    txtSZPlus(i).Text = txtSZPlus(i).Text + 1
                    SZPluswerte(i) = txtSZPlus(i).Text

                Case Keys.Down And (txtSZPlus(i).Text = "")
                    txtSZPlus(i).Text = 0
                    SZPluswerte(i) = txtSZPlus(i).Text
                Case Keys.Down And IsNumeric(txtSZPlus(i).Text)
                    txtSZPlus(i).Text = txtSZPlus(i).Text - 1
                    SZPluswerte(i) = txtSZPlus(i).Text
            End Select

        End If

    End Sub

    ''' <summary>
    ''' The wrappers set SZPlushandler to 1 for leave, 2 for enter and 3 for the wheel before
    ''' calling TxtSZPlus_Handler.
    ''' </summary>
    Private Sub TxtSZPlus_leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SZPlushandler = 1
        TxtSZPlus_Handler(sender, e)
    End Sub

    Private Sub TxtSZPlus_enter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SZPlushandler = 2
        TxtSZPlus_Handler(sender, e)
    End Sub

    Private Sub TxtSZPlus_Mousewheel(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SZPlushandler = 3

        TxtSZPlus_Handler(sender, e)


    End Sub
    ''' <summary>
    ''' Highlights a remark box while it has focus; Bemerkungen_leave restores the form's normal
    ''' colours.
    ''' </summary>
    Private Sub Bemerkungen_enter(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim bem As TextBox = DirectCast(sender, TextBox)
        Dim i As Integer = -1

        For ab = LBound(Bemerkungen) To UBound(Bemerkungen)
            If Bemerkungen(ab) Is bem Then
                i = ab
                Exit For
            End If
        Next

        If i >= 0 Then
            Bemerkungen(i).BackColor = Color.Aqua

            Bemerkungen(i).ForeColor = Color.Black

        End If

    End Sub

    Private Sub Bemerkungen_leave(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim bem As TextBox = DirectCast(sender, TextBox)
        Dim i As Integer = -1

        For ab = LBound(Bemerkungen) To UBound(Bemerkungen)
            If Bemerkungen(ab) Is bem Then
                i = ab
                Exit For
            End If
        Next

        If i >= 0 Then
            Bemerkungen(i).BackColor = Farbe_Textbox
            Bemerkungen(i).ForeColor = Farbe_Vordergrund
        End If
    End Sub

    Private Sub VleerArray_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim BtnVs As Button = DirectCast(sender, Button)
        Dim i As Integer = -1

        For ab = LBound(VleerArray) To UBound(VleerArray)
            If VleerArray(ab) Is BtnVs Then
                i = ab
                Exit For
            End If
        Next
        ' Nothing happens unless cT_Bereit is set, and when i is -1 every case passes without
        ' effect.
        If cT_Bereit Then
            ' Each Case is a mouse button masked by a Boolean. Left matches only while ExtLeer is
            ' clear, Middle only while ExtLeer and IntLeer are both clear, and Right only while
            ' IntLeer is clear.
            Select Case e.Button

                Case MouseButtons.Left And Not ExtLeer
                    'extern pumpen
                    If i >= 0 Then
                        ' The first left click turns on internal emptying of valve i: the button
                        ' turns white and shows Button_bilder(1), a message with fourth field 5 is
                        ' built, and the valve's own timer is enabled, whose tick switches the
                        ' valve off again.
                        IntLeer = True
                        If Not Ventleer(i) Then
                            VleerArray(i).BackColor = Color.White
                            VleerArray(i).Text = ""
                            VleerArray(i).Image = Button_bilder(1)
                            ' The fields are joined with sk and carry the valve number i + 1, so
                            ' index 2 is sent as valve 3 and uses TimerVentleer2.
                            Textstring_sortiert = 100 & sk & 0 & sk & CStr(i + 1) & sk & 5 & sk & 5 '1=1. Ventil, 5=ein; 5 = extern,Null wegen Laenge message
                            Buttons_Wheat()
                            OTText()
                            Ventleer(i) = True
                            '
                            If i = 0 Then TimerVentleer0.Enabled = True
                            If i = 1 Then TimerVentleer1.Enabled = True
                            If i = 2 Then TimerVentleer2.Enabled = True
                            If i = 3 Then TimerVentleer3.Enabled = True
                            If i = 4 Then TimerVentleer4.Enabled = True
                            If i = 5 Then TimerVentleer5.Enabled = True
                            If i = 6 Then TimerVentleer6.Enabled = True
                            If i = 7 Then TimerVentleer7.Enabled = True
                            If i = 8 Then TimerVentleer8.Enabled = True
                            If i = 9 Then TimerVentleer9.Enabled = True


                            IntLeer = True
                            Exit Sub
                        Else '--
                            ' A second left click restores the button, sends the same message with
                            ' fourth field 6, clears Ventleer and stops the timer before
                            ' CheckTimer; IntLeer is not changed on this path.
                            VleerArray(i).BackColor = Ventilfarben(i)
                            VleerArray(i).Image = Nothing
                            VleerArray(i).Text = CStr(i + 1)
                            Textstring_sortiert = 100 & sk & 0 & sk & CStr(i + 1) & sk & 6 & sk & 5
                            OTText()
                            Ventleer(i) = False
                            '
                            If i = 0 Then TimerVentleer0.Stop()
                            If i = 1 Then TimerVentleer1.Stop()
                            If i = 2 Then TimerVentleer2.Stop()
                            If i = 3 Then TimerVentleer3.Stop()
                            If i = 4 Then TimerVentleer4.Stop()
                            If i = 5 Then TimerVentleer5.Stop()
                            If i = 6 Then TimerVentleer6.Stop()
                            If i = 7 Then TimerVentleer7.Stop()
                            If i = 8 Then TimerVentleer8.Stop()
                            If i = 9 Then TimerVentleer9.Stop()

                            CheckTimer()
                            Exit Sub
                        End If
                    End If

                Case MouseButtons.Middle And Not ExtLeer And Not IntLeer
                    If i >= 0 Then
                        ' Middle click picks a new colour for valve i. The dialog starts from the
                        ' current colour and its result is not checked, so closing it without a
                        ' new choice writes the same colour back.
                        ColorDialog1.AllowFullOpen = True
                        ColorDialog1.Color = Ventilfarben(i)
                        ColorDialog1.CustomColors = New Integer() {&H32CD32, &HE16941, &HA5FF, &H3C14DC, &HFF00FF, &HD7FF, &HED9564, &HCCD148, &H8080, &H578B2E, &H696969, &H3C3C3C, &HFF00, &HFF, &HFFFF, &HFF0000}
                        ColorDialog1.ShowDialog()

                        VleerArray(i).BackColor = ColorDialog1.Color
                        Ventilfarben(i) = ColorDialog1.Color

                        For vzz = 0 To Zeilen
                            ' Only ticked rows whose selection equals this valve index take the
                            ' new colour.
                            If cboVentil(vzz).SelectedIndex = i And Vcbox(vzz) Then
                                cboVentil(vzz).BackColor = Ventilfarben(i)
                            End If
                        Next
                        Exit Sub
                    End If

                    '##extern###

                Case MouseButtons.Right And Not IntLeer
                    If i >= 0 Then
                        If Not Ventleer(i) Then

                            ' Right click moves valve i to external emptying. Every valve still
                            ' marked in Ventleer is reset first and sent its close message, so
                            ' afterwards only valve i is marked; valve i itself gets no message
                            ' here.
                            For j = 0 To 9
                                If Ventleer(j) Then
                                    '--
                                    VleerArray(j).BackColor = Ventilfarben(j)
                                    VleerArray(j).Image = Nothing
                                    VleerArray(j).Text = CStr(j + 1)
                                    Textstring_sortiert = 100 & sk & 0 & sk & CStr(j + 1) & sk & 6 & sk & 5
                                    OTText()
                                    Ventleer(j) = False


                                End If

                            Next
                            '
                            VleerArray(i).BackColor = Color.White
                            VleerArray(i).Text = ""
                            VleerArray(i).Image = Button_bilder(15) 'BUSY
                            Buttons_Wheat()
                            ' While ExtLeer is set, btnLoopGo stays disabled and extOnVar holds
                            ' the valve index.
                            btnLoopGo.Enabled = False
                            extOnVar = i
                            ExtLeer = True
                            Ventleer(i) = True
                            Exit Sub
                        Else '--
                            ' A right click on the valve already marked ends external emptying:
                            ' extOnVar returns to -1, ExtLeer clears and the loop can be started
                            ' again.
                            VleerArray(i).BackColor = Ventilfarben(i)
                            VleerArray(i).Image = Nothing
                            VleerArray(i).Text = CStr(i + 1)
                            Ventleer(i) = False
                            extOnVar = -1 ' ACHTUNG kann Loop unterbrechen
                            ExtLeer = False
                            btnLoopGo.Enabled = True
                            Buttons_Grey()
                            Exit Sub
                        End If
                    End If

            End Select
        End If
    End Sub

    ''' <summary>
    ''' When valve 1's timer elapses, button 0 is reset as a second left click would do it, the
    ''' close message with fourth field 6 is sent, and the timer is stopped before CheckTimer.
    ''' </summary>
    Private Sub TimerVentleer0_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerVentleer0.Tick
        VleerArray(0).BackColor = Ventilfarben(0)
        VleerArray(0).Image = Nothing
        VleerArray(0).Text = CStr(1)
        Textstring_sortiert = 100 & sk & 0 & sk & CStr(1) & sk & 6 & sk & 5
        OTText()
        Ventleer(0) = False

        TimerVentleer0.Stop()
        CheckTimer()
    End Sub
    ''' <summary>
    ''' Does the same for valve 2 (index 1) when TimerVentleer1 elapses.
    ''' </summary>
    Private Sub TimerVentleer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerVentleer1.Tick
        VleerArray(1).BackColor = Ventilfarben(1)
        VleerArray(1).Image = Nothing
        VleerArray(1).Text = CStr(2)
        Textstring_sortiert = 100 & sk & 0 & sk & CStr(2) & sk & 6 & sk & 5
        OTText()
        Ventleer(1) = False

        TimerVentleer1.Stop()
        CheckTimer()
    End Sub


End Class
