<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits Form

    Private Sub InitializeComponent()
        Me.btnReadRights = New Button()
        Me.btnReadCard = New Button()
        Me.btnAuthen = New Button()
        Me.btnDraft = New Button()
        Me.btnLatest = New Button()
        Me.txtResult = New TextBox()
        Me.PictureBox1 = New PictureBox()
        Me.Label1 = New Label()
        Me.cboClaimType = New ComboBox()
        Me.Label2 = New Label()
        Me.txtMobile = New TextBox()
        Me.Label3 = New Label()
        Me.txtHN = New TextBox()
        Me.Label4 = New Label()
        Me.txtHcode = New TextBox()
        Me.btnReadRights.Image = My.Resources.a_smart_card2
        Me.btnReadRights.Location = New Point(12, 12)
        Me.btnReadRights.Size = New Size(94, 70)
        Me.btnReadRights.Text = "Read card + rights"
        Me.btnReadRights.TextImageRelation = TextImageRelation.ImageAboveText
        Me.btnReadCard.Image = My.Resources.a_search_person
        Me.btnReadCard.Location = New Point(112, 12)
        Me.btnReadCard.Size = New Size(94, 70)
        Me.btnReadCard.Text = "Read card only"
        Me.btnReadCard.TextImageRelation = TextImageRelation.ImageAboveText
        Me.btnAuthen.Image = My.Resources.a_authen
        Me.btnAuthen.Location = New Point(212, 12)
        Me.btnAuthen.Size = New Size(94, 70)
        Me.btnAuthen.Text = "Authen"
        Me.btnAuthen.TextImageRelation = TextImageRelation.ImageAboveText
        Me.btnDraft.Image = My.Resources.a_43
        Me.btnDraft.Location = New Point(312, 12)
        Me.btnDraft.Size = New Size(94, 70)
        Me.btnDraft.Text = "Save as draft"
        Me.btnDraft.TextImageRelation = TextImageRelation.ImageAboveText
        Me.btnLatest.Image = My.Resources.a_nhso
        Me.btnLatest.Location = New Point(412, 12)
        Me.btnLatest.Size = New Size(94, 70)
        Me.btnLatest.Text = "Latest authen code"
        Me.btnLatest.TextImageRelation = TextImageRelation.ImageAboveText
        Me.txtResult.Location = New Point(12, 250)
        Me.txtResult.Multiline = True
        Me.txtResult.ReadOnly = True
        Me.txtResult.Size = New Size(488, 200)
        Me.PictureBox1.Location = New Point(12, 90)
        Me.PictureBox1.Size = New Size(120, 150)
        Me.PictureBox1.SizeMode = PictureBoxSizeMode.Zoom
        Me.Label1.Location = New Point(150, 93)
        Me.Label1.Text = "Claim type"
        Me.cboClaimType.Location = New Point(250, 90)
        Me.cboClaimType.Size = New Size(250, 20)
        Me.Label2.Location = New Point(150, 129)
        Me.Label2.Text = "Mobile"
        Me.txtMobile.Location = New Point(250, 126)
        Me.txtMobile.Size = New Size(250, 20)
        Me.Label3.Location = New Point(150, 165)
        Me.Label3.Text = "HN"
        Me.txtHN.Location = New Point(250, 162)
        Me.txtHN.Size = New Size(250, 20)
        Me.Label4.Location = New Point(150, 201)
        Me.Label4.Text = "hcode"
        Me.txtHcode.Location = New Point(250, 198)
        Me.txtHcode.Size = New Size(250, 20)
        Me.cboClaimType.DisplayMember = "claimTypeName"
        Me.cboClaimType.ValueMember = "caimType"
        Me.ClientSize = New Size(512, 462)
        Me.Controls.Add(Me.btnReadRights)
        Me.Controls.Add(Me.btnReadCard)
        Me.Controls.Add(Me.btnAuthen)
        Me.Controls.Add(Me.btnDraft)
        Me.Controls.Add(Me.btnLatest)
        Me.Controls.Add(Me.txtResult)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboClaimType)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtMobile)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtHN)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtHcode)
        Me.Text = "MyAuthen"
    End Sub

    Friend WithEvents btnReadRights As Button
    Friend WithEvents btnReadCard As Button
    Friend WithEvents btnAuthen As Button
    Friend WithEvents btnDraft As Button
    Friend WithEvents btnLatest As Button
    Friend WithEvents txtResult As TextBox
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents Label1 As Label
    Friend WithEvents cboClaimType As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents txtMobile As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents txtHN As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents txtHcode As TextBox
End Class
