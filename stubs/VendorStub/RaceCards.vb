' VendorStub: race cards for getBetdaqMetaData (see Program.vb). Not part of the product. They come
' from the exchange stand-in's catalogue data file, read with its own reader (stubs/BetdaqStub/
' Catalogue.vb, linked into this project): one row per runner that has race-card details, fields
' split on "|": market id, selection id, runner name (without its cloth number), jockey, trainer,
' age, weight, claim, form, days since last run, wearing, draw, base64 silk image, colours.
' There is no silk art here: every runner gets the same blank placeholder image.

Imports System.Drawing

Public Class RaceCards

    Private ReadOnly catalogue As Catalogue
    Private Shared blankSilk As String

    Public Sub New(ByVal catalogueFile As String)
        If catalogueFile <> "" Then catalogue = Catalogue.Load(catalogueFile, Date.UtcNow)
    End Sub

    Public Function Rows(ByVal marketId As String) As String()
        Dim m As StubMarket = Nothing
        If catalogue Is Nothing OrElse Not IsNumeric(marketId) OrElse Not catalogue.Markets.TryGetValue(CLng(marketId), m) Then Return New String() {}
        Dim result As New List(Of String)
        For Each s In m.Selections
            Dim card As String() = s.RaceCard
            If card Is Nothing OrElse card.All(Function(v) v = "") Then Continue For
            Dim f As New List(Of String) From {m.Id.ToString(), s.Id.ToString(), runnerName(s.Name)}
            f.AddRange(card.Take(9))
            f.Add(silk())
            f.Add(card(9))
            result.Add(String.Join("|", f))
        Next
        Return result.ToArray()
    End Function

    ' The name without a leading cloth number ("3 Red Rum" or "3. Red Rum" gives "Red Rum").
    Private Shared Function runnerName(ByVal n As String) As String
        n = n.Trim()
        Dim pos As Integer = n.IndexOf(" "c)
        If pos > 0 AndAlso IsNumeric(n.Substring(0, pos).Replace(".", "")) Then Return n.Substring(pos + 1)
        Return n
    End Function

    ' A blank 29x21 PNG.
    Private Shared Function silk() As String
        If blankSilk Is Nothing Then
            Using bmp As New Bitmap(29, 21), g As Graphics = Graphics.FromImage(bmp), ms As New MemoryStream
                g.Clear(Color.White)
                bmp.Save(ms, Imaging.ImageFormat.Png)
                blankSilk = Convert.ToBase64String(ms.ToArray())
            End Using
        End If
        Return blankSilk
    End Function

End Class
