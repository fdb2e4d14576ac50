' Wraps a CustNote entry of the FitsData base: RecDate, CustNo, CorpName, CustName and Note, each
' read and written through the inherited Item accessor under its own key. The three constructors
' pass the fixed name "CustNote" to the base, together with nothing, a FitsConnection or a FitsRS.
Imports AutoHQM.bmBase
Public Class CustNote
    Inherits AutoHQM.FitsData
    Sub New()
        MyBase.New("CustNote")
    End Sub
    Sub New(ByVal pCnt As FitsConnection)
        MyBase.New("CustNote", pCnt)
    End Sub
    Sub New(ByVal pRS As FitsRS)
        MyBase.New("CustNote", pRS)
    End Sub

    Public Property RecDate As String
        Set(ByVal value As String)
            Item("RecDate") = value
        End Set
        Get
            ' RecDate comes back in the gCalendar pattern only when IsDate accepts the stored
            ' text. Blank or unparseable text yields "" instead of an error from CVDate.
            Dim vStr As String = Me.Item("RecDate")
            If vStr = "" Then
                Return ""
            Else
                If Not IsDate(vStr) Then Return ""
                Return Format(CVDate(vStr), gCalendar)
            End If
        End Get
    End Property

    Public Property CustNo As String
        Set(ByVal value As String)
            Item("CustNo") = value
        End Set
        Get
            Return Me.Item("CustNo")
        End Get
    End Property

    Public Property CorpName As String
        Set(ByVal value As String)
            Item("CorpName") = value
        End Set
        Get
            Return Me.Item("CorpName")
        End Get
    End Property

    Public Property CustName As String
        Set(ByVal value As String)
            Item("CustName") = value
        End Set
        Get
            Return Me.Item("CustName")
        End Get
    End Property

    Public Property Note As String
        Set(ByVal value As String)
            Item("Note") = value
        End Set
        Get
            Return Me.Item("Note")
        End Get
    End Property

End Class
