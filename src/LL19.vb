''' <summary>
''' The program's List &amp; Label object. It is used as formula engine only: the field mappings
''' (FELDZUWEISUNGEN) are formulas over the variables (büro+ and shop records) and fields
''' (fixed value lists, LL_Define_Fields) that the sync code hands to LL before evaluating.
''' </summary>
Public Module LL19

    Public LL As New combit.ListLabel19.ListLabel

    ''' <summary>Field type of the target field currently edited (LL_GET_Feldtyp), for the formula dialog.</summary>
    Public LL_Feldtyp As combit.ListLabel19.LlFieldType = combit.ListLabel19.LlFieldType.Text

    ''' <summary>
    ''' Sets up the formula engine at the program's start (before the log exists): sorted variable
    ''' list and the generic variable help.
    ''' </summary>
    Public Sub LL_Initialisieren()
        If IsNothing(LL) Then LL = New combit.ListLabel19.ListLabel
        LL.Core.LlSetOption(combit.ListLabel19.LlOption.SortVariables, 1)
        LL.Core.LlSetOption(combit.ListLabel19.LlOption.HelpAvailable, 0)
        RemoveHandler LL.VariableHelpText, AddressOf LL_VariableHelpText
        AddHandler LL.VariableHelpText, AddressOf LL_VariableHelpText
    End Sub

    ''' <summary>
    ''' Sets LL_Feldtyp from the shop column type of the target field (e.g. "VARCHAR(255)",
    ''' "TINYINT(1)"): a one-digit TINYINT or a BOOL column is a yes/no field, all others are text.
    ''' </summary>
    Public Sub LL_GET_Feldtyp(ByVal Feldtyp As String)
        Dim Typ As String = StringNOTDBNull(Feldtyp, "").Trim.ToUpper
        If Typ.StartsWith("TINYINT(1)") OrElse Typ.StartsWith("BOOL") OrElse Typ.StartsWith("BIT") Then
            LL_Feldtyp = combit.ListLabel19.LlFieldType.Boolean
        Else
            LL_Feldtyp = combit.ListLabel19.LlFieldType.Text
        End If
    End Sub

    ''' <summary>
    ''' Returns the names of the variables and fields a formula uses, upper case, each once,
    ''' separated by commas (e.g. "ARTIKEL.ARTNR,ARTIKEL.KUBEZ"). Function names (a name followed
    ''' by "("), texts in quotes, numbers, comments and the operator words are left out. The list is
    ''' stored with the mapping (FELDZUWEISUNGEN.USEDIDENTIFIERS), so that the sync loads only the
    ''' variables that its formulas need.
    ''' </summary>
    Public Function LL_Get_UsedIdentifierslist(ByVal Formel As String) As String
        Dim Namen As New List(Of String)
        Dim Bekannt As New HashSet(Of String)
        Dim Text As String = StringNOTDBNull(Formel, "")
        Dim n As Integer = Text.Length
        Dim i As Integer = 0

        While i < n
            Dim c As Char = Text(i)
            Dim c2 As Char = If(i + 1 < n, Text(i + 1), ChrW(0))
            If c = """"c OrElse c = "'"c Then
                ' Text in quotes: up to the closing quote.
                i += 1
                While i < n AndAlso Text(i) <> c
                    i += 1
                End While
                i += 1
            ElseIf c = "/"c AndAlso c2 = "/"c Then
                While i < n AndAlso Text(i) <> vbCr(0) AndAlso Text(i) <> vbLf(0)
                    i += 1
                End While
            ElseIf c = "/"c AndAlso c2 = "*"c Then
                Dim Ende As Integer = Text.IndexOf("*/", i + 2, StringComparison.Ordinal)
                i = If(Ende < 0, n, Ende + 2)
            ElseIf Char.IsDigit(c) Then
                While i < n AndAlso (Char.IsDigit(Text(i)) OrElse Text(i) = "."c)
                    i += 1
                End While
            ElseIf Char.IsLetter(c) OrElse c = "_"c Then
                Dim Start As Integer = i
                While i < n AndAlso (Char.IsLetterOrDigit(Text(i)) OrElse Text(i) = "_"c OrElse Text(i) = "."c OrElse Text(i) = ":"c)
                    i += 1
                End While
                Dim Name As String = Text.Substring(Start, i - Start).Trim("."c)
                If i < n AndAlso Text(i) = "$"c Then i += 1
                ' A name followed by "(" (also after spaces) is a function.
                Dim k As Integer = i
                While k < n AndAlso (Char.IsWhiteSpace(Text(k)) OrElse Text(k) = ChrW(182))
                    k += 1
                End While
                If k < n AndAlso Text(k) = "("c Then Continue While
                Dim Gross As String = Name.ToUpper
                Select Case Gross
                    Case "", "AND", "OR", "NOT", "XOR", "MOD", "TRUE", "FALSE"
                    Case Else
                        If Bekannt.Add(Gross) Then Namen.Add(Gross)
                End Select
            Else
                i += 1
            End If
        End While

        Return String.Join(",", Namen)
    End Function
End Module
