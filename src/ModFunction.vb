Imports MyAuthen.NHSOJsonAuthen
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports Newtonsoft.Json

Module ModFunction
    Public myHost As String = "203.0.113.10"
    Public myPort As String = "3306"
    Public myUser As String = "dbuser"
    Public myPassword As String = "YOUR_DB_PASSWORD"

    ''' <summary>
    ''' Only the first eight characters are read. Shorter or non-date input throws and yields an
    ''' empty string. For example, "20240115" gives "15 Jan 2024" under an English culture.
    ''' </summary>
    Public Function ThaidateBudh(ByVal strString As String) As String
        Dim myDateT As String = ""
        If strString = "" Then
            myDateT = ""
        Else
            Try
                myDateT = Date.ParseExact(strString.ToString.Substring(0, 4) & strString.ToString.Substring(4, 4), "yyyyMMdd", System.Globalization.CultureInfo.CurrentCulture).ToString("d MMM yyyy")
            Catch ex As Exception
                myDateT = ""
            End Try
        End If
        Return myDateT
    End Function
End Module
