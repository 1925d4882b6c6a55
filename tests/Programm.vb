Imports System.IO
Imports System.Reflection

''' <summary>
''' Starts Form1's default instance in the program folder, as the start command does, and drives
''' it through its own controls, menus and events.
''' </summary>
Module Programm
    Public ReadOnly Ordner As String = Path.GetDirectoryName(GetType(AlnoVex.Form1).Assembly.Location)
    Public ReadOnly Texte As String() = File.ReadAllLines(Path.Combine(Ordner, "languages", "TR-10_txt.dat"))
    Const Alle As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static

    ''' <summary>Runs the test on Form1 and closes it afterwards; frisch empties save/ and setup/ first.</summary>
    Public Sub Mit(test As Action(Of AlnoVex.Form1), Optional frisch As Boolean = False)
        Directory.SetCurrentDirectory(Ordner)
        If frisch Then
            For Each d In {"save", "setup"}
                If Directory.Exists(d) Then Directory.Delete(d, True)
            Next
        End If
        Dim formulare = GetType(AlnoVex.Form1).Assembly.GetType("AlnoVex.My.MyProject").GetProperty("Forms", Alle).GetValue(Nothing)
        Dim f = CType(formulare.GetType().GetProperty("Form1").GetValue(formulare), AlnoVex.Form1)
        f.Show()
        Application.DoEvents()
        Try
            test(f)
        Finally
            If Not f.IsDisposed Then f.Close()
            Application.DoEvents()
        End Try
    End Sub

    Public Function Ctl(Of T As Control)(f As Form, name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    Public Function Box(f As Form, name As String) As TextBox
        Return Ctl(Of TextBox)(f, name)
    End Function

    Public Sub Klick(f As Form, name As String)
        Ctl(Of Button)(f, name).PerformClick()
        Application.DoEvents()
    End Sub

    Public Function Menue(f As Form, name As String) As ToolStripMenuItem
        Dim offen As New Stack(Of ToolStripItem)(f.MainMenuStrip.Items.Cast(Of ToolStripItem))
        While offen.Count > 0
            Dim m = TryCast(offen.Pop(), ToolStripMenuItem)
            If m Is Nothing Then Continue While
            If m.Name = name Then Return m
            For Each k As ToolStripItem In m.DropDownItems
                offen.Push(k)
            Next
        End While
        Throw New ArgumentException(name)
    End Function

    ''' <summary>Raises a control's event as Windows does, through its On... method.</summary>
    Public Sub Ereignis(c As Control, name As String, Optional e As EventArgs = Nothing)
        c.GetType().GetMethod("On" & name, Alle).Invoke(c, {If(e, EventArgs.Empty)})
        Application.DoEvents()
    End Sub

    Public Sub Tippe(c As Control, text As String)
        Ereignis(c, "Enter")
        c.Text = text
        Ereignis(c, "Leave")
    End Sub

    Public Function Maus(knopf As MouseButtons, Optional delta As Integer = 0) As MouseEventArgs
        Return New MouseEventArgs(knopf, 1, 1, 1, delta)
    End Function

    Public Function Taste(k As Keys) As KeyEventArgs
        Return New KeyEventArgs(k)
    End Function

    Public Function Feld(f As Object, name As String) As Object
        Return f.GetType().GetField(name, Alle).GetValue(f)
    End Function

    Public Sub SetzeFeld(f As Object, name As String, wert As Object)
        f.GetType().GetField(name, Alle).SetValue(f, wert)
    End Sub

    ''' <summary>Hands a text from the controller to Form1 as Receiver does.</summary>
    Public Sub Empfange(f As AlnoVex.Form1, text As String)
        SetzeFeld(f, "PufferString", text)
        f.Invoke(CType(Feld(f, "Datenanzeigen"), [Delegate]))
        Application.DoEvents()
    End Sub

    ''' <summary>Acts on the next modal dialog that opens while the caller's click runs.</summary>
    Public Sub ImDialog(aktion As Action(Of Form))
        Dim uhr As New Timer With {.Interval = 50}
        AddHandler uhr.Tick, Sub()
                                 Dim d = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) Not TypeOf x Is AlnoVex.Form1 AndAlso x.Visible)
                                 If d Is Nothing Then Return
                                 uhr.Dispose()
                                 aktion(d)
                             End Sub
        uhr.Start()
    End Sub

    ''' <summary>Chooses a file in the next Open or Save dialog, as typing its name and pressing the button.</summary>
    Public Sub DateiWaehlen(pfad As String)
        ImDialog(Sub(d)
                     Dim alle = Nachfahren(d)
                     alle.OfType(Of ComboBox).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = pfad
                     alle.OfType(Of Button).First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
                 End Sub)
    End Sub

    Public Function Nachfahren(c As Control) As List(Of Control)
        Dim liste As New List(Of Control)
        For Each k As Control In c.Controls
            liste.Add(k)
            liste.AddRange(Nachfahren(k))
        Next
        Return liste
    End Function

    ''' <summary>Runs the action once, after ms, while the program pumps its messages.</summary>
    Public Sub Spaeter(ms As Integer, aktion As Action)
        Dim uhr As New Timer With {.Interval = ms}
        AddHandler uhr.Tick, Sub()
                                 uhr.Dispose()
                                 aktion()
                             End Sub
        uhr.Start()
    End Sub

    Public Sub WarteBis(bedingung As Func(Of Boolean), Optional sekunden As Integer = 30)
        Dim uhr = Stopwatch.StartNew()
        While Not bedingung() AndAlso uhr.Elapsed.TotalSeconds < sekunden
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Assert.True(bedingung())
    End Sub

    Public Function Datei(ParamArray teile As String()) As String
        Return Path.Combine({Ordner}.Concat(teile).ToArray())
    End Function

    ''' <summary>Row r's field in a setup file of save/: 0 valve, 1 ticked, 2 start, 3 opening, 4 fine, 5 remark.</summary>
    Public Function Setupwert(name As String, r As Integer, feld As Integer) As String
        Return File.ReadAllLines(Datei("save", name))(3 + 6 * r + feld)
    End Function

    Public Function Logeintraege() As String()
        Dim log = Datei("setup", Date.Now.ToString("yyyy MM dd") & " - Log.txt")
        Return File.ReadAllText(log).Split({Texte(40) & " "}, StringSplitOptions.None).Skip(1).ToArray()
    End Function

    ''' <summary>The start time that a log entry gives for the row whose valve box shows ventil.</summary>
    Public Function Logstart(eintrag As String, ventil As String) As String
        Dim zeile = eintrag.Split({vbCrLf, vbLf}, StringSplitOptions.None).First(Function(z) z.StartsWith(ventil.PadLeft(2) & vbTab))
        Return zeile.Split(CChar(vbTab))(1).Trim()
    End Function
End Module
