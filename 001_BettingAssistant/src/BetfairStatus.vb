''' <summary>
''' Empty class with no members, so it holds no state and has no behaviour.
''' </summary>
Public Class BetfairStatus

End Class
