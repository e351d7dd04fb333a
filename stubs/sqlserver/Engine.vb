' Stand-in for the practice server's SQL Server named instance APOLLOMED, for running Evmeria Patch on this machine: the in-memory SQL engine.
Imports System.Text.RegularExpressions

Public Class SqlErr
    Inherits Exception
    Public Number As Integer, Line As Integer, Cls As Integer = 16
    Public Sub New(number As Integer, message As String)
        MyBase.New(message)
        Me.Number = number
    End Sub
End Class

Public Class Col
    Public Name As String, Kind As String ' int, bigint, bit or text
    Public Identity As Boolean, Seed As Long = 1, Stp As Long = 1, NextId As Long = 1
End Class

Public Class Table
    Public Name As String, Cols As New List(Of Col), Rows As New List(Of Object())
End Class

Public Class Db
    Public Name As String
    Public Tables As New Dictionary(Of String, Table)(StringComparer.OrdinalIgnoreCase)
    Public Procs As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
End Class

Public Class Session
    Public Db As String = "master", LoginDb As String = "master"
End Class

' What one statement gives back: a result set (Cols not Nothing), a row count (Count >= 0), a database change.
Public Class Result
    Public Cols As List(Of Col), Rows As List(Of Object()), Count As Long = -1, CurCmd As Integer
    Public NewDb As String, OldDb As String
End Class

Public Class Stmt
    Public Text As String, Line As Integer, Run As Func(Of Result)
End Class

Public Class Expr
    Public K As Char, V As Object, Name As String, Idx As Integer ' K: l literal, p parameter, c column, f GETDATE()
End Class

Public Class Cnd
    Public Op As String, L As Cnd, R As Cnd, A As Expr, B As Expr
End Class

Public Class Tok
    Public K As Char, T As String, Pos As Integer, EndPos As Integer, Line As Integer ' K: w word, v @variable, q [quoted], s string, n number, p punctuation, e end
End Class

Public Class Engine
    Public Shared ReadOnly Dbs As New Dictionary(Of String, Db)(StringComparer.OrdinalIgnoreCase) From {{"master", New Db With {.Name = "master"}}}
    Public Shared ReadOnly Sessions As New List(Of Session)
    Public Shared ReadOnly Lock As New Object

    ' Parses the whole batch (a syntax error runs nothing), then runs it statement by statement; a failure throws SqlErr
    ' after the results of the statements before it are in output.
    Public Shared Sub RunBatch(sql As String, s As Session, prm As Dictionary(Of String, Object), output As List(Of Result), ptext As String)
        ' One lock covers every session, so batches from different connections run one after
        ' another here, whereas SQL Server runs them side by side.
        SyncLock Lock
            If Not Dbs.ContainsKey(s.Db) Then s.Db = "master"
            Dim p As New Parser(sql, s, If(prm, New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)), ptext)
            For Each st In p.ParseAll()
                output.Add(p.Exec(st))
            Next
        End SyncLock
    End Sub

    Public Shared Function Tokenize(sql As String) As List(Of Tok)
        Dim r As New List(Of Tok), i = 0, line = 1, n = sql.Length
        While i < n
            Dim c = sql(i)
            If c = vbLf Then
                line += 1 : i += 1 : Continue While
            End If
            If Char.IsWhiteSpace(c) Then
                i += 1 : Continue While
            End If
            If c = "-"c AndAlso i + 1 < n AndAlso sql(i + 1) = "-"c Then
                While i < n AndAlso sql(i) <> vbLf
                    i += 1
                End While
                Continue While
            End If
            If c = "/"c AndAlso i + 1 < n AndAlso sql(i + 1) = "*"c Then
                Dim e = sql.IndexOf("*/", i + 2, StringComparison.Ordinal)
                If e < 0 Then Throw New SqlErr(113, "Missing end comment mark '*/'.")
                line += sql.Substring(i, e - i).Count(Function(ch) ch = vbLf)
                i = e + 2 : Continue While
            End If
            Dim t As New Tok With {.Pos = i, .Line = line}
            If (c = "N"c OrElse c = "n"c) AndAlso i + 1 < n AndAlso sql(i + 1) = "'"c Then
                i += 1 : c = "'"c
            End If
            If c = "'"c OrElse c = "["c OrElse c = """"c Then
                Dim close = If(c = "["c, "]"c, c), sb As New StringBuilder
                i += 1
                Do
                    If i >= n Then Throw New SqlErr(105, "Unclosed quotation mark after the character string '" & sb.ToString() & "'.")
                    If sql(i) = close Then
                        If i + 1 < n AndAlso sql(i + 1) = close Then
                            sb.Append(close) : i += 2 : Continue Do
                        End If
                        i += 1 : Exit Do
                    End If
                    If sql(i) = vbLf Then line += 1
                    sb.Append(sql(i)) : i += 1
                Loop
                t.K = If(c = "'"c, "s"c, "q"c) : t.T = sb.ToString()
            ElseIf Char.IsDigit(c) Then
                While i < n AndAlso (Char.IsDigit(sql(i)) OrElse sql(i) = "."c)
                    i += 1
                End While
                t.K = "n"c : t.T = sql.Substring(t.Pos, i - t.Pos)
            ElseIf Char.IsLetter(c) OrElse c = "_"c OrElse c = "@"c OrElse c = "#"c Then
                While i < n AndAlso (Char.IsLetterOrDigit(sql(i)) OrElse "_@#$".Contains(sql(i)))
                    i += 1
                End While
                t.K = If(c = "@"c, "v"c, "w"c) : t.T = sql.Substring(t.Pos, i - t.Pos)
            Else
                Dim two = If(i + 1 < n, sql.Substring(i, 2), "")
                t.K = "p"c
                t.T = If(two = "<>" OrElse two = "!=" OrElse two = "<=" OrElse two = ">=", two, c.ToString())
                i += t.T.Length
            End If
            t.EndPos = i : r.Add(t)
        End While
        r.Add(New Tok With {.K = "e"c, .T = "", .Pos = n, .EndPos = n, .Line = line})
        Return r
    End Function

    Public Shared Function ToLong(v As Object) As Long
        If TypeOf v Is Long Then Return v
        Dim n As Long
        If Long.TryParse(CStr(v).Trim(), n) Then Return n
        Throw New SqlErr(245, "Conversion failed when converting the nvarchar value '" & CStr(v) & "' to data type int.")
    End Function

    ' Comparison as SQL Server does it: NULL is unknown (Nothing), an integer side makes it numeric, text ignores case.
    Public Shared Function Cmp(a As Object, b As Object) As Integer?
        If a Is Nothing OrElse b Is Nothing Then Return Nothing
        If TypeOf a Is Long OrElse TypeOf b Is Long Then Return ToLong(a).CompareTo(ToLong(b))
        Return String.Compare(CStr(a).TrimEnd(), CStr(b).TrimEnd(), StringComparison.OrdinalIgnoreCase)
    End Function

    Public Shared Function Coerce(v As Object, c As Col) As Object
        If v Is Nothing Then Return Nothing
        If c.Kind = "text" Then Return CStr(v)
        If c.Kind = "bit" AndAlso TypeOf v Is String Then
            If CStr(v).Trim().Equals("true", StringComparison.OrdinalIgnoreCase) Then Return 1L
            If CStr(v).Trim().Equals("false", StringComparison.OrdinalIgnoreCase) Then Return 0L
        End If
        Dim n = ToLong(v)
        Return If(c.Kind = "bit", If(n <> 0, 1L, 0L), n)
    End Function
End Class

' One batch: tokens, the session it runs in and the parameter values of an sp_executesql call.
Public Class Parser
    Shared ReadOnly Reserved As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "SELECT", "FROM", "WHERE", "AND", "OR", "NOT", "SET", "VALUES", "INTO", "INSERT", "UPDATE", "DELETE", "CREATE",
        "ALTER", "DROP", "USE", "IF", "EXISTS", "TABLE", "DATABASE", "PROCEDURE", "PROC", "NULL", "IS", "TRUNCATE",
        "PRIMARY", "KEY", "IDENTITY"}
    Shared ReadOnly Starters As String() = {"USE", "IF", "ALTER", "CREATE", "DROP", "SELECT", "INSERT", "UPDATE", "DELETE", "TRUNCATE", "EXEC", "EXECUTE", "SET", "DECLARE", "BEGIN", "PRINT"}
    ReadOnly sql As String, S As Session, P As Dictionary(Of String, Object), PText As String
    Dim i As Integer, toks As List(Of Tok)

    Public Sub New(sql As String, s As Session, p As Dictionary(Of String, Object), ptext As String)
        Me.sql = sql : Me.S = s : Me.P = p : Me.PText = ptext
    End Sub

    Function Peek(Optional o As Integer = 0) As Tok
        Return toks(Math.Min(i + o, toks.Count - 1))
    End Function

    Function Nxt() As Tok
        Dim t = toks(i)
        If t.K <> "e"c Then i += 1
        Return t
    End Function

    Function IsW(w As String, Optional o As Integer = 0) As Boolean
        Dim t = Peek(o)
        Return (t.K = "w"c OrElse t.K = "p"c) AndAlso t.T.Equals(w, StringComparison.OrdinalIgnoreCase)
    End Function

    Function Accept(w As String) As Boolean
        If Not IsW(w) Then Return False
        Nxt() : Return True
    End Function

    Sub Expect(w As String)
        If Not Accept(w) Then Throw Bad()
    End Sub

    Function Bad() As SqlErr
        Dim t = Peek()
        If t.K = "e"c AndAlso i > 0 Then t = toks(i - 1)
        Return New SqlErr(102, "Incorrect syntax near '" & t.T & "'.") With {.Line = t.Line}
    End Function

    Function Ident() As String
        Dim t = Peek()
        If t.K = "q"c OrElse (t.K = "w"c AndAlso Not Reserved.Contains(t.T)) Then Return Nxt().T
        Throw Bad()
    End Function

    ' [db].[schema].[name], db..name, dbo.name or name
    Function Name() As List(Of String)
        Dim parts As New List(Of String) From {Ident()}
        While Accept(".")
            parts.Add(If(IsW("."), "", Ident()))
        End While
        If parts.Count > 3 Then Throw Bad()
        Return parts
    End Function

    Function Txt(t0 As Tok) As String
        Return Regex.Replace(sql.Substring(t0.Pos, toks(Math.Max(i - 1, 0)).EndPos - t0.Pos), "\s+", " ").Trim()
    End Function

    Public Function ParseAll() As List(Of Stmt)
        Dim r As New List(Of Stmt)
        Try
            toks = Engine.Tokenize(sql)
            While Peek().K <> "e"c
                If Not Accept(";") Then r.Add(Statement(r.Count = 0))
            End While
        Catch e As SqlErr
            If e.Line = 0 Then e.Line = If(toks Is Nothing, 1, Peek().Line)
            Console.WriteLine("[" & S.Db & "] " & Regex.Replace(sql, "\s+", " ").Trim() & PText)
            Throw
        End Try
        Return r
    End Function

    Public Function Exec(st As Stmt) As Result
        ' Each statement is echoed to the console with its database and parameter text before it
        ' runs, which SQL Server does not do.
        Console.WriteLine("[" & S.Db & "] " & st.Text & PText)
        Console.Out.Flush()
        Try
            Return st.Run()
        Catch e As SqlErr When e.Line = 0
            e.Line = st.Line : Throw
        End Try
    End Function

    Function DbOf(parts As List(Of String)) As Db
        Dim d As Db = Nothing
        Engine.Dbs.TryGetValue(If(parts.Count = 3 AndAlso parts(0) <> "", parts(0), S.Db), d)
        Return d
    End Function

    Function FindDb(name As String, number As Integer, msg As String) As Db
        Dim d As Db = Nothing
        If Not Engine.Dbs.TryGetValue(name, d) Then Throw New SqlErr(number, String.Format(msg, name))
        Return d
    End Function

    Function FindTable(parts As List(Of String)) As Table
        Dim nm = parts.Last()
        If parts.Count >= 2 AndAlso parts(parts.Count - 2).Equals("sys", StringComparison.OrdinalIgnoreCase) AndAlso nm.Equals("databases", StringComparison.OrdinalIgnoreCase) Then
            Dim v As New Table With {.Name = "databases"}
            v.Cols.Add(New Col With {.Name = "name", .Kind = "text"})
            v.Cols.Add(New Col With {.Name = "database_id", .Kind = "int"})
            For Each d In Engine.Dbs.Values
                ' Only name and database_id exist here, and database_id is the position in the
                ' dictionary's enumeration, so ids shift after a drop. In SQL Server each database
                ' keeps its id, and sys.databases has many more columns.
                v.Rows.Add(New Object() {d.Name, CLng(v.Rows.Count + 1)})
            Next
            Return v
        End If
        Dim db = DbOf(parts), t As Table = Nothing
        If db Is Nothing OrElse Not db.Tables.TryGetValue(nm, t) Then Throw New SqlErr(208, "Invalid object name '" & String.Join(".", parts) & "'.")
        Return t
    End Function

    Shared Function ColIdx(t As Table, name As String) As Integer
        Dim k = t.Cols.FindIndex(Function(c) c.Name.Equals(name, StringComparison.OrdinalIgnoreCase))
        If k < 0 Then Throw New SqlErr(207, "Invalid column name '" & name & "'.")
        Return k
    End Function

    Shared Sub Bind(t As Table, ex As List(Of Expr))
        For Each e In ex.Where(Function(x) x.K = "c"c)
            e.Idx = ColIdx(t, e.Name)
        Next
    End Sub

    Function Statement(first As Boolean) As Stmt
        Dim t0 = Peek(), ex As New List(Of Expr), st As New Stmt With {.Line = t0.Line}
        If Accept("USE") Then
            Dim d = Ident()
            st.Run = Function()
                         Dim db = FindDb(d, 911, "Database '{0}' does not exist. Make sure that the name is entered correctly.")
                         Dim r As New Result With {.OldDb = S.Db, .NewDb = db.Name}
                         S.Db = db.Name
                         Return r
                     End Function
        ElseIf Accept("IF") Then
            Dim neg = Accept("NOT")
            Expect("EXISTS") : Expect("(")
            Dim q = SelectStmt(Peek())
            Expect(")")
            st.Text = Txt(t0)
            Dim inner = Statement(False)
            st.Run = Function() If((q.Run().Rows.Count > 0) <> neg, Exec(inner), New Result)
        ElseIf Accept("ALTER") Then
            If Accept("DATABASE") Then
                Dim d = Ident()
                Expect("SET")
                If Peek().K <> "w"c Then Throw Bad()
                ' The options after SET are skipped without being applied; running the statement
                ' only checks that the database exists, while SQL Server applies each option.
                While Peek().K <> "e"c AndAlso Not IsW(";") AndAlso Not Starters.Any(Function(w) IsW(w))
                    Nxt()
                End While
                st.Run = Function()
                             FindDb(d, 5011, "User does not have permission to alter database '{0}', the database does not exist, or the database is not in a state that allows access checks.")
                             Return New Result
                         End Function
            Else
                ProcDef(st, t0, False, first)
            End If
        ElseIf Accept("CREATE") Then
            If Accept("DATABASE") Then
                Dim d = Ident()
                st.Run = Function()
                             If Engine.Dbs.ContainsKey(d) Then Throw New SqlErr(1801, "Database '" & d & "' already exists. Choose a different database name.")
                             Engine.Dbs(d) = New Db With {.Name = d}
                             Return New Result
                         End Function
            ElseIf Accept("TABLE") Then
                CreateTable(st)
            Else
                ProcDef(st, t0, True, first)
            End If
        ElseIf Accept("DROP") Then
            Expect("DATABASE")
            Dim d = Ident()
            st.Run = Function()
                         Dim db = FindDb(d, 3701, "Cannot drop the database '{0}', because it does not exist or you do not have permission.")
                         If db.Name = "master" Then Throw New SqlErr(3708, "Cannot drop the database 'master' because it is a system database.")
                         Engine.Dbs.Remove(d)
                         Dim r As New Result
                         ' A database in use is dropped here and every session in it is moved to
                         ' master, whereas SQL Server refuses with error 3702 while any connection
                         ' uses it.
                         If S.Db.Equals(d, StringComparison.OrdinalIgnoreCase) Then r.OldDb = S.Db : r.NewDb = "master" : S.Db = "master"
                         For Each s2 In Engine.Sessions.Where(Function(x) x.Db.Equals(d, StringComparison.OrdinalIgnoreCase))
                             s2.Db = "master"
                         Next
                         Return r
                     End Function
        ElseIf IsW("SELECT") Then
            st = SelectStmt(t0)
        ElseIf Accept("INSERT") Then
            Insert(st, ex)
        ElseIf Accept("UPDATE") Then
            Update(st, ex)
        ElseIf Accept("DELETE") Then
            Accept("FROM")
            Dim tn = Name(), w = WhereOpt(ex)
            st.Run = Function()
                         Dim t = FindTable(tn)
                         Bind(t, ex)
                         Dim hit = t.Rows.Where(Function(row) Test(w, row)).ToList()
                         t.Rows.RemoveAll(Function(row) hit.Contains(row))
                         Return New Result With {.Count = hit.Count, .CurCmd = &HC4}
                     End Function
        ElseIf Accept("TRUNCATE") Then
            Expect("TABLE")
            Dim tn = Name()
            st.Run = Function()
                         Dim t = FindTable(tn)
                         t.Rows.Clear()
                         For Each c In t.Cols
                             c.NextId = c.Seed
                         Next
                         Return New Result
                     End Function
        Else
            ' EXEC, SET, DECLARE, BEGIN and PRINT are among the Starters, but no branch above
            ' parses them. Each gives error 102 here, where SQL Server would run it.
            Throw Bad()
        End If
        If st.Text Is Nothing Then st.Text = Txt(t0)
        Return st
    End Function

    ' CREATE/ALTER PROC[EDURE] name ...: the rest of the batch is the procedure; it is kept, never run.
    Sub ProcDef(st As Stmt, t0 As Tok, create As Boolean, first As Boolean)
        If Not (Accept("PROCEDURE") OrElse Accept("PROC")) Then Throw Bad()
        Dim what = If(create, "CREATE", "ALTER")
        If Not first Then Throw New SqlErr(111, "'" & what & " PROCEDURE' must be the first statement in a query batch.")
        Dim parts = Name(), text = sql.Substring(t0.Pos)
        i = toks.Count - 1
        st.Run = Function()
                     Dim db = Engine.Dbs(S.Db), nm = parts.Last()
                     If create AndAlso db.Procs.ContainsKey(nm) Then Throw New SqlErr(2714, "There is already an object named '" & nm & "' in the database.")
                     If Not create AndAlso Not db.Procs.ContainsKey(nm) Then Throw New SqlErr(208, "Invalid object name '" & String.Join(".", parts) & "'.")
                     db.Procs(nm) = text
                     Return New Result
                 End Function
    End Sub

    Sub CreateTable(st As Stmt)
        Dim tn = Name(), cols As New List(Of Col)
        Expect("(")
        Do
            Dim c As New Col With {.Name = Ident()}
            Dim typ = Ident().ToLowerInvariant()
            If Accept("(") Then
                If Not Accept("max") Then Number()
                If Accept(",") Then Number()
                Expect(")")
            End If
            ' Every type except int, smallint, tinyint, bigint and bit is kept as text with no
            ' length or format check. Decimal and date values therefore stay strings, and
            ' comparing one with an integer goes through ToLong, which throws 245 on "1.5" where
            ' SQL Server compares numerically.
            c.Kind = If(typ = "int" OrElse typ = "smallint" OrElse typ = "tinyint", "int", If(typ = "bigint" OrElse typ = "bit", typ, "text"))
            Do
                If Accept("IDENTITY") Then
                    c.Identity = True
                    If Accept("(") Then
                        c.Seed = Number() : Expect(",") : c.Stp = Number() : Expect(")")
                    End If
                    c.NextId = c.Seed
                ElseIf Accept("NOT") Then
                    Expect("NULL")
                ElseIf Accept("NULL") Then
                ElseIf Accept("PRIMARY") Then
                    Expect("KEY")
                    If Not Accept("CLUSTERED") Then Accept("NONCLUSTERED")
                Else
                    Exit Do
                End If
            Loop
            cols.Add(c)
        Loop While Accept(",")
        Expect(")")
        st.Run = Function()
                     Dim db = DbOf(tn), nm = tn.Last()
                     If db Is Nothing Then Throw New SqlErr(2702, "Database '" & tn(0) & "' does not exist.")
                     If db.Tables.ContainsKey(nm) Then Throw New SqlErr(2714, "There is already an object named '" & nm & "' in the database.")
                     db.Tables(nm) = New Table With {.Name = nm, .Cols = cols}
                     Return New Result
                 End Function
    End Sub

    Function Number() As Long
        Dim neg = Accept("-"), t = Peek()
        Dim n As Long
        If t.K <> "n"c OrElse Not Long.TryParse(t.T, n) Then Throw Bad()
        Nxt()
        Return If(neg, -n, n)
    End Function

    Function SelectStmt(t0 As Tok) As Stmt
        ' Only * or plain column names from one table are read, so expressions, TOP, joins or
        ' ORDER BY stop with error 102 here.
        Expect("SELECT")
        Dim ex As New List(Of Expr), names As New List(Of String), star = Accept("*")
        If Not star Then
            Do
                names.Add(Name().Last())
            Loop While Accept(",")
        End If
        Expect("FROM")
        Dim tn = Name(), w = WhereOpt(ex)
        Dim st As New Stmt With {.Line = t0.Line, .Text = Txt(t0)}
        st.Run = Function()
                     Dim t = FindTable(tn)
                     Bind(t, ex)
                     Dim idx = If(star, Enumerable.Range(0, t.Cols.Count).ToList(), names.Select(Function(n) ColIdx(t, n)).ToList())
                     Dim r As New Result With {.Rows = New List(Of Object()), .CurCmd = &HC1, .Cols = New List(Of Col)}
                     For k = 0 To idx.Count - 1
                         r.Cols.Add(New Col With {.Name = If(star, t.Cols(idx(k)).Name, names(k)), .Kind = t.Cols(idx(k)).Kind})
                     Next
                     For Each row In t.Rows
                         If Test(w, row) Then r.Rows.Add(idx.Select(Function(k) row(k)).ToArray())
                     Next
                     r.Count = r.Rows.Count
                     Return r
                 End Function
        Return st
    End Function

    Sub Insert(st As Stmt, ex As List(Of Expr))
        Accept("INTO")
        Dim tn = Name(), cn As List(Of String) = Nothing, rows As New List(Of List(Of Expr))
        If Accept("(") Then
            cn = New List(Of String)
            Do
                cn.Add(Name().Last())
            Loop While Accept(",")
            Expect(")")
        End If
        Expect("VALUES")
        Do
            Expect("(")
            Dim vs As New List(Of Expr)
            Do
                vs.Add(Value(ex, False))
            Loop While Accept(",")
            Expect(")")
            rows.Add(vs)
        Loop While Accept(",")
        st.Run = Function()
                     Dim t = FindTable(tn)
                     Dim idx = If(cn Is Nothing, Enumerable.Range(0, t.Cols.Count).Where(Function(k) Not t.Cols(k).Identity).ToList(), cn.Select(Function(n) ColIdx(t, n)).ToList())
                     For Each k In idx
                         If t.Cols(k).Identity Then Throw New SqlErr(544, "Cannot insert explicit value for identity column in table '" & t.Name & "' when IDENTITY_INSERT is set to OFF.")
                     Next
                     Dim made As New List(Of Object())
                     For Each vs In rows
                         If vs.Count <> idx.Count Then Throw New SqlErr(213, "Column name or number of supplied values does not match table definition.")
                         Dim r(t.Cols.Count - 1) As Object
                         For j = 0 To idx.Count - 1
                             r(idx(j)) = Engine.Coerce(Ev(vs(j), Nothing), t.Cols(idx(j)))
                         Next
                         made.Add(r)
                     Next
                     For Each r In made
                         For k = 0 To t.Cols.Count - 1
                             If t.Cols(k).Identity Then r(k) = t.Cols(k).NextId : t.Cols(k).NextId += t.Cols(k).Stp
                         Next
                         t.Rows.Add(r)
                     Next
                     Return New Result With {.Count = made.Count, .CurCmd = &HC3}
                 End Function
    End Sub

    Sub Update(st As Stmt, ex As List(Of Expr))
        Dim tn = Name(), sets As New List(Of KeyValuePair(Of String, Expr))
        Expect("SET")
        Do
            Dim c = Name().Last()
            Expect("=")
            sets.Add(New KeyValuePair(Of String, Expr)(c, Value(ex, True)))
        Loop While Accept(",")
        Dim w = WhereOpt(ex)
        st.Run = Function()
                     Dim t = FindTable(tn)
                     Bind(t, ex)
                     Dim idx = sets.Select(Function(kv) ColIdx(t, kv.Key)).ToList()
                     For Each k In idx
                         If t.Cols(k).Identity Then Throw New SqlErr(8102, "Cannot update identity column '" & t.Cols(k).Name & "'.")
                     Next
                     Dim hit = t.Rows.Where(Function(row) Test(w, row)).ToList()
                     Dim vals = hit.Select(Function(row) Enumerable.Range(0, idx.Count).Select(Function(j) Engine.Coerce(Ev(sets(j).Value, row), t.Cols(idx(j)))).ToArray()).ToList()
                     For h = 0 To hit.Count - 1
                         For j = 0 To idx.Count - 1
                             hit(h)(idx(j)) = vals(h)(j)
                         Next
                     Next
                     Return New Result With {.Count = hit.Count, .CurCmd = &HC5}
                 End Function
    End Sub

    Function WhereOpt(ex As List(Of Expr)) As Cnd
        Return If(Accept("WHERE"), OrC(ex), Nothing)
    End Function

    Function OrC(ex As List(Of Expr)) As Cnd
        Dim c = AndC(ex)
        While Accept("OR")
            c = New Cnd With {.Op = "OR", .L = c, .R = AndC(ex)}
        End While
        Return c
    End Function

    Function AndC(ex As List(Of Expr)) As Cnd
        Dim c = Pred(ex)
        While Accept("AND")
            c = New Cnd With {.Op = "AND", .L = c, .R = Pred(ex)}
        End While
        Return c
    End Function

    Function Pred(ex As List(Of Expr)) As Cnd
        If Accept("(") Then
            Dim c = OrC(ex)
            Expect(")")
            Return c
        End If
        Dim a = Value(ex, True)
        If Accept("IS") Then
            Dim neg = Accept("NOT")
            Expect("NULL")
            Return New Cnd With {.Op = If(neg, "NOTNULL", "NULL"), .A = a}
        End If
        Dim t = Peek()
        If t.K <> "p"c OrElse Not {"=", "<>", "!=", "<", ">", "<=", ">="}.Contains(t.T) Then Throw Bad()
        Nxt()
        Return New Cnd With {.Op = t.T, .A = a, .B = Value(ex, True)}
    End Function

    ' A literal, NULL, @parameter, GETDATE() or (where allowed) a column.
    Function Value(ex As List(Of Expr), allowCol As Boolean) As Expr
        Dim t = Peek(), e As New Expr With {.K = "l"c}
        If t.K = "s"c Then
            e.V = Nxt().T
        ElseIf t.K = "n"c OrElse (t.T = "-" AndAlso Peek(1).K = "n"c) Then
            ' A number with a decimal point fails Long.TryParse and is kept as a string, where SQL
            ' Server types it as numeric.
            Dim s = If(Accept("-"), "-", "") & Nxt().T, n As Long
            e.V = If(Long.TryParse(s, n), CObj(n), s)
        ElseIf Accept("NULL") Then
        ElseIf t.K = "v"c Then
            If Not P.ContainsKey(t.T) Then Throw New SqlErr(137, "Must declare the scalar variable """ & t.T & """.")
            Nxt() : e.K = "p"c : e.Name = t.T
        ElseIf IsW("GETDATE") AndAlso IsW("(", 1) Then
            Nxt() : Nxt() : Expect(")") : e.K = "f"c
        ElseIf allowCol AndAlso (t.K = "q"c OrElse t.K = "w"c) Then
            e.K = "c"c : e.Name = Name().Last()
        Else
            Throw Bad()
        End If
        ex.Add(e)
        Return e
    End Function

    Function Ev(e As Expr, row As Object()) As Object
        Select Case e.K
            Case "p"c : Return P(e.Name)
            Case "c"c : Return row(e.Idx)
            ' GETDATE() yields a formatted string here, not a datetime value as in SQL Server.
            Case "f"c : Return DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff")
            Case Else : Return e.V
        End Select
    End Function

    Function Test(c As Cnd, row As Object()) As Boolean
        If c Is Nothing Then Return True
        Select Case c.Op
            Case "OR" : Return Test(c.L, row) OrElse Test(c.R, row)
            Case "AND" : Return Test(c.L, row) AndAlso Test(c.R, row)
            Case "NULL" : Return Ev(c.A, row) Is Nothing
            Case "NOTNULL" : Return Ev(c.A, row) IsNot Nothing
        End Select
        Dim r = Engine.Cmp(Ev(c.A, row), Ev(c.B, row))
        If Not r.HasValue Then Return False
        Select Case c.Op
            Case "=" : Return r = 0
            Case "<" : Return r < 0
            Case ">" : Return r > 0
            Case "<=" : Return r <= 0
            Case ">=" : Return r >= 0
            Case Else : Return r <> 0
        End Select
    End Function
End Class
