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
            f.Close()
            Application.DoEvents()
        End Try
    End Sub

    Public Function Ctl(Of T As Control)(f As Form, name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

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

    Public Function Feld(f As Object, name As String) As Object
        Return f.GetType().GetField(name, Alle).GetValue(f)
    End Function

    Public Sub SetzeFeld(f As Object, name As String, wert As Object)
        f.GetType().GetField(name, Alle).SetValue(f, wert)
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

    Public Function Nachrichten(f As AlnoVex.Form1) As String
        Return f.Nachrichten.Text
    End Function
End Module
