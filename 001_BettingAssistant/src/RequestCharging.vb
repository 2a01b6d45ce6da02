' Declares the RequestCharging class, which has no members of its own.
Imports EO.WebBrowser
Imports EO.Base
Imports System.Web

Public Class RequestCharging

End Class
