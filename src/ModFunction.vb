' Shared helpers: database settings, a date formatter, a JSON caller for a local agent service and
' a patient lookup. FindHN rebuilds its connection string from the module fields on each call, and
' each caller creates and disposes its own client or connection.
Imports MySql.Data.MySqlClient
Imports Newtonsoft.Json

Module ModFunction
    Public myHost As String = "203.0.113.10"
    Public myPort As String = "3306"
    Public myUser As String = "dbuser"
    Public myPassword As String = "YOUR_DB_PASSWORD"
    Public myDatabase As String = "hospital"

    Public Function ThaidateBudh(ByVal strDate As String) As String
        Dim myDateT As String = ""
        If strDate = "" Then
            myDateT = ""
        Else
            Try
                ' Parses only the first eight characters as yyyyMMdd; input shorter than that or
                ' not a valid date is caught and yields "".
                myDateT = Date.ParseExact(strDate.Substring(0, 4) & strDate.Substring(4, 4), "yyyyMMdd", System.Globalization.CultureInfo.CurrentCulture).ToString("d MMM yyyy")
            Catch ex As Exception
                myDateT = ""
            End Try
        End If
        Return myDateT
    End Function

    ''' <summary>
    ''' Asks the NHSO agent: a GET, or a POST of body as JSON, read into T.
    ''' </summary>
    Public Function CallAgent(Of T)(ByVal path As String, Optional ByVal body As Object = Nothing) As T
        Using web As New Net.WebClient With {.Encoding = Text.Encoding.UTF8}
            web.Headers(Net.HttpRequestHeader.ContentType) = "application/json"
            Dim url As String = "http://localhost:8189" & path
            ' Sends a GET when body is Nothing, otherwise POSTs body as JSON; network and parse
            ' errors reach the caller.
            Return JsonConvert.DeserializeObject(Of T)(If(body Is Nothing, web.DownloadString(url), web.UploadString(url, JsonConvert.SerializeObject(body))))
        End Using
    End Function

    ''' <summary>
    ''' The patient's HN for the card's pid, or "" when no row matches.
    ''' </summary>
    Public Function FindHN(ByVal cid As String) As String
        Using conn As New MySqlConnection("server=" & myHost & ";port=" & myPort & ";user id=" & myUser & ";password=" & myPassword & ";database=" & myDatabase)
            conn.Open()
            Dim cmd As New MySqlCommand("SELECT hn FROM patient WHERE cid = @cid", conn)
            cmd.Parameters.AddWithValue("@cid", cid)
            ' With no matching row ExecuteScalar returns Nothing, which the concatenation turns
            ' into "".
            Return "" & cmd.ExecuteScalar()
        End Using
    End Function
End Module
