<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Optionen
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Optionen))
        Me.nud_Zeilen = New System.Windows.Forms.NumericUpDown()
        Me.lbl_Zeilen = New System.Windows.Forms.Label()
        Me.txb_Kameralag = New System.Windows.Forms.TextBox()
        Me.lbl_Fotolag = New System.Windows.Forms.Label()
        Me.btn_Kamerlagtest = New System.Windows.Forms.Button()
        Me.lbl_WaitbeforeTrigger = New System.Windows.Forms.Label()
        Me.txb_WaitbeforeTrigger = New System.Windows.Forms.TextBox()
        Me.btn_OK = New System.Windows.Forms.Button()
        CType(Me.nud_Zeilen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'nud_Zeilen
        '
        Me.nud_Zeilen.BackColor = System.Drawing.SystemColors.Window
        Me.nud_Zeilen.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.nud_Zeilen.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.nud_Zeilen.Location = New System.Drawing.Point(40, 35)
        Me.nud_Zeilen.Maximum = New Decimal(New Integer() {15, 0, 0, 0})
        Me.nud_Zeilen.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nud_Zeilen.Name = "nud_Zeilen"
        Me.nud_Zeilen.Size = New System.Drawing.Size(84, 25)
        Me.nud_Zeilen.TabIndex = 0
        Me.nud_Zeilen.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nud_Zeilen.Value = New Decimal(New Integer() {6, 0, 0, 0})
        '
        'lbl_Zeilen
        '
        Me.lbl_Zeilen.AutoSize = True
        Me.lbl_Zeilen.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_Zeilen.Location = New System.Drawing.Point(140, 35)
        Me.lbl_Zeilen.Name = "lbl_Zeilen"
        Me.lbl_Zeilen.Size = New System.Drawing.Size(58, 21)
        Me.lbl_Zeilen.TabIndex = 1
        Me.lbl_Zeilen.Text = "Zeilen"
        '
        'txb_Kameralag
        '
        Me.txb_Kameralag.BackColor = System.Drawing.SystemColors.Window
        Me.txb_Kameralag.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txb_Kameralag.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.txb_Kameralag.Location = New System.Drawing.Point(40, 80)
        Me.txb_Kameralag.Name = "txb_Kameralag"
        Me.txb_Kameralag.Size = New System.Drawing.Size(84, 22)
        Me.txb_Kameralag.TabIndex = 2
        Me.txb_Kameralag.Text = "50"
        Me.txb_Kameralag.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_Fotolag
        '
        Me.lbl_Fotolag.AutoSize = True
        Me.lbl_Fotolag.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_Fotolag.Location = New System.Drawing.Point(140, 80)
        Me.lbl_Fotolag.Name = "lbl_Fotolag"
        Me.lbl_Fotolag.Size = New System.Drawing.Size(105, 21)
        Me.lbl_Fotolag.TabIndex = 3
        Me.lbl_Fotolag.Text = "Fotolag / ms"
        '
        'btn_Kamerlagtest
        '
        Me.btn_Kamerlagtest.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btn_Kamerlagtest.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Kamerlagtest.Location = New System.Drawing.Point(285, 80)
        Me.btn_Kamerlagtest.Name = "btn_Kamerlagtest"
        Me.btn_Kamerlagtest.Size = New System.Drawing.Size(88, 29)
        Me.btn_Kamerlagtest.TabIndex = 4
        Me.btn_Kamerlagtest.Text = "TEST"
        Me.btn_Kamerlagtest.UseVisualStyleBackColor = True
        '
        'lbl_WaitbeforeTrigger
        '
        Me.lbl_WaitbeforeTrigger.AutoSize = True
        Me.lbl_WaitbeforeTrigger.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_WaitbeforeTrigger.Location = New System.Drawing.Point(140, 125)
        Me.lbl_WaitbeforeTrigger.Name = "lbl_WaitbeforeTrigger"
        Me.lbl_WaitbeforeTrigger.Size = New System.Drawing.Size(143, 21)
        Me.lbl_WaitbeforeTrigger.TabIndex = 6
        Me.lbl_WaitbeforeTrigger.Text = "Startverzögerung"
        '
        'txb_WaitbeforeTrigger
        '
        Me.txb_WaitbeforeTrigger.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txb_WaitbeforeTrigger.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.txb_WaitbeforeTrigger.Location = New System.Drawing.Point(40, 125)
        Me.txb_WaitbeforeTrigger.Name = "txb_WaitbeforeTrigger"
        Me.txb_WaitbeforeTrigger.Size = New System.Drawing.Size(84, 22)
        Me.txb_WaitbeforeTrigger.TabIndex = 5
        Me.txb_WaitbeforeTrigger.Text = "100"
        Me.txb_WaitbeforeTrigger.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btn_OK
        '
        Me.btn_OK.BackColor = System.Drawing.SystemColors.Control
        Me.btn_OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btn_OK.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.btn_OK.Location = New System.Drawing.Point(232, 177)
        Me.btn_OK.Name = "btn_OK"
        Me.btn_OK.Size = New System.Drawing.Size(163, 33)
        Me.btn_OK.TabIndex = 9
        Me.btn_OK.Text = "OK"
        Me.btn_OK.UseVisualStyleBackColor = False
        '
        'Optionen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(404, 221)
        Me.Controls.Add(Me.btn_OK)
        Me.Controls.Add(Me.lbl_WaitbeforeTrigger)
        Me.Controls.Add(Me.txb_WaitbeforeTrigger)
        Me.Controls.Add(Me.btn_Kamerlagtest)
        Me.Controls.Add(Me.lbl_Fotolag)
        Me.Controls.Add(Me.txb_Kameralag)
        Me.Controls.Add(Me.lbl_Zeilen)
        Me.Controls.Add(Me.nud_Zeilen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Optionen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Tr-10 - Options"
        CType(Me.nud_Zeilen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents nud_Zeilen As NumericUpDown
    Friend WithEvents lbl_Zeilen As Label
    Friend WithEvents txb_Kameralag As TextBox
    Friend WithEvents lbl_Fotolag As Label
    Friend WithEvents btn_Kamerlagtest As Button
    Friend WithEvents lbl_WaitbeforeTrigger As Label
    Friend WithEvents txb_WaitbeforeTrigger As TextBox
    Friend WithEvents btn_OK As Button
End Class
