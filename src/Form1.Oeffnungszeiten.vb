' Handles the focus, arrow-key, mouse-wheel and double-click events of per-row time inputs. Three
' arrays of text boxes are kept in step with Szeit, Ozeit and Ozehn, and lblOeffzeit shows the row
' total. Each handler finds its row by comparing the sender by reference against its control
' array, and does nothing when the sender is not in that array. Enter handlers record the stored
' value in OldValue and highlight the box; leave handlers validate the text, store it, set
' undochange when it differs from OldValue and restore the normal colors, so a leave compares
' against the preceding enter. In txtArray3 the arrow keys wrap between 0 and 999 and carry into
' or borrow from a whole-unit box.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub BtnPlus_leave(sender As Object, e As EventArgs)
        Dim clickedButton As Button = CType(sender, Button)
        Dim i As Integer = -1
        ' i stays -1 when the sender is not in btnPlus, and the If below then skips all work;
        ' every handler here uses this same lookup.
        For index As Integer = LBound(btnPlus) To UBound(btnPlus)
            If btnPlus(index) Is clickedButton Then
                i = index
                Exit For
            End If
        Next


        If i >= 0 Then
            ' Szeit is taken from the row's txtArray1 text, not from the button, so leaving the
            ' button commits whatever that box currently holds.
            Szeit(i) = CInt(txtArray1(i).Text)
            ' A hidden txtArray2 excludes Ozeit from the total, e.g. Szeit 20 and Ozeit 80 show
            ' 100 when visible and 20 when hidden.
            If txtArray2(i).Visible = True Then
                lblOeffzeit(i).Text = CStr(Szeit(i) + Ozeit(i))
            Else
                lblOeffzeit(i).Text = CStr(Szeit(i))
            End If
            If OldValue(i) <> CDbl(txtArray1(i).Text) Then undochange = True
            txtArray1(i).BackColor = Farbe_Textbox
            txtArray1(i).ForeColor = Farbe_Vordergrund
            ' The normal colors are set first, so rows whose cboVentil index is above
            ' TricklerVentile - 3 end with both the txtArray1 and txtArray3 boxes in Farbe_Blitz;
            ' reversing the order would drop that highlight.
            If cboVentil(i).SelectedIndex > TricklerVentile - 3 Then
                txtArray1(i).BackColor = Farbe_Blitz
                txtArray3(i).BackColor = Farbe_Blitz
            End If
        End If

    End Sub




    Private Sub TxtAddition_enter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Non-numeric text becomes 0 on entry, so the arrow-key and wheel handlers start from a
        ' number.
        If Not IsNumeric(txtAddition.Text) Then txtAddition.Text = CStr(0)
        txtAddition.SelectAll()
        txtAddition.BackColor = Color.Aqua
        txtAddition.ForeColor = Color.Red
    End Sub
    Private Sub TxtAddition_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Each Case value is the key code combined by And with a Boolean; True converts to -1 and
        ' keeps the key code, False gives 0, so a case can match only when its condition holds,
        ' and the first such case wins.
        Select Case e.KeyData
            Case Keys.Up And txtAddition.Text = ""
                txtAddition.Text = 1
            Case Keys.Up And IsNumeric(txtAddition.Text)
                txtAddition.Text = CDbl(txtAddition.Text) + 1
            Case Keys.Down And txtAddition.Text = ""
                txtAddition.Text = 0
            ' This empty branch stops Down on "0" from reaching the decrement below, so the box
            ' does not go from 0 to -1.
            Case Keys.Down And txtAddition.Text = "0"
            Case Keys.Down And IsNumeric(txtAddition.Text)
                txtAddition.Text = CDbl(txtAddition.Text) - 1
            Case Else
        End Select
    End Sub
    Private Sub TxtAddition_Mousewheel(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim UP_Down As String = ""
        If IsNumeric(txtAddition.Text) = True Then
            Select Case True
                Case txtAddition.Text = ""
                    txtAddition.Text = CStr(1)
                ' Negative text is reset to "0" instead of being passed on; only other numeric
                ' text reaches CountUpDown, which receives 10 here but 1 from the txtArray2 wheel
                ' handler.
                Case txtAddition.Text < 0
                    txtAddition.Text = "0"
                Case Else
                    CountUpDown(e, txtAddition, UP_Down, 10)
            End Select
        End If
    End Sub
    Private Sub TxtAddition_leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The numeric check runs first so CDbl cannot fail. After leaving, the box always holds 1
        ' or more, within the Short range that the minus and plus buttons convert it to.
        If Not IsNumeric(txtAddition.Text) OrElse CDbl(txtAddition.Text) > Short.MaxValue Then txtAddition.Text = "10"
        If CDbl(txtAddition.Text) < 1 Then txtAddition.Text = "1"
        txtAddition.BackColor = Farbe_Textbox
        txtAddition.ForeColor = Farbe_Vordergrund
    End Sub




    Private Sub TxtArray2_leave(ByVal sender As Object, ByVal e As EventArgs)
        Dim clickedTextBox As TextBox = CType(sender, TextBox)

        Dim i As Integer = -1
        For index As Integer = LBound(txtArray2) To UBound(txtArray2)
            If txtArray2(index) Is clickedTextBox Then
                i = index
                Exit For
            End If
        Next
        If i >= 0 Then
            ' Non-numeric text falls back to 80 and negative text to 0, e.g. "abc" becomes "80"
            ' and "-5" becomes "0".
            If Not IsNumeric(txtArray2(i).Text) Then txtArray2(i).Text = CStr(80)
            If CDbl(txtArray2(i).Text) < 0 Then txtArray2(i).Text = CStr(0)
            ' CInt rounds fractional text to the nearest whole number, with halves going to the
            ' even one, e.g. "12.5" stores 12 while the box keeps "12.5".
            Ozeit(i) = CInt(txtArray2(i).Text)
            If txtArray2(i).Visible = True Then
                lblOeffzeit(i).Text = CStr(Szeit(i) + Ozeit(i))
            Else
                lblOeffzeit(i).Text = CStr(Szeit(i))
            End If
            If OldValue(i) <> CDbl(txtArray2(i).Text) Then undochange = True
            txtArray2(i).BackColor = Farbe_Textbox
            txtArray2(i).ForeColor = Farbe_Vordergrund
            ' Clears the flag that TxtArray2_enter sets together with TextArray2_Zeile, so the
            ' flag is True only while a txtArray2 box has focus.
            TextArray2_enabled = False
        End If
    End Sub
    Private Sub TxtArray2_enter(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim clickedTextBox As TextBox = CType(sender, TextBox)
        Dim i As Integer = -1
        For index As Integer = LBound(txtArray2) To UBound(txtArray2)
            If txtArray2(index) Is clickedTextBox Then
                i = index
                ' The saved value comes from Ozeit, not from the box text, so the later undo
                ' comparison is against the last stored value.
                OldValue(index) = CShort(Ozeit(index))
                Exit For
            End If
        Next
        If i >= 0 Then

            txtArray2(i).SelectAll()
            txtArray2(i).BackColor = Color.Aqua
            txtArray2(i).ForeColor = Color.Red
            TextArray2_enabled = True
            TextArray2_Zeile = CShort(i)
        End If
    End Sub
    '--------------------------------------------------------------------------------------------------

    Private Sub TxtArray2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim clickedTextBox As TextBox = CType(sender, TextBox)
        Dim i As Integer = -1
        For index As Integer = LBound(txtArray2) To UBound(txtArray2)
            If txtArray2(index) Is clickedTextBox Then
                i = index
                Exit For
            End If
        Next
        If i >= 0 Then
            Select Case e.KeyData
                Case Keys.Up And txtArray2(i).Text = ""
                    txtArray2(i).Text = 1
                Case Keys.Up And IsNumeric(txtArray2(i).Text)
                    txtArray2(i).Text = CDbl(txtArray2(i).Text) + 1
                Case Keys.Down And txtArray2(i).Text = ""
                    txtArray2(i).Text = 0
                Case Keys.Down And txtArray2(i).Text = "0"
                Case Keys.Down And IsNumeric(txtArray2(i).Text)
                    txtArray2(i).Text = CDbl(txtArray2(i).Text) - 1
                Case Else
            End Select 'KeyData
            ' After an arrow key only Ozeit is synced; lblOeffzeit is left unchanged until the
            ' wheel or leave handler refreshes it.
            If (e.KeyData = Keys.Up Or e.KeyData = Keys.Down) And IsNumeric(txtArray2(i).Text) Then Ozeit(i) = CInt(txtArray2(i).Text)
        End If
    End Sub
    '--------------------------------------------------------------------------------------------------
    Private Sub TxtArray2_Mousewheel(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim clickedTextBox As TextBox = CType(sender, TextBox)
        Dim i As Integer = -1
        For index As Integer = LBound(txtArray2) To UBound(txtArray2)
            If txtArray2(index) Is clickedTextBox Then
                i = index
                Exit For
            End If
        Next
        If i >= 0 Then
            Dim UP_Down As String = ""
            If IsNumeric(txtArray2(i).Text) = True Then
                Select Case True
                    Case txtArray2(i).Text = ""
                        txtArray2(i).Text = CStr(1)
                    Case txtArray2(i).Text < 0
                        txtArray2(i).Text = "0"
                    Case Else
                        CountUpDown(e, txtArray2(i), UP_Down, 1)
                        ' Unlike the arrow keys, the wheel writes Ozeit and refreshes the label at
                        ' once.
                        Ozeit(i) = CInt(txtArray2(i).Text)
                        If txtArray2(i).Visible = True Then
                            lblOeffzeit(i).Text = CStr(Szeit(i) + Ozeit(i))
                        Else
                            lblOeffzeit(i).Text = CStr(Szeit(i))
                        End If
                End Select

            End If
        End If

    End Sub


    Private Sub TxtArray2_Doppelclick(ByVal sender As Object, ByVal e As EventArgs)
        Dim clickedTextBox As TextBox = CType(sender, TextBox)
        Dim i As Integer = -1
        For index As Integer = LBound(txtArray2) To UBound(txtArray2)
            If txtArray2(index) Is clickedTextBox Then
                i = index
                Exit For
            End If
        Next
        ' Text that is no number leaves the stored opening time.
        If i >= 0 AndAlso IsNumeric(txtArray2(i).Text) Then Ozeit(i) = CInt(txtArray2(i).Text)
        If Not ExtLeer And i >= 0 Then
            ' Arithmetic binds tighter than &, so the second field is computed first, e.g. Ozeit
            ' 12 and Ozehn 250 give 12*1000 + 250 - 84 = 12166, and Vnum 3 gives 4; the fields are
            ' joined with sk and the finished string is handed to OTText.
            Textstring_sortiert = "100" & sk & Ozeit(i) * 1000 + Ozehn(i) - 84 & sk & Vnum(i) + 1 & sk & "8" & sk & "5"
            OTText()
        End If
    End Sub
    Private Sub TxtArray3_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim clickedTextBox As TextBox = CType(sender, TextBox)
        Dim i As Integer = -1
        For index As Integer = LBound(txtArray3) To UBound(txtArray3)
            If txtArray3(index) Is clickedTextBox Then
                i = index
                Exit For
            End If
        Next
        If i >= 0 Then
            If Not IsNumeric(txtArray3(i).Text) Then txtArray3(i).Text = CStr(0)
            ' Ozehn is set before the range check and set again below, so an out-of-range entry
            ' such as "1200" ends as "0" in both the box and Ozehn.
            Ozehn(i) = CInt(txtArray3(i).Text)

            If Ozehn(i) < 0 Or Ozehn(i) > 999 Then txtArray3(i).Text = "0"
            Ozehn(i) = CInt(txtArray3(i).Text)

            If OldValue(i) <> CDbl(txtArray3(i).Text) Then undochange = True

            txtArray3(i).BackColor = Farbe_Textbox
            txtArray3(i).ForeColor = Farbe_Vordergrund
            If cboVentil(i).SelectedIndex > TricklerVentile - 3 Then
                txtArray1(i).BackColor = Farbe_Blitz
                txtArray3(i).BackColor = Farbe_Blitz
            End If
        End If
    End Sub
    Private Sub TxtArray3_enter(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim clickedTextBox As TextBox = CType(sender, TextBox)
        Dim i As Integer = -1
        For index As Integer = LBound(txtArray3) To UBound(txtArray3)
            If txtArray3(index) Is clickedTextBox Then
                i = index
                ' OldValue is taken before non-numeric text is reset to 0, so it holds the stored
                ' Ozehn, not the box text.
                OldValue(index) = CShort(Ozehn(index))
                Exit For
            End If
        Next
        If i >= 0 Then
            If Not IsNumeric(txtArray3(i).Text) Then txtArray3(i).Text = CStr(0)
            Ozehn(i) = CInt(txtArray3(i).Text)

            txtArray3(i).SelectAll()
            txtArray3(i).BackColor = Color.Aqua
            txtArray3(i).ForeColor = Color.Red
        End If
    End Sub

    Private Sub TxtArray3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim clickedTextBox As TextBox = CType(sender, TextBox)
        Dim i As Integer = -1
        For index As Integer = LBound(txtArray3) To UBound(txtArray3)
            If txtArray3(index) Is clickedTextBox Then
                i = index
                Exit For
            End If
        Next
        If i >= 0 Then
            Select Case e.KeyData
                ' Non-numeric text is caught first for either arrow key, so the numeric
                ' conversions in the later cases always receive a number.
                Case Keys.Up And Not IsNumeric(txtArray3(i).Text)
                    txtArray3(i).Text = CStr(0)
                    Ozehn(i) = CInt(txtArray3(i).Text)
                Case Keys.Down And Not IsNumeric(txtArray3(i).Text)
                    txtArray3(i).Text = CStr(0)
                    Ozehn(i) = CInt(txtArray3(i).Text)
                Case Keys.Up And txtArray3(i).Text = Nothing
                    txtArray3(i).Text = CStr(1)
                    Ozehn(i) = CInt(txtArray3(i).Text)

                ' The text is compared as a string; for "999" Up wraps the fine box to 0 and
                ' carries 1 into txtArray1 when the cboVentil index is above 9, otherwise into
                ' txtArray2, e.g. 12 and 999 become 13 and 0.
                Case Keys.Up And txtArray3(i).Text > "998"
                    txtArray3(i).Text = CStr(0)
                    If cboVentil(i).SelectedIndex > 9 Then
                        txtArray1(i).Text = CDbl(txtArray1(i).Text) + 1
                    Else
                        txtArray2(i).Text = CDbl(txtArray2(i).Text) + 1
                    End If
                    Szeit(i) = CInt(txtArray1(i).Text)
                    Ozeit(i) = CInt(txtArray2(i).Text)
                    Ozehn(i) = CInt(txtArray3(i).Text)


                Case Keys.Up And IsNumeric(txtArray3(i).Text)
                    txtArray3(i).Text = CDbl(txtArray3(i).Text) + 1

                    ' For a row with cboVentil index 10, HSync calls HBZeit_Vergleich and ASync
                    ' adds the same step to every row whose index is above 10; row i itself has
                    ' index 10, so the loop never steps it twice.
                    If cboVentil(i).SelectedIndex = 10 And HSyncToolStripMenuItem.Checked Then HBZeit_Vergleich()
                    If cboVentil(i).SelectedIndex = 10 And ASyncToolStripMenuItem.Checked Then
                        For y As Integer = 0 To Zeilen
                            If cboVentil(y).SelectedIndex > 10 Then
                                txtArray3(y).Text = CDbl(txtArray3(y).Text) + 1
                                Ozehn(y) = CInt(txtArray3(y).Text)
                            End If
                        Next
                    End If

                    Ozehn(i) = CInt(txtArray3(i).Text)
                Case Keys.Down And txtArray3(i).Text = Nothing
                    txtArray3(i).Text = CStr(0)
                    Ozehn(i) = CInt(txtArray3(i).Text)
                ' String comparison again: "0" is below "1", so Down on 0 wraps the fine box to
                ' 999 and borrows 1 from the same whole-unit box that Up carries into.
                Case Keys.Down And txtArray3(i).Text < "1"
                    txtArray3(i).Text = CStr(999)
                    If cboVentil(i).SelectedIndex > 9 Then
                        txtArray1(i).Text = CDbl(txtArray1(i).Text) - 1
                    Else
                        txtArray2(i).Text = CDbl(txtArray2(i).Text) - 1
                    End If
                    ' With nothing to borrow, the whole-unit box and the fine box stay at 0.
                    If CDbl(txtArray1(i).Text) < 0 Then txtArray1(i).Text = CStr(0) : txtArray3(i).Text = CStr(0)
                    If CDbl(txtArray2(i).Text) < 0 Then txtArray2(i).Text = CStr(0) : txtArray3(i).Text = CStr(0)
                    ' All three stored values are re-read, because the borrow and the clamp above
                    ' may have changed any of the boxes.
                    Szeit(i) = CInt(txtArray1(i).Text)
                    Ozeit(i) = CInt(txtArray2(i).Text)
                    Ozehn(i) = CInt(txtArray3(i).Text)
                Case Keys.Down And IsNumeric(txtArray3(i).Text)
                    txtArray3(i).Text = CDbl(txtArray3(i).Text) - 1
                    Ozehn(i) = CInt(txtArray3(i).Text)
                    If cboVentil(i).SelectedIndex = 10 And HSyncToolStripMenuItem.Checked Then HBZeit_Vergleich()
                    If cboVentil(i).SelectedIndex = 10 And ASyncToolStripMenuItem.Checked Then
                        For y As Integer = 0 To Zeilen
                            If cboVentil(y).SelectedIndex > 10 Then
                                txtArray3(y).Text = CDbl(txtArray3(y).Text) - 1
                                Ozehn(y) = CInt(txtArray3(y).Text)
                            End If
                        Next
                    End If
                Case Else
            End Select
            ' Runs for every key that reaches a found row, including keys that match no case.
            Oeffzeit_anzeigen(i)
        End If
    End Sub

End Class
