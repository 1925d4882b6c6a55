''' <summary>
''' Options dialog that edits settings held on Form1: the visible row count, the camera lag and a
''' start delay. Load copies Form1's values into the controls and takes label texts from a language
''' file. Each text box's Leave handler reverts non-numeric or negative input to Form1's value and
''' writes the result back, while OK writes the row count and camera lag and then closes.
''' Mouse-wheel handlers step numbers through CountUpDown. The test button and the delay's Leave
''' handler both set Form1.Textstring_sortiert before each Form1.OTText call.
''' </summary>
Public Class Optionen
    ''' <summary>
    ''' Holds the row count shown when the dialog opens, so OK can detect a change. Form1 stores
    ''' rows zero-based, so a stored 5 shows as 6.
    ''' </summary>
    Dim Zeilen_bisher As Int16 = Form1.Zeilen_visible + 1
    ''' <summary>
    ''' Read when the dialog object is constructed, from a path relative to the working directory;
    ''' the labels use indices 85 to 88, so the file needs at least 89 lines.
    ''' </summary>
    Dim linie() As String = System.IO.File.ReadAllLines("languages/TR-10_txt.dat")

    Private Sub Optionen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        nud_Zeilen.BackColor = Color.White
        txb_Kameralag.BackColor = Color.White
        txb_WaitbeforeTrigger.BackColor = Color.White

        nud_Zeilen.Value = Form1.Zeilen_visible + 1
        ' Re-captured on Load so that OK compares against the value shown now, not the one read at
        ' construction.
        Zeilen_bisher = nud_Zeilen.Value
        txb_Kameralag.Text = Form1.Kameralag
        txb_WaitbeforeTrigger.Text = Form1.Startverzoegerung

        lbl_Zeilen.Text = linie(85)
        lbl_Fotolag.Text = linie(86)
        lbl_WaitbeforeTrigger.Text = linie(87)
        btn_Kamerlagtest.Text = linie(88)
    End Sub

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles btn_OK.Click
        ' Only a changed count sets Zeilenchange; for example, shown 6 and picked 8 stores
        ' Zeilen_visible = 7.
        If Zeilen_bisher <> nud_Zeilen.Value Then
            Form1.Zeilen_visible = nud_Zeilen.Value - 1
            Form1.Zeilenchange = True
            Zeilen_bisher = nud_Zeilen.Value
        Else
            Form1.Zeilenchange = False
        End If
        ' The start delay is not written here; its Leave handler already stored it.
        Form1.Kameralag = txb_Kameralag.Text
        Me.Close()
    End Sub

    Private Sub Txb_Kameralag_leave(sender As Object, e As EventArgs) Handles txb_Kameralag.Leave
        If Not IsNumeric(txb_Kameralag.Text) Then
            txb_Kameralag.Text = Form1.Kameralag
        End If
        ' The text is converted to a number for this comparison; the numeric check above makes
        ' that conversion possible.
        If txb_Kameralag.Text < 0 Then
            txb_Kameralag.Text = Form1.Kameralag
        End If
        Form1.Kameralag = txb_Kameralag.Text
    End Sub

    Private Sub Txb_Kameralag_MouseWheel(sender As Object, e As EventArgs) Handles txb_Kameralag.MouseWheel
        Dim tempstring As String = ""
        If IsNumeric(txb_Kameralag.Text) Then
            Me.CountUpDown(e, txb_Kameralag, tempstring)
            ' The stepped value is echoed into the dialog's caption.
            Me.Text = tempstring
        End If
    End Sub

    Private Sub Txb_WaitbeforeTrigger_MouseWheel(sender As Object, e As EventArgs) Handles txb_WaitbeforeTrigger.MouseWheel
        Dim tempstring As String = ""
        If IsNumeric(txb_WaitbeforeTrigger.Text) Then
            Me.CountUpDown(e, txb_WaitbeforeTrigger, tempstring)
            Me.Text = tempstring
        End If
    End Sub

    Private Sub Txb_WaitbeforeTrigger_leave(sender As Object, e As EventArgs) Handles txb_WaitbeforeTrigger.Leave
        Dim delimiter As String = ","
        If Not IsNumeric(txb_WaitbeforeTrigger.Text) Then
            txb_WaitbeforeTrigger.Text = Form1.Startverzoegerung
        End If
        If txb_WaitbeforeTrigger.Text < 0 Then
            txb_WaitbeforeTrigger.Text = Form1.Startverzoegerung
        End If
        Form1.Startverzoegerung = txb_WaitbeforeTrigger.Text
        ' Builds a five-field record that begins with the delay, and sets it before OTText runs so
        ' that the call sees the new value.
        Form1.Textstring_sortiert = Form1.Startverzoegerung & delimiter & "0" & delimiter & "22" & delimiter & "0" & delimiter & "5"
        Form1.OTText()
    End Sub

    Private Sub CountUpDown(ByVal e As MouseEventArgs, ByVal tb As TextBox, ByRef ptValue As String, Optional ByVal Increments As Integer = 1)
        Dim temp As Double
        ' temp is a just-declared Double, so this test is false and the Else branch runs.
        If IsNothing(temp) Or Not IsNumeric(temp) Then
            temp = 1
        Else
            With tb
                ' A wheel-up step adds Increments, for example "4" becomes 5; a zero Delta changes
                ' nothing.
                If e.Delta > 0 Then
                    temp = Val(CDbl(.Text)) + Increments
                    .Text = temp
                    ptValue = .Text 'set function return value
                ElseIf e.Delta < 0 Then
                    ' Only values above 0 are decremented; 0 or a negative value stays as it is.
                    If Val(.Text) <= 0 Then
                        ptValue = .Text 'set function return value
                        Exit Sub
                    Else
                        temp = Val(CDbl(.Text)) - Increments
                        .Text = temp
                        ptValue = .Text
                    End If
                End If
            End With
        End If
    End Sub

    Private Sub Btn_Kamerlagtest_Click(sender As Object, e As EventArgs) Handles btn_Kamerlagtest.Click
        ' Converts the lag from seconds to milliseconds minus 100; for example, 1.5 gives 1400.
        Dim time As Integer = (CDbl(txb_Kameralag.Text) * 1000) - 100
        Dim Verzoegerung As Int16 = txb_WaitbeforeTrigger.Text
        Dim delimiter As String = ","
        ' Eight records: one starting with the delay, one starting with 0, three at time and three
        ' at time + 2000, where the fourth field changes from 1 to 0; with lag 1.5 these are 1400
        ' and 3400.
        Dim list = New List(Of Line) From {
            New Line(Verzoegerung & delimiter & "0" & delimiter & "22" & delimiter & "0" & delimiter & "5"),
            New Line("0" & delimiter & "8" & delimiter & "15" & delimiter & "1" & delimiter & "5"),
            New Line(time & delimiter & "0" & delimiter & "11" & delimiter & "1" & delimiter & "5"),
            New Line(time & delimiter & "0" & delimiter & "12" & delimiter & "1" & delimiter & "5"),
            New Line(time & delimiter & "0" & delimiter & "13" & delimiter & "1" & delimiter & "5"),
            New Line(time + 2000 & delimiter & "0" & delimiter & "11" & delimiter & "0" & delimiter & "5"),
            New Line(time + 2000 & delimiter & "0" & delimiter & "12" & delimiter & "0" & delimiter & "5"),
            New Line(time + 2000 & delimiter & "0" & delimiter & "13" & delimiter & "0" & delimiter & "5")
        }
        ' Sent in list order, one at a time: each line's text is assigned and then OTText is
        ' called.
        For Each line As Line In list
            Form1.Textstring_sortiert = line._line
            Form1.OTText()
        Next
    End Sub

    Private Sub lbl_Zeilen_Click(sender As Object, e As EventArgs) Handles lbl_Zeilen.Click

    End Sub
End Class
