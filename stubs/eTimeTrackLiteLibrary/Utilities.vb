' Stand-in for the product's shared library: the helpers that the scheduler calls.
Imports System.Text.RegularExpressions

Namespace Utilities

    Public Class CommonFunctions
        Public Shared Function IsValidEMailAddress(ByVal address As String) As Boolean
            Return Regex.IsMatch(address, "^[^@\s,]+@[^@\s,]+\.[^@\s,]+$")
        End Function
    End Class

    Public Class DateFormat
        ''' <summary>Minutes as hours:minutes, "01:15" for 75.</summary>
        Public Function ConvertMinuteToProperFormat(ByVal minutes As Integer) As String
            Return (minutes \ 60).ToString("00") & ":" & (minutes Mod 60).ToString("00")
        End Function
    End Class
End Namespace
