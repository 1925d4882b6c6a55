' Adds a private parameterless delegate type, DelegateSub, to Form1.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Delegate Sub DelegateSub()

End Class
