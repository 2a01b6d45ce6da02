Imports System.Collections
Imports System.Globalization
Imports System.Text

' The files reach this helper as JSON.JSON.JsonDecode, inside the root namespace
' (Imports Betting_Assistant.JSON in Chart.Axis.vb).
Namespace JSON

    ''' <summary>
    ''' Decodes JSON text into the objects the callers index late-bound: an object becomes a
    ''' Hashtable (res.Item("currentOrders")), an array an ArrayList (.Item(0), .Count), a string a
    ''' String, a number a Double, true and false a Boolean, and null Nothing. Text that is not one
    ''' complete JSON value gives Nothing.
    ''' </summary>
    Public Class JSON

        ''' <summary>
        ''' Parses in one recursive pass. parseValue reads a single value from index 0, moves the
        ''' shared ByRef index forward and clears success on any error. The final skipWhitespace
        ''' lets "  [1, 2]  " pass. With " [1] x", index ends at 5 of 6, so the result is Nothing.
        ''' </summary>
        Public Shared Function JsonDecode(ByVal text As String) As Object
            If text Is Nothing Then Return Nothing
            Dim index As Integer = 0
            Dim success As Boolean = True
            ' A top-level "null" also returns Nothing with success still True, so callers cannot
            ' tell it apart from invalid text.
            Dim value As Object = parseValue(text, index, success)
            skipWhitespace(text, index)
            ' Anything left after the value means the text was not JSON.
            If Not success OrElse index <> text.Length Then Return Nothing
            Return value
        End Function

        ''' <summary>
        ''' Chooses a parser by the first non-blank character. The ByRef index is the only parse
        ''' state and every helper shares it; each helper leaves index just past what it consumed.
        ''' Reaching the end of the text before any value clears success.
        ''' </summary>
        Private Shared Function parseValue(ByVal text As String, ByRef index As Integer, ByRef success As Boolean) As Object
            skipWhitespace(text, index)
            If index >= text.Length Then
                success = False
                Return Nothing
            End If
            Select Case text(index)
                Case "{"c
                    Return parseObject(text, index, success)
                Case "["c
                    Return parseArray(text, index, success)
                Case """"c
                    Return parseString(text, index, success)
                Case "-"c, "0"c To "9"c
                    Return parseNumber(text, index, success)
                Case Else
                    ' Anything else must be one of the three literal words. matchWord moves index
                    ' only on a full match, so "tru" or "nul" fall through to the failure below.
                    If matchWord(text, index, "true") Then Return True
                    If matchWord(text, index, "false") Then Return False
                    If matchWord(text, index, "null") Then Return Nothing
                    success = False
                    Return Nothing
            End Select
        End Function

        ''' <summary>
        ''' Called with index on "{" and reads "name": value pairs until "}". On any error it clears
        ''' success and returns Nothing, so each caller checks success right after the call rather
        ''' than the returned value.
        ''' </summary>
        Private Shared Function parseObject(ByVal text As String, ByRef index As Integer, ByRef success As Boolean) As Hashtable
            Dim table As New Hashtable
            index += 1 ' {
            skipWhitespace(text, index)
            If index < text.Length AndAlso text(index) = "}"c Then
                index += 1
                Return table
            End If
            Do
                skipWhitespace(text, index)
                ' Names must be double-quoted strings, so a bare or single-quoted name fails here.
                If index >= text.Length OrElse text(index) <> """"c Then
                    success = False
                    Return Nothing
                End If
                Dim name As String = parseString(text, index, success)
                If Not success Then Return Nothing
                skipWhitespace(text, index)
                If index >= text.Length OrElse text(index) <> ":"c Then
                    success = False
                    Return Nothing
                End If
                index += 1
                Dim value As Object = parseValue(text, index, success)
                If Not success Then Return Nothing
                ' A repeated name keeps the last value, as JSON readers usually do.
                table(name) = value
                skipWhitespace(text, index)
                If index >= text.Length Then
                    success = False
                    Return Nothing
                End If
                ' Only "," or "}" may follow a value. With a trailing comma, as in {"a":1,}, the
                ' loop runs again and fails at the quote check, because "}" is not a name.
                If text(index) = ","c Then
                    index += 1
                ElseIf text(index) = "}"c Then
                    index += 1
                    Return table
                Else
                    success = False
                    Return Nothing
                End If
            Loop
        End Function

        ''' <summary>
        ''' Has the same shape as parseObject, with values added in order. "[]" and "[ ]" are caught
        ''' before the loop, since the loop always expects a value. "[1,]" fails because parseValue
        ''' finds "]".
        ''' </summary>
        Private Shared Function parseArray(ByVal text As String, ByRef index As Integer, ByRef success As Boolean) As ArrayList
            Dim list As New ArrayList
            index += 1 ' [
            skipWhitespace(text, index)
            If index < text.Length AndAlso text(index) = "]"c Then
                index += 1
                Return list
            End If
            Do
                Dim value As Object = parseValue(text, index, success)
                If Not success Then Return Nothing
                list.Add(value)
                skipWhitespace(text, index)
                If index >= text.Length Then
                    success = False
                    Return Nothing
                End If
                If text(index) = ","c Then
                    index += 1
                ElseIf text(index) = "]"c Then
                    index += 1
                    Return list
                Else
                    success = False
                    Return Nothing
                End If
            Loop
        End Function

        ''' <summary>
        ''' Called with index on the opening quote. Copies characters into the builder up to the
        ''' closing quote and leaves index just past it.
        ''' </summary>
        Private Shared Function parseString(ByVal text As String, ByRef index As Integer, ByRef success As Boolean) As String
            Dim sb As New StringBuilder
            index += 1 ' opening quote
            Do While index < text.Length
                Dim c As Char = text(index)
                index += 1
                If c = """"c Then
                    Return sb.ToString
                ElseIf c = "\"c Then
                    If index >= text.Length Then Exit Do
                    Dim e As Char = text(index)
                    index += 1
                    Select Case e
                        Case """"c, "\"c, "/"c : sb.Append(e)
                        Case "b"c : sb.Append(ChrW(8))
                        Case "f"c : sb.Append(ChrW(12))
                        Case "n"c : sb.Append(ChrW(10))
                        Case "r"c : sb.Append(ChrW(13))
                        Case "t"c : sb.Append(ChrW(9))
                        Case "u"c
                            Dim code As Integer
                            If index + 4 > text.Length OrElse Not Integer.TryParse(text.Substring(index, 4), NumberStyles.HexNumber, CultureInfo.InvariantCulture, code) Then Exit Do
                            sb.Append(ChrW(code))
                            index += 4
                        Case Else
                            Exit Do
                    End Select
                Else
                    sb.Append(c)
                End If
            Loop
            ' The text ended inside the string, or held a bad escape.
            success = False
            Return Nothing
        End Function

        ''' <summary>
        ''' Takes the longest run of characters that can appear in a number and lets Double.TryParse
        ''' judge it. "-12.5e3" reads as -12500, while the run "1.2.3" fails to parse. Every number
        ''' becomes a Double, so 42 arrives as 42.0 and callers convert as needed.
        ''' </summary>
        Private Shared Function parseNumber(ByVal text As String, ByRef index As Integer, ByRef success As Boolean) As Object
            Dim start As Integer = index
            Do While index < text.Length AndAlso "0123456789+-.eE".IndexOf(text(index)) >= 0
                index += 1
            Loop
            Dim number As Double
            ' Invariant culture, so "1.5" reads the same under any regional setting.
            If Not Double.TryParse(text.Substring(start, index - start), NumberStyles.Float, CultureInfo.InvariantCulture, number) Then
                success = False
                Return Nothing
            End If
            Return number
        End Function

        ''' <summary>
        ''' Compares case-sensitively and ordinally at index, so "True" or "NULL" do not match.
        ''' </summary>
        Private Shared Function matchWord(ByVal text As String, ByRef index As Integer, ByVal word As String) As Boolean
            If String.CompareOrdinal(text, index, word, 0, word.Length) = 0 Then
                index += word.Length
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Char.IsWhiteSpace accepts more than JSON's four whitespace characters, so text padded
        ''' with, for example, a non-breaking space still parses.
        ''' </summary>
        Private Shared Sub skipWhitespace(ByVal text As String, ByRef index As Integer)
            Do While index < text.Length AndAlso Char.IsWhiteSpace(text(index))
                index += 1
            Loop
        End Sub

    End Class

End Namespace
