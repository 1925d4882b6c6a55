''' <summary>
''' Declares a user control class with no members of its own.
''' </summary>
Public Class UserControl1

End Class
