' Part of the stand-in for the company data-access library (Byd.Connection): SQL Server functions that
' SQLite lacks, registered with Mono.Data.Sqlite for every connection. SqlTranslator rewrites the T-SQL
' to call them (tsql_*), or the SQL calls them by their own name (LEN, GETDATE, SERVERPROPERTY).
' Dates are text in one form, "yyyy-MM-dd HH:mm:ss.fff", which DATETIME columns read back as DateTime.
Imports System.Globalization
Imports Mono.Data.Sqlite

Namespace Byd.Connection

    Friend Module SqlFunctions

        Friend Const DateTimeFormat As String = "yyyy-MM-dd HH:mm:ss.fff"
        Private ReadOnly DateFormats As String() = {"yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-dd HH:mm", "yyyy-MM-dd", "yyyy-MM-ddTHH:mm:ss.FFFFFFF"}
        Private _registered As Boolean

        Friend Sub Register()
            If _registered Then Return
            _registered = True
            For Each t As Type In {GetType(TsqlAdd), GetType(TsqlConvert), GetType(TsqlLeft), GetType(TsqlRight), _
                                   GetType(TsqlLen), GetType(TsqlGetDate), GetType(TsqlServerProperty)}
                SqliteFunction.RegisterFunction(t)
            Next
        End Sub

        Friend Function Text(ByVal value As Object) As String
            ' In CONVERT to text, doubles use the round-trip "R" form, so 1234567.0 becomes
            ' "1234567", whereas SQL Server's default style gives at most six significant digits
            ' ("1.23457e+006").
            If TypeOf value Is Double Then Return CDbl(value).ToString("R", CultureInfo.InvariantCulture)
            Return Convert.ToString(value, CultureInfo.InvariantCulture)
        End Function

        ' Our stored date text (GETDATE, SetDate, CONVERT to a date type), as SQL Server's datetime.
        Friend Function TryDate(ByVal value As Object, ByRef result As DateTime) As Boolean
            Return TypeOf value Is String AndAlso _
                DateTime.TryParseExact(CStr(value), DateFormats, CultureInfo.InvariantCulture, DateTimeStyles.None, result)
        End Function

        Friend Function ToDate(ByVal value As Object) As DateTime
            Dim d As DateTime
            If TryDate(value, d) Then Return d
            Dim s As String = Text(value).Trim()
            If s.Length = 8 AndAlso DateTime.TryParseExact(s, "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then Return d
            Return DateTime.Parse(s, CultureInfo.InvariantCulture)
        End Function

        Friend Function ToNumber(ByVal value As Object) As Object
            If TypeOf value Is Long OrElse TypeOf value Is Double Then Return value
            Dim s As String = Text(value).Trim()
            Dim l As Long
            If Long.TryParse(s, NumberStyles.Integer, CultureInfo.InvariantCulture, l) Then Return l
            Return Double.Parse(s, NumberStyles.Float, CultureInfo.InvariantCulture)
        End Function

    End Module

    ''' <summary>T-SQL "a + b": text + text joins (SQL Server's rule for two strings), otherwise adds.</summary>
    <SqliteFunction(Name:="tsql_add", Arguments:=2, FuncType:=FunctionType.Scalar)>
    Friend Class TsqlAdd
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) OrElse IsDBNull(args(1)) Then Return DBNull.Value
            If TypeOf args(0) Is String AndAlso TypeOf args(1) Is String Then Return CStr(args(0)) & CStr(args(1))
            Dim a As Object = ToNumber(args(0)), b As Object = ToNumber(args(1))
            If TypeOf a Is Long AndAlso TypeOf b Is Long Then Return CLng(a) + CLng(b)
            Return Convert.ToDouble(a) + Convert.ToDouble(b)
        End Function
    End Class

    ''' <summary>CONVERT(type, value[, style]) with the type passed as text: tsql_convert('varchar(8)', x, 112).</summary>
    <SqliteFunction(Name:="tsql_convert", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend Class TsqlConvert
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Dim value As Object = args(1)
            If IsDBNull(value) Then Return DBNull.Value
            Dim type As String = CStr(args(0)).ToLowerInvariant()
            Dim size As Integer = -1, scale As Integer = 0
            Dim open As Integer = type.IndexOf("("c)
            If open > 0 Then
                Dim parts As String() = type.Substring(open + 1).TrimEnd(")"c).Split(","c)
                If parts(0).Trim() <> "max" Then size = CInt(parts(0))
                If parts.Length > 1 Then scale = CInt(parts(1))
                type = type.Substring(0, open).Trim()
            End If
            Dim style As Integer = If(args.Length > 2 AndAlso Not IsDBNull(args(2)), CInt(args(2)), -1)
            Select Case type
                Case "varchar", "nvarchar", "char", "nchar", "sysname"
                    Dim d As DateTime, s As String
                    If style = 112 AndAlso TryDate(value, d) Then
                        s = d.ToString("yyyyMMdd", CultureInfo.InvariantCulture)
                    ElseIf style = 120 AndAlso TryDate(value, d) Then
                        s = d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
                    Else
                        s = Text(value)
                    End If
                    If size < 0 Then size = If(type = "sysname", 128, 30)
                    If s.Length > size Then s = s.Substring(0, size)
                    If type.EndsWith("char") AndAlso Not type.EndsWith("varchar") Then s = s.PadRight(size)
                    Return s
                Case "int", "bigint", "smallint", "tinyint"
                    If TypeOf value Is String AndAlso CStr(value).Trim() = String.Empty Then Return 0L
                    Dim n As Object = ToNumber(value)
                    ' In this stub a string such as '1.5' converts to int as 1, whereas SQL Server
                    ' fails to convert that varchar to int.
                    If TypeOf n Is Double Then Return CLng(Math.Truncate(CDbl(n)))
                    Return n
                Case "decimal", "numeric"
                    Dim m As Decimal = Math.Round(Convert.ToDecimal(ToNumber(value), CultureInfo.InvariantCulture), scale, MidpointRounding.AwayFromZero)
                    If scale = 0 Then Return CLng(m)
                    Return CDbl(m)
                Case "float", "real"
                    Return Convert.ToDouble(ToNumber(value))
                Case "date"
                    Return ToDate(value).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
                Case "datetime", "datetime2", "smalldatetime"
                    Return ToDate(value).ToString(DateTimeFormat, CultureInfo.InvariantCulture)
            End Select
            Return value
        End Function
    End Class

    ''' <summary>LEFT(text, n).</summary>
    <SqliteFunction(Name:="tsql_left", Arguments:=2, FuncType:=FunctionType.Scalar)>
    Friend Class TsqlLeft
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) OrElse IsDBNull(args(1)) Then Return DBNull.Value
            Dim s As String = Text(args(0))
            ' In this stub a negative length gives an empty string, whereas SQL Server's LEFT
            ' raises an invalid length error.
            Return s.Substring(0, Math.Max(0, Math.Min(s.Length, CInt(args(1)))))
        End Function
    End Class

    ''' <summary>RIGHT(text, n).</summary>
    <SqliteFunction(Name:="tsql_right", Arguments:=2, FuncType:=FunctionType.Scalar)>
    Friend Class TsqlRight
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) OrElse IsDBNull(args(1)) Then Return DBNull.Value
            Dim s As String = Text(args(0))
            ' A negative length likewise gives an empty string, where SQL Server's RIGHT raises an
            ' error.
            Dim n As Integer = Math.Max(0, Math.Min(s.Length, CInt(args(1))))
            Return s.Substring(s.Length - n)
        End Function
    End Class

    ''' <summary>LEN(text): length without trailing blanks.</summary>
    <SqliteFunction(Name:="LEN", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class TsqlLen
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) Then Return DBNull.Value
            Return CLng(Text(args(0)).TrimEnd(" "c).Length)
        End Function
    End Class

    ''' <summary>GETDATE(): the local date and time; GETDATE(-n) is SqlTranslator's form of "GETDATE() - n".</summary>
    <SqliteFunction(Name:="GETDATE", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend Class TsqlGetDate
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Dim d As DateTime = DateTime.Now
            If args.Length > 0 Then d = d.AddDays(Convert.ToDouble(args(0)))
            ' Milliseconds are kept exactly, whereas SQL Server's datetime rounds them to steps of
            ' .000, .003 or .007 seconds.
            Return d.ToString(DateTimeFormat, CultureInfo.InvariantCulture)
        End Function
    End Class

    ''' <summary>SERVERPROPERTY(name): the machine name of this computer, which holds the database file.</summary>
    <SqliteFunction(Name:="SERVERPROPERTY", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class TsqlServerProperty
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Select Case Text(args(0)).ToLowerInvariant()
                Case "machinename", "servername"
                    Return Environment.MachineName
            End Select
            ' In this stub any other property name gives NULL, while SQL Server answers many more,
            ' such as Edition or ProductVersion.
            Return DBNull.Value
        End Function
    End Class

End Namespace
