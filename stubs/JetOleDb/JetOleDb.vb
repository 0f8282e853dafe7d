' Stand-in for the Jet 4.0 OLE DB provider (System.Data.OleDb) and ADOX over SQLite.
' The program keeps its Jet code: connection strings, ? parameters and Jet SQL. Each statement is
' translated to SQLite here, and values are converted by the declared Jet column types, as Jet
' converts them: strings are parsed under the current culture, dates are stored as
' 'yyyy-MM-dd HH:mm:ss' text, and reads give DateTime, Double, Integer, Boolean or String.
' Public signatures use only plain types, so the program needs no reference to System.Data.
Option Strict On
Option Infer On

Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports Sq = Mono.Data.Sqlite

Namespace System.Data

    ''' <summary>
    ''' Only Closed and Open exist here, with their real values 0 and 1. System.Data.ConnectionState
    ''' also has Connecting, Executing, Fetching and Broken, and this stub never reports those.
    ''' </summary>
    Public Enum ConnectionState
        Closed = 0
        Open = 1
    End Enum

End Namespace

Namespace System.Data.OleDb

    Public Class OleDbException
        Inherits Exception

        ''' <summary>
        ''' This constructor is public here, but the real OleDbException has no public constructor.
        ''' The real class also carries an Errors collection and an ErrorCode, which this stub
        ''' lacks.
        ''' </summary>
        Public Sub New(message As String, Optional inner As Exception = Nothing)
            MyBase.New(message, inner)
        End Sub
    End Class

    Public Class OleDbConnection
        Implements IDisposable

        Friend Native As Sq.SqliteConnection
        Private ReadOnly tables As New Dictionary(Of String, List(Of KeyValuePair(Of String, String)))(StringComparer.OrdinalIgnoreCase)

        Shared Sub New()
            Sq.SqliteFunction.RegisterFunction(GetType(JetIsNumeric))
            Sq.SqliteFunction.RegisterFunction(GetType(JetString))
            Sq.SqliteFunction.RegisterFunction(GetType(JetLen))
        End Sub

        Public Sub New()
            Me.New("")
        End Sub

        Public Sub New(connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public Property ConnectionString As String

        Public ReadOnly Property State As ConnectionState
            Get
                Return If(Native Is Nothing, ConnectionState.Closed, ConnectionState.Open)
            End Get
        End Property

        ' Like Jet, a missing file is an error: nothing is created here.
        Public Sub Open()
            If Native IsNot Nothing Then Throw New InvalidOperationException("The connection was not closed. The connection's current state is open.")
            Dim dbFile = DataSourceOf(ConnectionString)
            If dbFile = "" OrElse Not File.Exists(dbFile) Then Throw New OleDbException("Could not find file '" & dbFile & "'.")
            Dim cn As New Sq.SqliteConnection("Data Source=" & dbFile & ";FailIfMissing=True")
            Try
                cn.Open()
            Catch ex As Exception
                cn.Dispose()
                Throw New OleDbException(ex.Message, ex)
            End Try
            Native = cn
        End Sub

        Public Sub Close()
            If Native IsNot Nothing Then Native.Dispose()
            Native = Nothing
            tables.Clear()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        ' "Data Source=<path>" from a Jet connection string. Provider and password are ignored.
        ' Backslashes become slashes where the system uses slashes, as SQLite gets the path as is.
        Friend Shared Function DataSourceOf(connectionString As String) As String
            ' A real OleDbConnection refuses a connection string that names no Provider, but here
            ' none is needed. Without a Data Source this returns an empty path, so Open reports
            ' "Could not find file ''".
            For Each part In If(connectionString, "").Split(";"c)
                Dim eq = part.IndexOf("="c)
                If eq > 0 AndAlso part.Substring(0, eq).Replace(" ", "").Equals("DataSource", StringComparison.OrdinalIgnoreCase) Then
                    Dim dbFile = part.Substring(eq + 1).Trim().Trim(""""c, "'"c)
                    Return If(Path.DirectorySeparatorChar = "/"c, dbFile.Replace("\"c, "/"c), dbFile)
                End If
            Next
            Return ""
        End Function

        ' The columns of a table as (name, declared type) in table order, from PRAGMA table_info.
        Friend Function ColumnsOf(table As String) As List(Of KeyValuePair(Of String, String))
            Dim cols As List(Of KeyValuePair(Of String, String)) = Nothing
            If tables.TryGetValue(table, cols) Then Return cols
            cols = New List(Of KeyValuePair(Of String, String))
            Using cmd As New Sq.SqliteCommand("PRAGMA table_info(""" & table.Replace("""", """""") & """)", Native), rd = cmd.ExecuteReader()
                While rd.Read()
                    cols.Add(New KeyValuePair(Of String, String)(Convert.ToString(rd("name")), Convert.ToString(rd("type"))))
                End While
            End Using
            If cols.Count > 0 Then tables(table) = cols
            Return cols
        End Function

        Friend Sub ForgetTables()
            tables.Clear()
        End Sub
    End Class

    Public Class OleDbParameter
        Public Sub New()
        End Sub

        Public Sub New(name As String, value As Object)
            ParameterName = name
            Me.Value = value
        End Sub

        Public Property ParameterName As String
        Public Property Value As Object
    End Class

    ' Parameters bind by position to the ? marks; their names are ignored, as in OleDb.
    Public Class OleDbParameterCollection
        Private ReadOnly items As New List(Of OleDbParameter)

        Public Function Add(parameter As OleDbParameter) As OleDbParameter
            items.Add(parameter)
            Return parameter
        End Function

        Public Function AddWithValue(name As String, value As Object) As OleDbParameter
            Return Add(New OleDbParameter(name, value))
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As OleDbParameter
            Get
                Return items(index)
            End Get
        End Property

        Public Sub Clear()
            items.Clear()
        End Sub
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Public Sub New()
        End Sub

        Public Sub New(commandText As String, Optional connection As OleDbConnection = Nothing)
            Me.CommandText = commandText
            Me.Connection = connection
        End Sub

        Public Property CommandText As String = ""
        Public Property Connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Function ExecuteNonQuery() As Integer
            Return Guard(Function()
                             Using cmd = Prepare()
                                 Return cmd.ExecuteNonQuery()
                             End Using
                         End Function)
        End Function

        ' The first column of the first row, or Nothing when there is no row.
        Public Function ExecuteScalar() As Object
            Using rd = ExecuteReader()
                Return If(rd.Read() AndAlso rd.FieldCount > 0, rd.GetValue(0), Nothing)
            End Using
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return Guard(Function()
                             Dim cmd = Prepare()
                             Try
                                 Return New OleDbDataReader(cmd, cmd.ExecuteReader())
                             Catch
                                 cmd.Dispose()
                                 Throw
                             End Try
                         End Function)
        End Function

        ''' <summary>
        ''' This body is empty because each Execute call makes and disposes its own SQLite command.
        ''' Unlike the real OleDbCommand.Dispose, it therefore releases nothing.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

        Private Function Prepare() As Sq.SqliteCommand
            If Connection Is Nothing OrElse Connection.Native Is Nothing Then Throw New InvalidOperationException("The command needs an open connection.")
            Dim targets As New List(Of String)
            Dim cmd As New Sq.SqliteCommand(JetSql.Translate(CommandText, Connection, targets), Connection.Native)
            If targets.Count > Parameters.Count Then Throw New OleDbException("No value given for one or more required parameters.")
            For i = 0 To targets.Count - 1
                cmd.Parameters.AddWithValue("@p" & (i + 1), JetSql.ToStore(Parameters(i).Value, targets(i)))
            Next
            Return cmd
        End Function

        Private Shared Function Guard(Of T)(work As Func(Of T)) As T
            Try
                Return work()
            Catch ex As OleDbException
                Throw
            Catch ex As InvalidOperationException
                Throw
            Catch ex As Exception
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Function
    End Class

    Public Class OleDbDataReader
        Implements IDisposable

        Private cmd As Sq.SqliteCommand
        Private rd As Sq.SqliteDataReader
        Private ReadOnly names() As String
        Private ReadOnly types() As String

        Friend Sub New(cmd As Sq.SqliteCommand, rd As Sq.SqliteDataReader)
            Me.cmd = cmd
            Me.rd = rd
            ReDim names(rd.FieldCount - 1)
            ReDim types(rd.FieldCount - 1)
            For i = 0 To rd.FieldCount - 1
                ' Unnamed expressions are called Expr1000, Expr1001, ... as in Jet.
                names(i) = rd.GetName(i)
                If Not Regex.IsMatch(names(i), "^[\p{L}\p{N}_ ]+$") Then names(i) = "Expr" & (1000 + i)
                types(i) = rd.GetDataTypeName(i)
            Next
        End Sub

        Public Function Read() As Boolean
            ' A closed reader returns False here. The real OleDbDataReader throws
            ' InvalidOperationException when Read is called after Close.
            Return rd IsNot Nothing AndAlso rd.Read()
        End Function

        Public ReadOnly Property FieldCount As Integer
            Get
                Return names.Length
            End Get
        End Property

        Public Function GetName(i As Integer) As String
            Return names(i)
        End Function

        ' Case-insensitive, as Jet column names are.
        Public Function GetOrdinal(name As String) As Integer
            Dim i = Array.FindIndex(names, Function(n) String.Equals(n, name, StringComparison.OrdinalIgnoreCase))
            If i < 0 Then Throw New IndexOutOfRangeException(name)
            Return i
        End Function

        ''' <summary>
        ''' Access here is untyped only: the real reader's GetString, GetInt32 and GetDateTime are
        ''' absent. Callers must cast what GetValue returns, whose type FromStore picks from the
        ''' column's declared type.
        ''' </summary>
        Public Function GetValue(i As Integer) As Object
            If rd Is Nothing Then Throw New InvalidOperationException("The reader is closed.")
            Return JetSql.FromStore(rd.GetValue(i), types(i))
        End Function

        Public Function IsDBNull(i As Integer) As Boolean
            Return TypeOf GetValue(i) Is DBNull
        End Function

        Default Public ReadOnly Property Item(i As Integer) As Object
            Get
                Return GetValue(i)
            End Get
        End Property

        Default Public ReadOnly Property Item(name As String) As Object
            Get
                Return GetValue(GetOrdinal(name))
            End Get
        End Property

        Public Sub Close()
            If rd IsNot Nothing Then rd.Dispose()
            If cmd IsNot Nothing Then cmd.Dispose()
            rd = Nothing
            cmd = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    ' Jet SQL to SQLite, and values between Jet column types and their SQLite storage.
    Friend Module JetSql
        Private ReadOnly TokenRx As New Regex("'(?:[^']|'')*'?|""(?:[^""]|"""")*""?|#[^#]*#|\[[^\]]*\]|[\p{L}_][\p{L}\p{N}_]*|\d+(?:\.\d+)?(?:[eE][+-]?\d+)?|\s+|<>|<=|>=|\|\||.", RegexOptions.Singleline)
        Private Const TextFunctions As String = " STRING TRIM LTRIM RTRIM REPLACE UPPER LOWER SUBSTR "
        Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
        Private Const Iso As String = "yyyy-MM-dd HH:mm:ss"

        ' Translates one statement. For each ? (now @p1, @p2, ...) the declared type of the column
        ' it is compared with or assigned to goes into targets, "" where that is not known.
        Function Translate(text As String, conn As OleDbConnection, targets As List(Of String)) As String
            Dim t As New List(Of String)
            For Each m As Match In TokenRx.Matches(If(text, ""))
                t.Add(m.Value)
            Next
            Dim first = NextSig(t, -1)
            Dim verb = If(first < 0, "", t(first).ToUpperInvariant())
            If verb = "CREATE" OrElse verb = "ALTER" OrElse verb = "DROP" Then conn.ForgetTables()
            If verb = "CREATE" AndAlso NextSig(t, first) > 0 AndAlso t(NextSig(t, first)).ToUpperInvariant() = "TABLE" Then Return TranslateCreate(text)

            ' Declared types of the columns of every table the statement names.
            Dim cols As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Dim insertCols As New List(Of String)
            Dim valuesOpen = -1
            For i = 0 To t.Count - 1
                Dim u = t(i).ToUpperInvariant()
                Dim j = NextSig(t, i)
                If (u = "FROM" OrElse u = "JOIN" OrElse u = "INTO" OrElse u = "UPDATE") AndAlso j > 0 AndAlso IsIdent(t(j)) Then
                    For Each c In conn.ColumnsOf(Bare(t(j)))
                        If Not cols.ContainsKey(c.Key) Then cols(c.Key) = c.Value
                        If u = "INTO" Then insertCols.Add(c.Key)
                    Next
                    Dim k = NextSig(t, j)
                    If u = "INTO" AndAlso k > 0 AndAlso t(k) = "(" Then
                        insertCols.Clear()
                        For c = k + 1 To MatchParen(t, k) - 1
                            If IsIdent(t(c)) Then insertCols.Add(Bare(t(c)))
                        Next
                    End If
                ElseIf u = "VALUES" AndAlso verb = "INSERT" AndAlso j > 0 AndAlso t(j) = "(" Then
                    valuesOpen = j
                End If
            Next

            ' Literals: #date# becomes ISO text, "text" becomes 'text', & becomes ||.
            For i = 0 To t.Count - 1
                If t(i).StartsWith("#") Then
                    Dim d As Date
                    If Not Date.TryParse(t(i).Trim("#"c).Trim(), Inv, DateTimeStyles.None, d) Then Throw New OleDbException("Syntax error in date in query expression '" & t(i) & "'.")
                    t(i) = "'" & d.ToString(Iso, Inv) & "'"
                ElseIf t(i).StartsWith("""") Then
                    t(i) = "'" & t(i).Trim(""""c).Replace("""""", """").Replace("'", "''") & "'"
                ElseIf t(i) = "&" Then
                    ' SQLite's || yields NULL when either side is NULL, while Jet's & treats a
                    ' NULL side as empty text. For example, 'a' & NULL is 'a' in Jet but NULL
                    ' here.
                    t(i) = "||"
                End If
            Next

            ' IIF(c, a, b) -> (CASE WHEN c THEN a ELSE b END), from the last one back, so that the
            ' arguments of each one hold no untranslated IIF.
            For i = t.Count - 1 To 0 Step -1
                Dim open = NextSig(t, i)
                If Not t(i).Equals("IIF", StringComparison.OrdinalIgnoreCase) OrElse open < 0 OrElse t(open) <> "(" Then Continue For
                Dim close = MatchParen(t, open)
                Dim commas = TopCommas(t, open, close)
                If commas.Count <> 2 Then Throw New OleDbException("Wrong number of arguments used with function in query expression 'IIF'.")
                t(i) = "(CASE WHEN "
                t(open) = ""
                t(commas(0)) = " THEN "
                t(commas(1)) = " ELSE "
                t(close) = " END)"
            Next

            ' Jet's + joins text: where one side is a text literal, text column or text function.
            For i = 0 To t.Count - 1
                If t(i) <> "+" Then Continue For
                Dim p = PrevSig(t, i), n = NextSig(t, i)
                If (p >= 0 AndAlso IsTextOperand(t, p, cols, True)) OrElse (n >= 0 AndAlso IsTextOperand(t, n, cols, False)) Then t(i) = "||"
            Next

            ' SELECT [DISTINCT] TOP n -> LIMIT n at the end.
            Dim limit As String = Nothing
            If verb = "SELECT" Then
                Dim k = NextSig(t, first)
                If k > 0 AndAlso t(k).ToUpperInvariant().StartsWith("DISTINCT") Then t(k) = "DISTINCT" : k = NextSig(t, k)
                Dim n = If(k > 0, NextSig(t, k), -1)
                If n > 0 AndAlso t(k).ToUpperInvariant() = "TOP" AndAlso Char.IsDigit(t(n)(0)) Then
                    ' LIMIT n returns exactly n rows. Jet's TOP n also returns the rows tied with
                    ' the last one under the ORDER BY.
                    limit = t(n)
                    t(k) = ""
                    t(n) = ""
                End If
            End If

            ' ? -> @pN, each with the type of its column: the INSERT column at its place in VALUES,
            ' else the column before it (col = ?, col BETWEEN ? AND ?, col LIKE ?).
            Dim valuesClose = If(valuesOpen >= 0, MatchParen(t, valuesOpen), -1)
            For i = 0 To t.Count - 1
                If t(i) <> "?" Then Continue For
                Dim col = ""
                If i > valuesOpen AndAlso i < valuesClose Then
                    Dim place = TopCommas(t, valuesOpen, i).Count
                    If place < insertCols.Count Then col = insertCols(place)
                Else
                    col = ColumnBefore(t, i)
                End If
                Dim decl As String = Nothing
                targets.Add(If(col <> "" AndAlso cols.TryGetValue(col, decl), decl, ""))
                t(i) = "@p" & targets.Count
            Next

            ' Operators not rewritten above pass through as they are. For example, / between two
            ' whole numbers divides as integers in SQLite, so 7/2 gives 3 here where Jet gives
            ' 3.5.
            Dim sql = String.Concat(t).Trim().TrimEnd(";"c).TrimEnd()
            Return If(limit Is Nothing, sql, sql & " LIMIT " & limit)
        End Function

        ' CREATE TABLE with Jet types. COUNTER/AUTOINCREMENT become INTEGER PRIMARY KEY
        ' AUTOINCREMENT, MEMO becomes MEMO TEXT, other type names stay, so that values can be mapped
        ' back by them. Text columns compare without case, as in Jet.
        Private Function TranslateCreate(text As String) As String
            Dim open = text.IndexOf("("c), close = text.LastIndexOf(")"c)
            If open < 0 OrElse close < open Then Return text
            Dim defs As New List(Of String)
            Dim counter = False
            For Each d In SplitTop(text.Substring(open + 1, close - open - 1))
                Dim m = Regex.Match(d, "^\s*(\[[^\]]+\]|[\p{L}\p{N}_]+)\s+([\p{L}_]+)(\s*\([^)]*\))?(.*)$", RegexOptions.Singleline)
                If Regex.IsMatch(d, "^\s*(CONSTRAINT\s+\S+\s+)?PRIMARY\s+KEY", RegexOptions.IgnoreCase) Then
                    If Not counter Then defs.Add(d)
                    Continue For
                ElseIf Not m.Success Then
                    defs.Add(d)
                    Continue For
                End If
                Dim name = m.Groups(1).Value, typ = m.Groups(2).Value.ToUpperInvariant()
                Dim rest = Regex.Replace(m.Groups(4).Value, "\bWITH\s+COMP(RESSION)?\b", "", RegexOptions.IgnoreCase)
                ' SQLite's NOCASE folds only ASCII letters, as does its LIKE. So 'Ä' and 'ä' still
                ' compare as different here, unlike in Jet.
                If Not rest.ToUpperInvariant().Contains("COLLATE") AndAlso Kind(typ) = "S" Then rest = " COLLATE NOCASE" & rest
                Select Case typ
                    Case "COUNTER", "AUTOINCREMENT", "IDENTITY"
                        counter = True
                        defs.Add(name & " INTEGER PRIMARY KEY AUTOINCREMENT" & Regex.Replace(rest, "\bPRIMARY\s+KEY\b", "", RegexOptions.IgnoreCase))
                    Case "MEMO", "NOTE", "LONGTEXT"
                        defs.Add(name & " MEMO TEXT" & rest)
                    Case Else
                        defs.Add(name & " " & m.Groups(2).Value & m.Groups(3).Value & rest)
                End Select
            Next
            Return text.Substring(0, open + 1) & String.Join(", ", defs) & text.Substring(close)
        End Function

        ' D date, F floating, I integer, B yes/no, S text, "" unknown (an expression).
        Function Kind(declType As String) As String
            Dim u = If(declType, "").ToUpperInvariant()
            If u = "" Then Return ""
            If u.Contains("DATE") OrElse u.Contains("TIME") Then Return "D"
            If u.Contains("CHAR") OrElse u.Contains("TEXT") OrElse u.Contains("MEMO") OrElse u.Contains("NOTE") OrElse u.Contains("CLOB") Then Return "S"
            If u.StartsWith("BIT") OrElse u.StartsWith("YESNO") OrElse u.StartsWith("BOOL") OrElse u.StartsWith("LOGICAL") Then Return "B"
            If u.Contains("DOUB") OrElse u.Contains("FLOA") OrElse u.Contains("REAL") OrElse u.Contains("SINGLE") OrElse u.Contains("CURRENCY") OrElse u.Contains("MONEY") OrElse u.Contains("DECIMAL") OrElse u.Contains("NUMERIC") Then Return "F"
            If u.Contains("INT") OrElse u.Contains("LONG") OrElse u.Contains("COUNTER") OrElse u.Contains("AUTOINC") OrElse u.Contains("BYTE") OrElse u.Contains("SHORT") Then Return "I"
            Return ""
        End Function

        ' A bound value as Jet would store it in a column of this type. A string is parsed under the
        ' current culture, as Jet does: "19,9" in de-AT is 19.9.
        Function ToStore(value As Object, declType As String) As Object
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return DBNull.Value
            Dim k = Kind(declType), cc = CultureInfo.CurrentCulture
            Dim s = TryCast(value, String)
            If s IsNot Nothing AndAlso k <> "S" AndAlso k <> "" Then
                s = s.Trim()
                If s = "" Then Return DBNull.Value
                Dim b As Boolean
                Select Case k
                    Case "D" : value = Date.Parse(s, cc)
                    Case "B" : value = If(Boolean.TryParse(s, b), b, Double.Parse(s, NumberStyles.Any, cc) <> 0)
                    Case Else : value = Double.Parse(s, NumberStyles.Any, cc)
                End Select
            End If
            Select Case k
                Case "D"
                    Dim d = If(TypeOf value Is Date, CDate(value), Date.FromOADate(Convert.ToDouble(value, cc)))
                    Return d.ToString(Iso, Inv)
                Case "F" : Return Convert.ToDouble(value, cc)
                Case "I" : Return Convert.ToInt64(value, cc)
                ' Yes is stored as 1, whereas Jet stores it as -1. So SQL that compares a yes/no
                ' column with -1 matches no rows here, even though reads through FromStore still
                ' give True.
                Case "B" : Return If(Convert.ToBoolean(value, cc), 1L, 0L)
                Case "S" : Return Convert.ToString(value, cc)
            End Select
            If TypeOf value Is Date Then Return CDate(value).ToString(Iso, Inv)
            If TypeOf value Is Boolean Then Return If(CBool(value), 1L, 0L)
            If TypeOf value Is Decimal OrElse TypeOf value Is Single Then Return Convert.ToDouble(value, cc)
            Return value
        End Function

        ' A stored value as Jet gives it for a column of this type. Expressions keep their SQLite
        ' type, with whole numbers as Integer and ISO date text as DateTime.
        Function FromStore(value As Object, declType As String) As Object
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return DBNull.Value
            Dim b As Boolean
            Select Case Kind(declType)
                Case "D" : Return If(TypeOf value Is Date, value, Date.Parse(Convert.ToString(value, Inv), Inv))
                ' Single, Currency and Decimal columns also read as Double here. The real provider
                ' gives Single for SINGLE or REAL columns and Decimal for CURRENCY, MONEY, DECIMAL
                ' or NUMERIC columns.
                Case "F" : Return Convert.ToDouble(value, Inv)
                ' Byte and short-integer columns also read as Integer here. The real provider
                ' gives Byte for BYTE columns and Short for SHORT or SMALLINT columns.
                Case "I" : Return Convert.ToInt32(value, Inv)
                Case "B"
                    If TypeOf value Is String Then Return If(Boolean.TryParse(CStr(value), b), b, Double.Parse(CStr(value), Inv) <> 0)
                    Return Convert.ToDouble(value, Inv) <> 0
                Case "S" : Return Convert.ToString(value, Inv)
            End Select
            If TypeOf value Is Long AndAlso CLng(value) >= Integer.MinValue AndAlso CLng(value) <= Integer.MaxValue Then Return CInt(value)
            If TypeOf value Is Decimal Then Return Convert.ToDouble(value, Inv)
            If TypeOf value Is String AndAlso Regex.IsMatch(CStr(value), "^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d$") Then Return Date.ParseExact(CStr(value), Iso, Inv)
            Return value
        End Function

        Private Function ColumnBefore(t As List(Of String), i As Integer) As String
            Dim j = PrevSig(t, i)
            While j >= 0
                Dim u = t(j).ToUpperInvariant()
                If u = "=" OrElse u = "<>" OrElse u = "<" OrElse u = ">" OrElse u = "<=" OrElse u = ">=" OrElse u = "LIKE" OrElse u = "NOT" OrElse u = "BETWEEN" Then
                    j = PrevSig(t, j)
                ElseIf u = "AND" AndAlso PrevSig(t, PrevSig(t, j)) >= 0 AndAlso t(PrevSig(t, PrevSig(t, j))).ToUpperInvariant() = "BETWEEN" Then
                    j = PrevSig(t, PrevSig(t, j))
                Else
                    Return If(IsIdent(t(j)), Bare(t(j)), "")
                End If
            End While
            Return ""
        End Function

        Private Function IsTextOperand(t As List(Of String), k As Integer, cols As Dictionary(Of String, String), before As Boolean) As Boolean
            If t(k).StartsWith("'") Then Return True
            If before AndAlso t(k) = ")" Then
                Dim depth = 0
                For j = k To 0 Step -1
                    depth += ParenDelta(t(j))
                    If depth = 0 Then Return PrevSig(t, j) >= 0 AndAlso IsTextFunction(t(PrevSig(t, j)))
                Next
                Return False
            End If
            If Not IsIdent(t(k)) Then Return False
            Dim n = NextSig(t, k)
            If n >= 0 AndAlso t(n) = "(" Then Return Not before AndAlso IsTextFunction(t(k))
            Dim decl As String = Nothing
            Return cols.TryGetValue(Bare(t(k)), decl) AndAlso Kind(decl) = "S"
        End Function

        Private Function NextSig(t As List(Of String), i As Integer) As Integer
            For j = i + 1 To t.Count - 1
                If t(j).Trim() <> "" Then Return j
            Next
            Return -1
        End Function

        Private Function PrevSig(t As List(Of String), i As Integer) As Integer
            For j = i - 1 To 0 Step -1
                If t(j).Trim() <> "" Then Return j
            Next
            Return -1
        End Function

        ' Counts parentheses in rewritten tokens too, such as "(CASE WHEN ".
        Private Function ParenDelta(token As String) As Integer
            If token.StartsWith("'") Then Return 0
            Return token.Replace(")", "").Length - token.Replace("(", "").Length
        End Function

        Private Function MatchParen(t As List(Of String), open As Integer) As Integer
            Dim depth = 0
            For j = open To t.Count - 1
                depth += ParenDelta(t(j))
                If depth = 0 Then Return j
            Next
            Throw New OleDbException("Missing ) in query expression.")
        End Function

        ' The commas directly inside the parenthesis at open, before the index stop.
        Private Function TopCommas(t As List(Of String), open As Integer, stop_ As Integer) As List(Of Integer)
            Dim result As New List(Of Integer)
            Dim depth = 0
            For j = open + 1 To stop_ - 1
                depth += ParenDelta(t(j))
                If depth = 0 AndAlso t(j) = "," Then result.Add(j)
            Next
            Return result
        End Function

        Private Function SplitTop(s As String) As List(Of String)
            Dim parts As New List(Of String)
            Dim depth = 0, start = 0
            For j = 0 To s.Length - 1
                If s(j) = "("c Then depth += 1
                If s(j) = ")"c Then depth -= 1
                If s(j) = ","c AndAlso depth = 0 Then parts.Add(s.Substring(start, j - start).Trim()) : start = j + 1
            Next
            parts.Add(s.Substring(start).Trim())
            Return parts
        End Function

        Private Function IsIdent(token As String) As Boolean
            Return token.StartsWith("[") OrElse (Char.IsLetter(token(0)) OrElse token(0) = "_"c)
        End Function

        Private Function IsTextFunction(token As String) As Boolean
            Return TextFunctions.Contains(" " & token.ToUpperInvariant() & " ")
        End Function

        Private Function Bare(token As String) As String
            Return token.Trim("["c, "]"c)
        End Function
    End Module

    ' Jet functions for SQLite: ISNUMERIC(x), STRING(n, c), LEN(x).
    <Sq.SqliteFunctionAttribute(Name:="ISNUMERIC", Arguments:=1, FuncType:=Sq.FunctionType.Scalar)>
    Friend Class JetIsNumeric
        Inherits Sq.SqliteFunction

        Public Overrides Function Invoke(args As Object()) As Object
            Dim d As Double
            ' This function returns 1 or 0, whereas Jet's IsNumeric returns -1 for true. So a test
            ' such as ISNUMERIC(x) = -1 never holds here.
            If TypeOf args(0) Is String Then Return If(Double.TryParse(CStr(args(0)), NumberStyles.Any, CultureInfo.CurrentCulture, d), 1L, 0L)
            Return If(TypeOf args(0) Is Long OrElse TypeOf args(0) Is Double, 1L, 0L)
        End Function
    End Class

    <Sq.SqliteFunctionAttribute(Name:="STRING", Arguments:=2, FuncType:=Sq.FunctionType.Scalar)>
    Friend Class JetString
        Inherits Sq.SqliteFunction

        Public Overrides Function Invoke(args As Object()) As Object
            If TypeOf args(0) Is DBNull OrElse TypeOf args(1) Is DBNull Then Return DBNull.Value
            Dim c = If(TypeOf args(1) Is String, CStr(args(1)), ChrW(Convert.ToInt32(args(1))).ToString())
            If c = "" Then Return DBNull.Value
            Return New String(c(0), Math.Max(0, Convert.ToInt32(args(0))))
        End Function
    End Class

    <Sq.SqliteFunctionAttribute(Name:="LEN", Arguments:=1, FuncType:=Sq.FunctionType.Scalar)>
    Friend Class JetLen
        Inherits Sq.SqliteFunction

        Public Overrides Function Invoke(args As Object()) As Object
            If TypeOf args(0) Is DBNull Then Return DBNull.Value
            Return CLng(Convert.ToString(args(0), CultureInfo.CurrentCulture).Length)
        End Function
    End Class

End Namespace

Namespace ADOX

    ' Made late-bound by CreateObject("ADOX.Catalog"). Create makes an empty database file.
    <ComVisible(True), ProgId("ADOX.Catalog")>
    Public Class Catalog
        Public Property ActiveConnection As Object

        Public Function Create(connectionString As String) As Object
            Dim dbFile = System.Data.OleDb.OleDbConnection.DataSourceOf(connectionString)
            If dbFile = "" Then Throw New System.Data.OleDb.OleDbException("No Data Source in the connection string.")
            If File.Exists(dbFile) Then Throw New System.Data.OleDb.OleDbException("Database already exists.")
            Try
                Using cn As New Sq.SqliteConnection("Data Source=" & dbFile), cmd As New Sq.SqliteCommand("PRAGMA user_version = 1", cn)
                    cn.Open()
                    cmd.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                Throw New System.Data.OleDb.OleDbException(ex.Message, ex)
            End Try
            ' The real ADOX Catalog.Create returns an open ADO Connection. Here the return value
            ' and ActiveConnection are an OleDbConnection that has not been opened yet.
            ActiveConnection = New System.Data.OleDb.OleDbConnection(connectionString)
            Return ActiveConnection
        End Function
    End Class

End Namespace
