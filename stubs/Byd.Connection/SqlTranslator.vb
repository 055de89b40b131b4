' Part of the stand-in for the company data-access library (Byd.Connection): turns the project's T-SQL
' (SQL Server mode) into SQLite just before it runs. Only these constructs are translated:
'   N'...' -> '...'; ISNULL( -> IFNULL(; LEFT(/RIGHT( -> tsql_left(/tsql_right(; CONVERT(type, x[, style])
'   -> tsql_convert('type', x[, style]); GETDATE() - n -> GETDATE(-n); SELECT [DISTINCT] TOP n -> LIMIT n;
'   a + b -> tsql_add(a, b) (joins two texts, adds otherwise); UPDATE t SET .. FROM t JOIN u ON c WHERE w
'   -> UPDATE t SET .. FROM u WHERE (c) AND (w); WITH(XLOCK, HOLDLOCK) table hints dropped;
'   SET LOCK_TIMEOUT n -> the instance's lock wait; @@version; [db].sys.database_files;
'   [name   ] -> [name] (SQL Server ignores trailing blanks in names).
' LEN, GETDATE and SERVERPROPERTY are SQLite functions of their own name (SqlFunctions).
Imports System.Collections.Generic
Imports System.Text

Namespace Byd.Connection

    Friend Class SqlTranslator

        Private Enum K
            Space
            Str
            Num
            Word
            Ident
            Op
            Group
            Raw
        End Enum

        Private Class Tok
            Public Kind As K
            Public Text As String
            Public Items As List(Of Tok)
            Public Sub New(ByVal kind As K, ByVal text As String)
                Me.Kind = kind
                Me.Text = text
            End Sub
            Public Function IsWord(ByVal word As String) As Boolean
                Return Kind = K.Word AndAlso String.Equals(Text, word, StringComparison.OrdinalIgnoreCase)
            End Function
            Public Overrides Function ToString() As String
                If Kind = K.Group Then Return "(" & Render(Items) & ")"
                Return Text
            End Function
        End Class

        ' Words that end an operand of "+": a chain a + b + c stops at them.
        Private Shared ReadOnly Keywords As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
            "SELECT", "FROM", "WHERE", "AND", "OR", "NOT", "AS", "ON", "JOIN", "INNER", "OUTER", "LEFT", "RIGHT", "FULL",
            "CROSS", "CASE", "WHEN", "THEN", "ELSE", "END", "BETWEEN", "LIKE", "IN", "IS", "ORDER", "GROUP", "BY",
            "HAVING", "UNION", "ALL", "DISTINCT", "SET", "VALUES", "INTO", "INSERT", "UPDATE", "DELETE", "ASC", "DESC",
            "EXISTS", "ESCAPE", "COLLATE", "WITH", "TOP", "LIMIT"}
        Private Shared ReadOnly LockHints As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
            "XLOCK", "HOLDLOCK", "ROWLOCK", "UPDLOCK"}

        Private ReadOnly _access As DataAccess
        Private _lockTimeout As Integer = -1

        Private Sub New(ByVal access As DataAccess)
            _access = access
        End Sub

        ''' <summary>The SQLite text of sql; lockTimeout gets n of a SET LOCK_TIMEOUT n, else -1.</summary>
        Public Shared Function Translate(ByVal sql As String, ByVal access As DataAccess, ByRef lockTimeout As Integer) As String
            Dim t As New SqlTranslator(access)
            Dim pos As Integer = 0
            Dim list As List(Of Tok) = Tokenize(sql, pos, False)
            t.Rewrite(list, True)
            lockTimeout = t._lockTimeout
            Return Render(list)
        End Function

#Region "Tokens"
        Private Shared Function Tokenize(ByVal s As String, ByRef pos As Integer, ByVal nested As Boolean) As List(Of Tok)
            Dim list As New List(Of Tok)
            While pos < s.Length
                Dim c As Char = s(pos)
                Dim start As Integer = pos
                If Char.IsWhiteSpace(c) Then
                    While pos < s.Length AndAlso Char.IsWhiteSpace(s(pos))
                        pos += 1
                    End While
                    list.Add(New Tok(K.Space, s.Substring(start, pos - start)))
                ElseIf c = "-"c AndAlso pos + 1 < s.Length AndAlso s(pos + 1) = "-"c Then
                    While pos < s.Length AndAlso s(pos) <> vbLf
                        pos += 1
                    End While
                    list.Add(New Tok(K.Space, s.Substring(start, pos - start)))
                ElseIf c = "'"c OrElse ((c = "N"c OrElse c = "n"c) AndAlso pos + 1 < s.Length AndAlso s(pos + 1) = "'"c) Then
                    If c <> "'"c Then pos += 1 : start = pos          ' N'...' -> '...'
                    pos += 1
                    While pos < s.Length
                        If s(pos) = "'"c Then
                            If pos + 1 < s.Length AndAlso s(pos + 1) = "'"c Then pos += 1 Else Exit While
                        End If
                        pos += 1
                    End While
                    pos = Math.Min(pos + 1, s.Length)
                    list.Add(New Tok(K.Str, s.Substring(start, pos - start)))
                ElseIf c = "["c OrElse c = """"c Then
                    Dim close As Char = If(c = "["c, "]"c, """"c)
                    pos = s.IndexOf(close, pos + 1)
                    pos = If(pos < 0, s.Length, pos + 1)
                    Dim name As String = s.Substring(start, pos - start)
                    ' SQL Server ignores trailing blanks in a name: [col   ] is col.
                    If c = "["c AndAlso name.EndsWith("]") Then name = "[" & name.Substring(1, name.Length - 2).TrimEnd() & "]"
                    list.Add(New Tok(K.Ident, name))
                ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso pos + 1 < s.Length AndAlso Char.IsDigit(s(pos + 1))) Then
                    While pos < s.Length AndAlso (Char.IsDigit(s(pos)) OrElse s(pos) = "."c)
                        pos += 1
                    End While
                    list.Add(New Tok(K.Num, s.Substring(start, pos - start)))
                ElseIf Char.IsLetter(c) OrElse c = "_"c OrElse c = "@"c OrElse c = "#"c OrElse c = ":"c Then
                    pos += 1
                    While pos < s.Length AndAlso (Char.IsLetterOrDigit(s(pos)) OrElse s(pos) = "_"c OrElse s(pos) = "@"c OrElse s(pos) = "#"c OrElse s(pos) = "$"c)
                        pos += 1
                    End While
                    list.Add(New Tok(K.Word, s.Substring(start, pos - start)))
                ElseIf c = "("c Then
                    pos += 1
                    Dim g As New Tok(K.Group, Nothing)
                    g.Items = Tokenize(s, pos, True)
                    list.Add(g)
                ElseIf c = ")"c AndAlso nested Then
                    pos += 1
                    Return list                                  ' end of the enclosing group
                Else
                    Dim two As String = If(pos + 1 < s.Length, s.Substring(pos, 2), "")
                    If two = "<=" OrElse two = ">=" OrElse two = "<>" OrElse two = "!=" OrElse two = "||" Then pos += 2 Else pos += 1
                    list.Add(New Tok(K.Op, s.Substring(start, pos - start)))
                End If
            End While
            Return list
        End Function

        Private Shared Function Render(ByVal list As IEnumerable(Of Tok)) As String
            Dim sb As New StringBuilder()
            For Each t As Tok In list
                sb.Append(t.ToString())
            Next
            Return sb.ToString()
        End Function

        ' Index of the next token after i that is not white space, or -1.
        Private Shared Function NextSig(ByVal list As List(Of Tok), ByVal i As Integer) As Integer
            For j As Integer = i + 1 To list.Count - 1
                If list(j).Kind <> K.Space Then Return j
            Next
            Return -1
        End Function

        Private Shared Function IsOp(ByVal list As List(Of Tok), ByVal i As Integer, ByVal op As String) As Boolean
            Return i >= 0 AndAlso i < list.Count AndAlso list(i).Kind = K.Op AndAlso list(i).Text = op
        End Function
#End Region

        Private Sub Rewrite(ByVal list As List(Of Tok), ByVal topLevel As Boolean)
            For Each t As Tok In list
                If t.Kind = K.Group Then Rewrite(t.Items, False)
            Next
            Functions(list)
            If topLevel Then LockTimeout(list)
            Top(list)
            Plus(list)
            UpdateFrom(list)
        End Sub

        ' ISNULL, LEFT, RIGHT, CONVERT, GETDATE() - n, @@version, WITH(lock hints), [db].sys.database_files.
        Private Sub Functions(ByVal list As List(Of Tok))
            Dim i As Integer = 0
            While i < list.Count
                Dim t As Tok = list(i)
                Dim j As Integer = NextSig(list, i)
                Dim isCall As Boolean = j > 0 AndAlso list(j).Kind = K.Group
                If t.Kind = K.Word Then
                    Select Case t.Text.ToUpperInvariant()
                        Case "ISNULL"
                            ' In SQL Server, ISNULL gives its result the type of the first
                            ' argument and cuts a longer replacement to that type. SQLite's IFNULL
                            ' returns whichever argument it picks, unchanged.
                            If isCall Then t.Text = "IFNULL"
                        Case "LEFT", "RIGHT"
                            If isCall Then t.Text = "tsql_" & t.Text.ToLowerInvariant()
                        Case "CONVERT"
                            If isCall Then
                                Dim items As List(Of Tok) = list(j).Items
                                Dim comma As Integer = items.FindIndex(Function(x) x.Kind = K.Op AndAlso x.Text = ",")
                                If comma > 0 Then
                                    Dim type As String = Render(items.GetRange(0, comma)).Trim().Replace(" ", "")
                                    items.RemoveRange(0, comma)
                                    items.Insert(0, New Tok(K.Str, "'" & type & "'"))
                                    t.Text = "tsql_convert"
                                End If
                            End If
                        Case "GETDATE"
                            Dim m As Integer = If(isCall, NextSig(list, j), -1)
                            Dim n As Integer = If(IsOp(list, m, "-"), NextSig(list, m), -1)
                            If isCall AndAlso list(j).Items.Count = 0 AndAlso n > 0 AndAlso list(n).Kind = K.Num Then
                                list(j).Items.Add(New Tok(K.Num, "-" & list(n).Text))
                                list.RemoveRange(j + 1, n - j)
                            End If
                        Case "@@VERSION"
                            ' In SQL Server, @@VERSION gives the server's product, version and
                            ' operating-system text. Here it gives the word SQLite followed by the
                            ' SQLite library version.
                            list(i) = New Tok(K.Raw, "('SQLite ' || sqlite_version())")
                        Case "WITH"
                            If isCall AndAlso list(j).Items.TrueForAll(Function(x) x.Kind = K.Space OrElse (x.Kind = K.Op AndAlso x.Text = ",") OrElse (x.Kind = K.Word AndAlso LockHints.Contains(x.Text))) Then
                                ' SQL Server would take the named row or table locks for these
                                ' hints. SQLite has no table hints and locks the whole database
                                ' file, so the whole WITH group becomes one blank.
                                list.RemoveRange(i, j - i + 1)
                                list.Insert(i, New Tok(K.Space, " "))
                            End If
                    End Select
                End If
                ' [db].sys.database_files (or sys.database_files): the database file and its journal.
                If (t.Kind = K.Ident OrElse t.Kind = K.Word) AndAlso i + 4 < list.Count AndAlso IsOp(list, i + 1, ".") AndAlso list(i + 2).IsWord("sys") _
                   AndAlso IsOp(list, i + 3, ".") AndAlso list(i + 4).IsWord("database_files") Then
                    list.RemoveRange(i, 5)
                    list.Insert(i, New Tok(K.Raw, DatabaseFiles()))
                ElseIf t.IsWord("sys") AndAlso i + 2 < list.Count AndAlso IsOp(list, i + 1, ".") AndAlso list(i + 2).IsWord("database_files") Then
                    list.RemoveRange(i, 3)
                    list.Insert(i, New Tok(K.Raw, DatabaseFiles()))
                End If
                i += 1
            End While
        End Sub

        Private Function DatabaseFiles() As String
            Dim q As Func(Of String, String) = Function(s) "'" & s.Replace("'", "''") & "'"
            ' SQL Server's sys.database_files has many columns per file, such as file_id, type and
            ' size. This derived table has only name and physical_name, and exactly two rows: the
            ' catalog with the database file, and the catalog plus _log with that file plus
            ' -journal.
            Return "(SELECT " & q(_access.Catalog) & " AS name, " & q(_access.DatabaseFile) & " AS physical_name" & _
                   " UNION ALL SELECT " & q(_access.Catalog & "_log") & ", " & q(_access.DatabaseFile & "-journal") & ")"
        End Function

        ' SET LOCK_TIMEOUT n before the statement: taken out, n handed to the DataAccess.
        Private Sub LockTimeout(ByVal list As List(Of Tok))
            ' In SQL Server, SET LOCK_TIMEOUT is its own statement and stays in force for the
            ' connection. Here only the first one in the top-level list is handled. It must be
            ' followed by a literal number (optionally negative), and it is cut out of the text
            ' with its value returned through Translate.
            For i As Integer = 0 To list.Count - 1
                If list(i).IsWord("SET") Then
                    Dim j As Integer = NextSig(list, i)
                    If j > 0 AndAlso list(j).IsWord("LOCK_TIMEOUT") Then
                        Dim n As Integer = NextSig(list, j)
                        Dim sign As String = ""
                        If IsOp(list, n, "-") Then sign = "-" : n = NextSig(list, n)
                        If n > 0 AndAlso list(n).Kind = K.Num Then
                            _lockTimeout = CInt(sign & list(n).Text)
                            list.RemoveRange(i, n - i + 1)
                            Return
                        End If
                    End If
                End If
            Next
        End Sub

        ' SELECT [DISTINCT] TOP n ...  ->  SELECT [DISTINCT] ... LIMIT n (at the end of the same query).
        Private Sub Top(ByVal list As List(Of Tok))
            For i As Integer = 0 To list.Count - 1
                If list(i).IsWord("SELECT") Then
                    Dim j As Integer = NextSig(list, i)
                    If j > 0 AndAlso (list(j).IsWord("DISTINCT") OrElse list(j).IsWord("ALL")) Then j = NextSig(list, j)
                    If j > 0 AndAlso list(j).IsWord("TOP") Then
                        Dim n As Integer = NextSig(list, j)
                        ' SQL Server also accepts TOP n PERCENT and TOP n WITH TIES. Here only the
                        ' count, a number or a parenthesised group, is moved to a trailing LIMIT,
                        ' and any word after it stays in the select list. Only the first SELECT
                        ' ... TOP in this list is rewritten, because the loop returns after it.
                        If n > 0 AndAlso (list(n).Kind = K.Num OrElse list(n).Kind = K.Group) Then
                            Dim count As String = list(n).ToString()
                            list.RemoveRange(j, n - j + 1)
                            Dim e As Integer = list.Count
                            While e > 0 AndAlso (list(e - 1).Kind = K.Space OrElse IsOp(list, e - 1, ";"))
                                e -= 1
                            End While
                            list.Insert(e, New Tok(K.Raw, " LIMIT " & count))
                            Return
                        End If
                    End If
                End If
            Next
        End Sub

        ' UPDATE t SET ... FROM t [INNER] JOIN u ON c [JOIN ...] [WHERE w]  ->  UPDATE t SET ... FROM u WHERE (c) AND (w)
        Private Sub UpdateFrom(ByVal list As List(Of Tok))
            Dim u As Integer = NextSig(list, -1)
            If u < 0 OrElse Not list(u).IsWord("UPDATE") Then Return
            Dim target As Integer = NextSig(list, u)
            Dim from As Integer = list.FindIndex(Function(x) x.IsWord("FROM"))
            If target < 0 OrElse from < 0 Then Return
            Dim first As Integer = NextSig(list, from)
            If first < 0 OrElse Not String.Equals(list(first).Text, list(target).Text, StringComparison.OrdinalIgnoreCase) Then Return
            Dim tables As New List(Of String), conds As New List(Of String)
            Dim i As Integer = NextSig(list, first)
            Dim where As Integer = -1
            While i > 0
                If list(i).IsWord("INNER") Then i = NextSig(list, i)
                If i < 0 OrElse Not list(i).IsWord("JOIN") Then Return
                Dim onAt As Integer = list.FindIndex(i, Function(x) x.IsWord("ON"))
                If onAt < 0 Then Return
                tables.Add(Render(list.GetRange(i + 1, onAt - i - 1)).Trim())
                ' A LEFT word ends a join condition. The next pass of the loop then meets LEFT
                ' instead of JOIN and returns, so an UPDATE with a LEFT JOIN keeps its SQL Server
                ' form rather than being rewritten.
                Dim e As Integer = list.FindIndex(onAt, Function(x) x.IsWord("INNER") OrElse x.IsWord("JOIN") OrElse x.IsWord("WHERE") OrElse x.IsWord("LEFT"))
                If e < 0 Then e = list.Count
                conds.Add("(" & Render(list.GetRange(onAt + 1, e - onAt - 1)).Trim() & ")")
                If e < list.Count AndAlso list(e).IsWord("WHERE") Then where = e : Exit While
                i = If(e < list.Count, e, -1)
            End While
            If tables.Count = 0 Then Return
            Dim tail As String = " WHERE " & String.Join(" AND ", conds)
            If where >= 0 Then tail &= " AND (" & Render(list.GetRange(where + 1, list.Count - where - 1)).Trim() & ")"
            list.RemoveRange(from + 1, list.Count - from - 1)
            list.Add(New Tok(K.Raw, " " & String.Join(", ", tables) & tail & " "))
        End Sub

        ' a + b + c  ->  tsql_add(tsql_add(a, b), c); "-", "*", "/", "%" keep their places. An operand runs
        ' until a keyword, a comparison, a comma or the end of its parentheses; CASE ... END is one operand.
        Private Shared Sub Plus(ByVal list As List(Of Tok))
            ' units: single tokens, or a whole CASE ... END (its inside rewritten on its own)
            Dim units As New List(Of List(Of Tok))
            Dim i As Integer = 0
            While i < list.Count
                If list(i).IsWord("CASE") Then
                    Dim depth As Integer = 0, e As Integer = i
                    For e = i To list.Count - 1
                        If list(e).IsWord("CASE") Then depth += 1
                        If list(e).IsWord("END") Then depth -= 1
                        If depth = 0 Then Exit For
                    Next
                    e = Math.Min(e, list.Count - 1)
                    Dim inner As List(Of Tok) = list.GetRange(i + 1, Math.Max(0, e - i - 1))
                    Plus(inner)
                    Dim unit As New List(Of Tok) From {list(i)}
                    unit.AddRange(inner)
                    If e > i Then unit.Add(list(e))
                    units.Add(unit)
                    i = e + 1
                Else
                    units.Add(New List(Of Tok) From {list(i)})
                    i += 1
                End If
            End While
            If Not list.Exists(Function(x) x.Kind = K.Op AndAlso x.Text = "+") Then
                list.Clear()
                For Each unit As List(Of Tok) In units
                    list.AddRange(unit)
                Next
                Return
            End If

            Dim result As New List(Of Tok)
            Dim u As Integer = 0
            While u < units.Count
                If Kind(units(u)) <> "operand" AndAlso Kind(units(u)) <> "+-" Then
                    result.AddRange(units(u))
                    u += 1
                    Continue While
                End If
                ' collect one expression: operands joined by + - * / % .
                Dim operands As New List(Of String), ops As New List(Of String)
                Dim cur As New StringBuilder()
                Dim expectOperand As Boolean = True, lastWord As Boolean = False
                Dim last As Integer = u - 1, v As Integer = u
                While v < units.Count
                    Dim kd As String = Kind(units(v))
                    If kd = "space" Then
                        v += 1
                        Continue While
                    ElseIf kd = "+-" Then
                        Dim op As String = units(v)(0).Text
                        If expectOperand Then
                            If op = "-" Then cur.Append("-")   ' unary minus; unary plus is dropped
                        Else
                            operands.Add(cur.ToString()) : ops.Add(op) : cur.Clear()
                            expectOperand = True
                        End If
                    ElseIf kd = "op" Then
                        If expectOperand Then Exit While
                        cur.Append(RenderUnits(units, last + 1, v).TrimStart())
                        expectOperand = True
                    ElseIf kd = "operand" Then
                        Dim callArgs As Boolean = lastWord AndAlso units(v)(0).Kind = K.Group
                        If Not expectOperand AndAlso Not callArgs Then Exit While
                        cur.Append(If(callArgs, RenderUnits(units, last + 1, v).TrimStart(), RenderUnits(units, v, v)))
                        expectOperand = False
                        lastWord = units(v)(0).Kind = K.Word
                    Else
                        Exit While
                    End If
                    If kd <> "operand" Then lastWord = False
                    last = v
                    v += 1
                End While
                operands.Add(cur.ToString())
                If ops.Contains("+") AndAlso Not expectOperand Then
                    Dim expr As String = operands(0)
                    For k As Integer = 0 To ops.Count - 1
                        If ops(k) = "+" Then expr = "tsql_add(" & expr & ", " & operands(k + 1) & ")" Else expr = expr & " - " & operands(k + 1)
                    Next
                    result.Add(New Tok(K.Raw, expr))
                Else
                    For w As Integer = u To last
                        result.AddRange(units(w))
                    Next
                End If
                u = last + 1
            End While
            list.Clear()
            list.AddRange(result)
        End Sub

        Private Shared Function RenderUnits(ByVal units As List(Of List(Of Tok)), ByVal first As Integer, ByVal last As Integer) As String
            Dim sb As New StringBuilder()
            For i As Integer = first To last
                sb.Append(Render(units(i)))
            Next
            Return sb.ToString()
        End Function

        Private Shared Function Kind(ByVal unit As List(Of Tok)) As String
            Dim t As Tok = unit(0)
            Select Case t.Kind
                Case K.Space : Return "space"
                Case K.Str, K.Num, K.Ident, K.Group, K.Raw : Return "operand"
                Case K.Word : Return If(unit.Count = 1 AndAlso Keywords.Contains(t.Text), "keyword", "operand")
                Case Else
                    If t.Text = "+" OrElse t.Text = "-" Then Return "+-"
                    If t.Text = "." OrElse t.Text = "*" OrElse t.Text = "/" OrElse t.Text = "%" Then Return "op"
                    Return "boundary"
            End Select
        End Function

    End Class

End Namespace
