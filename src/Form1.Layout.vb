' Builds and lays out the main form's per-row valve controls and fills them from the stored setup
' values. Start_Ventilblock and Start_StartzeitBlock create one combobox, toggle button, minus
' button, start-time box and plus button for each row 0 to Zeilen, add them to the form and attach
' their event handlers. Werte_zuweisen copies the row arrays, menu captions and log state into
' those controls and then calls Resize_Application. Resize_Application runs Start_FullHD or
' Start_NormalHD, sizes the window and places every control from the SizeX, SizeY, Startpos and
' posY arrays, hiding rows above Zeilen_visible. The control arrays must already hold controls
' before either of the last two routines runs, since both index them directly.
Option Explicit On
Imports System
Imports System.Drawing
Imports System.Windows.Forms

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Resize_Application "
    ''' <summary>
    ''' Recomputes the whole layout: it rebuilds positions from shared arrays in a fixed order, and
    ''' the posY_Last and posY_GO values it derives from the row controls are then used to place the
    ''' loop buttons, action buttons and labels further down.
    ''' </summary>
    Private Sub Resize_Application()
        ' When the log panel is shown, a click on btnLOG is simulated so that button's handler
        ' runs before anything is resized.
        If LOG_Visible Then
            btnLOG.PerformClick()
        End If
        ' BemKom is forced True here, so the per-row Bemerkungen fields are the ones shown and the
        ' Kommentar box below ends up hidden.
        BemKom = True
        ' One of the two routines runs before the window is sized from WindowX and WindowY.
        If FullHD Then
            Start_FullHD()
        Else
            Start_NormalHD()
        End If
        Me.Size = New System.Drawing.Size(WindowX, WindowY)
        Dim x As Integer

        ' Every row up to Zeilen is laid out, visible or not; rows with an index above
        ' Zeilen_visible are hidden. With Zeilen 9 and Zeilen_visible 5, rows 0 to 5 show and rows
        ' 6 to 9 are hidden.
        For x = 0 To Zeilen
            With cboVentil(x)
                .Font = New Font(Schriftart1, Schriftgroesse1, FontStyle.Regular)
                .Size = New System.Drawing.Size(SizeX(5), SizeY(3))
                ' The row offset uses .Height after .Size was set on the line above, so the pitch
                ' follows the new size. With posY 100, factor 1 and height 20, row 3 lands at y
                ' 160.
                .Location = New Point(Startpos(2), posY + (x * posY_Faktor(1) * .Height))
                .SelectionLength = 0
                ' Unchecked valves keep the background colour, as Werte_zuweisen sets it.
                If Vcbox(x) = True Then
                    .BackColor = Ventilfarben(Vnum(x))
                Else
                    .BackColor = Farbe_Hintergrund
                End If
                If x > Zeilen_visible Then
                    .Visible = False
                Else
                    .Visible = True
                End If
            End With

            'CHECKBOX
            With ckbVentil(x)
                .ImageAlign = (ContentAlignment.MiddleCenter)
                .Size = New System.Drawing.Size(SizeX(3), SizeY(3))
                .Location = New Point(Startpos(9), posY + (x * posY_Faktor(2) * .Height))
                .BackColor = Farbe_Hintergrund
                If x > Zeilen_visible Then
                    .Visible = False
                    ' A hidden row is also marked unchecked, before the image choice below, so its
                    ' toggle button gets the unchecked image Button_bilder(3).
                    Vcbox(x) = False
                Else
                    .Visible = True
                End If
                If Vcbox(x) = True Then
                    .Image = Button_bilder(2)
                Else
                    .Image = Button_bilder(3)
                End If
            End With

            With txtArray1(x)
                .Size = New System.Drawing.Size(SizeX(6), SizeY(3))
                .Font = New Font(Schriftart1, Schriftgroesse0, FontStyle.Regular)
                .Location = New Point(Startpos(12), posY + (x * posY_Faktor(3) * .Height + 2))
                If x > Zeilen_visible Then
                    .Visible = False
                Else
                    .Visible = True
                End If
            End With

            ' posY_Last becomes the bottom edge of the last visible start-time row. With posY 100,
            ' posY_Faktor(3) 1, height 20 and Zeilen_visible 5 it is 100 + 5*20 + 20 = 220. The
            ' undo, redo, trigger and photo buttons are placed on this line.
            If x = Zeilen_visible Then
                posY_Last = posY + (x * posY_Faktor(3) * txtArray1(Zeilen_visible).Height)
                posY_Last += (posY_Faktor(3) * txtArray1(Zeilen_visible).Height)
            End If


            With btnMinus(x)
                .Image = Button_bilder(1)
                .Size = New System.Drawing.Size(SizeX(3), SizeY(3))
                ' Minus and plus buttons use the same row pitch as the checkbox buttons but are
                ' raised by posYminus.
                .Location = New Point(Startpos(11), posY - posYminus + (x * posY_Faktor(2) * .Height))
                If x > Zeilen_visible Then
                    .Visible = False
                Else
                    .Visible = True
                End If
            End With

            With btnPlus(x)
                .Image = Button_bilder(0)
                .BackColor = Farbe_Hintergrund
                .Size = New System.Drawing.Size(SizeX(3), SizeY(3))
                .Location = New Point(Startpos(13), posY - posYminus + (x * posY_Faktor(2) * .Height))
                If x > Zeilen_visible Then
                    .Visible = False
                Else
                    .Visible = True
                End If
            End With

            With txtAddition
                .Font = New Font(Schriftart1, Schriftgroesse1 - 6, FontStyle.Regular)
                .Size = New System.Drawing.Size(SizeX(4), SizeY(2))
                .Location = New Point(Startpos(13) + Startpos(2), posY_label)
            End With

            With txtArray2(x)
                .Font = New Font(Schriftart1, Schriftgroesse0, FontStyle.Regular)
                .Size = New System.Drawing.Size(SizeX(6), SizeY(3))
                .Location = New Point(Startpos(14), posY + (x * posY_Faktor(3) * .Height + 2))
                If x > Zeilen_visible Then
                    .Visible = False
                Else
                    .Visible = True
                End If
            End With

            With txtArray3(x)
                .Font = New Font(Schriftart1, Schriftgroesse0, FontStyle.Regular)
                .Size = New System.Drawing.Size(SizeX(5), SizeY(2))
                .Location = New Point(Startpos(15), posY + (x * posY_Faktor(3) * .Height + 2))
                If x > Zeilen_visible Then
                    .Visible = False
                Else
                    .Visible = True
                End If
            End With

            With lblOeffzeit(x)
                .Font = New Font(Schriftart1, Schriftgroesse1 - 6, FontStyle.Regular)
                .Size = New System.Drawing.Size(SizeX(5), SizeY(2))
                ' Unlike the other row controls, the opening-time labels are spaced by
                ' posY_Summe(1) rather than by their own height.
                .Location = New Point(Startpos(16), posY_Summe(0) + (posY_Summe(1) * posY_Faktor(2) * x))
                If x > Zeilen_visible Then
                    .Visible = False
                Else
                    .Visible = True
                End If
            End With

            With Bemerkungen(x)
                .Font = New Font(Schriftart1, Schriftgroesse0, FontStyle.Regular)
                .Size = New System.Drawing.Size(SizeX(12), SizeY(3))
                .Location = New Point(Startpos(17), posY + (x * posY_Faktor(3) * .Height + 2))
                ' Because BemKom was set True above, this follows the same visible-row rule as the
                ' other columns. With BemKom False every remark field would stay visible.
                If x > Zeilen_visible And BemKom = True Then
                    .Visible = False
                Else
                    .Visible = True
                End If
            End With
        Next


        'Bemerkungen KOMMENTARFELD
        With btnBemKom
            ' The header caption in lblZeile2(3) switches between linie(3) and linie(24) depending
            ' on whether the remark fields or the Kommentar box is active.
            If BemKom = True Then
                lblZeile2(3).Text = linie(3)
            Else
                lblZeile2(3).Text = linie(24)
            End If
            .Size = New System.Drawing.Size(SizeX(3), SizeY(2))
            .Location = New Point(Startpos(17), posY_label)
            .Visible = True
        End With

        With Kommentar
            ' The Kommentar box starts at posY and stretches down to posY_Kommentar above the
            ' window bottom. It is shown only when the per-row remarks are not.
            .Size = New System.Drawing.Size(SizeX(12), WindowY - posY - posY_Kommentar)
            .Font = New Font(Schriftart1, Schriftgroesse2, FontStyle.Regular)
            .Location = New Point(Startpos(17), posY)
            .Visible = Not BemKom
        End With

        ' Empty-valve colour boxes are laid out in rows of five. Indices 0 to 4 form the top row;
        ' index 5 and above start a second row one box height plus 6 lower, in column x - 5. For
        ' example, index 7 sits in column 2, at Startpos(18) + 2*(Width + 1.2).
        For x = 0 To TricklerVentile - 3
            If x < 5 Then
                With VleerArray(x)
                    .Size = New System.Drawing.Size(SizeX(4), SizeY(3))
                    .Location = New Point(Startpos(18) + (x * (.Width + 1.2)), posY + 4)
                    .Font = New Font(Schriftart1, Schriftgroesse2, FontStyle.Regular)
                End With
            Else
                With VleerArray(x)
                    .Size = New System.Drawing.Size(SizeX(4), SizeY(3))
                    .Location = New Point(Startpos(18) + ((x - 5) * (.Width + 1.2)), posY + (.Height) + 6)
                    .Font = New Font(Schriftart1, Schriftgroesse2, FontStyle.Regular)
                End With
            End If
        Next
        With Nachrichten
            ' The message box runs from posY_Nachrichten down to 110 pixels above the window
            ' height.
            .Size = New System.Drawing.Size(SizeX(16), WindowY - posY_Nachrichten - 110)
            .Font = New Font(Schriftart1, Schriftgroesse3, FontStyle.Regular)
            .Location = New Point(Startpos(18), posY_Nachrichten)
        End With

        ' The six column header labels each take their own width from lblXSize and their x from
        ' label2pos, all on the posY_label line.
        For x = 0 To 5
            With lblZeile2(x)
                .Font = New Font(Schriftart1, Schriftgroesse1 - 3, FontStyle.Regular)
                .Size = New System.Drawing.Size(lblXSize(x), SizeY(2))
                .Location = New Point(label2pos(x), posY_label)

            End With
        Next


        'Anfang Loop BLOCK
        '###################################################################################

        For x = 0 To 1
            ' The two loop label and text box pairs are stacked posY_Loop(2) apart. The first
            ' label shows Button_bilder(12) and the second Button_bilder(14).
            With lblLoop(x)
                .Font = New Font(Schriftart1, Schriftgroesse3, FontStyle.Regular)
                .Size = New System.Drawing.Size(SizeX(2), SizeY(2))
                .Location = New Point(posX_Loop(4), posY_Loop(0) + x * posY_Loop(2))
                If x = 0 Then
                    .Image = Button_bilder(12) 'Loop
                Else
                    .Image = Button_bilder(14) 'x
                End If
            End With
            With txtLoop(x)
                .Font = New Font(Schriftart1, Schriftgroesse1, FontStyle.Regular)
                .Size = New System.Drawing.Size(SizeX(5), SizeY(12))
                .Location = New Point(posX_Loop(3), posY_Loop(0) + x * posY_Loop(2))
            End With
        Next

        With lblLoop(2)
            .Font = New Font(Schriftart1, Schriftgroesse3, FontStyle.Regular)
            .Size = New System.Drawing.Size(SizeY(12), SizeY(2))
            .Location = New Point(posX_Loop(1), posY_Loop(8))
        End With


        ' lblLoop(3) appears only when at least five rows (index 4) are visible.
        If Zeilen_visible < 4 Then
            lblLoop(3).Visible = False
        Else
            With lblLoop(3)
                .Visible = True
                .Font = New Font(Schriftart1, Schriftgroesse3, FontStyle.Regular)
                .Size = New System.Drawing.Size(SizeX(8), SizeY(2))
                .Location = New Point(posX_Loop(0), posY + posY_Loop(1))
                .Image = Button_bilder(13)
            End With
        End If
        'Ende Loop BLOCK

        posY_GO = posY_Last
        If Zeilen_visible < 4 Then SZeit_Zeilen = 0
        ' SZeit_Zeilen is the highest txtSZPlus index to show: Zeilen_visible minus 3, capped at
        ' 4. Zeilen_visible 5 gives 2, so boxes 0 to 2 show; Zeilen_visible 9 gives 4.
        If Zeilen_visible > 7 Then
            SZeit_Zeilen = 4
        Else
            SZeit_Zeilen = Zeilen_visible - 3
        End If
        ' All five txtSZPlus boxes are positioned starting at row slot 3, visible or not. posY_GO
        ' tracks each box as it goes, but the block after the loop replaces it.
        For x = 0 To 4
            With txtSZPlus(x)
                .Font = New Font(Schriftart1, Schriftgroesse0, FontStyle.Regular)
                .Size = New System.Drawing.Size(SizeX(8), SizeY(2))
                .Location = New Point(posX_Loop(0), posY + ((3 + x) * posY_Faktor(3) * .Height + 2))
                If x > SZeit_Zeilen Then
                    .Visible = False
                Else
                    .Visible = True
                End If
                posY_GO = .Location.Y + posY_Faktor(0) * .Height
            End With
        Next


        ' Loop Go and Stop sit one posY_Faktor(0) height below the lowest relevant control. With
        ' fewer than five visible rows that is the last visible remark field; otherwise it is the
        ' last visible txtSZPlus box.
        If Zeilen_visible < 5 Then
            posY_GO = Bemerkungen(Zeilen_visible).Location.Y + posY_Faktor(0) * Bemerkungen(Zeilen_visible).Height
        Else
            posY_GO = txtSZPlus(SZeit_Zeilen).Location.Y + posY_Faktor(0) * txtSZPlus(SZeit_Zeilen).Height
        End If
        With btnLoopGo
            .Size = New System.Drawing.Size(SizeX(4), SizeY(4))
            .Location = New Point(posX_Loop(0), posY_GO)
            .Image = Button_bilder(6)
        End With
        With btnLoopStop
            .Size = New System.Drawing.Size(SizeX(4), SizeY(4))
            .Location = New Point(posX_Loop(2), posY_GO)
            .Image = Button_bilder(4)
        End With

        With lblHilfszeiten
            .Size = New System.Drawing.Size(SizeX(6), SizeY(2))
            .Location = New Point(Startpos(10) + Startpos(5), posY_Last)
            .Font = New Font(Schriftart1, Schriftgroesse1 - 6, FontStyle.Regular)
        End With
        ' Hilfszeiten runs after lblHilfszeiten has its size and position.
        Hilfszeiten()

        With txtZwangspause
            .Size = New System.Drawing.Size(SizeX(4), SizeY(5))
            .Location = New Point(Startpos(10) + Startpos(6), posY_Last + Startpos(3))
            .Font = New Font(Schriftart1, Schriftgroesse0, FontStyle.Regular)
        End With


        ' Action buttons all share the posY_Last line, with x offsets built from Startpos sums
        ' minus Startpos(0).
        With btnAuslösen
            .Image = Button_bilder(7)
            .Size = New System.Drawing.Size(SizeX(10) + SizeX(6) + 5, SizeY(6) + 3)
            .Location = New Point(Startpos(13) - Startpos(0), posY_Last)
            .Font = New Font(Schriftart1, Schriftgroesse1, FontStyle.Regular)
        End With
        With btnFotosUndAuslösen
            .Image = Button_bilder(8)
            .Size = New System.Drawing.Size(SizeX(5) + 5, SizeY(4) + 3)
            .Location = New Point(Startpos(16) - Startpos(0), posY_Last)
            .Font = New Font(Schriftart1, Schriftgroesse3, FontStyle.Regular)
        End With
        With btnFotosetup
            .Image = Button_bilder(9)
            .Size = New System.Drawing.Size(SizeX(9) + SizeX(2) + 5, SizeY(4) + 3)
            .Location = New Point(Startpos(17) - Startpos(0), posY_Last)
            .Font = New Font(Schriftart1, Schriftgroesse1, FontStyle.Regular)
        End With
        With btnBlitz
            .Image = Button_bilder(10)
            .Size = New System.Drawing.Size(SizeX(9) - SizeX(3) + 5, SizeY(4) + 3)
            .Location = New Point(Startpos(17) + Startpos(10) + Startpos(2) + Startpos(0), posY_Last)
            .Font = New Font(Schriftart1, Schriftgroesse1, FontStyle.Regular)
        End With

        With btnUndo
            .Image = Button_bilder(5)
            .Size = New System.Drawing.Size(SizeX(5), SizeY(5))
            .Location = New Point(Startpos(2), posY_Last)
        End With
        With btnRedo
            .Image = Button_bilder(6)
            .Size = New System.Drawing.Size(SizeX(5), SizeY(5))
            .Location = New Point(Startpos(7), posY_Last)
        End With
        'LOG Button 
        With btnLOG
            .Image = Button_bilder(11)
            .Size = New System.Drawing.Size(SizeX(16), SizeY(3))
            ' The log button is anchored 100 pixels above the window height rather than to the row
            ' block.
            .Location = New Point(Startpos(18), WindowY - 100)
            .Font = New Font(Schriftart1, Schriftgroesse1, FontStyle.Regular)
        End With

        With richtxtboxLOG
            .Location = New Point(Startpos(20), posY_Loop(2) + posY_Loop(6))
            ' The log box height is the window height minus LOGSizeY.
            .Size = New System.Drawing.Size(SizeX(14), WindowY - LOGSizeY)
            .Font = New Font(Schriftart1, Schriftgroesse3, FontStyle.Regular)
        End With
        With checkboxLOG

            .Font = New Font(Schriftart1, Schriftgroesse1, FontStyle.Regular)
            .Size = New System.Drawing.Size(SizeX(11), SizeY(4))
            .Location = New Point(Startpos(21), posY_label)

        End With
        With txtboxLOG
            .Size = New System.Drawing.Size(SizeX(8), SizeY(4))
            .Font = New Font(Schriftart1, Schriftgroesse1, FontStyle.Regular)
            .Location = New Point(Startpos(20), posY_label + 5)
        End With
        ' Start_Sonstiges runs last, after every control in this routine has been placed.
        Start_Sonstiges()
    End Sub
#End Region

#Region "Werte_zuweisen"
    ''' <summary>
    ''' Copies the stored setup into the visible rows' controls, sets the window title, menu
    ''' captions and log state, and finishes with a full layout pass.
    ''' </summary>
    Private Sub Werte_zuweisen()
        Dim x As Integer
        ' Only rows 0 to Zeilen_visible are filled; hidden rows keep their earlier text.
        For x = 0 To Zeilen_visible
            If Vcbox(x) = False Then
                cboVentil(x).BackColor = Farbe_Hintergrund
            Else
                cboVentil(x).BackColor = Ventilfarben(Vnum(x))
            End If
            txtArray1(x).Text = Szeit(x) 'Zeitzeile 1
            txtArray2(x).Text = Ozeit(x)
            txtArray3(x).Text = Ozehn(x)
            ' Only the two loop boxes exist, so Loopwerte(0) and Loopwerte(1) are copied during
            ' the first two rows of the loop.
            If x < 2 Then
                txtLoop(x).Text = Loopwerte(x)
            End If

            ' Changing SelectedIndex raises SelectedIndexChanged, so CboVentil_Farben runs here
            ' whenever the index differs, after the colour above was set.
            cboVentil(x).SelectedIndex = Vnum(x)
        Next

        BemKom = True
        Me.Icon = My.Resources.Trickler
        Me.ShowIcon = True
        Me.ShowInTaskbar = True
        Me.Text = "Trickler-10 GUI " & Versionsnummer & " - " & filename
        ' Menu captions come from the linie table, entries 70 to 83.
        DateiToolStripMenuItem.Text = linie(70)
        NeuesSetupToolStripMenuItem.Text = linie(71)
        SetupÖffnenToolStripMenuItem.Text = linie(72)
        SpeichernToolStripMenuItem.Text = linie(73)
        SpeichernAlslToolStripMenuItem.Text = linie(74)
        BeendenToolStripMenuItem.Text = linie(75)
        BearbeitenToolStripMenuItem.Text = linie(76)
        OptionenToolStripMenuItem.Text = linie(77)
        COMPortToolStripMenuItem.Text = linie(78)
        NachtmodusToolStripMenuItem.Text = linie(79)
        SyncToolStripMenuItem.Text = linie(80)
        HSyncToolStripMenuItem.Text = linie(81)
        ASyncToolStripMenuItem.Text = linie(82)
        DatenToolStripMenuItem.Text = linie(83)
        ' SZeit_Zeilen still holds the value from the previous layout pass here, because
        ' Resize_Application recalculates it only at the end of this routine.
        For x = 0 To SZeit_Zeilen
            txtSZPlus(x).Text = SZPluswerte(x)
        Next

        ' The ten empty-valve boxes show the valve colour palette by index, whatever the rows
        ' currently use.
        For x = 0 To 9
            VleerArray(x).BackColor = Ventilfarben(x)
        Next

        If FullHD Then
            FullHDToolStripMenuItem.Checked = True
        Else
            FullHDToolStripMenuItem.Checked = False
        End If
        If NachtMode = True Then
            NachtmodusToolStripMenuItem.Checked = True
        Else
            NachtmodusToolStripMenuItem.Checked = False
        End If
        ' The log checkbox mirrors LOG_Write, and the message box gets linie(25) or linie(27)
        ' followed by linie(26).
        If LOG_Write Then
            checkboxLOG.Checked = True
            Nachrichten.AppendText(vbCrLf & (linie(25)))
            Nachrichten.AppendText(vbCrLf & (linie(26)))

        Else
            checkboxLOG.Checked = False
            Nachrichten.AppendText(vbCrLf & (linie(27)))
            Nachrichten.AppendText(vbCrLf & (linie(26)))
        End If
        txtboxLOG.Text = Bildnummer

        ' Layout runs last, so sizes and visibility reflect the values just assigned.
        Resize_Application()
    End Sub

#End Region

#Region " Start_Ventilblock"
    ''' <summary>
    ''' Creates the valve selector combobox and its toggle button for every row 0 to Zeilen. It
    ''' fills each list with the valve names, selects the stored valve, colours the box and attaches
    ''' the row event handlers.
    ''' </summary>
    Private Sub Start_Ventilblock()

        Dim x As Integer
        Dim v As Integer
        For x = 0 To Zeilen
            cboVentil(x) = New ComboBox()
            With cboVentil(x)
                .Parent = Me
                .Parent.Controls.Add(cboVentil(x))
                .Name = "numUDVentil" & x
                .TabIndex = x + 10
                .FlatStyle = FlatStyle.Flat
                ' This compares the totals, not x, so either every new row starts hidden or none
                ' does. Resize_Application later sets visibility row by row.
                If Zeilen > Zeilen_visible Then
                    .Visible = False
                End If
                ' Items are added in Ventilnamen order, 0 to TricklerVentile, so list positions
                ' line up with indices into Ventilnamen and Ventilfarben.
                For v = 0 To TricklerVentile
                    .Items.Add(Ventilnamen(v))
                Next
                ' The handlers are added after the first selection, so CboVentil_Farben does not
                ' run for it.
                .SelectedItem = Ventilnamen(Vnum(x))
                AddHandler .Leave, AddressOf CboVentil_Leave
                AddHandler .SelectedIndexChanged, AddressOf CboVentil_Farben
            End With
            Dim Ventilindex As Integer
            ' Ventilindex is the index the ComboBox found for Ventilnamen(Vnum(x)).
            Ventilindex = cboVentil(x).SelectedIndex
            If Vcbox(x) = True Then
                ' Checked rows take the colour of the found index. Unchecked rows start DarkGray
                ' here, while the layout and assignment routines use Farbe_Hintergrund instead.
                cboVentil(x).BackColor = Ventilfarben(Ventilindex)
            Else
                cboVentil(x).BackColor = Color.DarkGray
            End If
        Next
        'Checkboxen
        For x = 0 To Zeilen
            ' The per-row checkbox is a flat, borderless Button whose image shows the state:
            ' Button_bilder(2) when Vcbox is True, Button_bilder(3) otherwise. CkbVentil_clicked
            ' handles the click.
            ckbVentil(x) = New Button()
            With ckbVentil(x)
                .Parent = Me
                .Parent.Controls.Add(ckbVentil(x))
                .Name = "ckbVentil" & x
                .TabStop = False
                If Vcbox(x) = True Then
                    .Image = Button_bilder(2)
                Else
                    .Image = Button_bilder(3)
                End If
                .BackColor = Farbe_Hintergrund
                .ImageAlign = (ContentAlignment.MiddleCenter)
                .FlatStyle = FlatStyle.Flat
                .FlatAppearance.BorderSize = 0
                If Zeilen > Zeilen_visible Then
                    .Visible = False
                End If
                AddHandler .Click, AddressOf CkbVentil_clicked
            End With
        Next
    End Sub
#End Region

#Region " Start_StartzeitBlock"
    ''' <summary>
    ''' Creates each row's minus button, start-time text box and plus button, plus the single
    ''' txtAddition box, and attaches their click, focus, wheel and key handlers.
    ''' </summary>
    Private Sub Start_StartzeitBlock()

        Dim x As Integer
        For x = 0 To Zeilen
            btnMinus(x) = New Button()
            With btnMinus(x)
                .Parent = Me
                .Parent.Controls.Add(btnMinus(x))
                .Name = "VSZminus" & x
                .TabStop = False
                .FlatStyle = FlatStyle.Flat
                .FlatAppearance.BorderSize = 0
                .Image = Button_bilder(1)
                .ImageAlign = (ContentAlignment.MiddleCenter)
                .BackColor = Farbe_Hintergrund
                If Zeilen > Zeilen_visible Then
                    .Visible = False
                End If
                AddHandler .Click, AddressOf BtnMinus_Click
                AddHandler .Leave, AddressOf BtnMinus_leave
            End With

        Next

        For x = 0 To Zeilen
            txtArray1(x) = New TextBox()
            With txtArray1(x)
                .Parent = Me
                .Parent.Controls.Add(txtArray1(x))
                .Name = "Startzeit" & x
                ' Start-time boxes use tab indices from 100, after the valve comboboxes (x + 10)
                ' and before txtAddition (150). The ranges stay apart while Zeilen is below 50.
                .TabIndex = x + 100
                .Text = Szeit(x)
                .TextAlign = HorizontalAlignment.Center
                .BorderStyle = BorderStyle.None
                If Zeilen > Zeilen_visible Then
                    .Visible = False
                End If
                AddHandler .Enter, AddressOf TxtArray1_enter
                AddHandler .Leave, AddressOf TxtArray1_leave
                ' A mouse press reuses the Enter handler, so clicking into a box that already has
                ' focus gets the same treatment as entering it.
                AddHandler .MouseDown, AddressOf TxtArray1_enter
                AddHandler .MouseWheel, AddressOf TxtArray1_Mousewheel
                AddHandler .KeyDown, AddressOf TxtArray1_KeyDown

            End With

            Szeit(x) = txtArray1(x).Text
            If x = Zeilen Then
                ' This first posY_Last covers all Zeilen rows with posY_Faktor(0).
                ' Resize_Application later replaces it using Zeilen_visible and posY_Faktor(3).
                posY_Last = posY + (x * posY_Faktor(0) * txtArray1(Zeilen).Height)
                posY_Last += (posY_Faktor(0) * txtArray1(Zeilen).Height)
            End If
        Next

        For x = 0 To Zeilen
            btnPlus(x) = New Button()
            With btnPlus(x)
                .Parent = Me
                .Parent.Controls.Add(btnPlus(x))
                .Name = "VSZplus" & x
                .TabStop = False
                .Image = Button_bilder(0)
                .FlatStyle = FlatStyle.Flat
                .FlatAppearance.BorderSize = 0
                .ImageAlign = (ContentAlignment.MiddleCenter)
                .BackColor = Farbe_Hintergrund
                If Zeilen > Zeilen_visible Then
                    .Visible = False
                End If
                AddHandler .Click, AddressOf BtnPlus_Click
                AddHandler .Leave, AddressOf BtnPlus_leave
            End With
        Next
        txtAddition = New TextBox()
        With txtAddition
            .Parent = Me
            .Parent.Controls.Add(txtAddition)
            .Name = "txtAddition"
            .TabIndex = 150
            ' The step box starts at "100" on every build; its wheel, key and leave handlers take
            ' over from there.
            .Text = "100"
            .BorderStyle = BorderStyle.None
            .TextAlign = HorizontalAlignment.Center
            .BackColor = Farbe_Hintergrund
            .ForeColor = Farbe_Vordergrund
            AddHandler .Enter, AddressOf TxtAddition_enter
            AddHandler .MouseWheel, AddressOf TxtAddition_Mousewheel
            AddHandler .KeyDown, AddressOf TxtAddition_KeyDown
            AddHandler .Leave, AddressOf TxtAddition_leave
        End With
    End Sub
#End Region

End Class
