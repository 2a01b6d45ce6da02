''' <summary>
''' Holds the fields for a batch of bet updates as parallel arrays that share one index.
''' resizeParams resizes all six arrays together to the upper bound updateBetNo and keeps their
''' existing values.
''' </summary>
Public Class ExcelUpdateBetParams

    ' Update parameters
    Public upd_ref() As String
    Public upd_newPrice() As Decimal
    Public upd_newSize() As Decimal
    Public upd_selec() As Integer
    Public upd_selecName() As String
    Public upd_stakeFlag() As Boolean

    Public Sub New()
    End Sub

    Public Sub resizeParams(ByVal updateBetNo As Integer)
        ReDim Preserve upd_ref(updateBetNo)
        ReDim Preserve upd_newPrice(updateBetNo)
        ReDim Preserve upd_newSize(updateBetNo)
        ReDim Preserve upd_selec(updateBetNo)
        ReDim Preserve upd_selecName(updateBetNo)
        ReDim Preserve upd_stakeFlag(updateBetNo)

    End Sub

End Class
