' Stand-in for the NHSO smart card agent, the card reader and the NHSO service behind it: answers
' the agent's web API on localhost:8189. The card in the reader is the JSON file named on the
' command line, read at each request; claim codes are kept in memory.
Imports Newtonsoft.Json.Linq

Public Module Agent
    Dim lastRead As JObject
    Dim codes As New List(Of JObject)
    Dim random As New Random()

    Public Sub Main(ByVal args As String())
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://localhost:8189/")
        listener.Start()
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Dim answer As JObject
            Try
                answer = Reply(context.Request, args(0))
            Catch ex As Exception
                context.Response.StatusCode = 400
                answer = New JObject From {{"message", ex.Message}}
            End Try
            Dim bytes As Byte() = Text.Encoding.UTF8.GetBytes(answer.ToString())
            context.Response.ContentType = "application/json; charset=utf-8"
            context.Response.OutputStream.Write(bytes, 0, bytes.Length)
            context.Response.Close()
        Loop
    End Sub

    Function Reply(ByVal request As HttpListenerRequest, ByVal cardFile As String) As JObject
        Dim path As String = request.Url.AbsolutePath
        If path.StartsWith("/api/smartcard/") Then
            Dim card As JObject = JObject.Parse(IO.File.ReadAllText(cardFile))
            If path = "/api/smartcard/read-card-only" Then
                Return New JObject(card.Properties().Where(Function(p) {"pid", "titleName", "fname", "lname", "nation", "birthDate", "sex", "image"}.Contains(p.Name)))
            End If
            card("correlationId") = Guid.NewGuid().ToString()
            If request.QueryString("readImageFlag") = "false" Then card.Remove("image")
            lastRead = card
            Return card
        ElseIf path.StartsWith("/api/nhso-service/latest-authen-code/") Then
            Dim latest As JObject = codes.LastOrDefault(Function(c) CStr(c("pid")) = path.Split("/"c).Last())
            If latest Is Nothing Then Throw New Exception("No authen code for this pid")
            Return latest
        End If
        Dim body As JObject = JObject.Parse(New IO.StreamReader(request.InputStream).ReadToEnd())
        If lastRead Is Nothing OrElse CStr(body("pid")) <> CStr(lastRead("pid")) OrElse CStr(body("correlationId")) <> CStr(lastRead("correlationId")) Then
            Throw New Exception("pid and correlationId are not those of the last card read")
        End If
        Dim now As String = DateTime.Now.ToString("s")
        If path = "/api/nhso-service/save-as-draft" Then
            Return New JObject From {{"pid", body("pid")}, {"caimType", body("caimType")}, {"correlationId", body("correlationId")}, {"createDate", now}}
        ElseIf path <> "/api/nhso-service/confirm-save" Then
            Throw New Exception("Unknown path " & path)
        End If
        Dim code As String = "PP" & random.Next(100000000, 999999999)
        codes.Add(New JObject From {{"pid", body("pid")}, {"caimType", body("claimType")}, {"claimCode", code}, {"hcode", body("hcode")}, {"claimDateTime", now}})
        Return New JObject From {{"pid", body("pid")}, {"claimType", body("claimType")}, {"correlationId", body("correlationId")}, {"createdDate", now}, {"claimCode", code}}
    End Function
End Module
