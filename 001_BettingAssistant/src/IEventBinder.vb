''' <summary>
''' Attaches or detaches a delegate on any source object; the brackets let keywords serve as method
''' names.
''' </summary>
Public Interface IEventBinder
    Sub [AddHandler](source As Object, [delegate] As System.Delegate)
    Sub [RemoveHandler](source As Object, [delegate] As System.Delegate)
End Interface
