Imports System.Globalization

Namespace Cylaza.Sysatro.CAS.Domain
    Public Class GenFunction

        ' Parses sDate in exactly the format sFormat; False when it is missing, empty or malformed.
        Public Function ConvertToDate(ByVal sDate As String, ByRef dtDate As DateTime, ByVal sFormat As String) As Boolean
            Return DateTime.TryParseExact(sDate, sFormat, CultureInfo.InvariantCulture, DateTimeStyles.None, dtDate)
        End Function
    End Class
End Namespace
