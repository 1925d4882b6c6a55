' Handles the main form's timer-driven valve resets, the buttons that send setups and trigger
' shots, numeric text-box input, the per-picture log file, and undo/redo stepping. Ten valve
' timers each restore one valve's indicator and send a message through Textstring_sortiert and
' OTText, then CheckTimer uses the Enabled state of all ten timers to decide the button colors.
' Text boxes share one pattern: enter selects and highlights, leave turns bad input into a
' non-negative number, and the mouse wheel steps the value through CountUpDown. The trigger
' buttons set flags such as Fotosetup_gedrueckt before calling AllesSenden, and Log reads those
' same flags and the row controls to write one block per picture. Undo and redo move undonummer
' around a ring of six slots before calling UndoWrite.
Imports System
Imports System.Drawing
Imports Microsoft.VisualBasic
Imports System.IO
Partial Public Class Form1
    Inherits System.Windows.Forms.Form
#Region "Timerroutinen, Counter, CheckTimer "
    ''' <summary>
    ''' One-shot timer for valve slot 2: it restores the slot's indicator and flag when the timer
    ''' fires. Slots 3 to 9 below follow the same steps, each with its own index.
    ''' </summary>
    Private Sub TimerVentleer2_Tick(sender As System.Object, e As System.EventArgs) Handles TimerVentleer2.Tick
        VleerArray(2).BackColor = Ventilfarben(2)
        VleerArray(2).Image = Nothing
        ' The label shows the slot index plus one, so slot 2 displays 3.
        VleerArray(2).Text = 3
        ' The third field of the message is the same number as the label, here 3. The other fields
        ' are fixed for every slot.
        Textstring_sortiert = 100 & sk & 0 & sk & 3 & sk & 6 & sk & 5
        OTText()
        Ventleer(2) = False
        ' The timer must be stopped before CheckTimer runs, because CheckTimer reads Enabled on
        ' every timer, including this one.
        TimerVentleer2.Stop()
        CheckTimer()
    End Sub
    Private Sub TimerVentleer3_Tick(sender As System.Object, e As System.EventArgs) Handles TimerVentleer3.Tick
        VleerArray(3).BackColor = Ventilfarben(3)
        VleerArray(3).Image = Nothing
        VleerArray(3).Text = 4
        Textstring_sortiert = 100 & sk & 0 & sk & 4 & sk & 6 & sk & 5
        OTText()
        Ventleer(3) = False
        TimerVentleer3.Stop()
        CheckTimer()
    End Sub
    Private Sub TimerVentleer4_Tick(sender As System.Object, e As System.EventArgs) Handles TimerVentleer4.Tick
        VleerArray(4).BackColor = Ventilfarben(4)
        VleerArray(4).Image = Nothing
        VleerArray(4).Text = 5
        Textstring_sortiert = 100 & sk & 0 & sk & 5 & sk & 6 & sk & 5
        OTText()
        Ventleer(4) = False
        TimerVentleer4.Stop()
        CheckTimer()
    End Sub
    Private Sub TimerVentleer5_Tick(sender As System.Object, e As System.EventArgs) Handles TimerVentleer5.Tick
        VleerArray(5).BackColor = Ventilfarben(5)
        VleerArray(5).Image = Nothing
        VleerArray(5).Text = 6
        Textstring_sortiert = 100 & sk & 0 & sk & 6 & sk & 6 & sk & 5
        OTText()
        Ventleer(5) = False
        TimerVentleer5.Stop()
        CheckTimer()
    End Sub
    Private Sub TimerVentleer6_Tick(sender As System.Object, e As System.EventArgs) Handles TimerVentleer6.Tick
        VleerArray(6).BackColor = Ventilfarben(6)
        VleerArray(6).Image = Nothing
        VleerArray(6).Text = 7
        Textstring_sortiert = 100 & sk & 0 & sk & 7 & sk & 6 & sk & 5
        OTText()
        Ventleer(6) = False
        TimerVentleer6.Stop()
        CheckTimer()
    End Sub
    Private Sub TimerVentleer7_Tick(sender As System.Object, e As System.EventArgs) Handles TimerVentleer7.Tick
        VleerArray(7).BackColor = Ventilfarben(7)
        VleerArray(7).Image = Nothing
        VleerArray(7).Text = 8
        Textstring_sortiert = 100 & sk & 0 & sk & 8 & sk & 6 & sk & 5
        OTText()
        Ventleer(7) = False
        TimerVentleer7.Stop()
        CheckTimer()
    End Sub
    Private Sub TimerVentleer8_Tick(sender As System.Object, e As System.EventArgs) Handles TimerVentleer8.Tick
        VleerArray(8).BackColor = Ventilfarben(8)
        VleerArray(8).Image = Nothing
        VleerArray(8).Text = 9
        Textstring_sortiert = 100 & sk & 0 & sk & 9 & sk & 6 & sk & 5
        OTText()
        Ventleer(8) = False
        TimerVentleer8.Stop()
        CheckTimer()
    End Sub
    Private Sub TimerVentleer9_Tick(sender As System.Object, e As System.EventArgs) Handles TimerVentleer9.Tick
        VleerArray(9).BackColor = Ventilfarben(9)
        VleerArray(9).Image = Nothing
        VleerArray(9).Text = 10
        Textstring_sortiert = 100 & sk & 0 & sk & 10 & sk & 6 & sk & 5
        OTText()
        Ventleer(9) = False
        TimerVentleer9.Stop()
        CheckTimer()
    End Sub
    ''' <summary>
    ''' Runs after each valve timer fires. While any of the ten timers is still enabled, the buttons
    ''' stay in the busy (wheat) color. When the last one stops, IntLeer is cleared, the buttons go
    ''' grey, and the combined photo/trigger button goes back to green or the normal color,
    ''' depending on Ausl_U_Fotosetup.
    ''' </summary>
    Private Sub CheckTimer()
        If Not TimerVentleer0.Enabled And Not TimerVentleer1.Enabled And Not TimerVentleer2.Enabled And Not TimerVentleer3.Enabled And Not TimerVentleer4.Enabled And Not TimerVentleer5.Enabled _
    And Not TimerVentleer6.Enabled And Not TimerVentleer7.Enabled And Not TimerVentleer8.Enabled And Not TimerVentleer9.Enabled Then
            IntLeer = False
            Buttons_Grey()
            If Not Ausl_U_Fotosetup Then
                btnFotosUndAuslösen.BackColor = Farbe_Buttons
            Else
                btnFotosUndAuslösen.BackColor = Color.ForestGreen
            End If
        Else
            Buttons_Wheat()
        End If
    End Sub
#End Region

#Region "Timerroutinen Ventilkorrektur "

#End Region
#Region "Sonstige Ereignisse"
    Private Sub Nachrichten_Textchanged(sender As Object, e As EventArgs)
        ' Header scrollen bei neuem Eintrag
        Nachrichten.ScrollToCaret()
    End Sub
    ''' <summary>
    ''' Switches the row area between the per-row Bemerkungen boxes and the single Kommentar box.
    ''' The header label swaps between linie(3) and linie(24) to match. BemKom records which view is
    ''' shown.
    ''' </summary>
    Private Sub BtnBemKom_Click(sender As Object, e As EventArgs)
        If BemKom = True Then
            ' The loop bound is inclusive, so rows 0 through Zeilen_visible are all hidden.
            For n = 0 To Zeilen_visible
                Bemerkungen(n).Visible = False
            Next

            lblZeile2(3).Text = linie(24)

            Kommentar.Visible = True
            BemKom = False

        ElseIf BemKom = False Then

            For n = 0 To Zeilen_visible
                Bemerkungen(n).Visible = True
            Next

            lblZeile2(3).Text = linie(3)

            Kommentar.Visible = False
            BemKom = True
        End If
    End Sub
#End Region
#Region "Txt...., Zwangspause, Handler "

    Private Sub TxtZwangspause_enter(sender As Object, e As EventArgs)
        ' we are entering input mode
        If Not IsNumeric(txtZwangspause.Text) Then
            txtZwangspause.Text = 0
        End If
        txtZwangspause.SelectAll()
        txtZwangspause.BackColor = Color.Aqua
        txtZwangspause.ForeColor = Color.Red
    End Sub
    ''' <summary>
    ''' Arrow keys step the forced-pause value. Each Case expression is 38 or 40 combined by And
    ''' with a Boolean, which gives the key code when the condition is True and 0 when it is False.
    ''' A branch therefore matches only when the key and the text condition both fit. Up on "" gives
    ''' 0, Up on "4" gives 5, and Down on "0" does nothing, so the value never goes below zero.
    ''' </summary>
    Private Sub TxtZwangspause_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        Select Case e.KeyData
            Case 38 And txtZwangspause.Text = "" ' cursor UP NO Loop
                txtZwangspause.Text = 0
            Case 38 And IsNumeric(txtZwangspause.Text) ' cursor UP NO Loop
                txtZwangspause.Text += 1
            Case 40 And txtZwangspause.Text = "" ' cursor Down NO Loop
                txtZwangspause.Text = 0

            Case 40 And txtZwangspause.Text = "0"
            Case 40 And IsNumeric(txtZwangspause.Text)
                txtZwangspause.Text -= 1
        End Select
    End Sub
    ''' <summary>
    ''' Negative values are reset to "0" here rather than stepped. Any other numeric value is passed
    ''' to CountUpDown with a step of 1, and tb receives the new text.
    ''' </summary>
    Private Sub TxtZwangspause_Mousewheel(sender As Object, e As System.EventArgs)
        Dim tb As String = ""


        If IsNumeric(txtZwangspause.Text) Then

            Select Case True
                Case txtZwangspause.Text = ""
                    txtZwangspause.Text = 0
                Case txtZwangspause.Text < 0
                    txtZwangspause.Text = "0"
                Case Else
                    CountUpDown(e, txtZwangspause, tb, 1)
            End Select
        End If

    End Sub
    ''' <summary>
    ''' Non-numeric or negative text becomes "0", so the CShort that follows always sees a number.
    ''' For example, "-3" is stored as 0. Zwangspause only changes when the box loses focus.
    ''' </summary>
    Private Sub TxtZwangspause_leave(sender As Object, e As EventArgs)
        ' we are leaving input mode
        If Not IsNumeric(txtZwangspause.Text) OrElse CDbl(txtZwangspause.Text) < 0 Then
            txtZwangspause.Text = "0"
        End If
        txtZwangspause.BackColor = Farbe_Textbox
        txtZwangspause.ForeColor = Farbe_Vordergrund
        Zwangspause = CShort(txtZwangspause.Text)
    End Sub

    ''' <summary>
    ''' Shared handler for every box in txtLoop. The sender is matched to its index by reference.
    ''' Loophandler selects the action: 1 for leave, 2 for enter, 3 for mouse wheel. In every mode,
    ''' Loopwerte at the same index is kept in step with the text.
    ''' </summary>
    Private Sub Txt_Handler(sender As Object, e As EventArgs)

        Dim tb As TextBox = CType(sender, TextBox)

        Dim indexValue As Integer = -1
        Dim i As Integer
        For i = LBound(txtLoop) To UBound(txtLoop)
            If txtLoop(i) Is tb Then
                indexValue = i
                Exit For
            End If
        Next
        ' If the sender is not in txtLoop, indexValue stays -1 and none of the three branches
        ' runs.
        If indexValue >= 0 And Loophandler = 1 Then

            ' we are leaving input mode
            If Not IsNumeric(txtLoop(indexValue).Text) Then
                txtLoop(indexValue).Text = 0
            End If
            If CDbl(txtLoop(indexValue).Text) < 0 Then
                txtLoop(indexValue).Text = 0 : End If
            ' Storing with CShort means the value must fit a 16-bit signed range.
            Loopwerte(indexValue) = CShort(txtLoop(indexValue).Text)
            txtLoop(indexValue).BackColor = Farbe_Textbox
            txtLoop(indexValue).ForeColor = Farbe_Vordergrund
        End If
        If indexValue >= 0 And Loophandler = 2 Then

            ' we are entering input mode
            If Not IsNumeric(txtLoop(indexValue).Text) Then
                txtLoop(indexValue).Text = 0
            End If
            If CDbl(txtLoop(indexValue).Text) < 0 Then
                txtLoop(indexValue).Text = 0 : End If
            Loopwerte(indexValue) = CShort(txtLoop(indexValue).Text)
            txtLoop(indexValue).SelectAll()
            txtLoop(indexValue).BackColor = Color.Aqua
            txtLoop(indexValue).ForeColor = Color.Red
        End If
        If indexValue >= 0 And Loophandler = 3 Then

            ' txt-text value is numeric
            Dim tb2 As String = ""


            If IsNumeric(txtLoop(indexValue).Text) Then

                Select Case True
                    Case txtLoop(indexValue).Text = ""
                        txtLoop(indexValue).Text = "1"
                        Loopwerte(indexValue) = CShort(txtLoop(indexValue).Text)
                    Case txtLoop(indexValue).Text < 0
                        txtLoop(indexValue).Text = "0"
                        Loopwerte(indexValue) = CShort(txtLoop(indexValue).Text)
                    Case Else
                        ' The original event args are passed along, and CountUpDown reads Delta
                        ' from them to choose the step direction.
                        CountUpDown(e, txtLoop(indexValue), tb2, 1)
                        Loopwerte(indexValue) = CShort(txtLoop(indexValue).Text)
                End Select
            End If

        End If

    End Sub

#End Region
#Region "Buttons"
    ''' <summary>
    ''' Both flags are cleared first, so a single trigger never inherits the photo-setup state from
    ''' an earlier click. Nothing is sent unless cT_Bereit is set.
    ''' </summary>
    Private Sub BtnAuslösen_Click(sender As Object, e As EventArgs)

        Fotosetup_Taster = False
        Fotosetup_gedrueckt = False
        If cT_Bereit Then
            Buttons_Wheat()


            If Not Ausl_U_Fotosetup Then
                ' A positive forced pause sets Zwangspause_bool before sending, so AllesSenden can
                ' read it.
                If CDbl(txtZwangspause.Text) > 0 Then Zwangspause_bool = True
                AllesSenden()

            Else
                ' Fotosetup gedrückt
                Fotosetup_gedrueckt = True
                AllesSenden()


                ' Wartezeit takes the time of the last checked row whose Vnum is 10. If no row
                ' matches, Wartezeit keeps its previous value.
                For jj = 0 To Zeilen

                    If Vcbox(jj) And Vnum(jj) = 10 Then Wartezeit = Szeit(jj)


                Next

                ' Waits for that row's time plus 1000 before the second send, which goes out with
                ' Fotosetup_gedrueckt cleared.
                Wait(Wartezeit + 1000)
                Fotosetup_gedrueckt = False
                AllesSenden()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Toggles combined photo-setup-and-trigger mode. Both branches clear Fotosetup_Taster and
    ''' reset btnFotosetup, so this mode and the right-click Fotosetup mode are never active
    ''' together.
    ''' </summary>
    Private Sub BtnFotosUndAuslösen_Click(sender As Object, e As EventArgs)
        If Ausl_U_Fotosetup Then
            btnFotosUndAuslösen.BackColor = Farbe_Buttons
            Ausl_U_Fotosetup = False
            Fotosetup_Taster = False
            btnFotosetup.BackColor = Farbe_Buttons

        Else
            btnFotosUndAuslösen.BackColor = Color.ForestGreen
            Ausl_U_Fotosetup = True
            Fotosetup_Taster = False
            btnFotosetup.BackColor = Farbe_Buttons
            ExtLeer = False

        End If
    End Sub

    Private Sub BtnBlitz_Click(sender As Object, e As EventArgs)

        If cT_Bereit Then
            Textstring_sortiert = 0 & sk & 0 & sk & 0 & sk & 7 & sk & 5
            OTText()
        End If

    End Sub
    ''' <summary>
    ''' A left click sends the setup when cT_Bereit is set. A right click toggles Fotosetup_Taster
    ''' and clears Ausl_U_Fotosetup, so only one of the two modes is on. Fotosetup_gedrueckt is set
    ''' first, whichever button is used.
    ''' </summary>
    Private Sub BtnFotosetup_Click(sender As System.Object, e As MouseEventArgs)

        Fotosetup_gedrueckt = True
        If e.Button = MouseButtons.Left AndAlso cT_Bereit Then
            Fotosetup_Taster = False
            Buttons_Wheat()
            AllesSenden()
        End If
        If e.Button = MouseButtons.Right And Fotosetup_Taster Then
            btnFotosetup.BackColor = Farbe_Buttons
            Fotosetup_Taster = False
            btnFotosUndAuslösen.BackColor = Farbe_Buttons
            Ausl_U_Fotosetup = False
        ElseIf e.Button = MouseButtons.Right And Not Fotosetup_Taster Then
            btnFotosetup.BackColor = Color.ForestGreen
            Fotosetup_Taster = True

            btnFotosUndAuslösen.BackColor = Farbe_Buttons
            Ausl_U_Fotosetup = False
            ExtLeer = False
        End If
    End Sub
    ''' <summary>
    ''' Widens the form by WindowLOG to show the log pane, or shrinks it back. The log text is
    ''' reloaded in both cases.
    ''' </summary>
    Private Sub BtnLOG_Click(sender As Object, e As EventArgs)

        If LOG_Visible = False Then
            Me.Size = New System.Drawing.Size(WindowX + WindowLOG, WindowY)
            LOG_Visible = True

        ElseIf LOG_Visible = True Then
            Me.Size = New System.Drawing.Size(WindowX, WindowY)
            LOG_Visible = False
        End If
        Show_Log()
    End Sub
    Private Sub CheckBoxLOG_checked(sender As Object, e As EventArgs)

        If checkboxLOG.Checked Then
            LOG_Write = True
        Else
            LOG_Write = False
        End If
    End Sub
    '   LOG schreiben bei DETECTED
    Private Sub Log()

        ' logdatei is opened by a relative path, so the current directory is first moved to
        ' verzeichnis and then to its setup subfolder.
        Directory.SetCurrentDirectory(verzeichnis)
        Directory.SetCurrentDirectory("setup")
        If LOG_Write And IsNumeric(txtboxLOG.Text) Then
            ' The picture number comes from txtboxLOG. Nothing is written unless logging is on and
            ' that text is numeric.
            Bildnummer = CShort(txtboxLOG.Text)

            Try

                Dim oStream As New FileStream(logdatei, FileMode.Append)
                Using oStreamWriter As New StreamWriter(oStream)

                oStreamWriter.WriteLine(linie(40) & " " & txtboxLOG.Text & vbTab & vbTab & DateTime.Now.ToString("G"))
                oStreamWriter.WriteLine(linie(34) & " " & filename)
                oStreamWriter.WriteLine("")

                If Not Fotosetup_gedrueckt Then


                    For k As Integer = 0 To Zeilen_visible


                        If Vcbox(k) Then

                            If IsNumeric(Me.cboVentil(k).SelectedItem) Then

                                ' A valve number of 10 is written without the leading space that
                                ' single-digit numbers get, so the columns stay aligned.
                                If Me.cboVentil(k).SelectedItem = 10 Then

                                    oStreamWriter.Write(Me.cboVentil(k).SelectedItem)
                                Else

                                    oStreamWriter.Write(" " & Me.cboVentil(k).SelectedItem)

                                End If

                            Else
                                oStreamWriter.Write(Me.cboVentil(k).SelectedItem)
                            End If
                            oStreamWriter.Write(vbTab)
                            ' Pads the first value to a fixed width before the tab. For example,
                            ' "7" is written as four spaces plus 7, and "250" as two spaces plus
                            ' 250. Negative values match no branch and are written without
                            ' padding.
                            If CDbl(Me.txtArray1(k).Text) >= 0 And CDbl(Me.txtArray1(k).Text) < 10 Then
                                oStreamWriter.Write("    " & Me.txtArray1(k).Text & vbTab)
                            ElseIf CDbl(Me.txtArray1(k).Text) >= 10 And CDbl(Me.txtArray1(k).Text) < 100 Then
                                oStreamWriter.Write("   " & Me.txtArray1(k).Text & vbTab)
                            ElseIf CDbl(Me.txtArray1(k).Text) >= 100 And CDbl(Me.txtArray1(k).Text) < 1000 Then
                                oStreamWriter.Write("  " & Me.txtArray1(k).Text & vbTab)
                            ElseIf CDbl(Me.txtArray1(k).Text) >= 1000 Then
                                oStreamWriter.Write(" " & Me.txtArray1(k).Text & vbTab)
                            End If

                            ' The second value column is written only when the row's valve
                            ' selection is numeric.
                            If IsNumeric(Me.cboVentil(k).SelectedItem) = True Then

                                oStreamWriter.Write(vbTab)


                                If CDbl(Me.txtArray2(k).Text) >= 0 And CDbl(Me.txtArray2(k).Text) < 10 Then

                                    oStreamWriter.Write("   " & Me.txtArray2(k).Text)

                                ElseIf CDbl(Me.txtArray2(k).Text) >= 10 And CDbl(Me.txtArray2(k).Text) < 100 Then

                                    oStreamWriter.Write("  " & Me.txtArray2(k).Text)

                                ElseIf CDbl(Me.txtArray2(k).Text) >= 100 And CDbl(Me.txtArray2(k).Text) < 1000 Then

                                    oStreamWriter.Write(" " & Me.txtArray2(k).Text)

                                End If

                            End If
                            ' Writes the third value as a three-digit fraction: "5" becomes
                            ' ".005", "42" becomes ".042", and "250" becomes ".250".
                            If CDbl(Me.txtArray3(k).Text) >= 0 And CDbl(Me.txtArray3(k).Text) < 10 Then
                                oStreamWriter.Write(".00" & Me.txtArray3(k).Text)
                            ElseIf CDbl(Me.txtArray3(k).Text) >= 10 And CDbl(Me.txtArray3(k).Text) < 100 Then
                                oStreamWriter.Write(".0" & Me.txtArray3(k).Text)
                            ElseIf CDbl(Me.txtArray3(k).Text) >= 100 And CDbl(Me.txtArray3(k).Text) < 1000 Then
                                oStreamWriter.Write("." & Me.txtArray3(k).Text)
                            End If

                            oStreamWriter.Write(vbTab & "   " & Me.Bemerkungen(k).Text)

                            ' neue Zeile erzeugen schreiben
                            oStreamWriter.Write(vbCrLf)

                        End If ' Vcbox(k)
                    Next
                Else
                    oStreamWriter.WriteLine(linie(42))
                End If
                oStreamWriter.WriteLine(linie(43) & Kameralag)
                oStreamWriter.WriteLine("___________________________________")

                oStreamWriter.Close()
                End Using
            Catch ex As Exception
                ' On any error, the message box shows linie(44) and the rest of the block is
                ' dropped.
                Nachrichten.Text = linie(44)
            End Try
            ' The picture number is increased even if writing failed, so the next entry uses the
            ' next number.
            Bildnummer += 1
            txtboxLOG.Text = Bildnummer


        End If
    End Sub
    ''' <summary>
    ''' Reloads the whole log file into the rich text box. It then puts the caret at the end and
    ''' scrolls there, so the newest block is visible.
    ''' </summary>
    Private Sub Show_Log()
        richtxtboxLOG.SelectAll()
        richtxtboxLOG.Clear()
        Directory.SetCurrentDirectory(verzeichnis)
        Directory.SetCurrentDirectory("setup")
        richtxtboxLOG.Text = My.Computer.FileSystem.ReadAllText(logdatei)
        richtxtboxLOG.SelectionStart = Len(richtxtboxLOG.Text)
        richtxtboxLOG.ScrollToCaret()
    End Sub
    Private Sub TxtboxLOG_enter(sender As Object, e As EventArgs)
        ' we are entering input mode
        If Not IsNumeric(txtboxLOG.Text) Then
            txtboxLOG.Text = 0
        End If
        txtboxLOG.SelectAll()
        txtboxLOG.BackColor = Color.Aqua
        txtboxLOG.ForeColor = Color.Red
    End Sub
    ''' <summary>
    ''' On leaving the box, non-numeric or negative input becomes "0". Log later skips writing only
    ''' if this text is not numeric.
    ''' </summary>
    Private Sub TxtboxLOG_leave(sender As Object, e As EventArgs)
        ' we are leaving input mode
        If Not IsNumeric(txtboxLOG.Text) OrElse CDbl(txtboxLOG.Text) < 0 Then
            txtboxLOG.Text = "0"
        End If
        txtboxLOG.BackColor = Farbe_Textbox
        txtboxLOG.ForeColor = Farbe_Vordergrund
    End Sub


    ''' <summary>
    ''' Steps the box's value by Increments: up for a positive Delta, down for a negative one. A
    ''' value already at or below zero is not reduced further. ptValue is handed back holding the
    ''' resulting text. For example, "3" scrolled up becomes "4", and "0" scrolled down stays "0".
    ''' </summary>
    Private Sub CountUpDown(e As MouseEventArgs, tb As TextBox, ByRef ptValue As String, Optional Increments As Integer = 1)
        Dim TempNum As Double
        ' Mousevariablen
        If IsNothing(TempNum) Or Not IsNumeric(TempNum) Then
            TempNum = 1


        Else
            With tb

                If e.Delta > 0 Then
                    'scrolled up increment value
                    TempNum = Val(CDbl(.Text)) + Increments
                    .Text = CStr(TempNum)
                    ptValue = .Text
                ElseIf e.Delta < 0 Then
                    ' scrolled down
                    If Val(.Text) <= 0 Then
                        ' value is zero already
                        ptValue = .Text
                        Exit Sub
                    End If
                    ' reduce value by increments
                    TempNum = Val(CDbl(.Text)) - Increments
                    .Text = CStr(TempNum)
                    ptValue = .Text
                End If
            End With
        End If
    End Sub
#End Region
#Region "Undo & Redo"
    ''' <summary>
    ''' undonummer runs around a ring of slots 1 to 6. Stepping back from 1 wraps to 6. undostep and
    ''' redostep count how far undo and redo may go, and they enable or grey out the buttons.
    ''' undoredobutton is True only while UndoWrite runs.
    ''' </summary>
    Private Sub BtnUndo_Click(sender As System.Object, e As System.EventArgs)

        ' The window position is saved before UndoWrite, so it can be restored afterwards.
        WindowXpos = Location.X


        WindowYpos = Location.Y
        undoredobutton = True
        undonummer -= 1
        If undonummer < 1 Then undonummer = 6
        If undonummer > 6 Then undonummer = 1

        undostep -= 1
        ' Undo is greyed once undostep falls to 1.
        If undostep = 1 Then btnUndo.Enabled = False ' grey
        UndoWrite()
        btnRedo.Enabled = True
        redostep += 1
        If redostep > 6 Then btnRedo.Enabled = False ' grey
        undoredobutton = False

    End Sub
    ''' <summary>
    ''' Moves one slot forward in the same six-slot ring, so 6 wraps to 1. Redo is greyed once
    ''' redostep falls to 1, and undo becomes available again.
    ''' </summary>
    Private Sub BtnRedo_Click(sender As System.Object, e As System.EventArgs)


        WindowXpos = Location.X
        WindowYpos = Location.Y
        undoredobutton = True
        undonummer += 1
        If undonummer > 6 Then undonummer = 1
        undostep += 1
        redostep -= 1
        UndoWrite()
        If redostep = 1 Then btnRedo.Enabled = False ' grey
        btnUndo.Enabled = True

        undoredobutton = False
    End Sub
#End Region
End Class
