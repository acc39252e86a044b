' Stands in for System.Data.OleDb with the Jet 4.0 provider (Microsoft.Jet.OLEDB.4.0): a replacement for the Jet
' database engine on builds that are not on Windows. Only the members the program calls. The .mdb files are SQLite
' files here; the Jet SQL the program sends is translated (OleDbSql.vb) and run through Mono.Data.Sqlite. A connection
' string with Extended Properties="Excel 8.0;..." reads the [Sheet$] tables of an .xls workbook through NPOI.
Imports System.IO
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbSchemaGuid
        Public Shared ReadOnly Tables As Guid = New Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d")
    End Class

    Public Class OleDbConnection
        Implements IDisposable

        Public Property ConnectionString As String
        Friend Sqlite As SqliteConnection
        Friend Tx As SqliteTransaction
        Friend Attached As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Friend Schema As Dictionary(Of String, List(Of String())) ' table -> {column, declared type}

        Shared Sub New()
            SqliteFunction.RegisterFunction(GetType(JetMonth))
            SqliteFunction.RegisterFunction(GetType(JetYear))
            SqliteFunction.RegisterFunction(GetType(JetMid))
        End Sub

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public Sub Open()
            If Sqlite IsNot Nothing Then Throw New InvalidOperationException("The connection is already open.")
            Dim parts As Dictionary(Of String, String) = ParseConnectionString(ConnectionString)
            Dim path As String = ""
            parts.TryGetValue("data source", path)
            path = JetSql.LocalPath(path)
            If Not File.Exists(path) Then Throw New OleDbException("Could not find file '" & path & "'.")
            Dim ext As String = ""
            ' Only the presence of "excel" in Extended Properties is checked here. HDR and IMEX
            ' are not read, so the first row of each sheet always gives the column names, whereas
            ' Jet takes HDR=No to mean that the first row is data.
            If parts.TryGetValue("extended properties", ext) AndAlso ext.ToLowerInvariant().Contains("excel") Then
                ' The workbook is copied into an in-memory database, so an INSERT or UPDATE on a
                ' sheet changes only that copy and is lost at Close, whereas Jet's Excel driver
                ' writes such changes to the workbook.
                Sqlite = New SqliteConnection("Data Source=:memory:")
                Sqlite.Open()
                ExcelSource.Load(Sqlite, path)
            Else
                Sqlite = New SqliteConnection("Data Source=" & path & ";FailIfMissing=True")
                Sqlite.Open()
            End If
        End Sub

        Public Sub Close()
            If Sqlite Is Nothing Then Return
            If Tx IsNot Nothing Then Tx.Dispose() : Tx = Nothing
            Sqlite.Close()
            Sqlite.Dispose()
            Sqlite = Nothing
            Attached.Clear()
            Schema = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        Public Function BeginTransaction() As OleDbTransaction
            Return BeginTransaction(IsolationLevel.ReadCommitted)
        End Function

        ''' <summary>
        ''' The isolation level is not used: SQLite begins its default transaction whatever level is
        ''' passed, unlike System.Data.OleDb, which hands the level to the provider.
        ''' </summary>
        Public Function BeginTransaction(ByVal isolationLevel As IsolationLevel) As OleDbTransaction
            If Sqlite Is Nothing Then Throw New InvalidOperationException("The connection is closed.")
            Tx = Sqlite.BeginTransaction()
            Return New OleDbTransaction(Me, Tx)
        End Function

        ''' <summary>Tables of the database: TABLE_NAME and TABLE_TYPE ("TABLE", "VIEW"); restrictions are catalog, schema, name, type.</summary>
        Public Function GetOleDbSchemaTable(ByVal schema As Guid, ByVal restrictions As Object()) As DataTable
            ' The schema Guid is not looked at, so every call lists tables and views and returns
            ' only these four columns, whereas System.Data.OleDb returns a different rowset for
            ' each schema Guid and more columns, such as TABLE_GUID and DESCRIPTION, for Tables.
            Dim dt As New DataTable("Tables")
            For Each name As String In {"TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "TABLE_TYPE"}
                dt.Columns.Add(name, GetType(String))
            Next
            Using cmd As New SqliteCommand("SELECT name, upper(type) FROM sqlite_master WHERE type IN ('table','view') AND name NOT LIKE 'sqlite\_%' ESCAPE '\' ORDER BY name", Sqlite)
                Using r As SqliteDataReader = cmd.ExecuteReader()
                    While r.Read()
                        Dim name As String = r.GetString(0), type As String = r.GetString(1)
                        If restrictions IsNot Nothing Then
                            If restrictions.Length > 2 AndAlso restrictions(2) IsNot Nothing AndAlso Not String.Equals(CStr(restrictions(2)), name, StringComparison.OrdinalIgnoreCase) Then Continue While
                            If restrictions.Length > 3 AndAlso restrictions(3) IsNot Nothing AndAlso CStr(restrictions(3)).ToUpperInvariant() <> type Then Continue While
                        End If
                        dt.Rows.Add(Nothing, Nothing, name, type)
                    End While
                End Using
            End Using
            Return dt
        End Function

        ''' <summary>Splits "key=value;key=value" with quoted values; keys in lower case.</summary>
        Friend Shared Function ParseConnectionString(ByVal s As String) As Dictionary(Of String, String)
            Dim d As New Dictionary(Of String, String)
            Dim i As Integer = 0
            s = If(s, "")
            While i < s.Length
                Dim eq As Integer = s.IndexOf("="c, i)
                If eq < 0 Then Exit While
                Dim key As String = s.Substring(i, eq - i).Trim().ToLowerInvariant()
                i = eq + 1
                While i < s.Length AndAlso s(i) = " "c
                    i += 1
                End While
                Dim value As String
                If i < s.Length AndAlso (s(i) = """"c Or s(i) = "'"c) Then
                    Dim q As Integer = s.IndexOf(s(i), i + 1)
                    If q < 0 Then q = s.Length
                    value = s.Substring(i + 1, q - i - 1)
                    i = s.IndexOf(";"c, Math.Min(q, s.Length))
                Else
                    Dim sc As Integer = s.IndexOf(";"c, i)
                    value = If(sc < 0, s.Substring(i), s.Substring(i, sc - i)).Trim()
                    i = sc
                End If
                d(key) = value
                If i < 0 Then Exit While
                i += 1
            End While
            Return d
        End Function

        ''' <summary>Columns {name, declared type} of a table of the main database, or Nothing.</summary>
        Friend Function ColumnsOf(ByVal table As String) As List(Of String())
            If Schema Is Nothing Then
                Schema = New Dictionary(Of String, List(Of String()))(StringComparer.OrdinalIgnoreCase)
                Dim names As New List(Of String)
                Using cmd As New SqliteCommand("SELECT name FROM sqlite_master WHERE type IN ('table','view')", Sqlite)
                    Using r As SqliteDataReader = cmd.ExecuteReader()
                        While r.Read()
                            names.Add(r.GetString(0))
                        End While
                    End Using
                End Using
                For Each name As String In names
                    Dim cols As New List(Of String())
                    Using cmd As New SqliteCommand("PRAGMA table_info(" & JetSql.Quote(name) & ")", Sqlite)
                        Using r As SqliteDataReader = cmd.ExecuteReader()
                            While r.Read()
                                cols.Add(New String() {CStr(r("name")), If(IsDBNull(r("type")), "", CStr(r("type")))})
                            End While
                        End Using
                    End Using
                    Schema(name) = cols
                Next
            End If
            Dim result As List(Of String()) = Nothing
            Schema.TryGetValue(JetSql.Unquote(table), result)
            Return result
        End Function

        Friend Function Attach(ByVal file As String) As String
            file = JetSql.LocalPath(file)
            Dim alias_ As String = Nothing
            If Attached.TryGetValue(file, alias_) Then Return alias_
            If Not IO.File.Exists(file) Then Throw New OleDbException("Could not find file '" & file & "'.")
            alias_ = "ext" & Attached.Count
            Using cmd As New SqliteCommand("ATTACH DATABASE '" & file.Replace("'", "''") & "' AS " & alias_, Sqlite)
                cmd.ExecuteNonQuery()
            End Using
            Attached(file) = alias_
            Return alias_
        End Function
    End Class

    Public Class OleDbTransaction
        Implements IDisposable
        Private ReadOnly conn As OleDbConnection
        Private tx As SqliteTransaction

        Friend Sub New(ByVal connection As OleDbConnection, ByVal transaction As SqliteTransaction)
            conn = connection
            tx = transaction
        End Sub

        Public ReadOnly Property Connection As OleDbConnection
            Get
                Return conn
            End Get
        End Property

        Public Sub Commit()
            tx.Commit()
            Finish()
        End Sub

        Public Sub Rollback()
            tx.Rollback()
            Finish()
        End Sub

        Private Sub Finish()
            If conn.Tx Is tx Then conn.Tx = Nothing
            conn.Schema = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If conn.Tx Is tx AndAlso tx IsNot Nothing Then Rollback()
        End Sub
    End Class

    ''' <summary>
    ''' Only a message and an inner exception are carried here; the Errors collection and provider
    ''' error code of the real OleDbException are absent.
    ''' </summary>
    Public Class OleDbException
        Inherits Exception
        Public Sub New(ByVal message As String, Optional ByVal inner As Exception = Nothing)
            MyBase.New(message, inner)
        End Sub
    End Class

    Public Class OleDbParameter
        Public Property ParameterName As String
        Public Property Value As Object

        Public Sub New(ByVal name As String, ByVal value As Object)
            ParameterName = name
            Me.Value = value
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Private ReadOnly list As New List(Of OleDbParameter)

        Public Function AddWithValue(ByVal parameterName As String, ByVal value As Object) As OleDbParameter
            Dim p As New OleDbParameter(parameterName, value)
            list.Add(p)
            Return p
        End Function

        Public Sub Clear()
            list.Clear()
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return list.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As OleDbParameter
            Get
                Return list(index)
            End Get
        End Property
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Public Property CommandText As String
        Public Property Connection As OleDbConnection
        ''' <summary>
        ''' The Transaction property is never read: a command joins its connection's open
        ''' transaction by itself, whereas System.Data.OleDb throws when a command runs on a
        ''' connection with a pending transaction and this property is not set to it.
        ''' </summary>
        Public Property Transaction As OleDbTransaction
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String)
            CommandText = cmdText
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub

        Public Function ExecuteNonQuery() As Integer
            Return JetSql.Execute(Me, False).RecordsAffected
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return JetSql.Execute(Me, True)
        End Function

        ''' <summary>
        ''' The behavior is ignored, so flags such as CloseConnection or SingleRow have no effect,
        ''' and every row is read at once as in the other overload.
        ''' </summary>
        Public Function ExecuteReader(ByVal behavior As CommandBehavior) As OleDbDataReader
            Return JetSql.Execute(Me, True)
        End Function

        ''' <summary>First column of the first row, or Nothing when there is no row.</summary>
        Public Function ExecuteScalar() As Object
            Dim r As OleDbDataReader = JetSql.Execute(Me, True)
            Return If(r.Read(), r.GetValue(0), Nothing)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>Rows of a result, read in full when the command runs; values carry the .NET types Jet gives.</summary>
    Public Class OleDbDataReader
        Implements IDisposable

        Friend Names As New List(Of String)
        Friend Types As New List(Of Type)
        Friend Rows As New List(Of Object())
        Friend RecordsAffected As Integer = -1
        Private pos As Integer = -1
        Private closed As Boolean

        Public Function Read() As Boolean
            If closed Then Throw New InvalidOperationException("The reader is closed.")
            pos += 1
            Return pos < Rows.Count
        End Function

        Public ReadOnly Property HasRows As Boolean
            Get
                Return Rows.Count > 0
            End Get
        End Property

        Public ReadOnly Property FieldCount As Integer
            Get
                Return Names.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Return GetValue(ordinal)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return GetValue(GetOrdinal(name))
            End Get
        End Property

        Public Function GetValue(ByVal ordinal As Integer) As Object
            If pos < 0 OrElse pos >= Rows.Count Then Throw New InvalidOperationException("No data exists for the row/column.")
            Return Rows(pos)(ordinal)
        End Function

        Public Function GetName(ByVal ordinal As Integer) As String
            Return Names(ordinal)
        End Function

        Public Function GetFieldType(ByVal ordinal As Integer) As Type
            Return Types(ordinal)
        End Function

        Public Function GetOrdinal(ByVal name As String) As Integer
            For i As Integer = 0 To Names.Count - 1
                If String.Equals(Names(i), name, StringComparison.CurrentCultureIgnoreCase) Then Return i
            Next
            Throw New IndexOutOfRangeException(name)
        End Function

        Public Function IsDBNull(ByVal ordinal As Integer) As Boolean
            Return TypeOf GetValue(ordinal) Is DBNull
        End Function

        Public Function GetString(ByVal ordinal As Integer) As String
            Return CStr(GetValue(ordinal))
        End Function

        Public Sub Close()
            closed = True
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Implements IDisposable

        Public Property SelectCommand As OleDbCommand

        Public Sub New()
        End Sub

        Public Sub New(ByVal selectCommand As OleDbCommand)
            Me.SelectCommand = selectCommand
        End Sub

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            SelectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        ''' <summary>Adds the result's rows to the table; columns missing from it are added first (a repeated name gets 1, 2 … appended).</summary>
        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Dim r As OleDbDataReader = SelectCommand.ExecuteReader()
            Dim map(r.FieldCount - 1) As Integer
            Dim seen As New HashSet(Of String)(StringComparer.CurrentCultureIgnoreCase)
            For i As Integer = 0 To r.FieldCount - 1
                Dim name As String = r.GetName(i), n As Integer = 0
                While seen.Contains(name)
                    n += 1
                    name = r.GetName(i) & n
                End While
                seen.Add(name)
                If Not dataTable.Columns.Contains(name) Then dataTable.Columns.Add(name, r.GetFieldType(i))
                map(i) = dataTable.Columns.IndexOf(name)
            Next
            dataTable.BeginLoadData()
            For Each values As Object() In r.Rows
                Dim row As DataRow = dataTable.NewRow()
                For i As Integer = 0 To values.Length - 1
                    row(map(i)) = values(i)
                Next
                dataTable.Rows.Add(row)
            Next
            dataTable.EndLoadData()
            dataTable.AcceptChanges()
            Return r.Rows.Count
        End Function

        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            If Not dataSet.Tables.Contains(srcTable) Then dataSet.Tables.Add(srcTable)
            Return Fill(dataSet.Tables(srcTable))
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    <SqliteFunction(Name:="Month", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class JetMonth
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Dim d As Object = JetSql.AsDate(args(0))
            Return If(TypeOf d Is DBNull, d, CType(d, DateTime).Month)
        End Function
    End Class

    <SqliteFunction(Name:="Year", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class JetYear
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Dim d As Object = JetSql.AsDate(args(0))
            Return If(TypeOf d Is DBNull, d, CType(d, DateTime).Year)
        End Function
    End Class

    ''' <summary>Mid(text, start[, length]) of Jet, 1-based.</summary>
    <SqliteFunction(Name:="Mid", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend Class JetMid
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If TypeOf args(0) Is DBNull Then Return DBNull.Value
            Dim s As String = Convert.ToString(args(0), Globalization.CultureInfo.InvariantCulture)
            Return If(args.Length > 2, Mid(s, CInt(args(1)), CInt(args(2))), Mid(s, CInt(args(1))))
        End Function
    End Class

End Namespace
