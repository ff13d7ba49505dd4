' Stands in for the T-SQL engine of Microsoft SQL Server: batches are interpreted here and each statement is translated to SQLite.
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite

Public Class Tok
    Public Kind As Char   ' I identifier, V @variable, S string, N number, D date literal, P punctuation
    Public Text As String
    Public ReadOnly Property U As String
        Get
            Return If(Kind = "I"c Or Kind = "V"c, Text.ToUpperInvariant, Text)
        End Get
    End Property
    Public Sub New(k As Char, t As String)
        Kind = k : Text = t
    End Sub
    Public Function Is_(s As String) As Boolean
        Return (Kind = "I"c Or Kind = "P"c) AndAlso String.Equals(Text, s, StringComparison.OrdinalIgnoreCase)
    End Function
End Class

Public Class SqlError
    Inherits Exception
    Public Number As Integer
    Public Sub New(n As Integer, msg As String)
        MyBase.New(msg)
        Number = n
    End Sub
End Class

''' <summary>One result set as the TDS side sends it: names, SQL types (INT, BIGINT, FLOAT, DATETIME, BIT, NVARCHAR) and rows.</summary>
Public Class ResultSet
    Public Names As New List(Of String)
    Public Types As New List(Of String)
    Public Rows As New List(Of Object())
End Class

Public Interface IResultSink
    Sub SendRows(r As ResultSet)
    Sub SendCount(count As Long, curCmd As Integer)
End Interface

Public Class TVar
    Public Type As String = "NVARCHAR"
    Public Len As Integer = -1
    Public Value As Object
End Class

Public Class Stmt
    Public Kind As String
    Public Toks As New List(Of Tok)
    Public Body As New List(Of Stmt)
    Public ElseS As Stmt
    Public Name As String
    Public Op As String
    Public Into As New List(Of String)
    Public Decls As New List(Of Object()) ' name, type, len, init toks, table col toks
End Class

Public Module TSql
    Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Private ReadOnly StmtKw As New HashSet(Of String)({"SELECT", "INSERT", "UPDATE", "DELETE", "DECLARE", "SET", "IF", "WHILE", "BEGIN", "END", "OPEN", "FETCH", "CLOSE", "DEALLOCATE", "PRINT", "RETURN", "ELSE", "BREAK", "CONTINUE", "COMMIT", "ROLLBACK"})
    Private ReadOnly Hints As New HashSet(Of String)({"NOLOCK", "READUNCOMMITTED", "ROWLOCK", "UPDLOCK", "HOLDLOCK", "READPAST", "NOWAIT", "TABLOCK", "PAGLOCK"})

    ' ---------------------------------------------------------------- tokens
    Public Function Tokenize(s As String) As List(Of Tok)
        Dim r As New List(Of Tok)
        Dim i = 0, n = s.Length
        While i < n
            Dim c = s(i)
            If Char.IsWhiteSpace(c) Then
                i += 1
            ElseIf c = "-"c AndAlso i + 1 < n AndAlso s(i + 1) = "-"c Then
                While i < n AndAlso s(i) <> vbLf : i += 1 : End While
            ElseIf c = "/"c AndAlso i + 1 < n AndAlso s(i + 1) = "*"c Then
                Dim e = s.IndexOf("*/", i + 2) : i = If(e < 0, n, e + 2)
            ElseIf c = "'"c OrElse ((c = "N"c Or c = "n"c) AndAlso i + 1 < n AndAlso s(i + 1) = "'"c) Then
                If c <> "'"c Then i += 1
                Dim sb As New StringBuilder : i += 1
                Do
                    If i >= n Then Throw New SqlError(105, "Unclosed quotation mark after the character string '" & sb.ToString & "'.")
                    If s(i) = "'"c Then
                        If i + 1 < n AndAlso s(i + 1) = "'"c Then sb.Append("'"c) : i += 2 Else i += 1 : Exit Do
                    Else
                        sb.Append(s(i)) : i += 1
                    End If
                Loop
                r.Add(New Tok("S"c, sb.ToString))
            ElseIf c = "{"c Then
                Dim e = s.IndexOf("}"c, i)
                Dim m = Regex.Match(s.Substring(i, e - i + 1), "^\{\s*(d|ts|t)\s*'([^']*)'\s*\}$", RegexOptions.IgnoreCase)
                If e < 0 OrElse Not m.Success Then Throw New SqlError(102, "Incorrect syntax near '{'.")
                r.Add(New Tok("D"c, NormDate(m.Groups(2).Value, False)))
                i = e + 1
            ElseIf c = "["c OrElse c = """"c Then
                ' A bracketed or quoted identifier ends at its first closing mark, while SQL
                ' Server reads ]] inside brackets as one literal ] character.
                Dim e = s.IndexOf(If(c = "["c, "]"c, """"c), i + 1)
                r.Add(New Tok("I"c, s.Substring(i + 1, e - i - 1))) : i = e + 1
            ElseIf c = "@"c Then
                Dim j = i + 1
                While j < n AndAlso (Char.IsLetterOrDigit(s(j)) OrElse "_@#$".IndexOf(s(j)) >= 0) : j += 1 : End While
                r.Add(New Tok("V"c, s.Substring(i, j - i))) : i = j
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso i + 1 < n AndAlso Char.IsDigit(s(i + 1))) Then
                Dim m = Regex.Match(s.Substring(i), "^(\d*\.?\d*([eE][-+]?\d+)?)")
                r.Add(New Tok("N"c, m.Value)) : i += m.Length
            ElseIf Char.IsLetter(c) OrElse c = "_"c OrElse c = "#"c Then
                Dim j = i + 1
                While j < n AndAlso (Char.IsLetterOrDigit(s(j)) OrElse "_@#$".IndexOf(s(j)) >= 0) : j += 1 : End While
                r.Add(New Tok("I"c, s.Substring(i, j - i))) : i = j
            Else
                Dim two = If(i + 1 < n, s.Substring(i, 2), "")
                If {"<=", ">=", "<>", "!=", "!<", "!>", "+=", "-=", "*=", "/=", "||"}.Contains(two) Then
                    r.Add(New Tok("P"c, two)) : i += 2
                Else
                    r.Add(New Tok("P"c, c.ToString)) : i += 1
                End If
            End If
        End While
        Return r
    End Function

    ' ---------------------------------------------------------------- dates and values
    Public Function NormDate(s As String, dateOnly As Boolean) As String
        ' Fractional seconds are matched but dropped, so 10:20:30.750 keeps only 10:20:30, where
        ' SQL Server datetime keeps milliseconds. Any other text is read with the es-CL culture,
        ' whatever the session's language or DATEFORMAT.
        Dim m = Regex.Match(s.Trim, "^(\d{4})-?(\d{1,2})-?(\d{1,2})(?:[ T](\d{1,2}):(\d{2})(?::(\d{2})(?:\.\d+)?)?)?$")
        If Not m.Success Then
            Dim d As DateTime
            If DateTime.TryParse(s, CultureInfo.GetCultureInfo("es-CL"), DateTimeStyles.None, d) Then Return d.ToString(If(dateOnly, "yyyy-MM-dd 00:00:00", "yyyy-MM-dd HH:mm:ss"), Inv)
            Throw New SqlError(241, "Conversion failed when converting date and/or time from character string.")
        End If
        Dim g = Function(k As Integer) If(m.Groups(k).Success, CInt(m.Groups(k).Value), 0)
        ' Out-of-range parts such as month 13 throw ArgumentOutOfRangeException from DateTime
        ' rather than SQL Server's out-of-range conversion error.
        Dim dt As New DateTime(g(1), g(2), g(3), g(4), g(5), g(6))
        Return dt.ToString(If(dateOnly, "yyyy-MM-dd 00:00:00", "yyyy-MM-dd HH:mm:ss"), Inv)
    End Function

    Public Function ToDate(v As Object) As DateTime
        Return DateTime.ParseExact(NormDate(CStr(v), False), "yyyy-MM-dd HH:mm:ss", Inv)
    End Function

    Public Function IsIsoDate(v As Object) As Boolean
        Return TypeOf v Is String AndAlso Regex.IsMatch(CStr(v), "^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d$")
    End Function

    Public Function CanonType(t As String) As String
        ' SMALLINT and TINYINT become INT, so their narrower ranges are never checked. DECIMAL,
        ' NUMERIC and MONEY become binary FLOAT, losing SQL Server's exact scale.
        Select Case t.ToUpperInvariant
            Case "INT", "INTEGER", "SMALLINT", "TINYINT" : Return "INT"
            Case "BIGINT" : Return "BIGINT"
            Case "FLOAT", "REAL", "DECIMAL", "NUMERIC", "MONEY", "SMALLMONEY", "DOUBLE" : Return "FLOAT"
            Case "DATE" : Return "DATE"
            Case "DATETIME", "SMALLDATETIME", "DATETIME2" : Return "DATETIME"
            Case "BIT" : Return "BIT"
            Case Else : Return "NVARCHAR"
        End Select
    End Function

    ''' <summary>Converts a value as SQL Server does on assignment to a variable of the given type.</summary>
    Public Function Coerce(v As Object, type As String, len As Integer) As Object
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return Nothing
        Try
            Select Case type
                Case "INT", "BIGINT", "BIT"
                    ' A string is parsed as a number and truncated, so '1.5' assigned to an INT
                    ' yields 1, where SQL Server fails with error 245. 'TRUE' and 'FALSE' are not
                    ' accepted for BIT, as they are in SQL Server.
                    If TypeOf v Is String Then v = Double.Parse(CStr(v).Trim, Inv)
                    Dim l = CLng(Math.Truncate(Convert.ToDouble(v, Inv)))
                    Return If(type = "BIT", If(l <> 0, 1L, 0L), l)
                Case "FLOAT"
                    If TypeOf v Is String Then Return Double.Parse(CStr(v).Trim, Inv)
                    Return Convert.ToDouble(v, Inv)
                Case "DATE", "DATETIME"
                    Return NormDate(CStr(v), type = "DATE")
                Case Else
                    ' A FLOAT converts to text with every round-trip digit, while SQL Server's
                    ' default conversion keeps at most six significant digits and may switch to
                    ' exponent form.
                    Dim s = If(TypeOf v Is Double, CDbl(v).ToString("R", Inv), Convert.ToString(v, Inv))
                    If len > 0 AndAlso s.Length > len Then s = s.Substring(0, len)
                    Return s
            End Select
        Catch ex As FormatException
            Throw New SqlError(245, "Conversion failed when converting the value '" & CStr(v) & "' to data type " & type.ToLower & ".")
        End Try
    End Function

    ' ---------------------------------------------------------------- parsing
    Private Class P
        Public T As List(Of Tok)
        Public I As Integer
        Function Peek(Optional k As Integer = 0) As Tok
            Return If(I + k < T.Count, T(I + k), Nothing)
        End Function
        Function AtEnd() As Boolean
            Return I >= T.Count
        End Function
        Function Take() As Tok
            I += 1 : Return T(I - 1)
        End Function
        Function IsKw(Optional k As Integer = 0) As Boolean
            Dim t = Peek(k)
            Return t IsNot Nothing AndAlso t.Kind = "I"c AndAlso StmtKw.Contains(t.U)
        End Function
        Sub Expect(s As String)
            If AtEnd() OrElse Not Peek().Is_(s) Then Throw New SqlError(102, "Incorrect syntax near '" & If(AtEnd(), s, Peek().Text) & "'.")
            I += 1
        End Sub
    End Class

    Public Function Parse(toks As List(Of Tok)) As List(Of Stmt)
        Dim p As New P With {.T = toks}
        Dim r As New List(Of Stmt)
        While Not p.AtEnd
            Dim s = ParseStmt(p)
            If s IsNot Nothing Then r.Add(s)
        End While
        Return r
    End Function

    ''' <summary>Reads tokens up to the next statement keyword (or a comma when stopAtComma) outside parentheses and CASE.</summary>
    Private Function ReadExpr(p As P, stopAtComma As Boolean) As List(Of Tok)
        Dim r As New List(Of Tok), depth = 0, cases = 0
        While Not p.AtEnd
            Dim t = p.Peek
            If depth = 0 AndAlso cases = 0 AndAlso (p.IsKw OrElse t.Is_(";") OrElse (stopAtComma AndAlso t.Is_(","))) Then Exit While
            If t.Is_("(") Then depth += 1
            If t.Is_(")") Then depth -= 1
            If t.Is_("CASE") Then cases += 1
            If t.Is_("END") AndAlso cases > 0 Then cases -= 1
            r.Add(p.Take)
        End While
        Return r
    End Function

    Private Function ParseDml(p As P) As Stmt
        Dim s As New Stmt With {.Kind = "SQL"}
        Dim first = p.Peek.U, depth = 0, cases = 0, sawSet = False, sawSel = False, sawValues = False
        s.Toks.Add(p.Take)
        While Not p.AtEnd
            Dim t = p.Peek
            If depth = 0 AndAlso cases = 0 Then
                If t.Is_(";") Then Exit While
                If p.IsKw Then
                    Dim prev = s.Toks(s.Toks.Count - 1)
                    Dim ok = (t.Is_("SELECT") AndAlso (prev.Is_("UNION") OrElse prev.Is_("ALL") OrElse prev.Is_("EXCEPT") OrElse prev.Is_("INTERSECT") OrElse (first = "INSERT" AndAlso Not sawSel AndAlso Not sawValues))) _
                             OrElse (t.Is_("SET") AndAlso first = "UPDATE" AndAlso Not sawSet)
                    If Not ok Then Exit While
                    If t.Is_("SELECT") Then sawSel = True
                    If t.Is_("SET") Then sawSet = True
                End If
                If t.Is_("VALUES") Then sawValues = True
            End If
            If t.Is_("(") Then depth += 1
            If t.Is_(")") Then depth -= 1
            If t.Is_("CASE") Then cases += 1
            If t.Is_("END") AndAlso cases > 0 Then cases -= 1
            s.Toks.Add(p.Take)
        End While
        Return s
    End Function

    Private Function ParseStmt(p As P) As Stmt
        Dim t = p.Peek
        If t.Is_(";") Then p.Take() : Return Nothing
        If t.Kind <> "I"c Then Throw New SqlError(102, "Incorrect syntax near '" & t.Text & "'.")
        Select Case t.U
            Case "SELECT", "INSERT", "UPDATE", "DELETE"
                Return ParseDml(p)
            Case "BEGIN"
                p.Take()
                If p.Peek IsNot Nothing AndAlso (p.Peek.Is_("TRAN") OrElse p.Peek.Is_("TRANSACTION")) Then p.Take() : Return Nothing
                Dim s As New Stmt With {.Kind = "BLOCK"}
                While Not p.AtEnd AndAlso Not p.Peek.Is_("END")
                    Dim x = ParseStmt(p)
                    If x IsNot Nothing Then s.Body.Add(x)
                End While
                p.Expect("END")
                Return s
            Case "IF", "WHILE"
                p.Take()
                Dim s As New Stmt With {.Kind = t.U, .Toks = ReadExpr(p, False)}
                s.Body.Add(ParseStmt(p))
                If t.U = "IF" AndAlso Not p.AtEnd AndAlso p.Peek.Is_("ELSE") Then p.Take() : s.ElseS = ParseStmt(p)
                Return s
            Case "DECLARE"
                p.Take()
                If p.Peek.Kind = "I"c AndAlso p.Peek(1) IsNot Nothing AndAlso p.Peek(1).Is_("CURSOR") Then
                    Dim s As New Stmt With {.Kind = "CURSOR", .Name = p.Take.U}
                    p.Take()
                    While Not p.Peek.Is_("FOR") : p.Take() : End While
                    p.Take()
                    s.Body.Add(ParseDml(p))
                    Return s
                End If
                Dim d As New Stmt With {.Kind = "DECLARE"}
                Do
                    Dim name = p.Take.U
                    If p.Peek.Is_("AS") Then p.Take()
                    Dim typ = p.Take.U, len = -1
                    Dim cols As List(Of Tok) = Nothing, init As List(Of Tok) = Nothing
                    If typ = "TABLE" Then
                        p.Expect("(")
                        cols = New List(Of Tok) : Dim depth = 1
                        While True
                            Dim x = p.Take
                            If x.Is_("(") Then depth += 1
                            If x.Is_(")") Then depth -= 1
                            If depth = 0 Then Exit While
                            cols.Add(x)
                        End While
                    Else
                        If typ = "NVARCHAR" OrElse typ = "VARCHAR" OrElse typ = "CHAR" OrElse typ = "NCHAR" Then len = 1
                        If Not p.AtEnd AndAlso p.Peek.Is_("(") Then
                            p.Take()
                            Dim a = p.Take
                            len = If(a.Kind = "N"c, CInt(a.Text), -1)
                            While Not p.Take.Is_(")") : End While
                        End If
                        typ = CanonType(typ)
                        If Not p.AtEnd AndAlso p.Peek.Is_("=") Then p.Take() : init = ReadExpr(p, True)
                    End If
                    d.Decls.Add({name, typ, len, init, cols})
                    If p.AtEnd OrElse Not p.Peek.Is_(",") Then Exit Do
                    p.Take()
                Loop
                Return d
            Case "SET"
                p.Take()
                ' SET options such as NOCOUNT are skipped without effect, so a row count is still
                ' sent after each INSERT, UPDATE or DELETE.
                If p.Peek.Kind <> "V"c Then ReadExpr(p, False) : Return Nothing
                Dim s As New Stmt With {.Kind = "SET", .Name = p.Take.U, .Op = p.Take.Text}
                s.Toks = ReadExpr(p, False)
                Return s
            Case "OPEN", "CLOSE", "DEALLOCATE"
                p.Take()
                If Not p.AtEnd AndAlso p.Peek.Is_("GLOBAL") Then p.Take()
                Return New Stmt With {.Kind = t.U, .Name = p.Take.U}
            Case "FETCH"
                p.Take()
                ' PRIOR, FIRST and LAST are accepted, but the fetch always moves to the next row.
                If {"NEXT", "PRIOR", "FIRST", "LAST"}.Contains(p.Peek.U) Then p.Take()
                If p.Peek.Is_("FROM") Then p.Take()
                Dim s As New Stmt With {.Kind = "FETCH", .Name = p.Take.U}
                If Not p.AtEnd AndAlso p.Peek.Is_("INTO") Then
                    p.Take()
                    Do
                        s.Into.Add(p.Take.U)
                        If p.AtEnd OrElse Not p.Peek.Is_(",") Then Exit Do
                        p.Take()
                    Loop
                End If
                Return s
            Case "PRINT", "RETURN"
                ' PRINT output is discarded, and RETURN does not end the batch: the statements
                ' after it still run.
                p.Take() : ReadExpr(p, False) : Return Nothing
            Case "BREAK", "CONTINUE"
                p.Take() : Return New Stmt With {.Kind = t.U}
            ' BEGIN TRAN, COMMIT and ROLLBACK produce no statement, so each change stays as soon
            ' as it runs and a ROLLBACK undoes nothing.
            Case "COMMIT", "ROLLBACK"
                p.Take()
                If Not p.AtEnd AndAlso (p.Peek.Is_("TRAN") OrElse p.Peek.Is_("TRANSACTION")) Then p.Take()
                Return Nothing
        End Select
        Throw New SqlError(102, "Incorrect syntax near '" & t.Text & "'.")
    End Function

    ' ---------------------------------------------------------------- translation to SQLite
    ''' <summary>Rewrites "alias = expr" select items into "expr AS alias".</summary>
    Private Sub RewriteAliasEq(t As List(Of Tok))
        For si = t.Count - 1 To 0 Step -1
            If Not t(si).Is_("SELECT") Then Continue For
            Dim i = si + 1
            If i < t.Count AndAlso (t(i).Is_("DISTINCT") OrElse t(i).Is_("ALL")) Then i += 1
            If i < t.Count AndAlso t(i).Is_("TOP") Then
                i += 1
                If i < t.Count AndAlso t(i).Is_("(") Then i += 3 Else i += 1
            End If
            Do
                Dim st = i, depth = 0, cases = 0
                While i < t.Count
                    Dim x = t(i)
                    If depth = 0 AndAlso cases = 0 AndAlso (x.Is_(",") OrElse x.Is_(")") OrElse ({"FROM", "WHERE", "UNION", "ORDER", "GROUP", "HAVING", "INTO"}.Contains(x.U) AndAlso x.Kind = "I"c) OrElse (x.Kind = "I"c AndAlso StmtKw.Contains(x.U) AndAlso Not x.Is_("END"))) Then Exit While
                    If x.Is_("(") Then depth += 1
                    If x.Is_(")") Then depth -= 1
                    If x.Is_("CASE") Then cases += 1
                    If x.Is_("END") AndAlso cases > 0 Then cases -= 1
                    i += 1
                End While
                If i - st >= 3 AndAlso t(st).Kind = "I"c AndAlso t(st + 1).Is_("=") Then
                    Dim alias_ = t(st)
                    Dim expr = t.GetRange(st + 2, i - st - 2)
                    t.RemoveRange(st, i - st)
                    expr.Add(New Tok("I"c, "AS")) : expr.Add(alias_)
                    t.InsertRange(st, expr)
                    i = st + expr.Count
                End If
                If i < t.Count AndAlso t(i).Is_(",") Then i += 1 Else Exit Do
            Loop
        Next
    End Sub

    Private Function Q(s As String) As String
        Return "'" & s.Replace("'", "''") & "'"
    End Function

    ''' <summary>Translates one T-SQL statement to SQLite; parameter names used are added to pars.</summary>
    Public Function Translate(src As List(Of Tok), ex As Executor, pars As HashSet(Of String)) As String
        Dim t As New List(Of Tok)(src)
        RewriteAliasEq(t)
        Dim sb As New StringBuilder
        Dim limits As New Stack(Of String) : limits.Push(Nothing)
        Dim isUpdate = t.Count > 0 AndAlso t(0).Is_("UPDATE"), inSet = False
        Dim i = 0
        While i < t.Count
            Dim x = t(i), nx = If(i + 1 < t.Count, t(i + 1), Nothing), pv = If(i > 0, t(i - 1), Nothing)
            Select Case x.Kind
                Case "S"c
                    If Regex.IsMatch(x.Text, "^\d{4}-\d\d-\d\d( \d\d:\d\d(:\d\d(\.\d+)?)?)?$") Then
                        ' A string literal shaped like a date is rewritten as yyyy-MM-dd HH:mm:ss
                        ' even when it goes to a text column, where SQL Server keeps the literal
                        ' as written.
                        sb.Append(Q(NormDate(x.Text, False)))
                    Else
                        sb.Append(Q(x.Text) & " COLLATE CI")
                    End If
                Case "D"c : sb.Append(Q(x.Text))
                Case "N"c : sb.Append(x.Text)
                Case "V"c
                    Dim u = x.U
                    If u = "@@IDENTITY" Then
                        sb.Append("last_insert_rowid()")
                    ElseIf ex.TableVars.ContainsKey(u) Then
                        sb.Append(ex.TableVars(u))
                    Else
                        pars.Add(u) : sb.Append(u.Replace("@@", "@__"))
                        If ex.Vars.ContainsKey(u) AndAlso ex.Vars(u).Type = "NVARCHAR" Then sb.Append(" COLLATE CI")
                    End If
                Case "P"c
                    If x.Text = "(" Then
                        limits.Push(Nothing) : sb.Append("(")
                    ElseIf x.Text = ")" Then
                        Dim l = limits.Pop()
                        If l IsNot Nothing Then sb.Append(" LIMIT " & l)
                        sb.Append(")")
                    ElseIf x.Text = "+" AndAlso (IsStr(pv, ex) OrElse IsStr(nx, ex)) Then
                        sb.Append("||")
                    Else
                        sb.Append(x.Text)
                    End If
                Case Else
                    Dim u = x.U
                    Dim isCall = nx IsNot Nothing AndAlso nx.Is_("(")
                    If u = "WITH" AndAlso isCall AndAlso i + 2 < t.Count AndAlso Hints.Contains(t(i + 2).U) Then
                        While Not t(i).Is_(")") : i += 1 : End While
                        i += 1 : Continue While
                    ElseIf u = "DBO" AndAlso nx IsNot Nothing AndAlso nx.Is_(".") Then
                        i += 2 : Continue While
                    ElseIf u = "SELECT" Then
                        sb.Append("SELECT ")
                        If nx IsNot Nothing AndAlso (nx.Is_("DISTINCT") OrElse nx.Is_("ALL")) Then sb.Append(nx.Text & " ") : i += 1
                        If i + 1 < t.Count AndAlso t(i + 1).Is_("TOP") Then
                            If t(i + 2).Is_("(") Then
                                limits.Pop() : limits.Push(TopArg(t(i + 3), ex, pars)) : i += 4
                            Else
                                limits.Pop() : limits.Push(TopArg(t(i + 2), ex, pars)) : i += 2
                            End If
                        End If
                        i += 1 : Continue While
                    ElseIf u = "DELETE" AndAlso nx IsNot Nothing AndAlso Not nx.Is_("FROM") Then
                        sb.Append("DELETE FROM")
                    ElseIf isUpdate AndAlso u = "SET" Then
                        inSet = True : sb.Append("SET")
                    ElseIf isUpdate AndAlso (u = "WHERE" OrElse u = "FROM") Then
                        inSet = False : sb.Append(u)
                    ElseIf inSet AndAlso limits.Count = 1 AndAlso nx IsNot Nothing AndAlso nx.Is_(".") AndAlso i + 3 < t.Count AndAlso t(i + 3).Is_("=") Then
                        i += 2 : Continue While
                    ElseIf isCall Then
                        Select Case u
                            ' IFNULL keeps the replacement's own type and length, while SQL
                            ' Server's ISNULL converts the result to the first argument's type.
                            Case "ISNULL" : sb.Append("IFNULL")
                            Case "LEN", "GETDATE", "YEAR", "MONTH", "DAY", "FORMAT", "LEFT", "RIGHT", "CHARINDEX", "SYSDATETIME", "GETUTCDATE"
                                sb.Append("TS_" & u)
                            Case "SUBSTRING" : sb.Append("SUBSTR")
                            Case "SCOPE_IDENTITY" : sb.Append("last_insert_rowid")
                            Case "DATEADD", "DATEDIFF", "DATEPART"
                                sb.Append("TS_" & u & "('" & t(i + 2).U & "'")
                                i += 3 : limits.Push(Nothing) : Continue While
                            Case Else : sb.Append(x.Text)
                        End Select
                    ElseIf x.Text.Contains(" ") OrElse x.Text.Contains("-") Then
                        sb.Append("""" & x.Text & """")
                    Else
                        sb.Append(x.Text)
                    End If
            End Select
            sb.Append(" "c)
            i += 1
        End While
        If limits.Count > 0 AndAlso limits.Peek IsNot Nothing Then sb.Append(" LIMIT " & limits.Peek)
        Return sb.ToString
    End Function

    Private Function TopArg(a As Tok, ex As Executor, pars As HashSet(Of String)) As String
        If a.Kind = "V"c Then pars.Add(a.U) : Return a.U
        Return a.Text
    End Function

    Private Function IsStr(t As Tok, ex As Executor) As Boolean
        If t Is Nothing Then Return False
        If t.Kind = "S"c Then Return True
        Return t.Kind = "V"c AndAlso ex.Vars.ContainsKey(t.U) AndAlso ex.Vars(t.U).Type = "NVARCHAR"
    End Function

    ' ---------------------------------------------------------------- SQLite functions
    Public Sub RegisterFunctions(c As SqliteConnection)
        c.CreateCollation("CI", Function(a As String, b As String) String.Compare(a.TrimEnd(" "c), b.TrimEnd(" "c), Inv, CompareOptions.IgnoreCase))
        Dim IsNul = Function(o As Object) o Is Nothing OrElse TypeOf o Is DBNull
        c.CreateFunction(Of Object, Object, Object)("like", Function(pat, s) If(IsNul(pat) Or IsNul(s), Nothing, CObj(LikeRx(CStr(pat)).IsMatch(CStr(s)))))
        ' The ESCAPE character is ignored, so an escaped % or _ still acts as a wildcard, unlike
        ' in SQL Server.
        c.CreateFunction(Of Object, Object, Object, Object)("like", Function(pat, s, e) If(IsNul(pat) Or IsNul(s), Nothing, CObj(LikeRx(CStr(pat)).IsMatch(CStr(s)))))
        c.CreateFunction(Of Object, Object)("UPPER", Function(s) If(IsNul(s), Nothing, CObj(Convert.ToString(s, Inv).ToUpperInvariant)))
        c.CreateFunction(Of Object, Object)("LOWER", Function(s) If(IsNul(s), Nothing, CObj(Convert.ToString(s, Inv).ToLowerInvariant)))
        c.CreateFunction(Of Object, Object)("TS_LEN", Function(s) If(IsNul(s), Nothing, CObj(CLng(Convert.ToString(s, Inv).TrimEnd(" "c).Length))))
        ' GETDATE and SYSDATETIME give whole seconds here, while SQL Server returns fractions of a
        ' second.
        c.CreateFunction(Of Object)("TS_GETDATE", Function() DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", Inv), False)
        c.CreateFunction(Of Object)("TS_SYSDATETIME", Function() DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", Inv), False)
        c.CreateFunction(Of Object)("TS_GETUTCDATE", Function() DateTime.UtcNow.ToString("yyyy-MM-dd HH:mm:ss", Inv), False)
        c.CreateFunction(Of Object, Object)("TS_YEAR", Function(d) If(IsNul(d), Nothing, CObj(CLng(ToDate(d).Year))))
        c.CreateFunction(Of Object, Object)("TS_MONTH", Function(d) If(IsNul(d), Nothing, CObj(CLng(ToDate(d).Month))))
        c.CreateFunction(Of Object, Object)("TS_DAY", Function(d) If(IsNul(d), Nothing, CObj(CLng(ToDate(d).Day))))
        c.CreateFunction(Of Object, Object, Object)("TS_LEFT", Function(s, k) If(IsNul(s), Nothing, CObj(Left(CStr(s), CInt(k)))))
        c.CreateFunction(Of Object, Object, Object)("TS_RIGHT", Function(s, k) If(IsNul(s), Nothing, CObj(Right(CStr(s), CInt(k)))))
        c.CreateFunction(Of Object, Object, Object)("TS_CHARINDEX", Function(a, s) If(IsNul(a) Or IsNul(s), Nothing, CObj(CLng(CStr(s).IndexOf(CStr(a), StringComparison.OrdinalIgnoreCase) + 1))))
        c.CreateFunction(Of Object, Object, Object)("TS_FORMAT", Function(v, f)
                                                                     If IsNul(v) Then Return Nothing
                                                                     Dim ci = CultureInfo.GetCultureInfo("es-ES")
                                                                     ' FORMAT always uses the es-ES culture and takes no
                                                                     ' culture argument. A text value that is not a date
                                                                     ' gives NULL, where SQL Server rejects nvarchar
                                                                     ' input with an error.
                                                                     If IsIsoDate(v) OrElse (TypeOf v Is String AndAlso Regex.IsMatch(CStr(v), "^\d{4}-\d\d-\d\d")) Then Return ToDate(v).ToString(CStr(f), ci)
                                                                     If TypeOf v Is String Then Return Nothing
                                                                     Return Convert.ToDouble(v, Inv).ToString(CStr(f), ci)
                                                                 End Function)
        c.CreateFunction(Of Object, Object, Object, Object)("TS_DATEADD", Function(part, k, d)
                                                                              If IsNul(d) Or IsNul(k) Then Return Nothing
                                                                              Dim x = ToDate(d), n = CInt(Math.Truncate(Convert.ToDouble(k, Inv)))
                                                                              Select Case CStr(part)
                                                                                  Case "YEAR", "YY", "YYYY" : x = x.AddYears(n)
                                                                                  Case "QUARTER", "QQ", "Q" : x = x.AddMonths(3 * n)
                                                                                  Case "MONTH", "MM", "M" : x = x.AddMonths(n)
                                                                                  Case "WEEK", "WK", "WW" : x = x.AddDays(7 * n)
                                                                                  Case "HOUR", "HH" : x = x.AddHours(n)
                                                                                  Case "MINUTE", "MI", "N" : x = x.AddMinutes(n)
                                                                                  Case "SECOND", "SS", "S" : x = x.AddSeconds(n)
                                                                                  ' Any datepart not listed, including MILLISECOND,
                                                                                  ' adds days, while SQL Server adds milliseconds for
                                                                                  ' it.
                                                                                  Case Else : x = x.AddDays(n)
                                                                              End Select
                                                                              Return x.ToString("yyyy-MM-dd HH:mm:ss", Inv)
                                                                          End Function)
        c.CreateFunction(Of Object, Object, Object, Object)("TS_DATEDIFF", Function(part, a, b)
                                                                               If IsNul(a) Or IsNul(b) Then Return Nothing
                                                                               Dim x = ToDate(a), y = ToDate(b)
                                                                               ' Hour, minute and second differences round the
                                                                               ' elapsed time with CLng, while SQL Server counts
                                                                               ' the boundaries crossed: 10:59 to 11:01 gives 0
                                                                               ' hours here and 1 in SQL Server. WEEK and QUARTER
                                                                               ' fall through to the day count.
                                                                               Select Case CStr(part)
                                                                                   Case "YEAR", "YY", "YYYY" : Return CLng(y.Year - x.Year)
                                                                                   Case "MONTH", "MM", "M" : Return CLng((y.Year - x.Year) * 12 + y.Month - x.Month)
                                                                                   Case "HOUR", "HH" : Return CLng((y - x).TotalHours)
                                                                                   Case "MINUTE", "MI", "N" : Return CLng((y - x).TotalMinutes)
                                                                                   Case "SECOND", "SS", "S" : Return CLng((y - x).TotalSeconds)
                                                                                   Case Else : Return CLng((y.Date - x.Date).TotalDays)
                                                                               End Select
                                                                           End Function)
        c.CreateFunction(Of Object, Object, Object)("TS_DATEPART", Function(part, d)
                                                                       If IsNul(d) Then Return Nothing
                                                                       Dim x = ToDate(d)
                                                                       ' WEEKDAY numbers Sunday as 1 regardless of SET
                                                                       ' DATEFIRST. HOUR, MINUTE, QUARTER and any other
                                                                       ' datepart not listed return the day of the month.
                                                                       Select Case CStr(part)
                                                                           Case "YEAR", "YY", "YYYY" : Return CLng(x.Year)
                                                                           Case "MONTH", "MM", "M" : Return CLng(x.Month)
                                                                           Case "WEEKDAY", "DW" : Return CLng(x.DayOfWeek) + 1
                                                                           Case Else : Return CLng(x.Day)
                                                                       End Select
                                                                   End Function)
    End Sub

    Private ReadOnly RxCache As New Dictionary(Of String, Regex)
    Private Function LikeRx(pat As String) As Regex
        SyncLock RxCache
            Dim r As Regex = Nothing
            If RxCache.TryGetValue(pat, r) Then Return r
            Dim sb As New StringBuilder("^")
            Dim i = 0
            While i < pat.Length
                Dim c = pat(i)
                If c = "%"c Then
                    sb.Append(".*")
                ElseIf c = "_"c Then
                    sb.Append(".")
                ElseIf c = "["c AndAlso pat.IndexOf("]"c, i + 1) > i Then
                    Dim e = pat.IndexOf("]"c, i + 1)
                    Dim body = pat.Substring(i + 1, e - i - 1)
                    Dim neg = body.StartsWith("^")
                    If neg Then body = body.Substring(1)
                    sb.Append("[" & If(neg, "^", "") & body.Replace("\", "\\").Replace("[", "\[") & "]")
                    i = e
                Else
                    sb.Append(Regex.Escape(c.ToString))
                End If
                i += 1
            End While
            sb.Append(" *$")
            r = New Regex(sb.ToString, RegexOptions.IgnoreCase Or RegexOptions.Singleline Or RegexOptions.CultureInvariant)
            RxCache(pat) = r
            Return r
        End SyncLock
    End Function
End Module

''' <summary>Runs one batch: the control flow here, each DML/SELECT statement on SQLite.</summary>
Public Class Executor
    Public Vars As New Dictionary(Of String, TVar)
    Public TableVars As New Dictionary(Of String, String)
    Private Cursors As New Dictionary(Of String, Object()) ' stmt, rows, position
    Private ReadOnly Con As SqliteConnection
    Private ReadOnly Sink As IResultSink
    Private Shared Seq As Integer

    Public Sub New(c As SqliteConnection, s As IResultSink)
        Con = c : Sink = s
        Vars("@@FETCH_STATUS") = New TVar With {.Type = "INT", .Value = -1L}
        Vars("@@ROWCOUNT") = New TVar With {.Type = "INT", .Value = 0L}
    End Sub

    Public Sub Run(sql As String)
        Try
            Dim prog = TSql.Parse(TSql.Tokenize(sql))
            For Each s In prog
                ' Any error ends the whole batch here. For many errors, such as a constraint
                ' violation, SQL Server ends only the failing statement and goes on with the next.
                Exec(s)
            Next
        Finally
            For Each tv In TableVars.Values
                Try
                    Using cmd = Con.CreateCommand
                        cmd.CommandText = "DROP TABLE IF EXISTS " & tv
                        cmd.ExecuteNonQuery()
                    End Using
                Catch
                End Try
            Next
        End Try
    End Sub

    Private Class LoopExit
        Inherits Exception
        Public Brk As Boolean
    End Class

    Private Sub Exec(s As Stmt)
        Select Case s.Kind
            Case "BLOCK"
                For Each x In s.Body : Exec(x) : Next
            Case "IF"
                If Cond(s.Toks) Then
                    Exec(s.Body(0))
                ElseIf s.ElseS IsNot Nothing Then
                    Exec(s.ElseS)
                End If
            Case "WHILE"
                Dim guard = 0
                While Cond(s.Toks)
                    guard += 1
                    ' SQL Server has no such cap; after one million iterations this loop fails
                    ' with error 50000.
                    If guard > 1000000 Then Throw New SqlError(50000, "Loop limit reached.")
                    Try
                        Exec(s.Body(0))
                    Catch le As LoopExit
                        If le.Brk Then Exit While
                    End Try
                End While
            Case "BREAK", "CONTINUE"
                Throw New LoopExit With {.Brk = (s.Kind = "BREAK")}
            Case "DECLARE"
                For Each d In s.Decls
                    Dim name = CStr(d(0))
                    If d(4) IsNot Nothing Then
                        DeclareTable(name, CType(d(4), List(Of Tok)))
                    Else
                        Dim v As New TVar With {.Type = CStr(d(1)), .Len = CInt(d(2))}
                        ' Redeclaring a scalar variable replaces it silently, where SQL Server
                        ' rejects the batch with error 134. A DECLARE without an initializer
                        ' inside a loop resets the value to NULL on each pass, where SQL Server
                        ' keeps the previous value.
                        Vars(name) = v
                        If d(3) IsNot Nothing Then v.Value = TSql.Coerce(Eval(CType(d(3), List(Of Tok))), v.Type, v.Len)
                    End If
                Next
            Case "SET"
                Dim v = GetVar(s.Name)
                Dim val = Eval(s.Toks)
                If s.Op <> "=" Then
                    Dim cur = v.Value
                    If cur Is Nothing OrElse val Is Nothing Then
                        val = Nothing
                    ElseIf s.Op = "+=" AndAlso v.Type = "NVARCHAR" Then
                        val = CStr(cur) & Convert.ToString(val, CultureInfo.InvariantCulture)
                    Else
                        Dim a = Convert.ToDouble(cur, CultureInfo.InvariantCulture), b = Convert.ToDouble(val, CultureInfo.InvariantCulture)
                        ' Division by zero does not raise SQL Server's error 8134; a FLOAT
                        ' variable receives infinity.
                        val = Select_(s.Op, a, b)
                    End If
                End If
                v.Value = TSql.Coerce(val, v.Type, v.Len)
            Case "CURSOR"
                Cursors(s.Name) = {s.Body(0), Nothing, 0}
            Case "OPEN"
                Dim c = GetCursor(s.Name)
                ' The rows are read once at OPEN and kept, so later table changes are not seen, as
                ' with a STATIC cursor rather than SQL Server's default dynamic one. Opening an
                ' already open cursor reruns the query instead of raising error 16905.
                Dim rs = Query(c(0).Toks)
                c(1) = rs : c(2) = 0
            Case "FETCH"
                Dim c = GetCursor(s.Name)
                Dim rs = CType(c(1), ResultSet)
                If rs Is Nothing Then Throw New SqlError(16917, "Cursor is not open.")
                Dim pos = CInt(c(2))
                If pos < rs.Rows.Count Then
                    ' While a row remains, FETCH without INTO fails here with error 16924, where
                    ' SQL Server returns the fetched row as a result set.
                    If s.Into.Count <> rs.Names.Count Then Throw New SqlError(16924, "Cursorfetch: The number of variables declared in the INTO list must match that of selected columns.")
                    For k = 0 To s.Into.Count - 1
                        Dim v = GetVar(s.Into(k))
                        v.Value = TSql.Coerce(rs.Rows(pos)(k), v.Type, v.Len)
                    Next
                    c(2) = pos + 1
                    Vars("@@FETCH_STATUS").Value = 0L
                Else
                    Vars("@@FETCH_STATUS").Value = -1L
                End If
            Case "CLOSE"
                GetCursor(s.Name)(1) = Nothing
            Case "DEALLOCATE"
                GetCursor(s.Name) : Cursors.Remove(s.Name)
            Case "SQL"
                RunSql(s.Toks)
        End Select
    End Sub

    Private Function Select_(op As String, a As Double, b As Double) As Object
        Select Case op
            Case "+=" : Return a + b
            Case "-=" : Return a - b
            Case "*=" : Return a * b
            Case Else : Return a / b
        End Select
    End Function

    Private Function GetVar(n As String) As TVar
        If Not Vars.ContainsKey(n) Then Throw New SqlError(137, "Must declare the scalar variable """ & n & """.")
        Return Vars(n)
    End Function

    Private Function GetCursor(n As String) As Object()
        If Not Cursors.ContainsKey(n) Then Throw New SqlError(16916, "A cursor with the name '" & n & "' does not exist.")
        Return Cursors(n)
    End Function

    Private Sub DeclareTable(name As String, cols As List(Of Tok))
        If TableVars.ContainsKey(name) Then Throw New SqlError(134, "The variable name '" & name & "' has already been declared.")
        Seq += 1
        Dim tn = "tv_" & name.TrimStart("@"c) & "_" & Seq.ToString
        Dim defs As New List(Of String)
        Dim i = 0
        While i < cols.Count
            Dim cn = cols(i).Text, ty = TSql.CanonType(cols(i + 1).Text)
            defs.Add("""" & cn & """ " & If(ty = "DATE", "DATETIME", ty) & If(ty = "NVARCHAR", " COLLATE CI", ""))
            Dim depth = 0
            While i < cols.Count AndAlso Not (depth = 0 AndAlso cols(i).Is_(","))
                If cols(i).Is_("(") Then depth += 1
                If cols(i).Is_(")") Then depth -= 1
                i += 1
            End While
            i += 1
        End While
        Using cmd = Con.CreateCommand
            cmd.CommandText = "CREATE TEMP TABLE " & tn & " (" & String.Join(",", defs) & ")"
            cmd.ExecuteNonQuery()
        End Using
        TableVars(name) = tn
    End Sub

    Private Function Cmd(sql As String, pars As HashSet(Of String)) As SqliteCommand
        Dim c = Con.CreateCommand
        c.CommandText = sql
        For Each p In pars
            Dim v = GetVar(p)
            c.Parameters.AddWithValue(p.Replace("@@", "@__"), If(v.Value, DBNull.Value))
        Next
        Return c
    End Function

    Private Function Eval(toks As List(Of Tok)) As Object
        Dim pars As New HashSet(Of String)
        Dim sql = "SELECT " & TSql.Translate(toks, Me, pars)
        Using c = Cmd(sql, pars)
            Dim r = c.ExecuteScalar()
            Return If(TypeOf r Is DBNull, Nothing, r)
        End Using
    End Function

    Private Function Cond(toks As List(Of Tok)) As Boolean
        Dim pars As New HashSet(Of String)
        Dim sql = "SELECT CASE WHEN " & TSql.Translate(toks, Me, pars) & " THEN 1 ELSE 0 END"
        Using c = Cmd(sql, pars)
            Return Convert.ToInt64(c.ExecuteScalar()) = 1
        End Using
    End Function

    Private Sub RunSql(toks As List(Of Tok))
        Dim head = toks(0).U
        If head = "SELECT" Then
            Dim k = 1
            If toks.Count > k AndAlso toks(k).Is_("DISTINCT") Then k += 1
            If toks.Count > k + 1 AndAlso toks(k).Kind = "V"c AndAlso toks(k + 1).Is_("=") Then
                AssignSelect(toks) : Return
            End If
            Dim rs = Query(toks)
            Vars("@@ROWCOUNT").Value = CLng(rs.Rows.Count)
            Sink.SendRows(rs)
        Else
            Dim pars As New HashSet(Of String)
            Dim sql = TSql.Translate(toks, Me, pars)
            Using c = Cmd(sql, pars)
                Dim n = c.ExecuteNonQuery()
                Vars("@@ROWCOUNT").Value = CLng(n)
                Sink.SendCount(n, If(head = "INSERT", &HC3, If(head = "DELETE", &HC4, &HC5)))
            End Using
        End If
    End Sub

    ''' <summary>SELECT @a = expr, @b = expr ... : the variables take the values of the last row.</summary>
    Private Sub AssignSelect(toks As List(Of Tok))
        Dim t As New List(Of Tok)(toks), targets As New List(Of String)
        Dim i = 1, depth = 0
        While i < t.Count
            If t(i).Is_("(") Then depth += 1
            If t(i).Is_(")") Then depth -= 1
            If depth = 0 AndAlso t(i).Is_("FROM") Then Exit While
            If depth = 0 AndAlso t(i).Kind = "V"c AndAlso i + 1 < t.Count AndAlso t(i + 1).Is_("=") AndAlso (t(i - 1).Is_("SELECT") OrElse t(i - 1).Is_(",") OrElse t(i - 1).Is_("DISTINCT")) Then
                targets.Add(t(i).U) : t.RemoveRange(i, 2) : Continue While
            End If
            i += 1
        End While
        Dim rs = Query(t)
        If rs.Rows.Count > 0 Then
            Dim last = rs.Rows(rs.Rows.Count - 1)
            For k = 0 To targets.Count - 1
                Dim v = GetVar(targets(k))
                v.Value = TSql.Coerce(last(k), v.Type, v.Len)
            Next
        End If
    End Sub

    Public Function Query(toks As List(Of Tok)) As ResultSet
        Dim pars As New HashSet(Of String)
        Dim sql = TSql.Translate(toks, Me, pars)
        Dim rs As New ResultSet
        Using c = Cmd(sql, pars)
            Using r = c.ExecuteReader()
                Dim n = r.FieldCount
                Dim decl(n - 1) As String
                Dim first = True
                While True
                    Dim has = r.Read()
                    If first Then
                        For k = 0 To n - 1
                            Dim nm = r.GetName(k)
                            ' Names that are not plain identifiers are sent empty, so an alias
                            ' such as [Total Ventas] reaches the client as an unnamed column,
                            ' where SQL Server sends it as written.
                            rs.Names.Add(If(Regex.IsMatch(nm, "^[A-Za-z_#$][A-Za-z0-9_#$@]*$"), nm, ""))
                            Try
                                decl(k) = r.GetDataTypeName(k).ToUpperInvariant
                            Catch
                                decl(k) = ""
                            End Try
                        Next
                        first = False
                    End If
                    If Not has Then Exit While
                    Dim row(n - 1) As Object
                    For k = 0 To n - 1
                        row(k) = If(r.IsDBNull(k), Nothing, r.GetValue(k))
                    Next
                    rs.Rows.Add(row)
                End While
                For k = 0 To n - 1
                    rs.Types.Add(ColType(decl(k), rs, k))
                Next
            End Using
        End Using
        Return rs
    End Function

    Private Function ColType(decl As String, rs As ResultSet, k As Integer) As String
        Dim d = Regex.Replace(decl, "\(.*$", "").Trim
        Dim hasReal = False, hasInt = False, hasText = False, allDate = True, big = False
        For Each row In rs.Rows
            Dim v = row(k)
            If v Is Nothing Then Continue For
            If TypeOf v Is Double Then
                hasReal = True
            ElseIf TypeOf v Is Long Then
                hasInt = True
                If CLng(v) > Integer.MaxValue OrElse CLng(v) < Integer.MinValue Then big = True
            Else
                hasText = True
                If Not TSql.IsIsoDate(v) Then allDate = False
            End If
        Next
        Select Case d
            Case "INT", "SMALLINT", "TINYINT" : If Not hasReal AndAlso Not hasText Then Return If(big, "BIGINT", "INT")
            Case "BIGINT" : If Not hasReal AndAlso Not hasText Then Return "BIGINT"
            Case "FLOAT", "REAL", "DECIMAL", "NUMERIC", "MONEY", "DOUBLE" : If Not hasText Then Return "FLOAT"
            Case "DATETIME", "DATE", "SMALLDATETIME" : If allDate Then Return "DATETIME"
            Case "BIT" : If Not hasReal AndAlso Not hasText Then Return "BIT"
            Case "NVARCHAR", "VARCHAR", "CHAR", "NCHAR", "NTEXT" : Return "NVARCHAR"
        End Select
        If hasText Then Return If(allDate AndAlso Not hasInt AndAlso Not hasReal, "DATETIME", "NVARCHAR")
        If hasReal Then Return "FLOAT"
        If hasInt Then Return If(big, "BIGINT", "INT")
        Return If(d = "REAL", "FLOAT", If(d = "INTEGER", "INT", "NVARCHAR"))
    End Function
End Class
