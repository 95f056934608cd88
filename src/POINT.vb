''' <summary>
''' Mutable pair of integer X and Y coordinates.
''' </summary>
Friend Structure POINT
    Public X As Integer
    Public Y As Integer

    Public Sub New(ByVal x As Integer, ByVal y As Integer)
        Me.X = x
        Me.Y = y
    End Sub
End Structure
