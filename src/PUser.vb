' Maps a PUser entry of the FitsData base onto six string properties, PartnerID through
' AdminGroup, and each is a direct pass-through to the inherited Item accessor under the same
' name. The three constructors all pass the base the fixed name "PUser", optionally with a
' FitsConnection or a FitsRS.
Imports AutoHQM.bmBase
Public Class PUser
    Inherits AutoHQM.FitsData
    Sub New()
        MyBase.New("PUser")
    End Sub
    Sub New(ByVal pCnt As FitsConnection)
        MyBase.New("PUser", pCnt)
    End Sub
    Sub New(ByVal pRS As FitsRS)
        MyBase.New("PUser", pRS)
    End Sub

    Public Property PartnerID As String
        Set(ByVal value As String)
            Item("PartnerID") = value
        End Set
        Get
            Return Me.Item("PartnerID")
        End Get
    End Property

    Public Property UserName As String
        Set(ByVal value As String)
            Item("UserName") = value
        End Set
        Get
            Return Me.Item("UserName")
        End Get
    End Property

    Public Property EMail As String
        Set(ByVal value As String)
            Item("EMail") = value
        End Set
        Get
            Return Me.Item("EMail")
        End Get
    End Property

    Public Property TEL As String
        Set(ByVal value As String)
            Item("TEL") = value
        End Set
        Get
            Return Me.Item("TEL")
        End Get
    End Property

    Public Property UserPwd As String
        Set(ByVal value As String)
            ' UserPwd gets no handling of its own in this class. The setter stores the given
            ' string, and the getter returns the entry as it is, the same as the neighbouring
            ' string properties.
            Item("UserPwd") = value
        End Set
        Get
            Return Me.Item("UserPwd")
        End Get
    End Property

    Public Property AdminGroup As String
        Set(ByVal value As String)
            Item("AdminGroup") = value
        End Set
        Get
            Return Me.Item("AdminGroup")
        End Get
    End Property
End Class
