' Main window of a row-based timing controller that talks to a device over a serial port. It keeps
' one entry per row, for up to 15 rows, of start time, open time and output number (Vnum).
' Form1_Load prepares the save and setup folders and calls Start_Application. Start_Application
' fills the tables, builds the control blocks, loads the last setup, opens the daily log, resets
' undo and finally scans for the device. Receiver reads each reply on the port's thread into the
' shared PufferString and marshals it to Anzeigen on the UI thread, which reacts to the letters s,
' v, b and e. Outgoing commands are comma-separated fields built into Textstring_sortiert and
' passed to OTText.
Imports System.Drawing
Imports System.Text
Imports System.IO.Directory, System.IO.Path
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    Public Zeilenchange As Boolean
    Public Zeilen As Int16 = 14
    Public Zeilen_visible As Int16
    Public Startverzoegerung As Int16
    Public Kameralag As Int16

    Public Versionsnummer As String = " V4.22"
    Private Demo As Boolean = True
    Private FullHD As Boolean = True
    Private NachtMode As Boolean = False
    Public TricklerVentile As Int16 = 12
    ''' <summary>
    ''' Read while the form is constructed, before Form1_Load changes directory, so the path
    ''' resolves against the process's starting working directory. Field initializers run top to
    ''' bottom, so this must stay above Labelzeile2 and filename, which index into it.
    ''' </summary>
    Dim linie As String() = IO.File.ReadAllLines("languages/TR-10_txt.dat")
    Dim Vnum(14) As Short                       ' Vnum(4) beinhaltet die Ventilnummer der 5. Zeile mit SOV
    Dim Ventilnamen(TricklerVentile) As String
    Dim Vcbox(14) As Boolean
    Dim Ventilfarben(TricklerVentile) As Color
    Dim Farbe_Hintergrund, Farbe_Vordergrund, Farbe_Textbox, Farbe_Textfeld, Farbe_TextKommentar, Farbe_Blitz As Color
    Dim Farbe_Buttons As Color
    Dim Farbe_Zeiten As Color
    Dim Farbe_BtnVGR As Color

    Public Textstring_sortiert As String
    Dim Anfangszeit, Endzeit, Zehntelwert As Integer
    Dim Ventilnummer As Int16
    Dim MaxBlitzTime As Integer

    Dim Zeilen_genutzt As Int16 = 0
    ''' <summary>
    ''' Default start times for rows 0 to 14, spaced 100 apart, while Ozeit gives every row 80 as
    ''' its open time. Both hold 15 entries to match the row arrays bounded at 14.
    ''' </summary>
    Dim Szeit() As Integer = {100, 200, 300, 400, 500, 600, 700, 800, 900, 1000, 1100, 1200, 1300, 1400, 1500}
    Dim Ozeit() As Integer = {80, 80, 80, 80, 80, 80, 80, 80, 80, 80, 80, 80, 80, 80, 80}
    Dim Ozehn(14) As Integer    ' intern nur Zehntelsekunden
    Dim Sumzeit(14) As Int16     ' intern nur Zehntelsekunden

    Dim Kamerazeit As Integer
    Dim Kameraport As Int16
    Dim Kameralag_save As Int16

    Dim IntLeer As Boolean = False
    Dim Ventleer(9) As Boolean
    Dim Ventindex As Int16
    Dim Wartezeit As Integer
    Dim Labelzeile2() As String = {linie(0), linie(1), linie(2), linie(3), linie(4), linie(5)}

    Dim Loopwerte() As Int16 = {10, 10, 1}
    Dim Loophandler As Int16
    Dim loop_bilderanzahl As Int16
    Dim loop_Wartezeit As Int16
    Dim loop_gestartet As Boolean = False
    Dim loop_beendet As Boolean = True

    Dim Szeit_vor_Loop(14) As short
    Dim SZPluswerte(4) As Int16
    Dim SZPlushandler As Int16

    Dim TextArray2_enabled As Boolean = False
    Dim TextArray2_Zeile As Int16
    Dim Button_bilder() As Image

    Dim ExtLeer As Boolean = False
    Dim extON As Boolean = False
    Dim extOnVar As Int16 = -1

    Dim Zwangspause As Int16 = 0
    Dim Zwangspause_save As Int16
    Dim Zwangspause_bool As Boolean = False

    Dim btnMinus(14) As Button
    Dim txtArray1(14) As TextBox
    Dim btnPlus(14) As Button
    Dim txtAddition As TextBox
    Dim cboVentil(14) As ComboBox
    Dim ckbVentil(14) As Button
    Dim txtArray2(14) As TextBox
    Dim txtArray3(14) As TextBox
    Dim lblOeffzeit(14) As Label
    Dim Bemerkungen(14) As TextBox
    Dim txtLoop(1) As TextBox
    Dim txtSZPlus(14) As TextBox
    Dim VleerArray(TricklerVentile) As Button
    Dim lblZeile2(6) As Label
    Dim lblLoop(3) As Label
    Dim btnLoopGo, btnLoopStop As Button
    Public Nachrichten As RichTextBox
    Dim Kommentar As RichTextBox
    Dim btnAuslösen, btnFotosUndAuslösen, btnBlitz, btnFotosetup, btnUndo, btnRedo, btnLOG As Button
    Dim checkboxLOG As Checkbox
    Dim txtboxLOG As TextBox
    Dim richtxtboxLOG As RichTextBox
    Dim btnBemKom As Button
    Dim lblHilfszeiten As Label
    Dim txtZwangspause As TextBox


    Dim Startpos(21) As Int16
    Dim SizeX(14) As Int16
    Dim SizeY(13) As Int16
    Dim posY, posYminus, posY_Nachrichten, posY_Kommentar, posY_label, posY_Last, posY_GO As Int16
    Dim posX_Loop(), posY_Loop(), posX_Trigger(1), posY_Trigger(1), posY_Summe(1) As Int16
    Dim posY_Faktor(2) As Single
    Dim SZeit_Zeilen As Int16
    Dim Schriftart1 As String
    Dim Schriftgroesse0, Schriftgroesse1, Schriftgroesse2, Schriftgroesse3, Schriftgroesse4 As Int16
    Dim label2pos(6), lblXSize(6) As Int16
    Dim LOG_Visible As Boolean
    Dim LOGSizeY, WindowLOG As Int16
    Dim LOG_Write As Boolean = False
    Dim Bildnummer As Int16 = 1
    Dim WindowX, WindowY, WindowXpos, WindowYpos As Int16
    ReadOnly verzeichnis As String = My.Application.Info.DirectoryPath
    Dim filename As String = linie(6)
    Dim Pfad As String, BemKom As Boolean = True
    Dim Mausrad As Integer
    Dim undonummer As Integer = 1
    Dim undowert(6, 600) As Integer
    Dim undochange As Boolean = False
    Dim undoredobutton As Boolean = False
    Dim undostep As Integer = 1
    Dim redostep As Integer = 1
    Dim OldValue(14) As short

    Dim cT_Bereit As Boolean = False
    Dim Fotosetup_gedrueckt As Boolean = False
    Dim FuA_wastrue As Boolean '---> Fotosetup und Auslösen
    Dim Ausl_U_Fotosetup As Boolean = False
    Dim Fotosetup_Taster As Boolean = False

    ''' <summary>
    ''' Field separator for every command sent to the device, as in the connection probe 0,0,0,9,5.
    ''' </summary>
    Dim sk As String = ","

    ''' <summary>
    ''' Bound to Anzeigen; Receiver passes it to Invoke so each reply is handled on the UI thread.
    ''' </summary>
    Dim Datenanzeigen As New DelegateSub(AddressOf Anzeigen)
    Dim PufferString As String
    Dim Datum As String = System.DateTime.Now.ToString("yyyy MM dd")
    ''' <summary>
    ''' One log file per day, named from the four-digit year, month and day separated by spaces plus
    ''' " - Log.txt". The name is fixed when the form is created.
    ''' </summary>
    Dim logdatei As String = Datum & " - Log.txt"

    Private components As System.ComponentModel.IContainer
    Friend WithEvents NachtmodusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TimerVentleer6 As System.Windows.Forms.Timer
    Friend WithEvents TimerVentleer7 As System.Windows.Forms.Timer
    Friend WithEvents TimerVentleer8 As System.Windows.Forms.Timer
    Friend WithEvents TimerVentleer9 As System.Windows.Forms.Timer

    Public Sub New()
        InitializeComponent()
    End Sub

#Region " === TRICKLER - GUI - START ==="

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Zeilen_visible = 12
        SetCurrentDirectory(verzeichnis)                                ' VERZEICHNIS UM SETUP ORDNER ERWEITERN
        ' In a single-line If, everything after Else, including the call after the colon, belongs
        ' to the Else part, so a missing save folder is created and entered. The next line returns
        ' to the program folder either way.
        If Exists("save") Then SetCurrentDirectory("save") Else CreateDirectory("save") : SetCurrentDirectory("save")
        SetCurrentDirectory(verzeichnis)


        ' The current directory is left in setup while Start_Application runs.
        If Exists("setup") Then
            SetCurrentDirectory("setup")
        Else
            CreateDirectory("setup")
            SetCurrentDirectory("setup")
        End If

        TimerConnect.Enabled = False
        ' In demo mode the device counts as ready from the start, and ComPortOpen skips the port
        ' scan.
        If Demo Then
            cT_Bereit = True
            Versionsnummer += " - DEMO "
        Else
            cT_Bereit = False
        End If

        Start_Application()
    End Sub

    Private Sub Start_Application()

        ' Rows 0 to 6 get Vnum 0 to 6; rows 7 to 14 all get 0.
        Vnum = New Short() {0, 1, 2, 3, 4, 5, 6, 0, 0, 0, 0, 0, 0, 0, 0}
        ' 13 entries for indices 0 to TricklerVentile. Ventilfarben and VleerArray use the same
        ' bound.
        Ventilnamen = New String() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", linie(58), linie(59), linie(60)}
        Vcbox = New Boolean() {True, True, True, True, True, True, True, True, True, True, True, True, True, False, False}
        Kameraport = 15


        Ventilfarben = New Color() {Color.LimeGreen, Color.RoyalBlue, Color.Orange, Color.Crimson,
                                  Color.Magenta, Color.Gold, Color.White, Color.White, Color.White,
                                  Color.White, Color.Bisque, Color.Beige, Color.Beige}
        ' ===================== FORMAT UND SCHRIFTGROESSE   ===================

        If FullHD Then
            Start_FullHD()
        Else
            Start_NormalHD()
        End If


        ' ================= VENTIL BUTTON & TEXBOX   ===========================

        Start_Ventilblock()
        Start_StartzeitBlock()
        Start_Öffnungszeitblock()

        Start_Bemerk_Farb_Ventleer()
        Start_Loopblock()
        Start_Triggerbuttons()
        Start_LOG()
        Start_Sonstiges()
        Lastsetup_öffnen()
        ' ============================= VERZEICHNIS LOG ============================
        SetCurrentDirectory(verzeichnis)
        SetCurrentDirectory("setup")

        ' A new day's log holds only a blank line; FileMode.Append creates the file. Bildnummer
        ' restarts at 1 and is shown in txtboxLOG, so only the first start of a day resets the
        ' counter.
        If IO.File.Exists(logdatei) = False Then
            Dim oFileStream As System.IO.FileStream
            oFileStream = New System.IO.FileStream(logdatei, System.IO.FileMode.Append)
            Dim oWriter As New System.IO.StreamWriter(oFileStream)

            'Eine Textzeile schreiben:
            oWriter.WriteLine("  ")
            'Dann den Stream schließen
            oWriter.Close()
            Bildnummer = 1
            txtboxLOG.Text = Bildnummer
            Nachrichten.AppendText(vbCrLf & linie(7))
        End If

        If FullHD Then
            FullHDToolStripMenuItem.Checked = True
        Else
            FullHDToolStripMenuItem.Checked = False
        End If

        ' undochange is cleared and both buttons are disabled after UndoSave, so the program
        ' starts with nothing to undo or redo.
        undonummer = 1
        undostep = 1
        redostep = 1
        UndoSave()
        undochange = False
        btnUndo.Enabled = False
        btnRedo.Enabled = False
        Start_Nachtmode()
        Hilfszeiten()
        ComPortOpen()                       ' erst ganz zum Schluss aufrufen
        Size = New System.Drawing.Size(WindowX, WindowY)
    End Sub
    Private Sub Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        TricklerGUI_Beenden()
    End Sub
    ''' <summary>
    ''' Busy-waits at least interval milliseconds while pumping messages with DoEvents. Other event
    ''' handlers, including calls marshalled by Receiver, can therefore run before Wait returns.
    ''' </summary>
    Private Sub Wait(ByVal interval As Integer)
        Dim sw As New Stopwatch
        sw.Start()
        Do While sw.ElapsedMilliseconds < interval
            ' Allows UI To Remain Responsive
            Application.DoEvents()
        Loop
        sw.Stop()
    End Sub

    Public Sub ComPortOpen()
        If Demo Then Nachrichten.AppendText(vbCrLf & linie(8)) : cT_Bereit = True : Exit Sub
        Dim ComPortName As String = ""
        Dim once As Integer = 0
' Each listed port is tried at 9600 baud, 8 data bits, no parity, one stop bit and no handshake.
' Start_Loop lets a fully failed scan run once more.
Start_Loop:     For Each s As String In My.Computer.Ports.SerialPortNames
            Try
                PufferString = Nothing
                COMPort.PortName = s
                COMPort.BaudRate = 9600
                COMPort.DataBits = 8
                COMPort.Parity = IO.Ports.Parity.None
                COMPort.StopBits = IO.Ports.StopBits.One
                COMPort.Handshake = IO.Ports.Handshake.None
                COMPort.Encoding = Encoding.Default

                COMPort.Open()


                COMPort.WriteLine(0 & sk & 0 & sk & 0 & sk & 9 & sk & 5)

                Dim index As Int16 = 0
                ' Up to six checks per port. Each empty read waits 200 ms, marks the device not
                ' ready and resends the probe, so a silent port costs about 1.2 s. VB treats an
                ' empty string as equal to Nothing, so an empty ReadExisting counts as no reply.
                Do
                    If Not COMPort.ReadExisting = Nothing Then
                        ComPortName = s
                        Exit Do
                    Else : Wait(200) : cT_Bereit = False
                    End If

                    COMPort.WriteLine(0 & sk & 0 & sk & 0 & sk & 9 & sk & 5)

                    index = index + 1

                Loop Until index = 6

                ' Receiver runs on the port's own thread and can consume the reply before
                ' ReadExisting above sees it. A non-empty PufferString therefore also counts as an
                ' answer. An answering port stays open and ends the scan.
                If Not PufferString = Nothing Or ComPortName = s Then
                    ComPortName = s
                    Exit For
                Else : COMPort.Close()
                End If

            Catch ex As Exception
                ' A port that cannot be opened or written is reported, and the scan moves on to
                ' the next name.
                Nachrichten.AppendText(vbCrLf & linie(9))
            End Try
        Next

        ' On success the port stays open for Receiver. After the first complete failure the whole
        ' scan repeats once, and only a second failure turns the buttons and the menu red.
        If Not String.IsNullOrEmpty(ComPortName) Then
            Nachrichten.AppendText(vbCrLf & linie(10) & ComPortName)
            COMPortToolStripMenuItem.ForeColor = Color.Green
            Buttons_Grey()
            Exit Sub
        Else
            If once = 0 Then once = 1 : GoTo Start_Loop
        End If
        Buttons_Red()

        COMPortToolStripMenuItem.ForeColor = Color.Red
        Nachrichten.AppendText(vbCrLf & linie(11))


        once = 0
    End Sub


    ''' <summary>
    ''' Only stops itself; Form1_Load leaves this timer disabled.
    ''' </summary>
    Public Sub TimerConnect_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerConnect.Tick
        TimerConnect.Stop()

    End Sub

    ''' <summary>
    ''' Runs on the UI thread for each chunk Receiver reads and compares the whole chunk, so a read
    ''' holding more than one letter matches none of the branches. An s clicks btnAuslösen, sends
    ''' everything for photo setup, or sends one row, depending on the mode flags.
    ''' </summary>
    Private Sub Anzeigen()
        If PufferString = "s" And TextArray2_enabled = False And Fotosetup_Taster = False And ExtLeer = False Then
            Fotosetup_gedrueckt = False
            btnAuslösen.PerformClick()
        ElseIf PufferString = "s" And Fotosetup_Taster = True And ExtLeer = False Then
            Fotosetup_gedrueckt = True
            Buttons_Wheat()
            AllesSenden()
            btnFotosetup.BackColor = Color.ForestGreen
        ElseIf PufferString = "s" And TextArray2_enabled = True And ExtLeer = False Then
            Fotosetup_gedrueckt = False
            If IsNumeric(txtArray2(TextArray2_Zeile).Text) Then Ozeit(TextArray2_Zeile) = txtArray2(TextArray2_Zeile).Text
            If TextArray2_Zeile >= 0 Then
                ' Only row TextArray2_Zeile is sent, and arithmetic binds tighter than &. With
                ' Ozeit 80, Ozehn 0 and Vnum 0 the string is 100,79916,1,8,5.
                Textstring_sortiert = 100 & sk & Ozeit(TextArray2_Zeile) * 1000 + Ozehn(TextArray2_Zeile) - 84 & sk & Vnum(TextArray2_Zeile) + 1 & sk & 8 & sk & 5
                OTText()
            End If

        ElseIf PufferString = "s" Or PufferString = "v" And ExtLeer = True Then
            ' ============== EXTERNE BETAETIGUNG =============================
            ' =========== ÖFFNEN =============================================
            If PufferString = "s" And extON = False And extOnVar >= 0 Then
                ' An s switches output extOnVar + 1 on with field 5, and a v switches it off with
                ' field 6. For example, extOnVar 2 gives 100,0,3,5,5 and then 100,0,3,6,5. extON
                ' keeps a repeated letter from resending, and an extOnVar below 0 sends nothing.
                Textstring_sortiert = 100 & sk & 0 & sk & (extOnVar + 1) & sk & 5 & sk & 5
                OTText()

                extON = True
                cT_Bereit = False
            ElseIf PufferString = "v" And extON = True And extOnVar >= 0 Then
                Textstring_sortiert = 100 & sk & 0 & sk & (extOnVar + 1) & sk & 6 & sk & 5
                OTText()
                extON = False
            End If
            cT_Bereit = True

        End If

        '========================================================================================================================================================================================
        If PufferString = "b" Then
            Buttons_Grey()

            If Ausl_U_Fotosetup = False Then _
                btnFotosUndAuslösen.BackColor = Farbe_Buttons Else _
                btnFotosUndAuslösen.BackColor = Color.ForestGreen

            If Fotosetup_Taster = True Then btnFotosetup.BackColor = Color.ForestGreen
        End If

        If PufferString = "e" Then
            ' The text is compared and converted as a number. The loop runs Zwangspause + 1
            ' one-second waits, decrementing the box each time, then restores the original value.
            ' Zwangspause_bool is cleared, so the pause applies once until something sets it
            ' again.
            If txtZwangspause.Text > 0 And Zwangspause_bool = True Then
                Zwangspause = txtZwangspause.Text
                For Index As Int16 = 0 To Zwangspause
                    Wait(1000)
                    txtZwangspause.Text -= 1
                    PufferString = ""
                Next
                txtZwangspause.Text = Zwangspause
                Zwangspause_bool = False
            End If

            ' Button colors are restored only while loop_beendet is true.
            If loop_beendet = True Then
                Buttons_Grey()
                If Ausl_U_Fotosetup = False Then
                    btnFotosUndAuslösen.BackColor = Farbe_Buttons
                Else
                    btnFotosUndAuslösen.BackColor = Color.ForestGreen
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs on the serial port's thread and shares PufferString with ComPortOpen and Anzeigen.
    ''' Invoke blocks this thread until Anzeigen finishes on the UI thread, including any forced
    ''' pause. A read error is shown in a message box and that chunk is dropped.
    ''' </summary>
    Private Sub Receiver(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles COMPort.DataReceived

        With COMPort
            Try
                PufferString = .ReadExisting
                Invoke(Datenanzeigen)
            Catch ex As Exception
                MessageBox.Show(ex.Message, linie(12))
            End Try

        End With

    End Sub
#End Region ' === EMPFANGSPROGRAMM ===
End Class
