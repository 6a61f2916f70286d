''' <summary>
''' Groups the JSON shapes exchanged with the NHSO agent through CallAgent: Response classes are
''' read from its replies, and Request classes are serialized as POST bodies. Json.NET binds each
''' property by name, ignoring case, so a property gets a value only when its name matches a key in
''' the JSON. Renaming a property breaks that binding silently and leaves it Nothing. Response1
''' carries the full card and entitlement data, while Response2 carries only the personal fields and
''' photo.
''' </summary>
Public Class NHSOJsonAuthen
    'สำหรับอ่านบัตรประชาชน
    Public Class Response1
        Public Property pid As String
        Public Property titleName As String
        Public Property fname As String
        Public Property lname As String
        Public Property nation As String
        Public Property birthDate As String
        Public Property sex As String
        Public Property transDate As String
        Public Property deathDate As String
        Public Property mainInscl As String
        Public Property subInscl As String
        Public Property age As String
        Public Property checkDate As String
        ''' <summary>
        ''' These lists start empty, so when the reply omits the arrays the caller still gets an
        ''' empty list rather than Nothing.
        ''' </summary>
        Public Property claimTypes As New List(Of claimTypes)
        Public Property correlationId As String
        Public Property hospSub As New List(Of hospSub)
        Public Property hospMainOp As New List(Of hospMainOp)
        Public Property hospMain As New List(Of hospMain)
        Public Property image As String
        Public Property startDateTime As String
        Public Property expireDateTime As String
    End Class
    Public Class Response2
        Public Property pid As String
        Public Property titleName As String
        Public Property fname As String
        Public Property lname As String
        Public Property nation As String
        Public Property birthDate As String
        Public Property sex As String
        Public Property image As String
    End Class

    Public Class claimTypes
        ''' <summary>
        ''' Binds to the JSON key caimType, not claimType; Request1 and Response4 use claimType
        ''' instead, so keep each spelling as it stands.
        ''' </summary>
        Public Property caimType As String
        Public Property claimTypeName As String
    End Class
    Public Class hospSub
        Public Property hcode As String
        Public Property hname As String
    End Class
    Public Class hospMainOp
        Public Property hcode As String
        Public Property hname As String
    End Class
    Public Class hospMain
        Public Property hcode As String
        Public Property hname As String
    End Class

    ''' <summary>
    ''' Differs from Request2 by carrying hcode and by naming its claim field claimType.
    ''' </summary>
    Public Class Request1
        Public Property pid As String
        Public Property claimType As String
        Public Property mobile As String
        Public Property correlationId As String
        Public Property hn As String
        Public Property hcode As String
    End Class

    Public Class Request2
        Public Property pid As String
        Public Property caimType As String
        Public Property mobile As String
        Public Property correlationId As String
        Public Property hn As String
    End Class
    'Response ตรวจสอบสถานะ
    Public Class Response3
        Public Property pid As String
        Public Property caimType As String
        Public Property correlationId As String
        Public Property createDate As String
    End Class

    ''' <summary>
    ''' Unlike Response3, this shape reads createdDate and adds claimCode.
    ''' </summary>
    Public Class Response4
        Public Property pid As String
        Public Property claimType As String
        Public Property correlationId As String
        Public Property createdDate As String
        Public Property claimCode As String
    End Class

    Public Class Response5
        Public Property caimType As String
        Public Property claimCode As String
        Public Property hcode As String
        ''' <summary>
        ''' Dates stay as the agent's raw strings; none of these classes parses them.
        ''' </summary>
        Public Property claimDateTime As String
        Public Property checkdate As String
    End Class
End Class
