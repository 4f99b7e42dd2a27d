Imports Microsoft.VisualBasic
Imports System
Imports System.Web
Imports System.Web.HttpContext
''' <summary>
''' Read-only view of the current user's record, found through the session uid that Config exposes.
''' </summary>
Public Class Userinfo
	''' <summary>
    ''' 会员
    ''' </summary>
    Dim Bll_User As New MelriTec.BLL.MelriTec_users()
    Dim Model_User As New MelriTec.Model.MelriTec_users()
    ''' <summary>
    ''' Creating Config also runs its constructor's config, user and style lookups.
    ''' </summary>
    Dim Config As New Config() 
    Sub New()
        ' When no user matches the uid, Model_User stays the unloaded model created above, and
        ' every property reads from that object.
        If Bll_User.Exists(Config.Uid) Then
            Model_User = Bll_User.GetModel(Config.Uid)
        End If
    End Sub
    Public ReadOnly Property uid() As Integer
        Get
            ' Returns the loaded record's id, not the session value, so it differs from Config.Uid
            ' when no user was found.
            Return Model_User.id
        End Get
    End Property
    Public ReadOnly Property lastvisit() As DateTime
        Get
            Return Model_User.lastvisit
        End Get
    End Property
    Public ReadOnly Property ordersnums() As Integer
        Get
            Return Model_User.ordersnums
        End Get
    End Property
    Public ReadOnly Property credits() As Integer
        Get
            Return Model_User.credits
        End Get
    End Property
    Public ReadOnly Property email() As String
        Get
            Return Model_User.email
        End Get
    End Property
    Public ReadOnly Property bday() As DateTime
        Get
            Return Model_User.bday
        End Get
    End Property
    Public ReadOnly Property styleid() As Integer
        Get
            Return Model_User.styleid
        End Get
    End Property
    Public ReadOnly Property isonline() As Integer
        Get
            Return Model_User.isonline
        End Get
    End Property
    Public ReadOnly Property userName() As String
        Get
            Return Model_User.userName
        End Get
    End Property
    Public ReadOnly Property userPwd() As String
        Get
            Return Model_User.userPwd
        End Get
    End Property
    Public ReadOnly Property nickname() As String
        Get
            Return Model_User.nickname
        End Get
    End Property
    Public ReadOnly Property loginNums() As Integer
        Get
            Return Model_User.loginNums
        End Get
    End Property
    Public ReadOnly Property sex() As String
        Get
            Return Model_User.sex
        End Get
    End Property
    Public ReadOnly Property adminid() As Integer
        Get
            Return Model_User.adminid
        End Get
    End Property
    Public ReadOnly Property regip() As String
        Get
            Return Model_User.regip
        End Get
    End Property
    Public ReadOnly Property lastip() As String
        Get
            Return Model_User.lastip
        End Get
    End Property
End Class
