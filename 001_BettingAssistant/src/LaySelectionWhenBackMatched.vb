''' <summary>
''' Declares an empty public class that has no members, state or behaviour.
''' </summary>
Public Class LaySelectionWhenBackMatched
End Class
