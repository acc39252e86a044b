' Part of the replacement for System.Data.OleDb with the Jet 4.0 provider (the Jet database engine) on builds that are
' not on Windows: turns the Jet SQL of a command into SQLite SQL, binds its ? and @name parameters by position,
' converts values between the column types and the .NET types Jet gives, and reads .xls sheets through NPOI.
Imports System.Globalization
Imports System.IO
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Friend NotInheritable Class JetSql
        Private Const KUnknown As Integer = 0, KText As Integer = 1, KInt As Integer = 2, KDouble As Integer = 3, KDecimal As Integer = 4, KDate As Integer = 5, KBool As Integer = 6
        Private Shared ReadOnly KindTypes As Type() = {GetType(String), GetType(String), GetType(Integer), GetType(Double), GetType(Decimal), GetType(DateTime), GetType(Boolean)}
        Friend Const DateFormat As String = "yyyy-MM-dd HH:mm:ss"
        Private Shared ReadOnly TextFunctions As String() = {"MID", "LEFT", "RIGHT", "TRIM", "LTRIM", "RTRIM", "UCASE", "LCASE", "FORMAT", "CSTR", "STR", "CHR"}

#Region "Running a command"
        Friend Shared Function Execute(ByVal cmd As OleDbCommand, ByVal wantRows As Boolean) As OleDbDataReader
            Dim conn As OleDbConnection = cmd.Connection
            If conn Is Nothing OrElse conn.Sqlite Is Nothing Then Throw New InvalidOperationException("The command's connection is not open.")
            Dim toks As List(Of String) = Tokenize(If(cmd.CommandText, ""))
            Dim count As Integer = Translate(conn, toks)
            If count > cmd.Parameters.Count Then Throw New OleDbException("No value given for one or more required parameters.")
            Dim into As String = TakeSelectInto(toks)
            Dim kinds As Integer() = ParamKinds(conn, toks, count)
            Dim values(count - 1) As Object
            For i As Integer = 0 To count - 1
                values(i) = ToDb(cmd.Parameters(i).Value, kinds(i))
            Next
            Dim sql As String = String.Concat(toks).Trim()
            Dim first As String = FirstWord(toks)
            Try
                If into IsNot Nothing Then
                    ' SELECT … INTO: a new table with the declared types of the selected columns, then the rows.
                    Dim cols As New List(Of String)
                    Using sc As SqliteCommand = NewCommand(conn, sql, values)
                        Using r As SqliteDataReader = sc.ExecuteReader()
                            For i As Integer = 0 To r.FieldCount - 1
                                cols.Add(Quote(r.GetName(i)) & " " & r.GetDataTypeName(i))
                            Next
                        End Using
                    End Using
                    Using sc As SqliteCommand = NewCommand(conn, "CREATE TABLE " & Quote(into) & " (" & String.Join(", ", cols) & ")", New Object() {})
                        sc.ExecuteNonQuery()
                    End Using
                    conn.Schema = Nothing
                    Using sc As SqliteCommand = NewCommand(conn, "INSERT INTO " & Quote(into) & " " & sql, values)
                        Return New OleDbDataReader With {.RecordsAffected = sc.ExecuteNonQuery()}
                    End Using
                End If
                Using sc As SqliteCommand = NewCommand(conn, sql, values)
                    If {"CREATE", "DROP", "ALTER"}.Contains(first) Then conn.Schema = Nothing
                    If Not wantRows Then Return New OleDbDataReader With {.RecordsAffected = sc.ExecuteNonQuery()}
                    Using r As SqliteDataReader = sc.ExecuteReader()
                        Return Buffer(conn, r)
                    End Using
                End Using
            Catch ex As SqliteException
                ' The SQLite error message is passed on as it is, so it differs from the message
                ' Jet gives for the same failure.
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Function

        Private Shared Function NewCommand(ByVal conn As OleDbConnection, ByVal sql As String, ByVal values As Object()) As SqliteCommand
            Dim sc As New SqliteCommand(sql, conn.Sqlite)
            If conn.Tx IsNot Nothing Then sc.Transaction = conn.Tx
            For i As Integer = 0 To values.Length - 1
                sc.Parameters.Add(New SqliteParameter("@__p" & i, values(i)))
            Next
            Return sc
        End Function

        ''' <summary>Reads every row. A declared column type gives Jet's .NET type; a column without one (an expression) takes
        ''' the type of the table columns of its name when its values fit it, else the type of its values.</summary>
        Private Shared Function Buffer(ByVal conn As OleDbConnection, ByVal r As SqliteDataReader) As OleDbDataReader
            Dim result As New OleDbDataReader
            Dim n As Integer = r.FieldCount
            Dim kinds(n - 1) As Integer
            For i As Integer = 0 To n - 1
                result.Names.Add(r.GetName(i))
                kinds(i) = KindOf(r.GetDataTypeName(i))
            Next
            While r.Read()
                Dim row(n - 1) As Object
                For i As Integer = 0 To n - 1
                    row(i) = FromDb(r, i, kinds(i))
                Next
                result.Rows.Add(row)
            End While
            For i As Integer = 0 To n - 1
                If kinds(i) = KUnknown Then
                    Dim byName As Integer = ColumnKind(conn, Nothing, result.Names(i))
                    If byName <> KUnknown AndAlso result.Rows.All(Function(row) Fits(row(i), byName)) Then
                        kinds(i) = byName
                        For Each row As Object() In result.Rows
                            row(i) = ConvertTo(row(i), byName)
                        Next
                    End If
                End If
                If kinds(i) <> KUnknown Then
                    result.Types.Add(KindTypes(kinds(i)))
                    Continue For
                End If
                Dim t As Type = Nothing, small As Boolean = True
                For Each row As Object() In result.Rows
                    Dim v As Object = row(i)
                    If TypeOf v Is DBNull Then Continue For
                    If TypeOf v Is Long AndAlso (CLng(v) > Integer.MaxValue OrElse CLng(v) < Integer.MinValue) Then small = False
                    If t Is Nothing Then
                        t = v.GetType()
                    ElseIf t IsNot v.GetType() Then
                        t = If((t Is GetType(Long) OrElse t Is GetType(Double)) AndAlso (TypeOf v Is Long OrElse TypeOf v Is Double), GetType(Double), GetType(String))
                    End If
                Next
                If t Is Nothing Then t = GetType(String)
                If t Is GetType(Long) AndAlso small Then t = GetType(Integer)
                For Each row As Object() In result.Rows
                    If Not TypeOf row(i) Is DBNull Then row(i) = Convert.ChangeType(row(i), t, CultureInfo.CurrentCulture)
                Next
                result.Types.Add(t)
            Next
            result.RecordsAffected = r.RecordsAffected
            Return result
        End Function
#End Region

#Region "Values"
        Friend Shared Function KindOf(ByVal declared As String) As Integer
            Dim d As String = If(declared, "").ToUpperInvariant()
            If d = "" Then Return KUnknown
            If d.Contains("CHAR") OrElse d.Contains("TEXT") OrElse d.Contains("MEMO") OrElse d.Contains("CLOB") Then Return KText
            If d.Contains("YESNO") OrElse d.Contains("BOOL") OrElse d = "BIT" Then Return KBool
            If d.Contains("DATE") OrElse d.Contains("TIME") Then Return KDate
            If d.Contains("DEC") OrElse d.Contains("CURRENCY") OrElse d.Contains("MONEY") OrElse d.Contains("NUMERIC") Then Return KDecimal
            If d.Contains("DOUB") OrElse d.Contains("FLOA") OrElse d.Contains("REAL") OrElse d.Contains("SINGLE") Then Return KDouble
            If d.Contains("INT") OrElse d.Contains("LONG") OrElse d.Contains("COUNTER") OrElse d = "BYTE" Then Return KInt
            Return KUnknown
        End Function

        Private Shared Function FromDb(ByVal r As SqliteDataReader, ByVal i As Integer, ByVal kind As Integer) As Object
            Dim v As Object
            Try
                v = r.GetValue(i)
            Catch ex As FormatException
                v = r.GetString(i)
            End Try
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return DBNull.Value
            Try
                Return ConvertTo(v, kind)
            Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException
                Return DBNull.Value
            End Try
        End Function

        Private Shared Function ConvertTo(ByVal v As Object, ByVal kind As Integer) As Object
            If TypeOf v Is DBNull Then Return v
            Select Case kind
                Case KText : Return Convert.ToString(v, CultureInfo.InvariantCulture)
                Case KInt : Return Convert.ToInt32(v, CultureInfo.InvariantCulture)
                Case KDouble : Return Convert.ToDouble(v, CultureInfo.InvariantCulture)
                Case KDecimal : Return Convert.ToDecimal(v, CultureInfo.InvariantCulture)
                Case KDate : Return AsDate(v)
                Case KBool : Return If(TypeOf v Is Boolean, v, Convert.ToDouble(v, CultureInfo.InvariantCulture) <> 0)
            End Select
            Return v
        End Function

        ''' <summary>Whether an expression's value converts to the kind without loss (text only to text).</summary>
        Private Shared Function Fits(ByVal v As Object, ByVal kind As Integer) As Boolean
            If TypeOf v Is DBNull Then Return True
            If kind = KText Then Return TypeOf v Is String
            If TypeOf v Is String Then Return kind = KDate AndAlso Not TypeOf AsDate(v) Is DBNull
            Return Not (kind = KDate AndAlso Not TypeOf v Is DateTime) AndAlso Not (kind = KInt AndAlso TypeOf v Is Double)
        End Function

        ''' <summary>A stored date (text 'yyyy-MM-dd HH:mm:ss', a DateTime or an OLE date number) as DateTime, or DBNull.</summary>
        Friend Shared Function AsDate(ByVal v As Object) As Object
            If TypeOf v Is DateTime Then Return v
            If TypeOf v Is Double OrElse TypeOf v Is Long Then Return DateTime.FromOADate(CDbl(v))
            Dim s As String = TryCast(v, String), d As DateTime
            If s Is Nothing Then Return DBNull.Value
            If DateTime.TryParseExact(s.Trim(), {DateFormat, "yyyy-MM-dd", "yyyy-MM-dd HH:mm", "yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-ddTHH:mm:ss"}, CultureInfo.InvariantCulture, DateTimeStyles.None, d) OrElse
               DateTime.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.None, d) OrElse DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then Return d
            Return DBNull.Value
        End Function

        ''' <summary>A parameter value as SQLite stores it in a column of the given kind, converting text as Jet does.</summary>
        Private Shared Function ToDb(ByVal v As Object, ByVal kind As Integer) As Object
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return DBNull.Value
            Dim s As String = TryCast(v, String)
            Select Case kind
                Case KText
                    Return Convert.ToString(v, CultureInfo.CurrentCulture)
                Case KInt, KDouble, KDecimal
                    Dim d As Double
                    If s IsNot Nothing Then
                        If s.Trim() = "" Then Return DBNull.Value
                        Dim b As Boolean
                        If Boolean.TryParse(s.Trim(), b) Then
                            d = If(b, -1, 0)
                        ElseIf Not ParseNumber(s.Trim(), d) Then
                            Throw New OleDbException("Data type mismatch in criteria expression.")
                        End If
                    ElseIf TypeOf v Is Boolean Then
                        d = If(CBool(v), -1, 0)
                    ElseIf TypeOf v Is DateTime Then
                        d = CDate(v).ToOADate()
                    Else
                        d = Convert.ToDouble(v, CultureInfo.InvariantCulture)
                    End If
                    If kind = KInt Then Return CLng(Math.Round(d))
                    Return d
                Case KDate
                    If TypeOf v Is DateTime Then Return CDate(v).ToString(DateFormat, CultureInfo.InvariantCulture)
                    If s Is Nothing Then Return DateTime.FromOADate(Convert.ToDouble(v, CultureInfo.InvariantCulture)).ToString(DateFormat, CultureInfo.InvariantCulture)
                    If s.Trim() = "" Then Return DBNull.Value
                    Dim d As DateTime
                    If DateTime.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.None, d) OrElse DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, d) OrElse
                       DateTime.TryParse(s, CultureInfo.GetCultureInfo("ru-RU"), DateTimeStyles.None, d) Then Return d.ToString(DateFormat, CultureInfo.InvariantCulture)
                    Throw New OleDbException("Data type mismatch in criteria expression.")
                Case KBool
                    If TypeOf v Is Boolean Then Return If(CBool(v), 1, 0)
                    If s Is Nothing Then Return If(Convert.ToDouble(v, CultureInfo.InvariantCulture) <> 0, 1, 0)
                    Dim b As Boolean, d As Double
                    If s.Trim() = "" Then Return 0
                    If Boolean.TryParse(s.Trim(), b) Then Return If(b, 1, 0)
                    If ParseNumber(s.Trim(), d) Then Return If(d <> 0, 1, 0)
                    Throw New OleDbException("Data type mismatch in criteria expression.")
            End Select
            If TypeOf v Is DateTime Then Return CDate(v).ToString(DateFormat, CultureInfo.InvariantCulture)
            If TypeOf v Is Boolean Then Return If(CBool(v), 1, 0)
            If TypeOf v Is Decimal Then Return CDbl(v)
            Return v
        End Function

        Private Shared Function ParseNumber(ByVal s As String, ByRef d As Double) As Boolean
            Return Double.TryParse(s, NumberStyles.Float, CultureInfo.CurrentCulture, d) OrElse
                   Double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, d) OrElse
                   Double.TryParse(s.Replace(","c, "."c), NumberStyles.Float, CultureInfo.InvariantCulture, d)
        End Function
#End Region

#Region "Names"
        Friend Shared Function LocalPath(ByVal path As String) As String
            path = If(path, "").Trim()
            If IO.Path.DirectorySeparatorChar = "/"c Then path = path.Replace("\"c, "/"c)
            Return path
        End Function

        Friend Shared Function Quote(ByVal name As String) As String
            Return "[" & name & "]"
        End Function

        Friend Shared Function Unquote(ByVal name As String) As String
            If name.Length > 1 AndAlso ((name.StartsWith("[") AndAlso name.EndsWith("]")) OrElse (name.StartsWith("""") AndAlso name.EndsWith(""""))) Then Return name.Substring(1, name.Length - 2)
            Return name
        End Function
#End Region

#Region "Tokens"
        Friend Shared Function Tokenize(ByVal sql As String) As List(Of String)
            Dim toks As New List(Of String)
            Dim i As Integer = 0
            While i < sql.Length
                Dim c As Char = sql(i), j As Integer = i + 1
                If c = "'"c OrElse c = """"c Then
                    While j < sql.Length
                        If sql(j) = c Then
                            If j + 1 < sql.Length AndAlso sql(j + 1) = c Then
                                j += 2
                                Continue While
                            End If
                            j += 1
                            Exit While
                        End If
                        j += 1
                    End While
                ElseIf c = "["c OrElse c = "#"c Then
                    j = sql.IndexOf(If(c = "["c, "]"c, "#"c), i + 1) + 1
                    If j = 0 Then j = sql.Length
                ElseIf Char.IsWhiteSpace(c) Then
                    While j < sql.Length AndAlso Char.IsWhiteSpace(sql(j))
                        j += 1
                    End While
                ElseIf Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "@"c Then
                    While j < sql.Length AndAlso (Char.IsLetterOrDigit(sql(j)) OrElse sql(j) = "_"c OrElse (Char.IsDigit(c) AndAlso sql(j) = "."c))
                        j += 1
                    End While
                ElseIf (c = "<"c OrElse c = ">"c OrElse c = "!"c) AndAlso j < sql.Length AndAlso (sql(j) = "="c OrElse (c = "<"c AndAlso sql(j) = ">"c)) Then
                    j += 1
                End If
                toks.Add(sql.Substring(i, j - i))
                i = j
            End While
            Return toks
        End Function

        Private Shared Function IsWord(ByVal tok As String, ByVal word As String) As Boolean
            Return String.Equals(tok, word, StringComparison.OrdinalIgnoreCase)
        End Function

        Private Shared Function IsName(ByVal tok As String) As Boolean
            Return tok.Length > 0 AndAlso (Char.IsLetter(tok(0)) OrElse tok(0) = "_"c OrElse tok(0) = "["c)
        End Function

        Private Shared Function IsBlank(ByVal tok As String) As Boolean
            Return tok.Length = 0 OrElse Char.IsWhiteSpace(tok(0))
        End Function

        Private Shared Function NextSig(ByVal toks As List(Of String), ByVal i As Integer) As Integer
            i += 1
            While i < toks.Count AndAlso IsBlank(toks(i))
                i += 1
            End While
            Return If(i < toks.Count, i, -1)
        End Function

        Private Shared Function PrevSig(ByVal toks As List(Of String), ByVal i As Integer) As Integer
            i -= 1
            While i >= 0 AndAlso IsBlank(toks(i))
                i -= 1
            End While
            Return i
        End Function

        Private Shared Function Tok(ByVal toks As List(Of String), ByVal i As Integer) As String
            Return If(i >= 0 AndAlso i < toks.Count, toks(i), "")
        End Function

        Private Shared Function FirstWord(ByVal toks As List(Of String)) As String
            Return Tok(toks, NextSig(toks, -1)).ToUpperInvariant()
        End Function

        ''' <summary>Paren depth before each token.</summary>
        Private Shared Function Depths(ByVal toks As List(Of String)) As Integer()
            Dim d(toks.Count - 1) As Integer, depth As Integer = 0
            For i As Integer = 0 To toks.Count - 1
                If toks(i) = ")" Then depth -= 1
                d(i) = depth
                If toks(i) = "(" Then depth += 1
            Next
            Return d
        End Function

        Private Shared Function FindWord(ByVal toks As List(Of String), ByVal depth As Integer(), ByVal word As String, ByVal from As Integer, ByVal upTo As Integer, ByVal level As Integer) As Integer
            For i As Integer = from To Math.Min(upTo, toks.Count) - 1
                If depth(i) = level AndAlso IsWord(toks(i), word) Then Return i
            Next
            Return -1
        End Function

        Private Shared Function Join(ByVal toks As List(Of String), ByVal from As Integer, ByVal upTo As Integer) As String
            If from < 0 OrElse upTo <= from Then Return ""
            Return String.Concat(toks.GetRange(from, upTo - from)).Trim()
        End Function
#End Region

#Region "Translation"
        ''' <summary>Rewrites the Jet tokens for SQLite in place; returns the number of parameter placeholders (named @__p0, @__p1 … in text order).</summary>
        Private Shared Function Translate(ByVal conn As OleDbConnection, ByVal toks As List(Of String)) As Integer
            Dim n As Integer = 0
            While toks.Count > 0 AndAlso (toks(toks.Count - 1) = ";" OrElse IsBlank(toks(toks.Count - 1)))
                toks.RemoveAt(toks.Count - 1)
            End While
            For i As Integer = 0 To toks.Count - 1
                Dim t As String = toks(i)
                If t = "?" OrElse (t.StartsWith("@") AndAlso t.Length > 1) Then
                    toks(i) = "@__p" & n
                    n += 1
                ElseIf t.Length > 2 AndAlso t.StartsWith("#") AndAlso t.EndsWith("#") Then
                    ' A #…# literal that DateTime.Parse cannot read throws FormatException here,
                    ' before the Try in Execute, rather than the OleDbException that Jet raises.
                    toks(i) = "'" & DateTime.Parse(t.Trim("#"c), CultureInfo.InvariantCulture).ToString(DateFormat, CultureInfo.InvariantCulture) & "'"
                ElseIf t.StartsWith("""") Then
                    toks(i) = "'" & Unquote(t).Replace("""""", """").Replace("'", "''") & "'"
                ElseIf (IsWord(t, "True") OrElse IsWord(t, "False")) AndAlso Tok(toks, PrevSig(toks, i)) <> "." Then
                    ' True becomes 1 and False 0 here, whereas Jet's True is -1, so comparing a
                    ' number column that holds -1 with True does not match.
                    toks(i) = If(IsWord(t, "True"), "1", "0")
                ElseIf t = "/" Then
                    toks(i) = "*1.0/"
                ElseIf t = "&" Then
                    ' SQLite's || gives NULL when either side is NULL, whereas Jet's & treats a
                    ' Null operand as an empty string.
                    toks(i) = "||"
                ElseIf IsWord(t, "LIKE") Then
                    Dim j As Integer = NextSig(toks, i)
                    ' Only * and ? are mapped. Jet's # (any digit) and [list] patterns reach
                    ' SQLite unchanged and match literally there. SQLite's LIKE also ignores case
                    ' only for ASCII letters, whereas Jet's LIKE ignores case for all letters.
                    If Tok(toks, j).StartsWith("'") Then toks(j) = toks(j).Replace("*"c, "%"c).Replace("?"c, "_"c)
                    If Tok(toks, j).StartsWith("""") Then toks(j) = toks(j).Replace("*"c, "%"c).Replace("?"c, "_"c)
                ElseIf IsWord(t, "DELETE") Then
                    Dim j As Integer = NextSig(toks, i)
                    If Tok(toks, j) = "*" Then
                        toks(j) = ""
                    ElseIf IsName(Tok(toks, j)) AndAlso Tok(toks, NextSig(toks, j)) = "." AndAlso Tok(toks, NextSig(toks, NextSig(toks, j))) = "*" Then
                        toks(NextSig(toks, NextSig(toks, j))) = ""
                        toks(NextSig(toks, j)) = ""
                        toks(j) = ""
                    End If
                ElseIf IsWord(t, "IN") AndAlso Tok(toks, NextSig(toks, i)).StartsWith("'") Then
                    ' FROM table IN 'other.mdb': the other database is attached; its tables are found by name
                    ' unless the main database has one of the same name, which is then qualified.
                    Dim j As Integer = NextSig(toks, i)
                    Dim schemaName As String = conn.Attach(toks(j).Substring(1, toks(j).Length - 2).Replace("''", "'"))
                    toks(i) = ""
                    toks(j) = ""
                    Dim k As Integer = PrevSig(toks, i)
                    If IsName(Tok(toks, k)) AndAlso Tok(toks, PrevSig(toks, k)) <> "." AndAlso conn.ColumnsOf(toks(k)) IsNot Nothing Then toks(k) = schemaName & "." & toks(k)
                End If
            Next
            ' '+' joins text in Jet when an operand is text.
            For i As Integer = 0 To toks.Count - 1
                If toks(i) = "+" AndAlso (IsTextOperand(conn, toks, PrevSig(toks, i), True) OrElse IsTextOperand(conn, toks, NextSig(toks, i), False)) Then toks(i) = "||"
            Next
            RewriteUpdateJoin(toks)
            MoveOrderByAfterUnion(toks)
            ConstantsInGroupBy(toks)
            HavingWithoutGroupBy(toks)
            Return n
        End Function

        ''' <summary>HAVING on plain columns in a SELECT with neither GROUP BY nor WHERE filters the rows before they are summed,
        ''' as WHERE: SQLite would sum every row and test the condition on one of them.</summary>
        Private Shared Sub HavingWithoutGroupBy(ByVal toks As List(Of String))
            Dim depth As Integer() = Depths(toks)
            For h As Integer = 0 To toks.Count - 1
                If Not IsWord(toks(h), "HAVING") Then Continue For
                Dim plain As Boolean = True
                For k As Integer = h - 1 To 0 Step -1
                    If depth(k) < depth(h) OrElse (depth(k) = depth(h) AndAlso IsWord(toks(k), "SELECT")) Then Exit For
                    If depth(k) = depth(h) AndAlso (IsWord(toks(k), "GROUP") OrElse IsWord(toks(k), "WHERE")) Then plain = False
                Next
                For k As Integer = h + 1 To toks.Count - 1
                    If depth(k) < depth(h) OrElse (depth(k) = depth(h) AndAlso {"ORDER", "UNION"}.Contains(toks(k).ToUpperInvariant())) Then Exit For
                    If {"SUM", "COUNT", "AVG", "MIN", "MAX", "FIRST", "LAST"}.Contains(toks(k).ToUpperInvariant()) Then plain = False
                Next
                If plain Then toks(h) = "WHERE"
            Next
        End Sub

        ''' <summary>A number alone as a GROUP BY term is a constant in Jet but a column position in SQLite: it becomes text.</summary>
        Private Shared Sub ConstantsInGroupBy(ByVal toks As List(Of String))
            Dim depth As Integer() = Depths(toks)
            For g As Integer = 0 To toks.Count - 1
                If Not (IsWord(toks(g), "GROUP") AndAlso IsWord(Tok(toks, NextSig(toks, g)), "BY")) Then Continue For
                Dim termStart As Boolean = True
                For k As Integer = NextSig(toks, g) + 1 To toks.Count - 1
                    If depth(k) < depth(g) OrElse (depth(k) = depth(g) AndAlso {"HAVING", "ORDER", "UNION"}.Contains(toks(k).ToUpperInvariant())) Then Exit For
                    If IsBlank(toks(k)) Then Continue For
                    If termStart AndAlso depth(k) = depth(g) AndAlso Char.IsDigit(toks(k)(0)) AndAlso {",", ")", "", "HAVING", "ORDER", "UNION"}.Contains(Tok(toks, NextSig(toks, k)).ToUpperInvariant()) Then toks(k) = "'" & toks(k) & "'"
                    termStart = (depth(k) = depth(g) AndAlso toks(k) = ",")
                Next
            Next
        End Sub

        Private Shared Function IsTextOperand(ByVal conn As OleDbConnection, ByVal toks As List(Of String), ByVal i As Integer, ByVal left As Boolean) As Boolean
            Dim t As String = Tok(toks, i)
            If t.StartsWith("'") Then Return True
            If left AndAlso t = ")" Then
                ' a call of a text function ending here
                Dim level As Integer = 0
                For k As Integer = i To 0 Step -1
                    If toks(k) = ")" Then level += 1
                    If toks(k) = "(" Then level -= 1
                    If level = 0 Then Return TextFunctions.Contains(Tok(toks, PrevSig(toks, k)).ToUpperInvariant())
                Next
                Return False
            End If
            If Not IsName(t) Then Return False
            If Not left Then
                If Tok(toks, NextSig(toks, i)) = "(" Then Return TextFunctions.Contains(t.ToUpperInvariant())
                While Tok(toks, NextSig(toks, i)) = "." AndAlso IsName(Tok(toks, NextSig(toks, NextSig(toks, i))))
                    i = NextSig(toks, NextSig(toks, i))
                End While
                t = toks(i)
            End If
            Return ColumnKind(conn, Nothing, Unquote(t)) = KText
        End Function

        ''' <summary>Kind of a column: in the given tables (in order), else in every table of the database where it is the same.</summary>
        Private Shared Function ColumnKind(ByVal conn As OleDbConnection, ByVal tables As List(Of String), ByVal column As String) As Integer
            conn.ColumnsOf("")
            Dim found As Integer = -1
            For Each table As String In If(tables, conn.Schema.Keys.ToList())
                Dim cols As List(Of String()) = conn.ColumnsOf(table)
                If cols Is Nothing Then Continue For
                For Each c As String() In cols
                    If String.Equals(c(0), column, StringComparison.OrdinalIgnoreCase) Then
                        Dim k As Integer = KindOf(c(1))
                        If tables IsNot Nothing Then Return k
                        If found >= 0 AndAlso found <> k Then Return KUnknown
                        found = k
                    End If
                Next
            Next
            Return Math.Max(found, KUnknown)
        End Function

        ''' <summary>UPDATE a INNER JOIN b ON cond SET a.x = b.y … [WHERE w]  ->  UPDATE a SET x = b.y … FROM b WHERE (cond) [AND (w)]</summary>
        Private Shared Sub RewriteUpdateJoin(ByVal toks As List(Of String))
            If FirstWord(toks) <> "UPDATE" Then Return
            Dim depth As Integer() = Depths(toks)
            Dim setAt As Integer = FindWord(toks, depth, "SET", 0, toks.Count, 0)
            Dim joinAt As Integer = FindWord(toks, depth, "JOIN", 0, toks.Count, 0)
            If setAt < 0 OrElse joinAt < 0 OrElse joinAt > setAt Then Return
            Dim onAt As Integer = FindWord(toks, depth, "ON", joinAt, setAt, 0)
            Dim whereAt As Integer = FindWord(toks, depth, "WHERE", setAt, toks.Count, 0)
            Dim updateAt As Integer = NextSig(toks, -1)
            Dim targetEnd As Integer = PrevSig(toks, joinAt)
            If {"INNER", "LEFT", "RIGHT", "OUTER"}.Contains(toks(targetEnd).ToUpperInvariant()) Then targetEnd = PrevSig(toks, targetEnd)
            If {"INNER", "LEFT", "RIGHT"}.Contains(toks(targetEnd).ToUpperInvariant()) Then targetEnd = PrevSig(toks, targetEnd)
            Dim target As String = Join(toks, updateAt + 1, targetEnd + 1)
            Dim names As New List(Of String)
            For k As Integer = updateAt + 1 To targetEnd
                If IsName(toks(k)) AndAlso Not IsWord(toks(k), "AS") Then names.Add(Unquote(toks(k)))
            Next
            Dim assignEnd As Integer = If(whereAt < 0, toks.Count, whereAt)
            Dim expectTarget As Boolean = True
            For k As Integer = setAt + 1 To assignEnd - 1
                If IsBlank(toks(k)) Then Continue For
                If expectTarget AndAlso IsName(toks(k)) AndAlso Tok(toks, NextSig(toks, k)) = "." AndAlso names.Any(Function(nm) String.Equals(nm, Unquote(toks(k)), StringComparison.OrdinalIgnoreCase)) Then
                    toks(NextSig(toks, k)) = ""
                    toks(k) = ""
                End If
                expectTarget = (depth(k) = 0 AndAlso toks(k) = ",")
            Next
            Dim sql As String = "UPDATE " & target & " SET " & Join(toks, setAt + 1, assignEnd) & " FROM " & Join(toks, joinAt + 1, onAt) &
                                " WHERE (" & Join(toks, onAt + 1, setAt) & ")" & If(whereAt < 0, "", " AND (" & Join(toks, whereAt + 1, toks.Count) & ")")
            toks.Clear()
            toks.AddRange(Tokenize(sql))
        End Sub

        ''' <summary>SQLite takes ORDER BY only at the end of a UNION: an ORDER BY before UNION is moved there (when the last part has none).</summary>
        Private Shared Sub MoveOrderByAfterUnion(ByVal toks As List(Of String))
            Dim depth As Integer() = Depths(toks)
            Dim inserts As New SortedDictionary(Of Integer, String)
            Dim moved As New Dictionary(Of Integer, String) ' opening index of the compound -> clause
            For u As Integer = 0 To toks.Count - 1
                If Not IsWord(toks(u), "UNION") Then Continue For
                Dim level As Integer = depth(u), start As Integer = u - 1
                While start >= 0 AndAlso depth(start) >= level AndAlso Not (depth(start) = level AndAlso IsWord(toks(start), "UNION"))
                    start -= 1
                End While
                Dim opener As Integer = start
                While opener >= 0 AndAlso depth(opener) >= level
                    opener -= 1
                End While
                Dim orderAt As Integer = FindWord(toks, depth, "ORDER", start + 1, u, level)
                If orderAt < 0 Then Continue For
                If Not moved.ContainsKey(opener) Then moved(opener) = Join(toks, orderAt, u)
                For k As Integer = orderAt To u - 1
                    toks(k) = If(k = orderAt, " ", "")
                Next
            Next
            For Each item As KeyValuePair(Of Integer, String) In moved
                Dim level As Integer = If(item.Key < 0, 0, depth(item.Key) + 1)
                Dim lastUnion As Integer = -1, k As Integer = item.Key + 1
                While k < toks.Count AndAlso depth(k) >= level
                    If depth(k) = level AndAlso IsWord(toks(k), "UNION") Then lastUnion = k
                    k += 1
                End While
                If FindWord(toks, depth, "ORDER", lastUnion, k, level) >= 0 Then Continue For
                Dim clause As List(Of String) = Tokenize(item.Value)
                For c As Integer = clause.Count - 1 To 1 Step -1
                    If clause(c) = "." AndAlso IsName(clause(c - 1)) Then
                        clause(c) = ""
                        clause(c - 1) = ""
                    End If
                Next
                inserts(k) = " " & String.Concat(clause) & " "
            Next
            For Each item As KeyValuePair(Of Integer, String) In inserts.Reverse()
                toks.Insert(item.Key, item.Value)
            Next
        End Sub

        ''' <summary>SELECT … INTO name FROM …: removes "INTO name" and returns name (Nothing for other statements).</summary>
        Private Shared Function TakeSelectInto(ByVal toks As List(Of String)) As String
            If FirstWord(toks) <> "SELECT" Then Return Nothing
            Dim depth As Integer() = Depths(toks)
            Dim fromAt As Integer = FindWord(toks, depth, "FROM", 0, toks.Count, 0)
            Dim intoAt As Integer = FindWord(toks, depth, "INTO", 0, If(fromAt < 0, toks.Count, fromAt), 0)
            If intoAt < 0 Then Return Nothing
            Dim nameAt As Integer = NextSig(toks, intoAt)
            Dim name As String = Unquote(toks(nameAt))
            toks(intoAt) = ""
            toks(nameAt) = ""
            Return name
        End Function

        ''' <summary>The kind of column each placeholder is written to or compared with (INSERT VALUES, SET x = ?, x = ? …).</summary>
        Private Shared Function ParamKinds(ByVal conn As OleDbConnection, ByVal toks As List(Of String), ByVal count As Integer) As Integer()
            Dim kinds(count - 1) As Integer
            If count = 0 Then Return kinds
            Dim depth As Integer() = Depths(toks)
            ' tables named in the statement, and their aliases
            Dim tables As New List(Of String), aliases As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For i As Integer = 0 To toks.Count - 1
                If IsName(toks(i)) AndAlso Tok(toks, PrevSig(toks, i)) <> "." AndAlso conn.ColumnsOf(toks(i)) IsNot Nothing Then
                    Dim name As String = Unquote(toks(i))
                    If Not tables.Contains(name) Then tables.Add(name)
                    Dim a As Integer = NextSig(toks, i)
                    If IsWord(Tok(toks, a), "AS") Then a = NextSig(toks, a)
                    If IsName(Tok(toks, a)) AndAlso Not {"WHERE", "SET", "INNER", "LEFT", "RIGHT", "ON", "GROUP", "ORDER", "VALUES", "UNION", "HAVING", "JOIN", "SELECT", "FROM"}.Contains(toks(a).ToUpperInvariant()) Then aliases(Unquote(toks(a))) = name
                End If
            Next
            Dim placeholder As Func(Of String, Integer) = Function(t) If(t.StartsWith("@__p"), CInt(t.Substring(4)), -1)
            ' INSERT INTO t [(columns)] VALUES (…)
            If FirstWord(toks) = "INSERT" Then
                Dim intoAt As Integer = FindWord(toks, depth, "INTO", 0, toks.Count, 0)
                Dim valuesAt As Integer = FindWord(toks, depth, "VALUES", 0, toks.Count, 0)
                If intoAt >= 0 AndAlso valuesAt >= 0 Then
                    Dim table As String = Unquote(toks(NextSig(toks, intoAt)))
                    Dim cols As New List(Of String)
                    For k As Integer = NextSig(toks, intoAt) + 1 To valuesAt - 1
                        If depth(k) = 1 AndAlso IsName(toks(k)) Then cols.Add(Unquote(toks(k)))
                    Next
                    If cols.Count = 0 AndAlso conn.ColumnsOf(table) IsNot Nothing Then cols = conn.ColumnsOf(table).Select(Function(c) c(0)).ToList()
                    Dim item As Integer = 0, lone As Integer = -1, sigCount As Integer = 0
                    For k As Integer = NextSig(toks, valuesAt) + 1 To toks.Count - 1
                        If depth(k) = 0 Then Exit For
                        If depth(k) = 1 AndAlso toks(k) = "," Then
                            If lone >= 0 AndAlso sigCount = 1 AndAlso item < cols.Count Then kinds(lone) = ColumnKind(conn, New List(Of String) From {table}, cols(item))
                            item += 1
                            lone = -1
                            sigCount = 0
                        ElseIf Not IsBlank(toks(k)) Then
                            sigCount += 1
                            lone = placeholder(toks(k))
                        End If
                    Next
                    If lone >= 0 AndAlso sigCount = 1 AndAlso item < cols.Count Then kinds(lone) = ColumnKind(conn, New List(Of String) From {table}, cols(item))
                End If
            End If
            ' column <op> ?   and   ? <op> column
            Dim ops As String() = {"=", "<>", "<", ">", "<=", ">=", "!="}
            For i As Integer = 0 To toks.Count - 1
                Dim p As Integer = placeholder(toks(i))
                If p < 0 OrElse kinds(p) <> KUnknown Then Continue For
                Dim colAt As Integer = -1, k As Integer = PrevSig(toks, i)
                If ops.Contains(Tok(toks, k)) Then
                    colAt = PrevSig(toks, k)
                    While Tok(toks, colAt) = ")"
                        colAt = PrevSig(toks, colAt)
                    End While
                Else
                    k = NextSig(toks, i)
                    If ops.Contains(Tok(toks, k)) Then
                        colAt = NextSig(toks, k)
                        While Tok(toks, colAt) = "("
                            colAt = NextSig(toks, colAt)
                        End While
                        While Tok(toks, NextSig(toks, colAt)) = "."
                            colAt = NextSig(toks, NextSig(toks, colAt))
                        End While
                    End If
                End If
                If Not IsName(Tok(toks, colAt)) Then Continue For
                Dim qualifier As String = Nothing
                If Tok(toks, PrevSig(toks, colAt)) = "." Then qualifier = Unquote(Tok(toks, PrevSig(toks, PrevSig(toks, colAt))))
                Dim inTables As List(Of String) = tables
                If qualifier IsNot Nothing Then
                    Dim real As String = Nothing
                    If aliases.TryGetValue(qualifier, real) Then
                        inTables = New List(Of String) From {real}
                    ElseIf conn.ColumnsOf(qualifier) IsNot Nothing Then
                        inTables = New List(Of String) From {qualifier}
                    End If
                End If
                For Each table As String In inTables
                    Dim kind As Integer = ColumnKind(conn, New List(Of String) From {table}, Unquote(toks(colAt)))
                    If conn.ColumnsOf(table).Any(Function(c) String.Equals(c(0), Unquote(toks(colAt)), StringComparison.OrdinalIgnoreCase)) Then
                        kinds(p) = kind
                        Exit For
                    End If
                Next
            Next
            Return kinds
        End Function
#End Region
    End Class

    ''' <summary>An .xls workbook as an in-memory SQLite database: each sheet is a table [Name$], its first row the column names.</summary>
    Friend NotInheritable Class ExcelSource
        Friend Shared Sub Load(ByVal db As SqliteConnection, ByVal path As String)
            Dim book As NPOI.SS.UserModel.IWorkbook
            Using fs As New FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                ' WorkbookFactory also opens .xlsx workbooks, which the Jet 4.0 Excel 8.0 driver
                ' cannot read.
                book = NPOI.SS.UserModel.WorkbookFactory.Create(fs)
            End Using
            For s As Integer = 0 To book.NumberOfSheets - 1
                Dim sheet As NPOI.SS.UserModel.ISheet = book.GetSheetAt(s)
                Dim header As NPOI.SS.UserModel.IRow = sheet.GetRow(sheet.FirstRowNum)
                Dim names As New List(Of String)
                If header IsNot Nothing Then
                    For c As Integer = 0 To header.LastCellNum - 1
                        Dim v As Object = CellValue(header.GetCell(c))
                        names.Add(If(TypeOf v Is DBNull, "F" & (c + 1), Convert.ToString(v, CultureInfo.CurrentCulture).Trim()))
                    Next
                End If
                If names.Count = 0 Then names.Add("F1")
                Dim table As String = JetSql.Quote(sheet.SheetName & "$")
                ' Sheet columns get no declared type, so values come back typed by what they hold.
                ' A column that mixes numbers and text is returned as String, whereas Jet picks
                ' one type from the first rows and returns Null for cells that do not fit it.
                Using cmd As New SqliteCommand("CREATE TABLE " & table & " (" & String.Join(", ", names.Select(Function(n) JetSql.Quote(n))) & ")", db)
                    cmd.ExecuteNonQuery()
                End Using
                Using cmd As New SqliteCommand("INSERT INTO " & table & " VALUES (" & String.Join(", ", names.Select(Function(n, i) "@c" & i)) & ")", db)
                    For r As Integer = sheet.FirstRowNum + 1 To sheet.LastRowNum
                        Dim row As NPOI.SS.UserModel.IRow = sheet.GetRow(r)
                        If row Is Nothing Then Continue For
                        Dim values As Object() = Enumerable.Range(0, names.Count).Select(Function(c) CellValue(row.GetCell(c))).ToArray()
                        If values.All(Function(v) TypeOf v Is DBNull) Then Continue For
                        cmd.Parameters.Clear()
                        For c As Integer = 0 To values.Length - 1
                            cmd.Parameters.Add(New SqliteParameter("@c" & c, values(c)))
                        Next
                        cmd.ExecuteNonQuery()
                    Next
                End Using
            Next
        End Sub

        Private Shared Function CellValue(ByVal cell As NPOI.SS.UserModel.ICell) As Object
            If cell Is Nothing Then Return DBNull.Value
            Dim type As NPOI.SS.UserModel.CellType = cell.CellType
            If type = NPOI.SS.UserModel.CellType.Formula Then type = cell.CachedFormulaResultType
            Select Case type
                Case NPOI.SS.UserModel.CellType.Numeric
                    ' Date cells are stored as text in DateFormat, and because the column has no
                    ' declared type they come back as String, whereas Jet returns them as
                    ' DateTime.
                    If NPOI.SS.UserModel.DateUtil.IsCellDateFormatted(cell) Then Return DateTime.FromOADate(cell.NumericCellValue).ToString(JetSql.DateFormat, CultureInfo.InvariantCulture)
                    Return cell.NumericCellValue
                Case NPOI.SS.UserModel.CellType.String
                    Return If(cell.StringCellValue = "", CObj(DBNull.Value), cell.StringCellValue)
                Case NPOI.SS.UserModel.CellType.Boolean
                    Return cell.BooleanCellValue
            End Select
            Return DBNull.Value
        End Function
    End Class

End Namespace
