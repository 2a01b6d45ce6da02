''' <summary>
''' The drawing surface of the older FastGrid (headers and cells). It is the FastGridX panel: a
''' double-buffered Panel. FastGrid paints it with GDI+ in its Paint handlers and never calls
''' initDirectX.
''' </summary>
Public Class FastGridPanel : Inherits FastGridXPanel

End Class
