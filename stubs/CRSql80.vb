' Stand-in for CRSql80, the translator that every statement of the library goes through: it turns
' the value markers into PostgreSQL literals. Only PostgreSQL (database class 3) is served here.
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions

Namespace CRSql80

    Public Class CRSql
        Private Shared ReadOnly Numero As New Regex("\G *(-?\d+)")
        Private Shared ReadOnly NumeroDecimal As New Regex("\G *(-?\d+(?:[.,]\d+)?(?:E[+-]?\d+)?)", RegexOptions.IgnoreCase)
        Private Shared ReadOnly Data As New Regex("\G *(\d{1,2})/(\d{1,2})/(\d{4})(?: (\d{1,2}):(\d{2})(?::(\d{2}))?)?")
        Private Shared ReadOnly MarcaNull As New Regex("\G\s+NULL(?=\s*[)=])", RegexOptions.IgnoreCase)
        Private Shared ReadOnly FimDeColuna As New Regex("\w+\.\w+$")

        Public Property CR_DBClasse As Short
        Public Property CR_DBEsquema As String = ""
        Public Property CR_SQLGerado As String = ""
        Public Property CR_MsgErro As String = ""

        ''' <summary>
        ''' Translates pSQL into CR_SQLGerado. The markers: %n a whole number; #n a number whose
        ''' decimal separator may be a comma; $[text] a text; @dd/mm/yyyy a date, a time may follow;
        ''' "alias.column@" and "alias.column NULL" before ")" or "=" are outer-join marks, dropped
        ''' for ANSI joins. pFlag, False in every call, changes nothing. Returns False, with
        ''' CR_MsgErro set and CR_SQLGerado holding pSQL, for a malformed marker.
        ''' </summary>
        Public Function CR_Traduz(ByVal pSQL As String, ByVal pFlag As Boolean) As Boolean
            CR_MsgErro = ""
            CR_SQLGerado = pSQL
            If CR_DBClasse <> 3 Then Return Falha("Database class " & CR_DBClasse & " is not served: only PostgreSQL (3) is.")

            Dim saida As New StringBuilder
            Dim i As Integer = 0
            Dim m As Match
            While i < pSQL.Length
                Dim c As Char = pSQL(i)
                If c = "$"c AndAlso i + 1 < pSQL.Length AndAlso pSQL(i + 1) = "["c Then
                    Dim fim As Integer = pSQL.IndexOf("]"c, i + 2)
                    If fim < 0 Then Return Falha("Unclosed $[ at position " & i & ".")
                    saida.Append("'").Append(pSQL.Substring(i + 2, fim - i - 2).Replace("'", "''")).Append("'")
                    i = fim + 1
                ElseIf c = "%"c Then
                    m = Numero.Match(pSQL, i + 1)
                    If Not m.Success Then Return Falha("% with no number at position " & i & ".")
                    saida.Append(m.Groups(1).Value)
                    i += 1 + m.Length
                ElseIf c = "#"c Then
                    m = NumeroDecimal.Match(pSQL, i + 1)
                    If Not m.Success Then Return Falha("# with no number at position " & i & ".")
                    saida.Append(m.Groups(1).Value.Replace(","c, "."c))
                    i += 1 + m.Length
                ElseIf c = "@"c AndAlso saida.Length > 0 AndAlso (Char.IsLetterOrDigit(saida(saida.Length - 1)) OrElse saida(saida.Length - 1) = "_"c) Then
                    ' alias.column@ : outer-join mark
                    i += 1
                ElseIf c = "@"c Then
                    m = Data.Match(pSQL, i + 1)
                    Dim literal As String = If(m.Success, LiteralDeData(m), Nothing)
                    If literal Is Nothing Then Return Falha("@ with no valid dd/mm/yyyy date at position " & i & ".")
                    saida.Append(literal)
                    i += 1 + m.Length
                Else
                    m = MarcaNull.Match(pSQL, i)
                    If m.Success AndAlso FimDeColuna.IsMatch(saida.ToString()) Then
                        i += m.Length
                    Else
                        saida.Append(c)
                        i += 1
                    End If
                End If
            End While
            CR_SQLGerado = saida.ToString()
            Return True
        End Function

        ''' <summary>The date as an ISO literal, which PostgreSQL reads whatever its DateStyle; Nothing when it is no date.</summary>
        Private Shared Function LiteralDeData(ByVal m As Match) As String
            Dim g As GroupCollection = m.Groups
            Dim valor As DateTime
            Dim texto As String = g(3).Value & "-" & g(2).Value.PadLeft(2, "0"c) & "-" & g(1).Value.PadLeft(2, "0"c)
            If g(4).Success Then texto &= " " & g(4).Value.PadLeft(2, "0"c) & ":" & g(5).Value & ":" & If(g(6).Success, g(6).Value, "00")
            If Not DateTime.TryParseExact(texto, {"yyyy-MM-dd", "yyyy-MM-dd HH:mm:ss"}, CultureInfo.InvariantCulture, DateTimeStyles.None, valor) Then Return Nothing
            Return "'" & texto & "'"
        End Function

        Private Function Falha(ByVal msg As String) As Boolean
            CR_MsgErro = msg
            Return False
        End Function
    End Class

End Namespace
