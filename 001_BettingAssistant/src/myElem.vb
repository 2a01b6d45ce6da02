''' <summary>
''' Declares an empty class with Friend access and no members.
''' </summary>
Class myElem

End Class
