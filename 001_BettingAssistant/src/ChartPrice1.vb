''' <summary>
''' Wraps one decimal price, set by the constructor and publicly writable afterward.
''' </summary>
Public Class ChartPrice1

    Public price As Decimal


    Public Sub New(ByVal p As Decimal)
        price = p
    End Sub


End Class
