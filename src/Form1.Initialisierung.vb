' Builds the form's controls in code at run time: per-row opening-time and tenth boxes with sum
' labels, remark boxes, the comment and message boxes, valve-emptying buttons, loop and start-time
' fields, trigger buttons and the log area. Each builder creates a control, sets the form as its
' parent, gives it a name, tab index, colours and images from shared fields, and wires its events
' to handlers elsewhere in Form1. Start_FullHD or Start_NormalHD fills the layout arrays, font
' sizes, window size and Button_bilder, so one of them must run before any builder that reads
' Button_bilder. Start_Sonstiges then reads back the built row controls to enable, hide and colour
' each row and to fill the sum labels. Row counts come from Zeilen and Zeilen_visible, and the
' valve count from TricklerVentile.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '###########################################################################################################################################
#Region "------------- Initialisierung aller Objekte mit Eigenschaften  -------------"
    ''' <summary>
    ''' Creates Zeilen + 1 opening-time boxes, tenth boxes and sum labels. txtArray2, txtArray3,
    ''' lblOeffzeit, Ozeit and Ozehn all need that many slots.
    ''' </summary>
    Private Sub Start_Öffnungszeitblock()
        '---------------- Öffnungszeitblock --------------------------------------------------------------------
        For i As Integer = 0 To Zeilen
            ' Each opening-time box gets TabIndex 200 + i, so these boxes tab in row order ahead
            ' of the tenth boxes at 300 + i. The two bands stay apart only while Zeilen is below
            ' 100; at Zeilen = 100 the last box would take 300, like the first tenth box.
            txtArray2(i) = New TextBox()
            With txtArray2(i)
                .Parent = Me
                .Parent.Controls.Add(txtArray2(i))
                .Name = "Öffzeit" & i
                .TabStop = True
                .TabIndex = 200 + i
                ' The box is seeded from the stored opening time, so Ozeit needs an entry at every
                ' index from 0 to Zeilen.
                .Text = Ozeit(i)
                .TextAlign = HorizontalAlignment.Center
                .BorderStyle = BorderStyle.None
                ' The test does not depend on i, so when Zeilen exceeds Zeilen_visible every box
                ' in this loop starts hidden. Start_Sonstiges later shows the opening-time boxes
                ' again for rows 0 to Zeilen_visible whose selector holds a valve.
                If Zeilen > Zeilen_visible Then .Visible = False

                AddHandler .Enter, AddressOf TxtArray2_enter
                AddHandler .Leave, AddressOf TxtArray2_leave
                ' MouseDown reuses the Enter handler, so a click on a box that already has focus
                ' runs the same entry logic again.
                AddHandler .MouseDown, AddressOf TxtArray2_enter
                AddHandler .MouseWheel, AddressOf TxtArray2_Mousewheel
                AddHandler .KeyDown, AddressOf TxtArray2_KeyDown
                ' Only the opening-time boxes react to a double click; the tenth boxes built below
                ' get no such handler.
                AddHandler .DoubleClick, AddressOf TxtArray2_Doppelclick

            End With
            ' Writes the box text back into Ozeit so the array and the box start out agreeing.
            ' WinForms returns an empty string from Text when it was set to Nothing.
            Ozeit(i) = txtArray2(i).Text
        Next
        '---------------- Zehntel_Öffnungszeitblock ------------------------------------------------------------
        For i As Integer = 0 To Zeilen
            ' Tenth boxes follow the same pattern as the opening-time loop, using TabIndex 300 + i
            ' and the Ozehn array, which likewise needs Zeilen + 1 entries.
            txtArray3(i) = New TextBox()
            With txtArray3(i)
                .Parent = Me
                .Parent.Controls.Add(txtArray3(i))
                .Name = "zehntelÖffzeit" & i
                .TabStop = True
                .TabIndex = 300 + i
                .Text = Ozehn(i)
                .TextAlign = HorizontalAlignment.Center
                .BorderStyle = BorderStyle.None
                If Zeilen > Zeilen_visible Then .Visible = False

                AddHandler .Enter, AddressOf TxtArray3_enter
                AddHandler .Leave, AddressOf TxtArray3_Leave
                AddHandler .MouseDown, AddressOf TxtArray3_enter
                AddHandler .MouseWheel, AddressOf TxtArray3_Mousewheel
                AddHandler .KeyDown, AddressOf TxtArray3_KeyDown
            End With
            ' As with Ozeit, Ozehn is rewritten from the box so both hold the same text.
            Ozehn(i) = txtArray3(i).Text
        Next
        '---------------- Öffnungszeitblock --------------------------------------------------------------------
        For i As Integer = 0 To Zeilen
            ' Sum labels take no events and no tab stop; Start_Sonstiges fills their text later
            ' for rows 0 to Zeilen_visible.
            lblOeffzeit(i) = New Label()
            ' -------  Controls Properties -------
            With lblOeffzeit(i)
                .Parent = Me
                .Parent.Controls.Add(lblOeffzeit(i))
                .Name = "lblOeffzeit" & i
                .TextAlign = ContentAlignment.MiddleCenter
                .BorderStyle = BorderStyle.None
                If Zeilen > Zeilen_visible Then .Visible = False
                .BackColor = Farbe_Buttons
                .BorderStyle = BorderStyle.None
            End With
        Next
    End Sub

    ''' <summary>
    ''' Builds the remark/comment button, one remark box per row, the comment field, the
    ''' valve-emptying buttons, the message box and six header labels. It reads the Farbe_ colours,
    ''' Ventilfarben, Labelzeile2 and TricklerVentile, so those must be set before it runs.
    ''' </summary>
    Private Sub Start_Bemerk_Farb_Ventleer()
        '---------------- Farblich gekennzeichnete Textbox und Bem__________________________
        btnBemKom = New Button()
        With btnBemKom
            .Parent = Me
            .Parent.Controls.Add(btnBemKom)
            .Name = "btnBemKom"
            .TabStop = False
            .Visible = True
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.BorderSize = 0
            .TextAlign = ContentAlignment.MiddleCenter

            .BackColor = Farbe_Buttons
            AddHandler .Click, AddressOf BtnBemKom_Click
        End With
        For i As Integer = 0 To Zeilen
            ' Remark boxes always start empty, unlike the time boxes, which are seeded from
            ' arrays. TabIndex 400 + i puts them after every tenth box, and Kommentar at 450
            ' follows them only while Zeilen stays below 50.
            Bemerkungen(i) = New TextBox()
            With Bemerkungen(i)
                .Parent = Me
                .Parent.Controls.Add(Bemerkungen(i))
                .Name = "Bemerkung" & i
                .TabIndex = 400 + i
                .TextAlign = HorizontalAlignment.Left
                .Text = ""
                .BorderStyle = BorderStyle.None
                If Zeilen > Zeilen_visible Then .Visible = False

                AddHandler .Enter, AddressOf Bemerkungen_enter
                AddHandler .Leave, AddressOf Bemerkungen_leave
            End With
        Next

        ' The comment field is a RichTextBox with word wrap on, so long notes wrap inside its
        ' width instead of running sideways.
        Kommentar = New RichTextBox
        With Kommentar
            .Parent = Me
            .Parent.Controls.Add(Kommentar)
            .Name = "Kommentarfeld"
            .TabIndex = 450
            .TabStop = True
            .Visible = True
            .BorderStyle = BorderStyle.None
            .BackColor = Farbe_TextKommentar
            .ForeColor = Color.Black
            .Enabled = True
            .WordWrap = True
        End With

        '---------------- Ventilleerung __________________________
        For i As Integer = 0 To TricklerVentile - 3
            ' The loop runs from 0 to TricklerVentile - 3, giving TricklerVentile - 2 buttons;
            ' with TricklerVentile = 6 that is four buttons captioned 1 to 4. Start_Sonstiges
            ' treats selector indices above TricklerVentile - 3 as flash, so these buttons match
            ' the valve indices.
            VleerArray(i) = New Button()
            With VleerArray(i)
                .Parent = Me
                .Parent.Controls.Add(VleerArray(i))
                .Name = "VleerArray" & i
                .TabStop = False
                .Visible = True
                .FlatStyle = FlatStyle.Flat
                .FlatAppearance.BorderSize = 0
                .TextAlign = ContentAlignment.MiddleCenter
                ' The Integer i + 1 is assigned to Text through implicit conversion, so captions
                ' are one-based while the array stays zero-based.
                .Text = i + 1
                ' Ventilfarben must hold a colour for every index from 0 to TricklerVentile - 3.
                .BackColor = Ventilfarben(i)
            End With
            ' The handler is tied to MouseDown rather than Click, so it fires on the press of any
            ' mouse button, before release.
            AddHandler VleerArray(i).MouseDown, AddressOf VleerArray_Click
        Next


        '___________________________ Nachrichtenbox __________________________________________
        Nachrichten = New RichTextBox()
        With Nachrichten
            .Parent = Me
            .Parent.Controls.Add(Nachrichten)
            .Name = "Nachrichtenbox"
            .TabStop = False
            .Visible = True
            .BorderStyle = BorderStyle.None
            .Text = ""
            .BackColor = Farbe_Textfeld
            .Enabled = True
            .ScrollBars = RichTextBoxScrollBars.Vertical
            ' With TextChanged wired, the handler runs whenever any code writes into the message
            ' box.
            AddHandler .TextChanged, AddressOf Nachrichten_Textchanged
        End With
        ' Six labels, matching the six entries that label2pos and lblXSize hold in both layout
        ' profiles; Labelzeile2 must supply six captions.
        For i As Integer = 0 To 5
            lblZeile2(i) = New Label()
            With lblZeile2(i)
                .Parent = Me
                .Parent.Controls.Add(lblZeile2(i))
                .Name = "lblZeile2" & i
                .Text = Labelzeile2(i)
                .TextAlign = ContentAlignment.MiddleLeft
                .Visible = True
                .BorderStyle = BorderStyle.None
            End With
        Next

    End Sub

    ''' <summary>
    ''' Builds the two loop value boxes with their image labels, a text label reading 10, five
    ''' start-time-plus boxes, a fourth image label and the loop go and stop buttons. The images
    ''' come from Button_bilder, so a layout profile must have run first.
    ''' </summary>
    Private Sub Start_Loopblock()
        '_____________________________________  Loopfelder _______________________________________
        For i As Integer = 0 To 1
            txtLoop(i) = New TextBox()
            lblLoop(i) = New Label()
            ' Each label is added before its text box and sent to the back, so the box added
            ' afterwards draws above it wherever they overlap.
            With lblLoop(i)
                .Parent = Me
                .Parent.Controls.Add(lblLoop(i))
                .SendToBack()
                .Name = "lblLoop" & i

                .TabStop = False
                .Visible = True
                ' Label 0 shows image 12 and label 1 shows image 14; label 3 later takes image 13.
                If i = 0 Then
                    .Image = Button_bilder(12)
                    .ImageAlign = ContentAlignment.MiddleCenter
                Else
                    .Image = Button_bilder(14)
                    .ImageAlign = ContentAlignment.MiddleCenter
                End If

            End With

            With txtLoop(i)
                .Parent = Me
                .Parent.Controls.Add(txtLoop(i))

                .Name = "Loop" & i
                .TabIndex = 500 + i
                .TabStop = True
                .Visible = True
                .BorderStyle = BorderStyle.None
                .TextAlign = HorizontalAlignment.Center
                ' Loopwerte seeds the two boxes, which tab at 500 and 501.
                .Text = Loopwerte(i)

                AddHandler .Enter, AddressOf TxtLoop_enter
                AddHandler .Leave, AddressOf TxtLoop_leave
                AddHandler .MouseDown, AddressOf TxtLoop_enter
                AddHandler .MouseWheel, AddressOf TxtLoop_Mousewheel
                AddHandler .KeyDown, AddressOf TxtLoop_KeyDown
            End With
        Next
        ' lblLoop(2) carries a fixed caption of 10 on dark grey instead of an image.
        lblLoop(2) = New Label()
        With lblLoop(2)
            .Parent = Me
            .Parent.Controls.Add(lblLoop(2))
            .SendToBack()
            .Name = "lblLoop" & 2
            .TabStop = False
            .TextAlign = ContentAlignment.MiddleCenter
            .BorderStyle = BorderStyle.None
            .Visible = True
            .Text = "10"
            .BackColor = Color.DarkGray
            .ForeColor = Color.White
        End With

        For i As Integer = 0 To 4
            ' Five boxes tab at 600 to 604. Start_Sonstiges ties box k to row k + 3, so rows 3 to
            ' 7 each enable or disable one of them.
            txtSZPlus(i) = New TextBox()
            With txtSZPlus(i)
                .Parent = Me
                .Parent.Controls.Add(txtSZPlus(i))
                .Name = "txtSzeitPlus" & i
                .TabIndex = 600 + i
                .TabStop = True
                .TextAlign = HorizontalAlignment.Center
                ' SZPluswerte must hold five entries.
                .Text = SZPluswerte(i)
                .BorderStyle = BorderStyle.None

                AddHandler .Enter, AddressOf TxtSZPlus_enter
                AddHandler .Leave, AddressOf TxtSZPlus_leave
                AddHandler .MouseDown, AddressOf TxtSZPlus_enter
                AddHandler .MouseWheel, AddressOf TxtSZPlus_Mousewheel
                AddHandler .KeyDown, AddressOf TxtSZPlus_KeyDown
            End With
        Next

        lblLoop(3) = New Label()
        With lblLoop(3)
            .Parent = Me
            .Parent.Controls.Add(lblLoop(3))
            .SendToBack()
            .Name = "lblLoop" & 3
            .TabStop = False
            .Visible = True

            .Image = Button_bilder(13)
            .ImageAlign = ContentAlignment.MiddleCenter
        End With
        '------------- Loop-go-Button --------------------------
        btnLoopGo = New Button()
        With btnLoopGo
            .Parent = Me
            .Parent.Controls.Add(btnLoopGo)
            .Name = "LoopGo"
            .TabStop = False
            .Visible = True
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.BorderSize = 0

            ' The go button shares image 6 with the redo button.
            .Image = Button_bilder(6)
            .ImageAlign = ContentAlignment.MiddleCenter
            .BackColor = Farbe_Hintergrund
            AddHandler .Click, AddressOf BtnLoopGo_Click
        End With
        '------------- Loop-Stop-Button --------------------------
        btnLoopStop = New Button()
        With btnLoopStop
            .Parent = Me
            .Parent.Controls.Add(btnLoopStop)
            .Name = "LoopStop"
            .TabStop = False
            .Visible = True
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.BorderSize = 0

            .Image = Button_bilder(4)
            .ImageAlign = ContentAlignment.MiddleCenter
            .BackColor = Farbe_Hintergrund
            ' The stop button starts disabled, so at start-up only the go button can be pressed.
            .Enabled = False
            AddHandler .Click, AddressOf BtnLoopStop_Click
        End With
    End Sub

    ''' <summary>
    ''' Builds the helper-time label, the forced-pause box and the trigger, photo-and-trigger, undo,
    ''' redo, photo-setup and flash buttons. All of these buttons stay out of the tab order and take
    ''' their images from Button_bilder indices 5 to 10.
    ''' </summary>
    Private Sub Start_Triggerbuttons()

        '_____________________________________  2. Startbuttonblock _______________________________________
        lblHilfszeiten = New Label
        With lblHilfszeiten
            .Parent = Me
            .Parent.Controls.Add(lblHilfszeiten)
            .Name = "lblHilfszeiten"
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = True
            .BorderStyle = BorderStyle.None
            .BackColor = Farbe_Buttons
        End With
        '_____________________________________  1. Startbuttonblock _______________________________________
        '------- Textfeld Zwangspause
        txtZwangspause = New TextBox
        With txtZwangspause
            .Parent = Me
            .Parent.Controls.Add(txtZwangspause)
            .Name = "txtZwangspause"
            .TabIndex = 800
            .TabStop = True
            .TextAlign = HorizontalAlignment.Center
            ' The forced pause starts at 0 on every build rather than from a stored value; its box
            ' tabs at 800, after all row and loop fields.
            .Text = "0"
            .BorderStyle = BorderStyle.None

            AddHandler .Enter, AddressOf TxtZwangspause_enter
            AddHandler .Leave, AddressOf TxtZwangspause_leave
            AddHandler .MouseDown, AddressOf TxtZwangspause_enter
            AddHandler .MouseWheel, AddressOf TxtZwangspause_Mousewheel
            AddHandler .KeyDown, AddressOf TxtZwangspause_KeyDown
        End With

        '------------- Startbutton-Auslösen --------------------------
        btnAuslösen = New Button
        With btnAuslösen
            .Parent = Me
            .Parent.Controls.Add(btnAuslösen)
            .Name = "Auslösen"
            .TabStop = False
            .Visible = True
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.BorderSize = 0
            .ImageAlign = ContentAlignment.MiddleCenter
            .Image = Button_bilder(7)
            .BackColor = Farbe_Buttons
            AddHandler .Click, AddressOf BtnAuslösen_Click
        End With
        '------------- Startbutton-Foto und Auslösen --------------------------
        btnFotosUndAuslösen = New Button
        With btnFotosUndAuslösen
            .Parent = Me
            .Parent.Controls.Add(btnFotosUndAuslösen)
            .Name = "F+A"
            .TabStop = False
            .Visible = True
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.BorderSize = 0
            .ImageAlign = ContentAlignment.MiddleCenter
            .Image = Button_bilder(8)
            .BackColor = Farbe_Buttons
            AddHandler .Click, AddressOf BtnFotosUndAuslösen_Click
        End With

        '------------- Startbutton-Undo --------------------------
        btnUndo = New Button
        With btnUndo
            .Parent = Me
            .Parent.Controls.Add(btnUndo)
            .Name = "Undo"
            .TabStop = False
            .Visible = True
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.BorderSize = 0
            .ImageAlign = ContentAlignment.MiddleCenter
            .Image = Button_bilder(5)
            .BackColor = Farbe_Hintergrund
            AddHandler .Click, AddressOf BtnUndo_Click
        End With
        '------------- Startbutton-Redo --------------------------
        btnRedo = New Button
        With btnRedo
            .Parent = Me
            .Parent.Controls.Add(btnRedo)
            .Name = "Redo"
            .TabStop = False
            .Visible = True
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.BorderSize = 0
            .ImageAlign = ContentAlignment.MiddleCenter
            .Image = Button_bilder(6)
            .BackColor = Farbe_Hintergrund
            AddHandler .Click, AddressOf BtnRedo_Click
        End With

        '------------- Startbutton-Fotosetup --------------------------
        btnFotosetup = New Button
        With btnFotosetup
            .Parent = Me
            .Parent.Controls.Add(btnFotosetup)
            .Name = "Fotosetup"
            .TabStop = False
            .Visible = True
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.BorderSize = 0
            .ImageAlign = ContentAlignment.MiddleCenter
            .Image = Button_bilder(9)
            .BackColor = Farbe_Buttons
            ' Fotosetup_Taster is reset to False here, so each build begins with the photo-setup
            ' state off. The handler is tied to MouseDown, so it fires on press.
            Fotosetup_Taster = False
            AddHandler .MouseDown, AddressOf BtnFotosetup_Click
        End With

        '------------- Startbutton-Blitz --------------------------
        btnBlitz = New Button
        With btnBlitz
            .Parent = Me
            .Parent.Controls.Add(btnBlitz)
            .Name = "Blitz"
            .TabStop = False
            .Visible = True
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.BorderSize = 0
            .ImageAlign = ContentAlignment.MiddleCenter
            .Image = Button_bilder(10)
            .BackColor = Farbe_Buttons
            AddHandler .Click, AddressOf BtnBlitz_Click
        End With

    End Sub

    ''' <summary>
    ''' Builds the log button, the log text area, the log check box and a box that shows Bildnummer.
    ''' </summary>
    Private Sub Start_LOG()
        '------------- Startbutton-LOG --------------------------
        btnLOG = New Button
        With btnLOG
            .Parent = Me
            .Parent.Controls.Add(btnLOG)
            .Name = "openLOG"
            .TabStop = False
            .Visible = True
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.BorderSize = 0
            .ImageAlign = ContentAlignment.MiddleCenter
            .Image = Button_bilder(11)
            .BackColor = Farbe_Buttons
            AddHandler .Click, AddressOf BtnLOG_Click
        End With
        '------------- LOG-Fenster oefnen-------------
        richtxtboxLOG = New RichTextBox
        With richtxtboxLOG
            .Parent = Me
            .Parent.Controls.Add(richtxtboxLOG)
            .Name = "richtxtboxLOG"
            .TabStop = False
            .Visible = True
            .BorderStyle = BorderStyle.None
            .BackColor = Farbe_Textfeld
            .Enabled = True
            ' BringToFront lifts the log area above controls added earlier wherever they overlap.
            .BringToFront()
        End With
        '------------- Checkbox Startbutton-LOG --------------------------

        checkboxLOG = New CheckBox
        With checkboxLOG
            .Parent = Me
            .Parent.Controls.Add(checkboxLOG)
            .Name = "ckbLOG"
            .TabStop = False
            .Checked = False
            ' linie needs at least 34 entries for index 33. The handler is attached after Checked
            ' is set, so building the box raises no call to it.
            .Text = linie(33)
            .TextAlign = ContentAlignment.MiddleLeft
            .Visible = True
            AddHandler .CheckedChanged, AddressOf CheckBoxLOG_checked
        End With

        txtboxLOG = New TextBox
        With txtboxLOG
            .Parent = Me
            .Parent.Controls.Add(txtboxLOG)
            .Name = "txtboxLOG"
            ' TabIndex 0 puts this box first in the tab order, ahead of the row boxes at 200 and
            ' above.
            .TabIndex = 0
            .Text = Bildnummer
            .TextAlign = HorizontalAlignment.Center
            .BorderStyle = BorderStyle.None
            .Visible = True

            AddHandler .Enter, AddressOf TxtboxLOG_enter
            AddHandler .Leave, AddressOf TxtboxLOG_leave
        End With
    End Sub

    ''' <summary>
    ''' Runs last among these builders. It reads cboVentil, txtArray1, txtArray2, txtArray3,
    ''' Bemerkungen and txtSZPlus for rows 0 to Zeilen_visible, so all of them must already exist
    ''' for every one of those rows.
    ''' </summary>
    Private Sub Start_Sonstiges()
        '########################################################################################################################################

        '___________________________ Optimierung des Musters ________________________________
        For i As Integer = 0 To Zeilen_visible
            ' A row whose Vcbox flag is False gets its selector, its three time boxes and its
            ' remark box disabled. Only enabled rows store their selector index in Vnum, so Vnum
            ' is refreshed for those rows alone.
            If Vcbox(i) = False Then
                cboVentil(i).Enabled = False
                txtArray1(i).Enabled = False
                txtArray2(i).Enabled = False
                Bemerkungen(i).Enabled = False
                txtArray3(i).Enabled = False
                ' Rows 3 to 7 map to txtSZPlus 0 to 4; for example, row 5 toggles txtSZPlus(2).
                ' Other rows leave these boxes alone.
                If i > 2 And i < 8 Then txtSZPlus(i - 3).Enabled = False

            Else
                Vnum(i) = cboVentil(i).SelectedIndex
                cboVentil(i).Enabled = True
                txtArray1(i).Enabled = True
                txtArray2(i).Enabled = True
                Bemerkungen(i).Enabled = True
                txtArray3(i).Enabled = True
                If i > 2 And i < 8 Then txtSZPlus(i - 3).Enabled = True

            End If

            '______ Öffnungszeit und Zehntel bei Blitz nicht sichtbar --------------
            If cboVentil(i).SelectedIndex > TricklerVentile - 3 Then
                ' A selector index above TricklerVentile - 3 marks a flash row. With
                ' TricklerVentile = 6, index 4 or higher hides the opening-time box and paints the
                ' txtArray1 and txtArray3 boxes with Farbe_Blitz.
                txtArray2(i).Visible = False
                txtArray1(i).BackColor = Farbe_Blitz
                txtArray3(i).BackColor = Farbe_Blitz
            End If
            '_______ Öffnungszeit und Zehntel bei Ventil  --------------
            If cboVentil(i).SelectedIndex <= TricklerVentile - 3 Then
                ' Indices 0 to TricklerVentile - 3 are valves, and this line shows the box that
                ' Start_Öffnungszeitblock may have hidden. An index of -1 (no selection) also
                ' counts as a valve here.
                txtArray2(i).Visible = True
            End If
            '______ LabelArray mit addierten Zeiten abhängig von Sichtbarkeit der Zeiten--------------
            If txtArray2(i).Visible = True Then
                ' The sum label joins Szeit and Ozeit with + only while the opening-time box is
                ' shown, so a flash row shows Szeit alone. What + yields depends on the declared
                ' types of those arrays.
                lblOeffzeit(i).Text = Szeit(i) + Ozeit(i)
            Else
                lblOeffzeit(i).Text = Szeit(i)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets the layout profile for the larger screen: positions, sizes, font sizes, window size and
    ''' the larger button images. Start_NormalHD fills the same fields with arrays of equal length,
    ''' so code that indexes them works with either profile.
    ''' </summary>
    Private Sub Start_FullHD()
        ' Startpos holds 23 values, SizeX 17 and SizeY 14, in both profiles.
        Startpos = {0, 15, 30, 45, 60, 75, 90, 105, 120, 135, 150, 209, 255, 345, 435, 525, 605, 690, 1140, 1395, 1465, 1650, 1415}
        SizeX = {0, 15, 28, 45, 60, 75, 85, 105, 120, 140, 150, 225, 280, 180, 420, 91, 304}
        SizeY = {0, 15, 30, 45, 60, 75, 80, 105, 120, 135, 150, 345, 30, 420}

        posY = 65
        posYminus = 1
        posY_Nachrichten = 170
        posY_Kommentar = 160
        posY_label = 35

        posX_Loop = {983, 1075, 1043, 1030, 987}
        posY_Loop = {75, 135, 50, 330, 600, 65, 65, 65, 165}

        posX_Trigger = {555, 810}
        posY_Trigger = {600, 675}
        posY_Summe = {72, 45}

        ' posY_Faktor holds four factors in both profiles.
        posY_Faktor = {1.277, 1.277, 1.22, 1.411}

        Schriftart1 = "Arial"
        Schriftgroesse0 = 25
        Schriftgroesse1 = 23
        Schriftgroesse2 = 17
        Schriftgroesse3 = 14
        Schriftgroesse4 = 12

        label2pos = {33, 245, 460, 735, 1005, 1135}
        lblXSize = {90, 150, 180, 200, 100, 300}

        WindowLOG = 440
        LOGSizeY = 170
        WindowX = 1480
        ' Window height grows by 57 pixels per visible row plus 240; with Zeilen_visible = 10 it
        ' is 810.
        WindowY = Zeilen_visible * 57 + 240

        ' Button_bilder holds 17 images in a fixed index order. The builders use indices 4 to 14,
        ' for example 7 for the trigger button and 11 for the log button.
        Button_bilder = {My.Resources.caret40, My.Resources.down40, My.Resources.haken40, My.Resources.kreuz40,
                        My.Resources.kreuz50, My.Resources.left50, My.Resources.right50, My.Resources.Ausloesen235,
                        My.Resources.FuA75, My.Resources.Fotosetup168, My.Resources.Blitz95, My.Resources.Log60, My.Resources.BilderHD, My.Resources.StartzeitHD, My.Resources.WaittimeHD, My.Resources.ExtLeerON_HD, My.Resources.ExtLeerOFF_HD}
    End Sub

    ''' <summary>
    ''' The smaller profile scales the layout to roughly two thirds of the larger one; for example,
    ''' the window width is 985 against 1480.
    ''' </summary>
    Private Sub Start_NormalHD()
        Startpos = {1, 10, 20, 30, 40, 50, 60, 70, 80, 90, 100, 138, 169, 231, 285, 350, 402, 460, 760, 930, 975, 1100, 940}
        SizeX = {0, 10, 19, 30, 39, 50, 62, 70, 80, 95, 100, 150, 185, 120, 280, 61, 200}
        SizeY = {0, 10, 20, 30, 39, 50, 60, 70, 80, 90, 100, 230, 20, 280}

        posY = 55
        posYminus = 0
        posY_Nachrichten = 130
        posY_Kommentar = 120
        posY_label = 32
        posX_Loop = {655, 715, 697, 685, 657}
        posY_Loop = {55, 88, 33, 220, 400, 50, 47, 47, 115}

        posX_Trigger = {370, 540}
        posY_Trigger = {400, 450}
        posY_Summe = {60, 30}

        posY_Faktor = {1.2, 1.15, 1.2, 1.334}

        Schriftart1 = "Arial"
        Schriftgroesse0 = 17
        Schriftgroesse1 = 15
        Schriftgroesse2 = 13
        Schriftgroesse3 = 10
        Schriftgroesse4 = 6

        label2pos = {22, 170, 300, 490, 670, 760}
        lblXSize = {60, 100, 100, 120, 60, 180}

        WindowLOG = 300
        LOGSizeY = 130
        WindowX = 985
        ' With Zeilen_visible = 10 the window is 10 * 36 + 200 = 560 pixels high.
        WindowY = Zeilen_visible * 36 + 200

        ' The same 17 slots in the same order as the larger profile, so each builder picks the
        ' matching image in either profile.
        Button_bilder = {My.Resources.caret30, My.Resources.down30, My.Resources.haken30, My.Resources.kreuz30,
                        My.Resources.kreuz40, My.Resources.left40, My.Resources.right40, My.Resources.Ausloesen162,
                        My.Resources.FuA50, My.Resources.Fotosetup114, My.Resources.Blitz56, My.Resources.Log40, My.Resources.BilderSD, My.Resources.StartzeitSD, My.Resources.WaittimeSD, My.Resources.ExtLeerON_SD, My.Resources.ExtLeerOFF_SD}
    End Sub


#End Region
    '###########################################################################################################################################
End Class
