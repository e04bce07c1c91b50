' Stand-in for the formula engine of combit List & Label 19 (assembly combit.ListLabel19). This is
' not List & Label: it is a small recursive-descent parser and evaluator, written from the
' formulas the program itself stores and generates (field mappings, upload conditions, "Magic"
' formulas), for ListLabel.EvaluateExpression and the formula dialog's check line.
'
' Dialect: numbers (1, 2.5), strings in "..." or '...', True/False, names of fields and variables
' (letters, digits, "_", "." and ":"; case-insensitive; any other character of a registered name
' counts as "_"), operators + - * / % ^, = == <> != < <= > >=, And Or XOr Not (also .And. .Or.
' .Not. .XOr., && || !), parentheses, function calls "Name(args)" (a space before "(" is allowed),
' comments // and /* */. Spaces, line breaks and "¶" between tokens are white space.
' Values: Nothing (NULL), String, Double, Boolean, DateTime. An error throws ListLabelException.
Imports System.Globalization
Imports System.Text

Namespace combit.ListLabel19

    Friend Enum TokenArt
        Ende
        Zahl
        Text
        Name
        Op
        KlammerAuf
        KlammerZu
        Komma
    End Enum

    Friend Class Token
        Public Art As TokenArt
        Public Text As String
        Public Zahl As Double
        Public Pos As Integer
    End Class

    ''' <summary>Finds the value of a field or variable. False if the name is unknown.</summary>
    Friend Delegate Function WertSuche(name As String, ByRef wert As Object) As Boolean

    ''' <summary>Parses and evaluates one formula.</summary>
    Friend NotInheritable Class Formel

        Friend Const Absatz As Char = ChrW(182)   ' "¶"

        ''' <summary>Functions the evaluator knows, as shown in the formula dialog.</summary>
        Friend Shared ReadOnly Funktionsliste As String() = {
            "Abs(Zahl)", "AllTrim$(Text)", "Asc(Text)", "Chr$(Code)", "Cond(Bedingung, Wert [, Bedingung, Wert ...] [, Sonst])",
            "Contains(Text, Suchtext)", "Date(Wert)", "Date$(Datum [, Format])", "Day(Datum)", "Empty(Wert [, Trimmen])",
            "False()", "If(Bedingung, Dann [, Sonst])", "Int(Zahl)", "IsNULL(Wert)", "Left$(Text, Anzahl)", "Len(Text)",
            "LocDate$(Datum [, Sprache])", "LocTime$(Datum [, Sprache])", "Lower$(Text)", "LTrim$(Text)",
            "Max(Wert, Wert)", "Mid$(Text, Position [, Anzahl])", "Min(Wert, Wert)", "Month(Datum)", "Now()", "NULL()",
            "NullSafe(Wert [, Ersatz])", "Right$(Text, Anzahl)", "Round(Zahl [, Stellen])", "RTrim$(Text)",
            "Str$(Zahl [, Länge [, Stellen]])", "StrPos(Text, Suchtext [, Nr])", "StrSubst$(Text, Suchtext [, Ersatz])",
            "Today()", "ToString$(Wert)", "True()", "Upper$(Text)", "Val(Text)", "Year(Datum)"}

        Private ReadOnly _text As String
        Private _token As List(Of Token)
        Private _i As Integer

        Private Sub New(text As String)
            _text = text
        End Sub

        ''' <summary>Evaluates the formula over the values that suche finds. An empty formula gives
        ''' an empty string. NULL gives Nothing.</summary>
        Friend Shared Function Auswerten(text As String, suche As WertSuche) As Object
            If text Is Nothing OrElse text.Replace(Absatz, " "c).Trim() = "" Then Return ""
            Dim f As New Formel(text)
            Dim wurzel As Knoten = f.Analysieren()
            Return wurzel.Auswerten(suche)
        End Function

        Friend Shared Function Fehler(pos As Integer, meldung As String) As ListLabelException
            If pos >= 0 Then
                Return New ListLabelException("Formelfehler (Position " & (pos + 1).ToString() & "): " & meldung)
            End If
            Return New ListLabelException("Formelfehler: " & meldung)
        End Function

#Region "Zerlegen"

        Friend Shared Function IstNamensanfang(c As Char) As Boolean
            Return Char.IsLetter(c) OrElse c = "_"c
        End Function

        Friend Shared Function IstNamenszeichen(c As Char) As Boolean
            Return Char.IsLetterOrDigit(c) OrElse Char.IsNumber(c) OrElse c = "_"c OrElse c = "."c OrElse c = ":"c
        End Function

        ''' <summary>Key under which a field or variable name is found: upper case, every character
        ''' that cannot stand in a formula name turned into "_".</summary>
        Friend Shared Function Schluessel(name As String) As String
            Return Formelname(name).ToUpperInvariant()
        End Function

        ''' <summary>The name as it is written into a formula (case kept).</summary>
        Friend Shared Function Formelname(name As String) As String
            Dim sb As New StringBuilder(name.Length)
            For Each c As Char In name.Trim()
                sb.Append(If(IstNamenszeichen(c), c, "_"c))
            Next
            Return sb.ToString()
        End Function

        Private Sub Zerlegen()
            _token = New List(Of Token)
            Dim t As String = _text
            Dim n As Integer = t.Length
            Dim i As Integer = 0
            While i < n
                Dim c As Char = t(i)
                If Char.IsWhiteSpace(c) OrElse c = Absatz Then
                    i += 1
                    Continue While
                End If
                Dim c2 As Char = If(i + 1 < n, t(i + 1), ChrW(0))
                If c = "/"c AndAlso c2 = "/"c Then
                    While i < n AndAlso t(i) <> vbCr AndAlso t(i) <> vbLf
                        i += 1
                    End While
                    Continue While
                End If
                If c = "/"c AndAlso c2 = "*"c Then
                    Dim ende As Integer = t.IndexOf("*/", i + 2, StringComparison.Ordinal)
                    If ende < 0 Then Throw Fehler(i, "Kommentar wird nicht geschlossen.")
                    i = ende + 2
                    Continue While
                End If
                Dim tok As New Token With {.Pos = i}
                If Char.IsDigit(c) OrElse (c = "."c AndAlso Char.IsDigit(c2)) Then
                    Dim start As Integer = i
                    While i < n AndAlso Char.IsDigit(t(i))
                        i += 1
                    End While
                    If i < n AndAlso t(i) = "."c AndAlso i + 1 < n AndAlso Char.IsDigit(t(i + 1)) Then
                        i += 1
                        While i < n AndAlso Char.IsDigit(t(i))
                            i += 1
                        End While
                    End If
                    tok.Art = TokenArt.Zahl
                    tok.Text = t.Substring(start, i - start)
                    tok.Zahl = Double.Parse(tok.Text, NumberStyles.Float, CultureInfo.InvariantCulture)
                ElseIf c = """"c OrElse c = "'"c Then
                    Dim ende As Integer = t.IndexOf(c, i + 1)
                    If ende < 0 Then Throw Fehler(i, "Zeichenkette wird nicht geschlossen.")
                    tok.Art = TokenArt.Text
                    tok.Text = t.Substring(i + 1, ende - i - 1)
                    i = ende + 1
                ElseIf IstNamensanfang(c) Then
                    Dim start As Integer = i
                    While i < n AndAlso (IstNamenszeichen(t(i)) OrElse (t(i) = "$"c))
                        i += 1
                        ' "$" only ends a function name such as Str$.
                        If t(i - 1) = "$"c Then Exit While
                    End While
                    tok.Text = t.Substring(start, i - start)
                    Select Case tok.Text.ToUpperInvariant()
                        Case "AND", "OR", "XOR", "NOT", "MOD"
                            tok.Art = TokenArt.Op
                            tok.Text = tok.Text.ToUpperInvariant()
                        Case Else
                            tok.Art = TokenArt.Name
                    End Select
                ElseIf c = "."c Then
                    Dim gefunden As Boolean = False
                    For Each w As String In New String() {".AND.", ".OR.", ".XOR.", ".NOT."}
                        If String.Compare(t, i, w, 0, w.Length, StringComparison.OrdinalIgnoreCase) = 0 Then
                            tok.Art = TokenArt.Op
                            tok.Text = w.Trim("."c)
                            i += w.Length
                            gefunden = True
                            Exit For
                        End If
                    Next
                    If Not gefunden Then Throw Fehler(i, "Unerwartetes Zeichen '.'.")
                ElseIf c = "("c Then
                    tok.Art = TokenArt.KlammerAuf
                    i += 1
                ElseIf c = ")"c Then
                    tok.Art = TokenArt.KlammerZu
                    i += 1
                ElseIf c = ","c OrElse c = ";"c Then
                    tok.Art = TokenArt.Komma
                    i += 1
                Else
                    Dim zwei As String = c & c2
                    tok.Art = TokenArt.Op
                    Select Case zwei
                        Case "<>", "!=" : tok.Text = "<>" : i += 2
                        Case "==" : tok.Text = "=" : i += 2
                        Case "<=", ">=" : tok.Text = zwei : i += 2
                        Case "&&" : tok.Text = "AND" : i += 2
                        Case "||" : tok.Text = "OR" : i += 2
                        Case Else
                            Select Case c
                                Case "+"c, "-"c, "*"c, "/"c, "%"c, "^"c, "="c, "<"c, ">"c
                                    tok.Text = c.ToString()
                                Case "!"c
                                    tok.Text = "NOT"
                                Case Else
                                    Throw Fehler(i, "Unerwartetes Zeichen '" & c & "'.")
                            End Select
                            i += 1
                    End Select
                End If
                _token.Add(tok)
            End While
            _token.Add(New Token With {.Art = TokenArt.Ende, .Pos = n, .Text = ""})
        End Sub

#End Region

#Region "Analysieren"

        Private ReadOnly Property Akt As Token
            Get
                Return _token(_i)
            End Get
        End Property

        Private Function IstOp(ParamArray ops As String()) As Boolean
            If Akt.Art <> TokenArt.Op Then Return False
            Return Array.IndexOf(ops, Akt.Text) >= 0
        End Function

        Private Function Analysieren() As Knoten
            Zerlegen()
            _i = 0
            Dim k As Knoten = Oder()
            If Akt.Art <> TokenArt.Ende Then
                Throw Fehler(Akt.Pos, "Unerwartetes '" & TokenText(Akt) & "' - Operator oder Ende der Formel erwartet.")
            End If
            Return k
        End Function

        Private Function TokenText(t As Token) As String
            Select Case t.Art
                Case TokenArt.KlammerAuf : Return "("
                Case TokenArt.KlammerZu : Return ")"
                Case TokenArt.Komma : Return ","
                Case TokenArt.Text : Return """" & t.Text & """"
                Case TokenArt.Ende : Return "Ende der Formel"
                Case Else : Return t.Text
            End Select
        End Function

        Private Function Oder() As Knoten
            Dim links As Knoten = Und()
            While IstOp("OR", "XOR")
                Dim t As Token = Akt
                _i += 1
                links = New ZweistelligKnoten(t.Text, links, Und(), t.Pos)
            End While
            Return links
        End Function

        Private Function Und() As Knoten
            Dim links As Knoten = Nicht()
            While IstOp("AND")
                Dim t As Token = Akt
                _i += 1
                links = New ZweistelligKnoten(t.Text, links, Nicht(), t.Pos)
            End While
            Return links
        End Function

        Private Function Nicht() As Knoten
            If IstOp("NOT") Then
                Dim t As Token = Akt
                _i += 1
                Return New EinstelligKnoten("NOT", Nicht(), t.Pos)
            End If
            Return Vergleich()
        End Function

        Private Function Vergleich() As Knoten
            Dim links As Knoten = Summe()
            While IstOp("=", "<>", "<", "<=", ">", ">=")
                Dim t As Token = Akt
                _i += 1
                links = New ZweistelligKnoten(t.Text, links, Summe(), t.Pos)
            End While
            Return links
        End Function

        Private Function Summe() As Knoten
            Dim links As Knoten = Produkt()
            While IstOp("+", "-")
                Dim t As Token = Akt
                _i += 1
                links = New ZweistelligKnoten(t.Text, links, Produkt(), t.Pos)
            End While
            Return links
        End Function

        Private Function Produkt() As Knoten
            Dim links As Knoten = Vorzeichen()
            While IstOp("*", "/", "%", "MOD")
                Dim t As Token = Akt
                _i += 1
                links = New ZweistelligKnoten(If(t.Text = "MOD", "%", t.Text), links, Vorzeichen(), t.Pos)
            End While
            Return links
        End Function

        Private Function Vorzeichen() As Knoten
            If IstOp("-", "+") Then
                Dim t As Token = Akt
                _i += 1
                Dim arg As Knoten = Vorzeichen()
                If t.Text = "+" Then Return arg
                Return New EinstelligKnoten("-", arg, t.Pos)
            End If
            Return Potenz()
        End Function

        Private Function Potenz() As Knoten
            Dim basis As Knoten = Primaer()
            If IstOp("^") Then
                Dim t As Token = Akt
                _i += 1
                Return New ZweistelligKnoten("^", basis, Vorzeichen(), t.Pos)
            End If
            Return basis
        End Function

        Private Function Primaer() As Knoten
            Dim t As Token = Akt
            Select Case t.Art
                Case TokenArt.Zahl
                    _i += 1
                    Return New KonstanteKnoten(t.Zahl, t.Pos)
                Case TokenArt.Text
                    _i += 1
                    Return New KonstanteKnoten(t.Text, t.Pos)
                Case TokenArt.KlammerAuf
                    _i += 1
                    Dim k As Knoten = Oder()
                    If Akt.Art <> TokenArt.KlammerZu Then Throw Fehler(Akt.Pos, "')' erwartet statt " & TokenText(Akt) & ".")
                    _i += 1
                    Return k
                Case TokenArt.Name
                    _i += 1
                    If Akt.Art = TokenArt.KlammerAuf Then
                        _i += 1
                        Dim args As New List(Of Knoten)
                        If Akt.Art <> TokenArt.KlammerZu Then
                            Do
                                args.Add(Oder())
                                If Akt.Art = TokenArt.Komma Then
                                    _i += 1
                                    Continue Do
                                End If
                                Exit Do
                            Loop
                        End If
                        If Akt.Art <> TokenArt.KlammerZu Then Throw Fehler(Akt.Pos, "')' oder ',' erwartet statt " & TokenText(Akt) & ".")
                        _i += 1
                        Dim aufruf As New AufrufKnoten(t.Text, args, t.Pos)
                        aufruf.PruefeName()
                        Return aufruf
                    End If
                    If t.Text.EndsWith("$") Then Throw Fehler(t.Pos, "'(' nach " & t.Text & " erwartet.")
                    Select Case t.Text.ToUpperInvariant()
                        Case "TRUE" : Return New KonstanteKnoten(True, t.Pos)
                        Case "FALSE" : Return New KonstanteKnoten(False, t.Pos)
                    End Select
                    Return New NameKnoten(t.Text, t.Pos)
                Case TokenArt.Ende
                    Throw Fehler(t.Pos, "Die Formel endet unerwartet.")
                Case Else
                    Throw Fehler(t.Pos, "Unerwartetes '" & TokenText(t) & "'.")
            End Select
        End Function

#End Region

    End Class

#Region "Knoten"

    Friend MustInherit Class Knoten
        Public Pos As Integer
        Public MustOverride Function Auswerten(suche As WertSuche) As Object
    End Class

    Friend Class KonstanteKnoten
        Inherits Knoten
        Private ReadOnly _wert As Object
        Public Sub New(wert As Object, pos As Integer)
            _wert = wert
            Me.Pos = pos
        End Sub
        Public Overrides Function Auswerten(suche As WertSuche) As Object
            Return _wert
        End Function
    End Class

    Friend Class NameKnoten
        Inherits Knoten
        Private ReadOnly _name As String
        Public Sub New(name As String, pos As Integer)
            _name = name
            Me.Pos = pos
        End Sub
        Public Overrides Function Auswerten(suche As WertSuche) As Object
            Dim wert As Object = Nothing
            If suche IsNot Nothing AndAlso suche(_name, wert) Then Return Werte.Normalisieren(wert)
            ' A function without arguments may be written without parentheses (Now, Today, NULL).
            Select Case _name.ToUpperInvariant()
                Case "NOW", "TODAY", "NULL"
                    Return New AufrufKnoten(_name, New List(Of Knoten), Pos).Auswerten(suche)
            End Select
            Throw Formel.Fehler(Pos, "Unbekannte Variable oder unbekanntes Feld '" & _name & "'.")
        End Function
    End Class

    Friend Class EinstelligKnoten
        Inherits Knoten
        Private ReadOnly _op As String
        Private ReadOnly _arg As Knoten
        Public Sub New(op As String, arg As Knoten, pos As Integer)
            _op = op
            _arg = arg
            Me.Pos = pos
        End Sub
        Public Overrides Function Auswerten(suche As WertSuche) As Object
            Dim w As Object = _arg.Auswerten(suche)
            If _op = "NOT" Then Return Not Werte.ZuBool(w, Pos)
            If w Is Nothing Then Return Nothing
            Return -Werte.ZuZahl(w, Pos)
        End Function
    End Class

    Friend Class ZweistelligKnoten
        Inherits Knoten
        Private ReadOnly _op As String
        Private ReadOnly _l As Knoten
        Private ReadOnly _r As Knoten
        Public Sub New(op As String, l As Knoten, r As Knoten, pos As Integer)
            _op = op
            _l = l
            _r = r
            Me.Pos = pos
        End Sub
        Public Overrides Function Auswerten(suche As WertSuche) As Object
            Dim a As Object = _l.Auswerten(suche)
            Select Case _op
                Case "AND"
                    If Not Werte.ZuBool(a, Pos) Then Return False
                    Return Werte.ZuBool(_r.Auswerten(suche), Pos)
                Case "OR"
                    If Werte.ZuBool(a, Pos) Then Return True
                    Return Werte.ZuBool(_r.Auswerten(suche), Pos)
                Case "XOR"
                    Return Werte.ZuBool(a, Pos) Xor Werte.ZuBool(_r.Auswerten(suche), Pos)
            End Select
            Dim b As Object = _r.Auswerten(suche)
            Select Case _op
                Case "=" : Return Werte.Vergleichen(a, b, Pos) = 0
                Case "<>" : Return Werte.Vergleichen(a, b, Pos) <> 0
                Case "<" : Return Werte.Vergleichen(a, b, Pos) < 0
                Case "<=" : Return Werte.Vergleichen(a, b, Pos) <= 0
                Case ">" : Return Werte.Vergleichen(a, b, Pos) > 0
                Case ">=" : Return Werte.Vergleichen(a, b, Pos) >= 0
                Case "+" : Return Werte.Plus(a, b, Pos)
                Case "-" : Return Werte.Minus(a, b, Pos)
            End Select
            If a Is Nothing AndAlso b Is Nothing Then Return Nothing
            Dim x As Double = Werte.ZuZahl(a, Pos)
            Dim y As Double = Werte.ZuZahl(b, Pos)
            Select Case _op
                Case "*" : Return x * y
                Case "/"
                    If y = 0 Then Throw Formel.Fehler(Pos, "Division durch Null.")
                    Return x / y
                Case "%"
                    If y = 0 Then Throw Formel.Fehler(Pos, "Division durch Null.")
                    Return x Mod y
                Case "^" : Return Math.Pow(x, y)
            End Select
            Throw Formel.Fehler(Pos, "Unbekannter Operator '" & _op & "'.")
        End Function
    End Class

    Friend Class AufrufKnoten
        Inherits Knoten
        Private ReadOnly _name As String
        Private ReadOnly _key As String
        Private ReadOnly _args As List(Of Knoten)

        Public Sub New(name As String, args As List(Of Knoten), pos As Integer)
            _name = name
            _key = name.ToUpperInvariant()
            _args = args
            Me.Pos = pos
        End Sub

        ''' <summary>Checks at parse time that the function exists and gets a fitting number of
        ''' arguments.</summary>
        Public Sub PruefeName()
            Dim min, max As Integer
            ' Only the functions named in these cases are known here. Any other name fails during
            ' parsing with "Unbekannte Funktion". List & Label itself has a far larger set of
            ' formula functions, so this stub can reject a formula that the real engine accepts.
            Select Case _key
                Case "NOW", "TODAY", "NULL", "TRUE", "FALSE" : min = 0 : max = 0
                Case "ABS", "ALLTRIM$", "ASC", "CHR$", "DATE", "DAY", "INT", "ISNULL", "LEN", "LOWER$", "LTRIM$",
                     "MONTH", "RTRIM$", "TOSTRING$", "UPPER$", "VAL", "YEAR"
                    min = 1 : max = 1
                Case "CONTAINS", "LEFT$", "RIGHT$", "MAX", "MIN" : min = 2 : max = 2
                Case "DATE$", "EMPTY", "LOCDATE$", "LOCTIME$", "NULLSAFE", "ROUND" : min = 1 : max = 2
                Case "IF", "MID$", "STRPOS" : min = 2 : max = 3
                Case "STRSUBST$" : min = 2 : max = 3
                Case "STR$" : min = 1 : max = 3
                Case "COND" : min = 2 : max = Integer.MaxValue
                Case Else
                    Throw Formel.Fehler(Pos, "Unbekannte Funktion '" & _name & "'.")
            End Select
            If _args.Count < min OrElse _args.Count > max Then
                Throw Formel.Fehler(Pos, "Falsche Anzahl Parameter für " & _name & " (" & _args.Count.ToString() & ").")
            End If
        End Sub

        Public Overrides Function Auswerten(suche As WertSuche) As Object
            ' Conditions evaluate only the branch they choose.
            Select Case _key
                Case "IF"
                    If Werte.ZuBool(_args(0).Auswerten(suche), Pos) Then Return _args(1).Auswerten(suche)
                    If _args.Count > 2 Then Return _args(2).Auswerten(suche)
                    Return ""
                Case "COND"
                    Dim j As Integer = 0
                    While j + 1 < _args.Count
                        If Werte.ZuBool(_args(j).Auswerten(suche), Pos) Then Return _args(j + 1).Auswerten(suche)
                        j += 2
                    End While
                    If j < _args.Count Then Return _args(j).Auswerten(suche)
                    Return ""
            End Select

            Dim w(_args.Count - 1) As Object
            For j As Integer = 0 To _args.Count - 1
                w(j) = _args(j).Auswerten(suche)
            Next
            Dim p As Integer = Pos
            Select Case _key
                Case "NOW" : Return DateTime.Now
                Case "TODAY" : Return DateTime.Today
                Case "NULL" : Return Nothing
                Case "TRUE" : Return True
                Case "FALSE" : Return False
                Case "ISNULL" : Return w(0) Is Nothing
                Case "NULLSAFE"
                    If w(0) IsNot Nothing Then Return w(0)
                    If w.Length > 1 Then Return w(1)
                    Return ""
                Case "EMPTY"
                    If w(0) Is Nothing Then Return True
                    Dim s As String = Werte.ZuText(w(0))
                    If w.Length > 1 AndAlso Werte.ZuBool(w(1), p) Then s = s.Trim()
                    Return s.Length = 0
                Case "VAL" : Return Werte.TextZuZahl(Werte.ZuText(w(0)))
                Case "STR$"
                    Dim laenge As Integer = If(w.Length > 1, CInt(Werte.ZuZahl(w(1), p)), 0)
                    Dim stellen As Integer = If(w.Length > 2, CInt(Werte.ZuZahl(w(2), p)), -1)
                    Return Werte.ZahlFormatieren(Werte.ZuZahl(w(0), p), laenge, stellen)
                Case "TOSTRING$" : Return Werte.ZuText(w(0))
                Case "LEFT$"
                    Dim s As String = Werte.ZuText(w(0))
                    Dim anz As Integer = Math.Max(0, CInt(Werte.ZuZahl(w(1), p)))
                    Return If(anz >= s.Length, s, s.Substring(0, anz))
                Case "RIGHT$"
                    Dim s As String = Werte.ZuText(w(0))
                    Dim anz As Integer = Math.Max(0, CInt(Werte.ZuZahl(w(1), p)))
                    Return If(anz >= s.Length, s, s.Substring(s.Length - anz))
                Case "MID$"
                    ' The position counts from 0.
                    Dim s As String = Werte.ZuText(w(0))
                    Dim start As Integer = Math.Max(0, CInt(Werte.ZuZahl(w(1), p)))
                    If start >= s.Length Then Return ""
                    Dim anz As Integer = If(w.Length > 2, Math.Max(0, CInt(Werte.ZuZahl(w(2), p))), s.Length - start)
                    Return s.Substring(start, Math.Min(anz, s.Length - start))
                Case "LEN" : Return CDbl(Werte.ZuText(w(0)).Length)
                Case "UPPER$" : Return Werte.ZuText(w(0)).ToUpper(Werte.Deutsch)
                Case "LOWER$" : Return Werte.ZuText(w(0)).ToLower(Werte.Deutsch)
                Case "LTRIM$" : Return Werte.ZuText(w(0)).TrimStart()
                Case "RTRIM$" : Return Werte.ZuText(w(0)).TrimEnd()
                Case "ALLTRIM$" : Return Werte.ZuText(w(0)).Trim()
                Case "CONTAINS" : Return Werte.ZuText(w(0)).Contains(Werte.ZuText(w(1)))
                Case "STRPOS"
                    ' 0-based position of the n-th occurrence, -1 if not found.
                    Dim s As String = Werte.ZuText(w(0))
                    Dim such As String = Werte.ZuText(w(1))
                    Dim nr As Integer = If(w.Length > 2, CInt(Werte.ZuZahl(w(2), p)), 1)
                    If such = "" Then Return -1.0
                    Dim fund As Integer = -1
                    For j As Integer = 1 To Math.Max(1, nr)
                        fund = s.IndexOf(such, fund + 1, StringComparison.Ordinal)
                        If fund < 0 Then Exit For
                    Next
                    Return CDbl(fund)
                Case "STRSUBST$"
                    Dim s As String = Werte.ZuText(w(0))
                    Dim such As String = Werte.ZuText(w(1))
                    If such = "" Then Return s
                    Return s.Replace(such, If(w.Length > 2, Werte.ZuText(w(2)), ""))
                Case "CHR$" : Return ChrW(CInt(Werte.ZuZahl(w(0), p))).ToString()
                Case "ASC"
                    Dim s As String = Werte.ZuText(w(0))
                    Return If(s.Length = 0, 0.0, CDbl(AscW(s(0))))
                Case "ABS" : Return Math.Abs(Werte.ZuZahl(w(0), p))
                Case "INT" : Return Math.Truncate(Werte.ZuZahl(w(0), p))
                Case "ROUND"
                    Dim stellen As Integer = If(w.Length > 1, CInt(Werte.ZuZahl(w(1), p)), 0)
                    Return Math.Round(Werte.ZuZahl(w(0), p), Math.Max(0, Math.Min(15, stellen)), MidpointRounding.AwayFromZero)
                Case "MAX" : Return If(Werte.Vergleichen(w(0), w(1), p) >= 0, w(0), w(1))
                Case "MIN" : Return If(Werte.Vergleichen(w(0), w(1), p) <= 0, w(0), w(1))
                Case "DATE"
                    If w(0) Is Nothing Then Return Nothing
                    Return Werte.ZuDatum(w(0), p)
                Case "DATE$"
                    If w(0) Is Nothing Then Return ""
                    Return Werte.DatumFormatieren(Werte.ZuDatum(w(0), p), If(w.Length > 1, Werte.ZuText(w(1)), ""))
                Case "LOCDATE$", "LOCTIME$"
                    If w(0) Is Nothing Then Return ""
                    Dim kultur As CultureInfo = Werte.Deutsch
                    If w.Length > 1 AndAlso Werte.ZuText(w(1)).Trim() <> "" Then
                        Try
                            kultur = CultureInfo.GetCultureInfo(Werte.ZuText(w(1)).Trim())
                        Catch ex As Exception
                            Throw Formel.Fehler(p, "Unbekannte Sprache '" & Werte.ZuText(w(1)) & "'.")
                        End Try
                    End If
                    Dim d As DateTime = Werte.ZuDatum(w(0), p)
                    Return If(_key = "LOCDATE$", d.ToString("d", kultur), d.ToString("T", kultur))
                Case "DAY" : Return CDbl(Werte.ZuDatum(w(0), p).Day)
                Case "MONTH" : Return CDbl(Werte.ZuDatum(w(0), p).Month)
                Case "YEAR" : Return CDbl(Werte.ZuDatum(w(0), p).Year)
            End Select
            Throw Formel.Fehler(Pos, "Unbekannte Funktion '" & _name & "'.")
        End Function
    End Class

#End Region

    ''' <summary>Conversions and operators on the formula values.</summary>
    Friend Module Werte

        Friend ReadOnly Deutsch As CultureInfo = CultureInfo.GetCultureInfo("de-DE")
        Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

        ''' <summary>Turns a value from a field, variable or DataRow into one of the formula
        ''' types: Nothing (NULL), String, Double, Boolean or DateTime.</summary>
        Friend Function Normalisieren(wert As Object) As Object
            If wert Is Nothing OrElse TypeOf wert Is DBNull Then Return Nothing
            If TypeOf wert Is String OrElse TypeOf wert Is Boolean OrElse TypeOf wert Is DateTime OrElse TypeOf wert Is Double Then Return wert
            If TypeOf wert Is Char Then Return wert.ToString()
            If TypeOf wert Is DateTimeOffset Then Return DirectCast(wert, DateTimeOffset).DateTime
            If TypeOf wert Is Byte() Then Return Encoding.UTF8.GetString(DirectCast(wert, Byte()))
            If TypeOf wert Is [Enum] Then Return Convert.ToDouble(wert, Inv)
            Select Case Type.GetTypeCode(wert.GetType())
                Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32,
                     TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Decimal
                    Return Convert.ToDouble(wert, Inv)
            End Select
            Return Convert.ToString(wert, Inv)
        End Function

        Friend Function ZuText(w As Object) As String
            If w Is Nothing Then Return ""
            If TypeOf w Is String Then Return DirectCast(w, String)
            If TypeOf w Is Boolean Then Return If(DirectCast(w, Boolean), "True", "False")
            If TypeOf w Is Double Then Return ZahlText(DirectCast(w, Double))
            If TypeOf w Is DateTime Then
                Dim d As DateTime = DirectCast(w, DateTime)
                If d.TimeOfDay = TimeSpan.Zero Then Return d.ToString("dd.MM.yyyy", Inv)
                Return d.ToString("dd.MM.yyyy HH:mm:ss", Inv)
            End If
            Return Convert.ToString(w, Inv)
        End Function

        Friend Function ZahlText(d As Double) As String
            Return d.ToString("0.##########", Inv)
        End Function

        ''' <summary>Str$: length > 0 pads left, length &lt; 0 pads right, decimals &lt; 0 means
        ''' as many as needed.</summary>
        Friend Function ZahlFormatieren(d As Double, laenge As Integer, stellen As Integer) As String
            Dim s As String
            If stellen < 0 Then
                s = ZahlText(d)
            Else
                stellen = Math.Min(stellen, 15)
                s = Math.Round(d, stellen, MidpointRounding.AwayFromZero).ToString("F" & stellen.ToString(), Inv)
            End If
            If laenge > 0 Then Return s.PadLeft(laenge)
            If laenge < 0 Then Return s.PadRight(-laenge)
            Return s
        End Function

        ''' <summary>Reads a number the way Val does: leading white space is skipped, the number
        ''' ends at the first character that cannot belong to it, nothing readable gives 0. A
        ''' comma counts as decimal separator when there is no point after it.</summary>
        Friend Function TextZuZahl(text As String) As Double
            Dim s As String = If(text, "").Trim()
            If s = "" Then Return 0
            Dim komma As Integer = s.LastIndexOf(","c)
            Dim punkt As Integer = s.LastIndexOf("."c)
            If komma >= 0 AndAlso punkt >= 0 Then
                If komma > punkt Then s = s.Replace(".", "").Replace(","c, "."c) Else s = s.Replace(",", "")
            ElseIf komma >= 0 Then
                s = s.Replace(","c, "."c)
            End If
            Dim i As Integer = 0
            If i < s.Length AndAlso (s(i) = "+"c OrElse s(i) = "-"c) Then i += 1
            While i < s.Length AndAlso Char.IsDigit(s(i))
                i += 1
            End While
            If i < s.Length AndAlso s(i) = "."c Then
                i += 1
                While i < s.Length AndAlso Char.IsDigit(s(i))
                    i += 1
                End While
            End If
            If i < s.Length AndAlso (s(i) = "e"c OrElse s(i) = "E"c) Then
                Dim j As Integer = i + 1
                If j < s.Length AndAlso (s(j) = "+"c OrElse s(j) = "-"c) Then j += 1
                If j < s.Length AndAlso Char.IsDigit(s(j)) Then
                    While j < s.Length AndAlso Char.IsDigit(s(j))
                        j += 1
                    End While
                    i = j
                End If
            End If
            Dim ergebnis As Double
            If Double.TryParse(s.Substring(0, i), NumberStyles.Float, Inv, ergebnis) Then Return ergebnis
            Return 0
        End Function

        ''' <summary>True if the whole text is a number (point or comma as decimal separator).</summary>
        Private Function TextIstZahl(text As String, ByRef d As Double) As Boolean
            Dim s As String = text.Trim()
            If s = "" Then Return False
            If Double.TryParse(s, NumberStyles.Float, Inv, d) Then Return True
            Return Double.TryParse(s, NumberStyles.Float, Deutsch, d)
        End Function

        Friend Function ZuZahl(w As Object, pos As Integer) As Double
            If w Is Nothing Then Return 0
            If TypeOf w Is Double Then Return DirectCast(w, Double)
            If TypeOf w Is Boolean Then Return If(DirectCast(w, Boolean), 1, 0)
            If TypeOf w Is DateTime Then Return DirectCast(w, DateTime).ToOADate()
            If TypeOf w Is String Then Return TextZuZahl(DirectCast(w, String))
            Throw Formel.Fehler(pos, "Keine Zahl.")
        End Function

        Friend Function ZuBool(w As Object, pos As Integer) As Boolean
            If w Is Nothing Then Return False
            If TypeOf w Is Boolean Then Return DirectCast(w, Boolean)
            If TypeOf w Is Double Then Return DirectCast(w, Double) <> 0
            If TypeOf w Is String Then
                Select Case DirectCast(w, String).Trim().ToUpperInvariant()
                    Case "TRUE", "WAHR", "T", "J", "JA", "Y", "YES", ".T." : Return True
                    Case "FALSE", "FALSCH", "F", "N", "NEIN", "NO", ".F.", "" : Return False
                End Select
                Dim d As Double
                If TextIstZahl(DirectCast(w, String), d) Then Return d <> 0
                Throw Formel.Fehler(pos, "'" & DirectCast(w, String) & "' ist kein Wahrheitswert.")
            End If
            Throw Formel.Fehler(pos, "Ein Datum ist kein Wahrheitswert.")
        End Function

        Friend Function TryZuDatum(w As Object, ByRef d As DateTime) As Boolean
            If w Is Nothing Then
                d = DateTime.MinValue
                Return True
            End If
            If TypeOf w Is DateTime Then
                d = DirectCast(w, DateTime)
                Return True
            End If
            If TypeOf w Is Double Then
                Dim z As Double = DirectCast(w, Double)
                If z > -657435.0 AndAlso z < 2958466.0 Then
                    d = DateTime.FromOADate(z)
                    Return True
                End If
                Return False
            End If
            If TypeOf w Is String Then
                Dim s As String = DirectCast(w, String).Trim()
                If s = "" Then Return False
                If DateTime.TryParse(s, Deutsch, DateTimeStyles.AllowWhiteSpaces, d) Then Return True
                If DateTime.TryParse(s, Inv, DateTimeStyles.AllowWhiteSpaces, d) Then Return True
            End If
            Return False
        End Function

        Friend Function ZuDatum(w As Object, pos As Integer) As DateTime
            Dim d As DateTime
            If TryZuDatum(w, d) Then Return d
            Throw Formel.Fehler(pos, "'" & ZuText(w) & "' ist kein gültiges Datum.")
        End Function

        ''' <summary>Date$: a .NET format ("dd.MM.yyyy") or the codes %d %m %y %H %M %S.</summary>
        Friend Function DatumFormatieren(d As DateTime, format As String) As String
            If format Is Nothing OrElse format.Trim() = "" Then Return d.ToString("dd.MM.yyyy", Inv)
            If format.Contains("%") Then
                Dim sb As New StringBuilder()
                Dim i As Integer = 0
                While i < format.Length
                    If format(i) = "%"c AndAlso i + 1 < format.Length Then
                        Select Case format(i + 1)
                            Case "d"c : sb.Append(d.ToString("dd", Inv))
                            Case "m"c : sb.Append(d.ToString("MM", Inv))
                            Case "y"c, "Y"c : sb.Append(d.ToString("yyyy", Inv))
                            Case "H"c, "h"c : sb.Append(d.ToString("HH", Inv))
                            Case "M"c, "i"c : sb.Append(d.ToString("mm", Inv))
                            Case "S"c, "s"c : sb.Append(d.ToString("ss", Inv))
                            Case Else : sb.Append(format(i + 1))
                        End Select
                        i += 2
                    Else
                        sb.Append(format(i))
                        i += 1
                    End If
                End While
                Return sb.ToString()
            End If
            Try
                Return d.ToString(format, Deutsch)
            Catch ex As FormatException
                Throw Formel.Fehler(-1, "Ungültiges Datumsformat '" & format & "'.")
            End Try
        End Function

        Private Function Leerwert(vorbild As Object) As Object
            If TypeOf vorbild Is Double Then Return 0.0
            If TypeOf vorbild Is Boolean Then Return False
            If TypeOf vorbild Is DateTime Then Return DateTime.MinValue
            Return ""
        End Function

        ''' <summary>Compares two values: both numbers, both dates, both truth values, or else as
        ''' text (case-sensitive). NULL compares like the empty value of the other side's type; a
        ''' text that is a number compares with a number as number.</summary>
        Friend Function Vergleichen(a As Object, b As Object, pos As Integer) As Integer
            If a Is Nothing AndAlso b Is Nothing Then Return 0
            If a Is Nothing Then a = Leerwert(b)
            If b Is Nothing Then b = Leerwert(a)
            If TypeOf a Is Boolean OrElse TypeOf b Is Boolean Then
                Return ZuBool(a, pos).CompareTo(ZuBool(b, pos))
            End If
            If TypeOf a Is DateTime OrElse TypeOf b Is DateTime Then
                Dim x, y As DateTime
                If TryZuDatum(a, x) AndAlso TryZuDatum(b, y) Then Return x.CompareTo(y)
                Return Math.Sign(String.CompareOrdinal(ZuText(a), ZuText(b)))
            End If
            If TypeOf a Is Double AndAlso TypeOf b Is Double Then
                Return DirectCast(a, Double).CompareTo(DirectCast(b, Double))
            End If
            If TypeOf a Is Double OrElse TypeOf b Is Double Then
                Dim d As Double
                If TypeOf a Is String AndAlso TextIstZahl(DirectCast(a, String), d) Then Return d.CompareTo(DirectCast(b, Double))
                If TypeOf b Is String AndAlso TextIstZahl(DirectCast(b, String), d) Then Return DirectCast(a, Double).CompareTo(d)
            End If
            Return Math.Sign(String.CompareOrdinal(ZuText(a), ZuText(b)))
        End Function

        ''' <summary>+ joins texts (a number or date next to a text is joined as text), adds
        ''' numbers, and adds days to a date.</summary>
        Friend Function Plus(a As Object, b As Object, pos As Integer) As Object
            If a Is Nothing AndAlso b Is Nothing Then Return Nothing
            If TypeOf a Is String OrElse TypeOf b Is String Then Return ZuText(a) & ZuText(b)
            If a Is Nothing Then a = Leerwert(b)
            If b Is Nothing Then b = Leerwert(a)
            If TypeOf a Is DateTime AndAlso TypeOf b Is DateTime Then Throw Formel.Fehler(pos, "Zwei Datumswerte können nicht addiert werden.")
            If TypeOf a Is DateTime Then Return DirectCast(a, DateTime).AddDays(ZuZahl(b, pos))
            If TypeOf b Is DateTime Then Return DirectCast(b, DateTime).AddDays(ZuZahl(a, pos))
            Return ZuZahl(a, pos) + ZuZahl(b, pos)
        End Function

        ''' <summary>- subtracts numbers, days from a date, or gives the days between two dates.</summary>
        Friend Function Minus(a As Object, b As Object, pos As Integer) As Object
            If a Is Nothing AndAlso b Is Nothing Then Return Nothing
            If a Is Nothing Then a = Leerwert(b)
            If b Is Nothing Then b = Leerwert(a)
            If TypeOf a Is DateTime AndAlso TypeOf b Is DateTime Then
                Return (DirectCast(a, DateTime) - DirectCast(b, DateTime)).TotalDays
            End If
            If TypeOf a Is DateTime Then Return DirectCast(a, DateTime).AddDays(-ZuZahl(b, pos))
            Return ZuZahl(a, pos) - ZuZahl(b, pos)
        End Function

    End Module

End Namespace
