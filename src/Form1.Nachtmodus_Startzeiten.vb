' Switches the form between a night palette and a day palette, and handles editing of each valve
' row: the valve combo, the on/off button and the start-time box with its plus and minus buttons,
' arrow keys and mouse wheel. Every row handler finds its row by searching a control array for the
' sender, then keeps shared per-row state in step: Szeit (start time), Ozeit, Vnum (valve), Vcbox
' (active) and OldValue. OldValue is captured when editing begins (enter, click or index change)
' and compared when it ends (leave), which raises undochange. When a row's valve is
' TricklerVentile - 2, the HSync menu item makes time changes call HBZeit_Vergleich, and the ASync
' menu item passes the same change to every row with a higher valve index. Most changes end by
' calling Hilfszeiten.
Option Explicit On
Option Strict Off

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the shared Farbe_ fields from NachtMode and then paints the rows and panels with them.
    ''' Other handlers read these fields later, for example to restore Farbe_Textbox or Farbe_Blitz
    ''' after an edit, so the palette must be set here before they run. The loops assume the control
    ''' arrays already hold Zeilen + 1 rows, plus the fixed counts used below.
    ''' </summary>
    Private Sub Start_Nachtmode()
        'Beim Laden und anklicken des Nachtmoduses
        If NachtMode Then
            Farbe_Hintergrund = Color.DimGray
            Farbe_Vordergrund = Color.LightGray
            Farbe_Textbox = Color.Gray
            Farbe_Textfeld = Color.DarkGray
            Farbe_TextKommentar = Color.DarkGoldenrod
            Farbe_Blitz = Color.DarkGoldenrod
            Farbe_Buttons = Color.DarkGray
            Farbe_BtnVGR = Color.Black
            Farbe_Zeiten = Color.White 'bei Nachtmodus
            Me.BackColor = Farbe_Hintergrund
            MenuStrip.BackColor = SystemColors.ControlDarkDark
            MenuStrip.Font = New Font("Segoe UI", 12, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            MenuStrip.ForeColor = Color.Gainsboro
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
        Else
            NachtMode = False
            Farbe_Hintergrund = Color.LightSteelBlue
            Farbe_Vordergrund = Color.Black
            Farbe_Textbox = Color.AliceBlue
            Farbe_Textfeld = Color.LightYellow
            Farbe_TextKommentar = Color.LightYellow
            Farbe_Blitz = Color.Khaki
            Farbe_Buttons = Color.LightGray
            Farbe_BtnVGR = Color.Black
            Farbe_Zeiten = Color.DarkGray
            Me.BackColor = Farbe_Hintergrund
            MenuStrip.BackColor = SystemColors.ControlLight
            MenuStrip.Font = New Font("Segoe UI", 12, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            MenuStrip.ForeColor = Color.Black
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
        End If

        Dim i As Integer
        ' Each row first gets the plain text box, label and remark colors. Rows with an enlarged
        ' valve are then overridden inside the same pass.
        For i = 0 To Zeilen
            txtArray1(i).BackColor = Farbe_Textbox
            txtArray1(i).ForeColor = Farbe_Vordergrund
            txtAddition.BackColor = Farbe_Textbox
            txtAddition.ForeColor = Farbe_Vordergrund
            txtArray2(i).BackColor = Farbe_Textbox
            txtArray2(i).ForeColor = Farbe_Vordergrund
            txtArray3(i).BackColor = Farbe_Textbox
            txtArray3(i).ForeColor = Farbe_Vordergrund
            lblOeffzeit(i).BackColor = Farbe_Textfeld
            lblOeffzeit(i).ForeColor = Farbe_Zeiten
            Bemerkungen(i).BackColor = Farbe_Textbox
            Bemerkungen(i).ForeColor = Farbe_Vordergrund
            'Den Vergrößerten HB nur farblich behandeln!! NICHT in der Bemerkung!
            If (cboVentil(i).SelectedIndex > (TricklerVentile - 3)) Then
                ' A valve index above TricklerVentile - 3 marks an enlarged row; if
                ' TricklerVentile were 8, indexes 6, 7 and 8 would qualify. Such rows hide their
                ' second box, take the flash color and show Szeit alone as opening time. This pass
                ' only hides the box; CboVentil_Farben is where it is shown again.
                txtArray2(i).Visible = False
                txtArray1(i).BackColor = Farbe_Blitz
                txtArray3(i).BackColor = Farbe_Blitz
                lblOeffzeit(i).Text = CStr(Szeit(i))
            End If
        Next

        btnBemKom.BackColor = Farbe_Buttons
        btnBemKom.ForeColor = Farbe_Vordergrund
        Kommentar.BackColor = Farbe_TextKommentar   ' LightYellow
        Kommentar.ForeColor = Color.Black
        Nachrichten.BackColor = Farbe_Textbox
        Nachrichten.ForeColor = Farbe_Vordergrund

        Dim j As Integer
        ' Fixed sizes: six lblZeile2 labels, four lblLoop labels and two txtLoop boxes.
        For j = 0 To 5
            lblZeile2(j).BackColor = Farbe_Hintergrund
            lblZeile2(j).ForeColor = Farbe_Vordergrund
        Next j

        For j = 0 To 3
            lblLoop(j).BackColor = Farbe_Hintergrund
            lblLoop(j).ForeColor = Farbe_Vordergrund
        Next j

        For j = 0 To 1
            txtLoop(j).BackColor = Farbe_Textbox
            txtLoop(j).ForeColor = Farbe_Vordergrund
        Next j

        'Button Flattern:
        lblLoop(2).BackColor = Farbe_Textfeld 'flword
        ' lblLoop(2) was given background colors by the loop above and is overridden here with the
        ' time-field colors.
        lblLoop(2).ForeColor = Farbe_Zeiten

        ' The five txtSZPlus boxes belong to rows 3 to 7, as mapped in CkbVentil_clicked.
        For j = 0 To 4
            txtSZPlus(j).BackColor = Farbe_Textbox
            txtSZPlus(j).ForeColor = Farbe_Vordergrund
        Next j

        ' Nur für Zeiten
        lblHilfszeiten.BackColor = Farbe_Textfeld
        lblHilfszeiten.ForeColor = Farbe_Zeiten
        txtZwangspause.BackColor = Farbe_Textbox
        txtZwangspause.ForeColor = Farbe_Vordergrund

        'Button Auslösen/Fokus:
        With btnAuslösen
            ' The four action buttons follow cT_Bereit: when ready they are enabled with normal
            ' colors, otherwise they are painted IndianRed. In this not-ready branch btnAuslösen
            ' keeps its current Enabled state, while the other three are disabled.
            If cT_Bereit Then
                .Enabled = True
                .BackColor = Farbe_Buttons
                .ForeColor = Farbe_BtnVGR
            Else
                .BackColor = Color.IndianRed
                .ForeColor = Farbe_BtnVGR
            End If
        End With

        'Button Fotosetup
        With btnFotosetup
            If cT_Bereit Then
                .Enabled = True
                .BackColor = Farbe_Buttons
                .ForeColor = Farbe_BtnVGR
            Else
                .BackColor = Color.IndianRed
                .ForeColor = Farbe_BtnVGR
                .Enabled = False
            End If
        End With

        'Button Blitz
        With btnBlitz
            If cT_Bereit Then
                .Enabled = True
                .BackColor = Farbe_Buttons
                .ForeColor = Farbe_BtnVGR
            Else
                .BackColor = Color.IndianRed
                .ForeColor = Farbe_BtnVGR
                .Enabled = False
            End If
        End With

        'Button FotosundAuslösen
        With btnFotosUndAuslösen
            If cT_Bereit Then
                .Enabled = True
                .BackColor = Farbe_Buttons
                .ForeColor = Farbe_BtnVGR
            Else
                .BackColor = Color.IndianRed
                .ForeColor = Farbe_BtnVGR
                .Enabled = False
            End If
        End With

        'Button LOG und Co
        With btnLOG
            .BackColor = Farbe_Buttons
            .ForeColor = Farbe_BtnVGR
        End With

        With richtxtboxLOG
            .BackColor = Farbe_Textbox
            .ForeColor = Farbe_Vordergrund
        End With

        With checkboxLOG
            .BackColor = Farbe_Hintergrund
            .ForeColor = Farbe_Vordergrund
        End With

        With txtboxLOG
            .BackColor = Farbe_Textbox
            .ForeColor = Farbe_Vordergrund   ' schwarz
        End With
    End Sub

    '########## NUP zum Lesen des eingestellten Ventils und MAHF-Drehen ##########
    Private Sub CboVentil_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Identifiziert NUP und cbox
        Dim cBoxArray As ComboBox = CType(sender, ComboBox)

        ' Finalizes a valve choice when the combo loses focus. It forces a selection, colors the
        ' box, stores the valve in Vnum and raises undochange if Vnum differs from the OldValue
        ' that CboVentil_Farben saved before the change.
        Dim IndexOfSender As Integer = -1

        ' Linear search by object identity. If the sender is not in cboVentil, IndexOfSender stays
        ' -1 and the whole body is skipped.
        For i As Integer = LBound(cboVentil) To UBound(cboVentil)
            If cboVentil(i) Is cBoxArray Then
                IndexOfSender = i
                Exit For
            End If
        Next i

        If IndexOfSender >= 0 Then

            ' With no selection (SelectedIndex -1) the row falls back to valve 0, so this handler
            ' never stores -1 in Vnum.
            If cboVentil(IndexOfSender).SelectedIndex < 0 Then
                cboVentil(IndexOfSender).SelectedIndex = 0
            End If

            'Neue Farben plus Neues Ventil:
            For k As Integer = 0 To TricklerVentile
                ' Only an index from 0 to TricklerVentile picks a color from Ventilfarben. An
                ' index outside that range keeps the current background.
                If cboVentil(IndexOfSender).SelectedIndex = k Then
                    cboVentil(IndexOfSender).BackColor = Ventilfarben(k)
                End If
            Next
            Vnum(IndexOfSender) = CShort(cboVentil(IndexOfSender).SelectedIndex)
            'Undo Vergleich neu:
            If OldValue(IndexOfSender) <> Vnum(IndexOfSender) Then
                ' undochange is raised in these handlers and cleared once AllesSenden has saved
                ' the undo step.
                undochange = True
            End If
        End If
    End Sub

    '########## Wenn NUP einen neuen Index hat ##########
    Private Sub CboVentil_Farben(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Identifiziert NUP und cbox
        Dim cBoxArray As ComboBox = CType(sender, ComboBox)

        ' Runs when a row's valve index changes. It saves the previous Vnum as OldValue, recolors
        ' the box, switches the row between the enlarged and normal layout, and then stores the
        ' new index in Vnum.
        Dim IndexOfSender As Integer = -1

        For i As Integer = LBound(cboVentil) To UBound(cboVentil)
            If cboVentil(i) Is cBoxArray Then
                IndexOfSender = i
                ' OldValue must be taken here, before Vnum is overwritten below; otherwise the
                ' undo comparisons here and in CboVentil_Leave would always see equal values.
                OldValue(i) = Vnum(i)
                Exit For
            End If
        Next i

        If IndexOfSender >= 0 Then

            ' ########## NUP ########
            ' Neue Farben bei Index-Wechsel plus Neues Ventil (Vnum):
            For k As Integer = 0 To TricklerVentile
                If cboVentil(IndexOfSender).SelectedIndex = k Then
                    cboVentil(IndexOfSender).BackColor = Ventilfarben(k)
                End If
                'Den Vergrößerten HB nur farblich behandeln!! NICHT in der Bemerkung!
                If (cboVentil(IndexOfSender).SelectedIndex > (TricklerVentile - 3)) Then
                    ' Enlarged valve (index above TricklerVentile - 3): the second box is hidden,
                    ' both remaining boxes take the flash color, and the opening time is Szeit
                    ' alone.
                    txtArray2(IndexOfSender).Visible = False
                    txtArray1(IndexOfSender).BackColor = Farbe_Blitz
                    txtArray3(IndexOfSender).BackColor = Farbe_Blitz
                    lblOeffzeit(IndexOfSender).Text = CStr(Szeit(IndexOfSender))
                    ' Zeiten brauchen einen neuen Anstoss
                    Hilfszeiten()
                Else
                    'wieder normalisieren bei anderer Eingabe
                    txtArray2(IndexOfSender).Visible = True
                    ' Any other valve restores the second box and the normal colors, and the label
                    ' shows Szeit + Ozeit; for example, Szeit 120 and Ozeit 30 show 150.
                    txtArray1(IndexOfSender).BackColor = Farbe_Textbox
                    txtArray3(IndexOfSender).BackColor = Farbe_Textbox
                    lblOeffzeit(IndexOfSender).Text = CStr(Szeit(IndexOfSender) + Ozeit(IndexOfSender))
                End If
            Next
            Vnum(IndexOfSender) = CShort(cboVentil(IndexOfSender).SelectedIndex)

            'Undo Vergleich neu:
            If OldValue(IndexOfSender) <> cboVentil(IndexOfSender).SelectedIndex Then
                ' The comparison uses SelectedIndex directly, which equals the Vnum just stored.
                undochange = True
            End If
        End If
    End Sub

#Region "Arrays"
    '########## Click Box zur Aktivierung und Anzeigen ##########
    Private Sub CkbVentil_clicked(ByVal sender As System.Object, ByVal e As System.EventArgs)

        '     Identifiziert NUP und cbox
        Dim clickedButton As Button = CType(sender, Button)

        ' Toggles a row between active and inactive. Vcbox holds the state, and the button image,
        ' the Enabled state of the row's inputs and the combo color all follow it. Hilfszeiten is
        ' rerun at the end.
        Dim IndexOfSender As Integer = -1

        For i As Integer = LBound(ckbVentil) To UBound(ckbVentil)
            If ckbVentil(i) Is clickedButton Then
                IndexOfSender = i
                Exit For
            End If
        Next i

        'this entry was found in the array,
        If IndexOfSender >= 0 And Vcbox(IndexOfSender) = True Then
            ' Turning off shows image 3 and disables every input of the row.
            ckbVentil(IndexOfSender).Image = Button_bilder(3)
            Vcbox(IndexOfSender) = False
            cboVentil(IndexOfSender).Enabled = False
            txtArray1(IndexOfSender).Enabled = False
            txtArray2(IndexOfSender).Enabled = False
            Bemerkungen(IndexOfSender).Enabled = False
            txtArray3(IndexOfSender).Enabled = False
            ' Only rows 3 to 7 own an extra txtSZPlus box, found at row index minus 3; for
            ' example, row 5 maps to txtSZPlus(2).
            If IndexOfSender > 2 And IndexOfSender < 8 Then
                txtSZPlus(IndexOfSender - 3).Enabled = False
            End If

        Else
            ' Muss erst mit Bedingung True ausgeführt werden, Logfile !!
            Vnum(IndexOfSender) = CShort(cboVentil(IndexOfSender).SelectedIndex)
            ' Turning on shows image 2 and enables the inputs again. Vnum has just been refreshed
            ' from the combo, so the reactivated row carries its current valve.
            ckbVentil(IndexOfSender).Image = Button_bilder(2)
            Vcbox(IndexOfSender) = True
            cboVentil(IndexOfSender).Enabled = True
            txtArray1(IndexOfSender).Enabled = True
            txtArray2(IndexOfSender).Enabled = True
            Bemerkungen(IndexOfSender).Enabled = True
            txtArray3(IndexOfSender).Enabled = True
            If IndexOfSender > 2 And IndexOfSender < 8 Then
                txtSZPlus(IndexOfSender - 3).Enabled = True
            End If
        End If

        'CheckBox Farben wechseln
        If Vcbox(IndexOfSender) = True Then
            ' An active row shows its valve color, indexing Ventilfarben directly by
            ' SelectedIndex, so a valid selection is expected here. An inactive row takes the
            ' neutral button color.
            cboVentil(IndexOfSender).BackColor = Ventilfarben(cboVentil(IndexOfSender).SelectedIndex)
        Else
            cboVentil(IndexOfSender).BackColor = Farbe_Buttons
        End If

        Hilfszeiten()
    End Sub

    '########## Rechtsklick vermindern Array1 ##########
    Private Sub BtnMinus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        '     Identifiziert NUP und cbox
        Dim clickedButton As Button = CType(sender, Button)
        ' Lowers the row's start time by the txtAddition step, applies the HSync and ASync linkage
        ' and clamps at 0. OldValue keeps Szeit from before the change for the undo check in
        ' BtnMinus_leave.
        Dim IndexOfSender As Integer = -1
        ' The step is read with CShort, so txtAddition must hold a number within Short range;
        ' non-numeric text makes the conversion throw.
        Dim Schritt As Short = CShort(txtAddition.Text)

        For i As Integer = LBound(btnMinus) To UBound(btnMinus)
            If btnMinus(i) Is clickedButton Then
                IndexOfSender = i
                OldValue(i) = CShort(Szeit(i))
                Exit For
            End If
        Next i

        If IndexOfSender >= 0 Then

            ' Example: text 25 with step 10 gives 15. Text 5 with step 10 gives -5, which is
            ' clamped to 0 further down.
            txtArray1(IndexOfSender).Text = CStr(CDbl(txtArray1(IndexOfSender).Text) - Schritt)
            ' At this point HBZeit_Vergleich sees the box holding the new value, unclamped, while
            ' Szeit(IndexOfSender) still holds the old one.
            If cboVentil(IndexOfSender).SelectedIndex = TricklerVentile - 2 And HSyncToolStripMenuItem.Checked = True Then
                HBZeit_Vergleich()
            End If

            'Die nachfolgenden Zeiten vergrößern, wenn ASync aktiviert ist. Nur für dieses Ventil!
            If cboVentil(IndexOfSender).SelectedIndex = TricklerVentile - 2 And ASyncToolStripMenuItem.Checked = True Then
                ' ASync: a change on a row with valve TricklerVentile - 2 moves every row with a
                ' higher valve index by the same step. With TricklerVentile 8, a valve-6 row would
                ' also move the rows on valves 7 and 8. These rows may fall below 0 here and are
                ' clamped in the pass further down.
                For i As Integer = 0 To Zeilen
                    If cboVentil(i).SelectedIndex > (TricklerVentile - 2) Then
                        txtArray1(i).Text = CStr(CDbl(txtArray1(i).Text) - Schritt)
                        Szeit(i) = CInt(txtArray1(i).Text)
                    End If
                Next
            End If

            Szeit(IndexOfSender) = CInt(txtArray1(IndexOfSender).Text)

            ' The own row is clamped at 0, and Szeit is then rewritten from the clamped text.
            If CDbl(txtArray1(IndexOfSender).Text) < 0 Then
                txtArray1(IndexOfSender).Text = CStr(0)
            End If
            Szeit(IndexOfSender) = CInt(txtArray1(IndexOfSender).Text)

            ' Rows with a visible second box show Szeit + Ozeit; enlarged rows show Szeit alone.
            If txtArray2(IndexOfSender).Visible = True Then
                lblOeffzeit(IndexOfSender).Text = CStr(Szeit(IndexOfSender) + Ozeit(IndexOfSender))
            Else
                lblOeffzeit(IndexOfSender).Text = CStr(Szeit(IndexOfSender))
            End If

            ' Aqua on red marks the box as being edited, the same marker TxtArray1_enter sets;
            ' BtnMinus_leave restores the palette colors.
            txtArray1(IndexOfSender).BackColor = Color.Aqua
            txtArray1(IndexOfSender).ForeColor = Color.Red
            ' Damit keine Minuswerte gedreht werden:
            If ASyncToolStripMenuItem.Checked = True Then
                ' ASync clean-up: every row's text and Szeit are clamped at 0, and each display is
                ' refreshed through Oeffzeit_anzeigen.
                For i As Integer = 0 To Zeilen
                    If CDbl(txtArray1(i).Text) < 0 Then
                        txtArray1(i).Text = CStr(0)
                    End If
                    If Szeit(i) < 0 Then
                        Szeit(i) = 0
                    End If
                    Oeffzeit_anzeigen(i)
                Next
            End If

            Hilfszeiten()
        End If

    End Sub

    '########## Leave Array1 ##########
    Private Sub BtnMinus_leave(ByVal sender As System.Object, ByVal e As System.EventArgs)

        '     Identifiziert NUP und cbox
        Dim clickedButton As Button = CType(sender, Button)
        ' Finalizes after the minus button loses focus. It clamps the value, copies it to Szeit,
        ' refreshes the label, raises undochange on a net change and removes the edit marker.
        Dim IndexOfSender As Integer = -1

        For i As Integer = LBound(btnMinus) To UBound(btnMinus)
            If btnMinus(i) Is clickedButton Then
                IndexOfSender = i
                Exit For
            End If
        Next i

        If IndexOfSender >= 0 Then
            If CDbl(txtArray1(IndexOfSender).Text) < 0 Then
                txtArray1(IndexOfSender).Text = CStr(0)
            End If

            Szeit(IndexOfSender) = CInt(txtArray1(IndexOfSender).Text)

            If txtArray2(IndexOfSender).Visible = True Then
                lblOeffzeit(IndexOfSender).Text = CStr(Szeit(IndexOfSender) + Ozeit(IndexOfSender))
            Else
                lblOeffzeit(IndexOfSender).Text = CStr(Szeit(IndexOfSender))
            End If

            'Undo Vergleich neu:
            If OldValue(IndexOfSender) <> CDbl(txtArray1(IndexOfSender).Text) Then
                ' OldValue is the Szeit saved by BtnMinus_Click. Several clicks that cancel out
                ' leave the flag unset.
                undochange = True
            End If

            ' Normal colors replace the Aqua/red marker, and enlarged rows then get Farbe_Blitz
            ' back on both boxes.
            txtArray1(IndexOfSender).BackColor = Farbe_Textbox
            txtArray1(IndexOfSender).ForeColor = Farbe_Vordergrund

            If cboVentil(IndexOfSender).SelectedIndex > (TricklerVentile - 3) Then
                txtArray1(IndexOfSender).BackColor = Farbe_Blitz
                txtArray3(IndexOfSender).BackColor = Farbe_Blitz
            End If
        End If
        ' This pass runs even when the sender was not found in btnMinus.
        If ASyncToolStripMenuItem.Checked = True Then
            ' This pass only clamps and does not call Oeffzeit_anzeigen, unlike the one in
            ' BtnMinus_Click.
            For i As Integer = 0 To Zeilen
                If CDbl(txtArray1(i).Text) < 0 Then
                    txtArray1(i).Text = CStr(0)
                End If
                If Szeit(i) < 0 Then
                    Szeit(i) = 0
                End If
            Next
        End If

    End Sub

    '########## Leave Array1 ##########
    Private Sub TxtArray1_leave(ByVal sender As System.Object, ByVal e As System.EventArgs)

        '     Identifiziert NUP und txtbox
        Dim TxtArray As TextBox = CType(sender, TextBox)
        ' Validates typed start times. It sets a default for non-numeric text, clamps to 0..9999,
        ' then refreshes Szeit, the label, the undo flag and the flash span.
        Dim IndexOfSender As Integer = -1

        ' Same identity search as the other handlers; an unknown sender skips everything.
        For i As Integer = LBound(txtArray1) To UBound(txtArray1)
            If txtArray1(i) Is TxtArray Then
                IndexOfSender = i
                Exit For
            End If
        Next i

        If IndexOfSender >= 0 Then
            If Not IsNumeric(txtArray1(IndexOfSender).Text) Then
                ' The default for non-numeric text is (row index + 1) * 100, so row index 2
                ' becomes 300.
                txtArray1(IndexOfSender).Text = CStr((IndexOfSender + 1) * 100)
            End If
            If CDbl(txtArray1(IndexOfSender).Text) < 0 Then
                txtArray1(IndexOfSender).Text = CStr(0)
            End If
            ' Examples: 12000 becomes 9999 and -5 becomes 0.
            If CDbl(txtArray1(IndexOfSender).Text) > 9999 Then
                txtArray1(IndexOfSender).Text = CStr(9999)
            End If

            ' CInt rounds a fractional entry, rounding halves to even, while the text keeps the
            ' fraction; 12.5 is stored as 12.
            Szeit(IndexOfSender) = CInt(txtArray1(IndexOfSender).Text)

            If txtArray2(IndexOfSender).Visible = True Then
                lblOeffzeit(IndexOfSender).Text = CStr(Szeit(IndexOfSender) + Ozeit(IndexOfSender))
            Else
                lblOeffzeit(IndexOfSender).Text = CStr(Szeit(IndexOfSender))
            End If

            'Undo Vergleich neu:
            If OldValue(IndexOfSender) <> CDbl(txtArray1(IndexOfSender).Text) Then
                ' OldValue comes from TxtArray1_enter, so only a net change between entering and
                ' leaving the box raises the flag.
                undochange = True
            End If
            txtArray1(IndexOfSender).BackColor = Farbe_Textbox
            txtArray1(IndexOfSender).ForeColor = Farbe_Vordergrund

            If cboVentil(IndexOfSender).SelectedIndex > (TricklerVentile - 3) Then
                txtArray1(IndexOfSender).BackColor = Farbe_Blitz
                txtArray3(IndexOfSender).BackColor = Farbe_Blitz
            End If
            Hilfszeiten()
        End If
    End Sub

    '########## Enter Array1 ##########
    Private Sub TxtArray1_enter(ByVal sender As System.Object, ByVal e As System.EventArgs)

        '     Identifiziert NUP und txtbox
        Dim TxtArray As TextBox = CType(sender, TextBox)
        ' Saves Szeit into OldValue before editing starts; CShort overflows for values above
        ' 32767. All text is then selected so that typing replaces it, and the edit marker colors
        ' are set, which the leave handlers clear.
        Dim IndexOfSender As Integer = -1
        For i As Integer = LBound(txtArray1) To UBound(txtArray1)
            If txtArray1(i) Is TxtArray Then
                IndexOfSender = i
                OldValue(i) = CShort(Szeit(i))
                Exit For
            End If
        Next i

        If IndexOfSender >= 0 Then
            txtArray1(IndexOfSender).SelectAll()
            'Undo Farbe setzen:
            txtArray1(IndexOfSender).BackColor = Color.Aqua
            txtArray1(IndexOfSender).ForeColor = Color.Red
        End If
    End Sub


#End Region

#Region "Maus TastenArray1"
    ' ##########Pfeiltasten drücken ##########
    Private Sub TxtArray1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Identifiziert NUP und cbox
        Dim TxtArray As TextBox = CType(sender, TextBox)
        ' Arrow keys step the start time by 1, with the same HSync and ASync linkage as the plus
        ' and minus buttons.
        Dim IndexOfSender As Integer = -1
        For i As Integer = LBound(txtArray1) To UBound(txtArray1)
            If txtArray1(i) Is TxtArray Then
                IndexOfSender = i
                Exit For
            End If
        Next i

        If IndexOfSender >= 0 Then
            ' Each Case value joins a Keys value and a Boolean with a bitwise And, which Option
            ' Strict Off allows: True converts to -1 and False to 0. So Keys.Up And True is
            ' Keys.Up, while Keys.Up And False is Keys.None, which an arrow press never matches.
            ' Cases are tried in order, so an empty box is handled before the IsNumeric cases.
            ' KeyData includes modifiers, so Shift+Up matches no case.
            Select Case e.KeyData
                Case Keys.Up And (txtArray1(IndexOfSender).Text = "") ' Werte vergrößern
                    ' Up on an empty box starts at 1. Non-empty, non-numeric text matches no case
                    ' and is left unchanged.
                    txtArray1(IndexOfSender).Text = CStr(1)
                    Szeit(IndexOfSender) = CInt(txtArray1(IndexOfSender).Text)
                Case Keys.Up And IsNumeric(txtArray1(IndexOfSender).Text)
                    txtArray1(IndexOfSender).Text = CStr(CDbl(txtArray1(IndexOfSender).Text) + 1)
                    If cboVentil(IndexOfSender).SelectedIndex = TricklerVentile - 2 And HSyncToolStripMenuItem.Checked = True Then
                        HBZeit_Vergleich()
                    End If
                    'Die nachfolgenden Zeiten vergrößern, wenn ASync aktiviert ist. Nur für dieses Ventil!
                    If cboVentil(IndexOfSender).SelectedIndex = TricklerVentile - 2 And ASyncToolStripMenuItem.Checked = True Then
                        ' ASync passes the +1 to each row with a higher valve index, and each of
                        ' those rows is refreshed through Oeffzeit_anzeigen.
                        For i As Integer = 0 To Zeilen
                            If cboVentil(i).SelectedIndex > (TricklerVentile - 2) Then
                                txtArray1(i).Text = CStr(CDbl(txtArray1(i).Text) + 1)
                                Szeit(i) = CInt(txtArray1(i).Text)
                                Oeffzeit_anzeigen(i)
                            End If
                        Next
                    End If
                    Szeit(IndexOfSender) = CInt(txtArray1(IndexOfSender).Text)
                Case Keys.Down And (txtArray1(IndexOfSender).Text = "") ' Werte verkleinern
                    ' Down on an empty box gives 0. Down on exactly "0" matches the empty case
                    ' that follows, so a plain zero is not stepped below 0.
                    txtArray1(IndexOfSender).Text = CStr(0)
                    Szeit(IndexOfSender) = CInt(txtArray1(IndexOfSender).Text)
                Case Keys.Down And (txtArray1(IndexOfSender).Text = "0")
                    ' Nichts
                Case Keys.Down And IsNumeric(txtArray1(IndexOfSender).Text)
                    ' Down on any other number subtracts 1 from the own row, for example 100
                    ' becomes 99.
                    txtArray1(IndexOfSender).Text = CStr(CDbl(txtArray1(IndexOfSender).Text) - 1)
                    If cboVentil(IndexOfSender).SelectedIndex = TricklerVentile - 2 And HSyncToolStripMenuItem.Checked = True Then
                        HBZeit_Vergleich()
                    End If
                    If cboVentil(IndexOfSender).SelectedIndex = TricklerVentile - 2 And ASyncToolStripMenuItem.Checked = True Then
                        For i As Integer = 0 To Zeilen
                            If cboVentil(i).SelectedIndex > (TricklerVentile - 2) Then
                                txtArray1(i).Text = CStr(CDbl(txtArray1(i).Text) - 1)
                                ' Linked rows stop at 0, as on the minus button.
                                If CDbl(txtArray1(i).Text) < 0 Then txtArray1(i).Text = CStr(0)
                                Szeit(i) = CInt(txtArray1(i).Text)
                                Oeffzeit_anzeigen(i)
                            End If
                        Next
                    End If
                    Szeit(IndexOfSender) = CInt(txtArray1(IndexOfSender).Text)
            End Select
            ' Runs after every key pressed in a start-time box, including keys that matched no
            ' Case.
            Hilfszeiten()
        End If
    End Sub

    '########## MouseWheel ##########
    Private Sub TxtArray1_Mousewheel(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '     Identifiziert NUP und cbox
        Dim txtBoxArray As TextBox = CType(sender, TextBox)

        ' Steps the start time with the mouse wheel through CountUpDown, which receives the event,
        ' the box, an empty addLooptxt and step 1. Linkage works as with the arrow keys, and then
        ' Szeit, the label and Hilfszeiten are refreshed.
        Dim IndexOfSender As Integer = -1

        For i As Integer = LBound(txtArray1) To UBound(txtArray1)
            If txtArray1(i) Is txtBoxArray Then
                IndexOfSender = i
                Exit For
            End If
        Next i
        If IndexOfSender >= 0 Then
            Dim addLooptxt As String = ""
            ' Non-numeric text makes the wheel do nothing at all.
            If IsNumeric(txtArray1(IndexOfSender).Text) Then
                Select Case True
                    Case txtArray1(IndexOfSender).Text = ""
                        txtArray1(IndexOfSender).Text = CStr(1)
                        Exit Sub
                    ' A negative value is reset to "0" and the wheel step is dropped; Szeit and
                    ' the label are left as they were in this case.
                    Case CDbl(txtArray1(IndexOfSender).Text) < 0
                        txtArray1(IndexOfSender).Text = "0"
                        Exit Sub
                    Case Else
                        CountUpDown(e, txtArray1(IndexOfSender), addLooptxt, 1)
                        If cboVentil(IndexOfSender).SelectedIndex = TricklerVentile - 2 And HSyncToolStripMenuItem.Checked = True Then
                            HBZeit_Vergleich()
                        End If
                        'Die nachfolgenden Zeiten vergrößern, wenn ASync aktiviert ist. Nur für dieses Ventil!
                        If cboVentil(IndexOfSender).SelectedIndex = TricklerVentile - 2 And ASyncToolStripMenuItem.Checked = True Then
                            For i As Integer = 0 To Zeilen
                                If cboVentil(i).SelectedIndex > (TricklerVentile - 2) Then
                                    ' Linked rows are stepped with the same event, so they move in
                                    ' the same direction as the sender.
                                    CountUpDown(e, txtArray1(i), addLooptxt, 1)
                                    Szeit(i) = CInt(txtArray1(i).Text)
                                    Oeffzeit_anzeigen(i)
                                End If
                            Next
                        End If
                        Szeit(IndexOfSender) = CInt(txtArray1(IndexOfSender).Text)

                        ' Same label rule as the other handlers: Szeit + Ozeit with a visible
                        ' second box, Szeit alone otherwise.
                        If txtArray2(IndexOfSender).Visible = True Then
                            lblOeffzeit(IndexOfSender).Text = CStr(Szeit(IndexOfSender) + Ozeit(IndexOfSender))
                        Else
                            lblOeffzeit(IndexOfSender).Text = CStr(Szeit(IndexOfSender))
                        End If
                        Hilfszeiten()
                End Select
            End If
        End If

    End Sub

    '########## Rechtsklick vergrößern Array2 ##########
    Private Sub BtnPlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        '-----     Identifiziert NUP und cbox -----------
        Dim clickedButton As Button = CType(sender, Button)
        ' Raises the start time by the txtAddition step and applies the same HSync and ASync
        ' linkage as BtnMinus_Click.
        Dim IndexOfSender As Integer = -1
        ' CShort again requires a numeric step within Short range in txtAddition.
        Dim Schritt As Short = CShort(txtAddition.Text)

        For i As Integer = LBound(btnPlus) To UBound(btnPlus)
            If btnPlus(i) Is clickedButton Then
                IndexOfSender = i
                ' OldValue keeps the Szeit from before the click.
                OldValue(i) = CShort(Szeit(i))
                Exit For
            End If
        Next i

        If IndexOfSender >= 0 Then
            ' Example: text 120 with step 10 gives 130.
            txtArray1(IndexOfSender).Text = CStr(CDbl(txtArray1(IndexOfSender).Text) + Schritt)

            If cboVentil(IndexOfSender).SelectedIndex = TricklerVentile - 2 And HSyncToolStripMenuItem.Checked = True Then
                HBZeit_Vergleich()
            End If
            'Die nachfolgenden Zeiten vergrößern, wenn ASync aktiviert ist. Nur für dieses Ventil!
            If cboVentil(IndexOfSender).SelectedIndex = TricklerVentile - 2 And ASyncToolStripMenuItem.Checked = True Then
                ' With ASync, rows with a higher valve index gain the same step and are refreshed
                ' one by one. This path has no zero clamp because the step is added.
                For i As Integer = 0 To Zeilen
                    If cboVentil(i).SelectedIndex > (TricklerVentile - 2) Then
                        txtArray1(i).Text = CStr(CDbl(txtArray1(i).Text) + Schritt)
                        Szeit(i) = CInt(txtArray1(i).Text)
                        Oeffzeit_anzeigen(i)
                    End If
                Next
            End If
            Szeit(IndexOfSender) = CInt(txtArray1(IndexOfSender).Text)

            If txtArray2(IndexOfSender).Visible = True Then
                lblOeffzeit(IndexOfSender).Text = CStr(Szeit(IndexOfSender) + Ozeit(IndexOfSender))
            Else
                lblOeffzeit(IndexOfSender).Text = CStr(Szeit(IndexOfSender))
            End If

            ' Sets the edit marker; the button's leave handling or TxtArray1_leave restores the
            ' palette colors.
            txtArray1(IndexOfSender).BackColor = Color.Aqua
            txtArray1(IndexOfSender).ForeColor = Color.Red

            Hilfszeiten()
        End If
    End Sub

#End Region

End Class
