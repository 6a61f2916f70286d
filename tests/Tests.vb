Imports MyAuthen.NHSOJsonAuthen
Imports MySql.Data.MySqlClient
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class ModFunctionTests
    <Fact>
    Public Sub ThaidateBudhReadsOnlyEightDigitDates()
        ' The month abbreviation follows the current culture, so the culture is fixed to make
        ' "Jan" predictable.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Assert.Equal("15 Jan 2024", ThaidateBudh("20240115"))
        Assert.Equal("", ThaidateBudh(""))
        Assert.Equal("", ThaidateBudh("2024"))
        Assert.Equal("", ThaidateBudh("2024AB15"))
    End Sub

    <Fact>
    Public Sub JsonClassesBindTheirOwnKeys()
        ' Missing list keys must come back as empty lists, not Nothing, because Form1 runs
        ' String.Join over hospMain, hospSub and hospMainOp.
        Dim r1 As Response1 = JsonConvert.DeserializeObject(Of Response1)("{""pid"":""1""}")
        Assert.Empty(r1.claimTypes)
        Assert.Empty(r1.hospSub)
        Assert.Empty(r1.hospMainOp)
        Assert.Empty(r1.hospMain)
        Assert.Equal("PG1", JsonConvert.DeserializeObject(Of Response1)("{""claimTypes"":[{""caimType"":""PG1""}]}").claimTypes(0).caimType)
        Assert.Equal("d", JsonConvert.DeserializeObject(Of Response3)("{""createDate"":""d""}").createDate)
        Assert.Equal("d", JsonConvert.DeserializeObject(Of Response4)("{""createdDate"":""d""}").createdDate)
        ' The two requests send the claim type under different keys, claimType and caimType, and
        ' the agent stub reads each under those names.
        Assert.Contains("""claimType"":""PG1""", JsonConvert.SerializeObject(New Request1 With {.claimType = "PG1"}))
        Assert.Contains("""caimType"":""PG1""", JsonConvert.SerializeObject(New Request2 With {.caimType = "PG1"}))
    End Sub
End Class

''' <summary>
''' The window's jobs under Xvfb, against the agent's stand-in on a card that each test writes,
''' and the hospital database that .ci/run starts.
''' </summary>
Public Class Form1Tests
    ''' <summary>
    ''' One temporary file serves every test. ReadCard rewrites it, and the agent rereads it at each
    ''' request, so the latest ReadCard decides which card is in the reader.
    ''' </summary>
    Shared ReadOnly cardFile As String = IO.Path.GetTempFileName()

    ''' <summary>
    ''' The shared constructor runs once, before the first use of the class. The variable is set
    ''' first so that Form1_Load points at the local database. The agent runs on a background thread
    ''' so that it does not keep the test process alive. The sleep gives the listener time to start.
    ''' </summary>
    Shared Sub New()
        Environment.SetEnvironmentVariable("MYAUTHEN_DB_HOST", "127.0.0.1")
        Call New Threading.Thread(Sub() NHSOAgent.Agent.Main({cardFile})) With {.IsBackground = True}.Start()
        Threading.Thread.Sleep(2000)
    End Sub

    Private Shared Function ReadCard(ByVal pid As String, ByVal withRights As Boolean) As Form1
        ' card.json is read from the working directory as a template, and only its pid is
        ' replaced.
        Dim card As JObject = JObject.Parse(IO.File.ReadAllText("card.json"))
        card("pid") = pid
        IO.File.WriteAllText(cardFile, card.ToString())
        Dim form As New Form1()
        form.Show()
        ' A placeholder HN shows whether ShowCard overwrote the field.
        form.txtHN.Text = "typed"
        ' PerformClick runs Button_Click synchronously. It needs a selectable button, which is why
        ' the form is shown first.
        Call If(withRights, form.btnReadRights, form.btnReadCard).PerformClick()
        Return form
    End Function

    <Fact>
    Public Sub ReadCardWithRightsShowsRightsAndHN()
        ' REPLACE INTO keeps the setup repeatable when the row already exists from an earlier run.
        Using conn As New MySqlConnection("server=127.0.0.1;database=hospital;user id=" & myUser & ";password=" & myPassword)
            conn.Open()
            Dim cmd As New MySqlCommand("REPLACE INTO patient (hn, cid) VALUES ('HN77', @cid)", conn)
            cmd.Parameters.AddWithValue("@cid", "3000000000077")
            cmd.ExecuteNonQuery()
        End Using
        Dim form As Form1 = ReadCard("3000000000077", True)
        Assert.Contains("pid: 3000000000077", form.txtResult.Text)
        Assert.Contains("birthDate: 15 Jan 2530", form.txtResult.Text)
        Assert.Contains("hospSub: Health Centre B", form.txtResult.Text)
        Assert.Equal("HN77", form.txtHN.Text)
        Assert.Equal("PG0110001", DirectCast(form.cboClaimType.Items(1), claimTypes).caimType)
        Assert.NotNull(form.PictureBox1.Image)
    End Sub

    <Fact>
    Public Sub ReadCardOnlyWithNoPatientRowEmptiesHN()
        ' No test inserts a patient row for this pid, so FindHN should give "".
        Dim form As Form1 = ReadCard("3000000000088", False)
        Assert.Contains("name: Mr. Somchai Jaidee", form.txtResult.Text)
        Assert.DoesNotContain("mainInscl", form.txtResult.Text)
        Assert.Equal("", form.txtHN.Text)
        Assert.NotNull(form.PictureBox1.Image)
    End Sub

    <Fact>
    Public Sub AuthenCodeIsShownAndThenLatest()
        Dim form As Form1 = ReadCard("3000000000099", True)
        form.txtHcode.Text = "11111"
        form.btnAuthen.PerformClick()
        ' The first line of the result is kept, for example "claimCode: PP123456789".
        Dim code As String = form.txtResult.Text.Split(CChar(vbCr))(0)
        Assert.Matches("^claimCode: PP\d{9}$", code)
        Assert.Contains("createdDate: 20", form.txtResult.Text)
        form.btnLatest.PerformClick()
        ' latest-authen-code must return the same code that confirm-save just gave, plus the hcode
        ' typed above.
        Assert.StartsWith(code & vbCrLf, form.txtResult.Text)
        Assert.EndsWith("hcode: 11111", form.txtResult.Text)
    End Sub

    <Fact>
    Public Sub SaveAsDraftShowsCreateDate()
        Dim form As Form1 = ReadCard("3000000000099", True)
        form.btnDraft.PerformClick()
        Assert.Matches("^createDate: 20\d\d-", form.txtResult.Text)
    End Sub

    <Fact>
    Public Sub AuthenWithAnOldCorrelationIdIsRefused()
        ' A second read on another form gets a new correlationId from the agent. The first form's
        ' stored id is then stale, and the agent answers with status 400, whose message is
        ' appended to txtResult.
        Dim form As Form1 = ReadCard("3000000000099", True)
        ReadCard("3000000000099", True)
        form.btnAuthen.PerformClick()
        Assert.Contains("(400)", form.txtResult.Text)
    End Sub
End Class
