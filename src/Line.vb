''' <summary>
''' Wraps one comma-separated text line so that lines sort by their leading integer first, then by
''' the rest of the text (comma included) compared as strings; for example "10,a" sorts after "9,b".
''' The constructor needs a comma with an integer before it, or IndexOf's -1 makes Substring throw
''' or Parse fails. _line keeps the text unchanged.
''' </summary>
Class Line
    Implements IComparable(Of Line)

    Private ReadOnly _number As Integer
    Private ReadOnly _afterNumber As String
    Public _line As String

    Public Sub New(line As String)
        Dim commaIndex As Integer = line.IndexOf(","c)
        Dim numberString As String = line.Substring(0, commaIndex)
        _number = Integer.Parse(numberString)
        _afterNumber = line.Substring(commaIndex)
        _line = line
    End Sub

    Public Function CompareTo(other As Line) As Integer Implements IComparable(Of Line).CompareTo
        Dim comp As Integer = _number.CompareTo(other._number)
        If comp <> 0 Then
            Return comp
        End If
        Return _afterNumber.CompareTo(other._afterNumber)
    End Function
End Class
