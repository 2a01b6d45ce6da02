' Keeps a shared registry of recently placed bets, keyed by bet reference, with all access guarded
' by one shared lock object. addNew registers an instance, and betExists checks for a reference.
' removeBet takes an entry out only when its stored size matches the given size. If nothing
' removes it first, each entry's own one-shot timer deletes it about one second after it was
' created.
Option Explicit On
Imports System
Imports System.Threading


Public Class ExcelPersistBet
    Public betRef As String
    Public betSize As Decimal
    Private deleteTimer As System.Threading.Timer

    Public Shared parentTable As New Hashtable()
    Private Shared excelBetPersistSync As New Object()

    Public Sub New(ByVal ref As String, ByVal size As String)
        Me.betRef = ref
        Me.betSize = getVal(size)
        ' A due time of 1000 ms with an infinite period makes the timer fire exactly once.
        deleteTimer = New System.Threading.Timer(AddressOf Me.timerElapsed, Nothing, 1000, Timeout.Infinite)
    End Sub

    Public Shared Sub addNew(ByVal ref As ExcelPersistBet)
        SyncLock excelBetPersistSync
            ' Hashtable.Add throws if the reference is already registered.
            parentTable.Add(ref.betRef, ref)
        End SyncLock
    End Sub

    Public Shared Function betExists(ByVal ref As String) As Boolean
        Dim retVal As Boolean = False

        SyncLock excelBetPersistSync
            retVal = parentTable.ContainsKey(ref)
        End SyncLock

        Return retVal
    End Function

    Public Shared Function removeBet(ByVal ref As String, ByVal size As Decimal) As Boolean
        Dim retVal As Boolean = False

        SyncLock excelBetPersistSync
            If parentTable.ContainsKey(ref) Then
                ' When the sizes differ, the entry is left in place for the timer to remove.
                If CType(parentTable(ref), ExcelPersistBet).betSize = size Then
                    parentTable.Remove(ref)
                    retVal = True
                End If
            End If
        End SyncLock

        Return retVal

    End Function

    Private Sub timerElapsed(ByVal state As Object)
        ' Stop the timer
        deleteTimer.Dispose()

        ' Lock the Hashtable before removing the item.
        SyncLock excelBetPersistSync
            ' The entry may already be gone through removeBet, or it may belong to a newer instance, so it is checked first.
            If parentTable.ContainsKey(betRef) AndAlso parentTable(betRef) Is Me Then parentTable.Remove(betRef)
        End SyncLock

    End Sub
End Class
