Imports MyAuthen.NHSOJsonAuthen

Public Class Form1
    ''' <summary>
    ''' The card-read buttons set this state and the authen, draft and latest buttons send it. Only
    ''' btnReadRights sets correlationId; btnReadCard sets pid through ShowCard and leaves
    ''' correlationId from the last rights read. Until a card is read, both are Nothing.
    ''' </summary>
    Dim pid, correlationId As String

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' myHost is replaced only when the variable is set and non-empty. Otherwise it keeps its
        ' value.
        If Environ("MYAUTHEN_DB_HOST") <> "" Then myHost = Environ("MYAUTHEN_DB_HOST")
    End Sub

    ''' <summary>
    ''' One handler serves all five buttons and picks the job by comparing sender. The final Else is
    ''' therefore btnLatest.
    ''' </summary>
    Private Sub Button_Click(sender As Object, e As EventArgs) Handles btnReadRights.Click, btnReadCard.Click, btnAuthen.Click, btnDraft.Click, btnLatest.Click
        Try
            If sender Is btnReadRights Then
                ' The image is requested because ShowCard always decodes r.image.
                Dim r As Response1 = CallAgent(Of Response1)("/api/smartcard/read?readImageFlag=true")
                correlationId = r.correlationId
                ' authen and draft later send cboClaimType.SelectedValue from this list, so they
                ' depend on a prior rights read.
                cboClaimType.DataSource = r.claimTypes
                ShowCard(r, vbCrLf & "age: " & r.age & vbCrLf & "mainInscl: " & r.mainInscl & vbCrLf & "subInscl: " & r.subInscl &
                    vbCrLf & "hospMain: " & String.Join(", ", r.hospMain.Select(Function(h) h.hname)) &
                    vbCrLf & "hospSub: " & String.Join(", ", r.hospSub.Select(Function(h) h.hname)) &
                    vbCrLf & "hospMainOp: " & String.Join(", ", r.hospMainOp.Select(Function(h) h.hname)))
            ElseIf sender Is btnReadCard Then
                ' An empty rights string makes the output stop after the nation line.
                ShowCard(CallAgent(Of Response2)("/api/smartcard/read-card-only?readImageFlag=true"), "")
            ElseIf sender Is btnAuthen Then
                Dim r As Response4 = CallAgent(Of Response4)("/api/nhso-service/confirm-save", New Request1 With {.pid = pid, .claimType = cboClaimType.SelectedValue, .mobile = txtMobile.Text, .correlationId = correlationId, .hn = txtHN.Text, .hcode = txtHcode.Text})
                txtResult.Text = "claimCode: " & r.claimCode & vbCrLf & "createdDate: " & r.createdDate
            ElseIf sender Is btnDraft Then
                ' Request2 names the claim type caimType, and the tests check that this key is
                ' serialized. No hcode is sent, unlike with confirm-save.
                Dim r As Response3 = CallAgent(Of Response3)("/api/nhso-service/save-as-draft", New Request2 With {.pid = pid, .caimType = cboClaimType.SelectedValue, .mobile = txtMobile.Text, .correlationId = correlationId, .hn = txtHN.Text})
                txtResult.Text = "createDate: " & r.createDate
            Else
                ' The pid goes into the path, so a Nothing pid before any card read gives a path
                ' ending in "/".
                Dim r As Response5 = CallAgent(Of Response5)("/api/nhso-service/latest-authen-code/" & pid)
                txtResult.Text = "claimCode: " & r.claimCode & vbCrLf & "claimDateTime: " & r.claimDateTime & vbCrLf & "hcode: " & r.hcode
            End If
        Catch ex As Exception
            ' AppendText keeps the earlier result and puts the error message after it.
            txtResult.AppendText(vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Shows a card read (Response1 or Response2) with its photo, then finds the patient's HN.
    ''' </summary>
    Private Sub ShowCard(ByVal r As Object, ByVal rights As String)
        ' r is Object, so each member is resolved at run time. This lets Response1 and Response2
        ' both pass through here.
        pid = r.pid
        ' The tests show that ThaidateBudh turns an eight-digit date such as 20240115 into "15 Jan
        ' 2024" under en-US and turns any other text into "".
        txtResult.Text = "pid: " & pid & vbCrLf & "name: " & r.titleName & " " & r.fname & " " & r.lname & vbCrLf & "birthDate: " & ThaidateBudh(r.birthDate) &
            vbCrLf & "sex: " & r.sex & vbCrLf & "nation: " & r.nation & rights
        PictureBox1.Image = Image.FromStream(New IO.MemoryStream(Convert.FromBase64String(r.image)))
        ' The typed HN is overwritten. The tests expect "" when the hospital database has no
        ' patient row for the pid.
        txtHN.Text = FindHN(pid)
    End Sub
End Class
