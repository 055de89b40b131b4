' Stand-in for Byd.Connection.DBHelper of the company data-access library (Byd.Connection), which is not
' available: converters of database values that give the type's empty value for DBNull or Nothing.
Imports System.Globalization

Namespace Byd.Connection

    Public Class DBHelper

        Private Shared Function IsEmpty(ByVal value As Object) As Boolean
            Return value Is Nothing OrElse IsDBNull(value) OrElse (TypeOf value Is String AndAlso CStr(value).Trim() = String.Empty)
        End Function

        Public Shared Function GetString(ByVal value As Object) As String
            If value Is Nothing OrElse IsDBNull(value) Then Return String.Empty
            Return value.ToString()
        End Function

        Public Shared Function GetInt(ByVal value As Object) As Integer
            If IsEmpty(value) Then Return 0
            Return Convert.ToInt32(value)
        End Function

        Public Shared Function GetLong(ByVal value As Object) As Long
            If IsEmpty(value) Then Return 0
            Return Convert.ToInt64(value)
        End Function

        Public Shared Function GetDecimal(ByVal value As Object) As Decimal
            If IsEmpty(value) Then Return 0D
            Return Convert.ToDecimal(value)
        End Function

        Public Shared Function GetDateTime(ByVal value As Object) As DateTime
            If IsEmpty(value) Then Return DateTime.MinValue
            If TypeOf value Is DateTime Then Return CDate(value)
            Return DateTime.Parse(value.ToString(), CultureInfo.InvariantCulture)
        End Function

    End Class

End Namespace
