''' <summary>
''' Holds one tennis event's status and per-player scores; updateSequence -1 means no incident
''' processed yet.
''' </summary>
Public Class TennisEvent
    Public eventId As Long
    Public eventTypeId As Integer
    Public eventStatus As String
    Public marketTreeNode As eventTreeNode
    Public updateSequence As Integer = -1
    Public scores As New Hashtable
End Class
