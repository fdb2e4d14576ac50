' Gives typed access to a ServiceLog entry held by the FitsData base, and every property goes
' through the inherited Item accessor under a key matching its name. Construction offers the same
' three-way choice as the customer classes: nothing, a FitsConnection or a FitsRS, each paired
' with the fixed name. RecDate and CloseDate are reformatted on read, while RecTime is a raw
' string with no parsing. Date and time are therefore kept in separate entries, and only the date
' is checked. The flags FollowFlag, CaseFlag and FitsFlag are unchecked strings.
Imports AutoHQM.bmBase
''' <summary>
''' Service call log record. Both the class and the name passed to the base are "ServiceLog".
''' </summary>
Public Class ServiceLog
    Inherits AutoHQM.FitsData
    Sub New()
        MyBase.New("ServiceLog")
    End Sub
    Sub New(ByVal pCnt As FitsConnection)
        MyBase.New("ServiceLog", pCnt)
    End Sub
    Sub New(ByVal pRS As FitsRS)
        MyBase.New("ServiceLog", pRS)
    End Sub

    Public Property ServNo As String
        Set(ByVal value As String)
            Item("ServNo") = value
        End Set
        Get
            Return Me.Item("ServNo")
        End Get
    End Property

    Public Property RecDate As String
        Set(ByVal value As String)
            Item("RecDate") = value
        End Set
        Get
            ' RecDate uses the usual check: it returns "" for blank text or text that IsDate
            ' rejects, and otherwise applies CVDate and then Format with gCalendar. Any time part
            ' held in the RecDate entry shows only if the gCalendar pattern includes time tokens.
            Dim vStr As String = Me.Item("RecDate")
            If vStr = "" Then
                Return ""
            Else
                If Not IsDate(vStr) Then Return ""
                Return Format(CVDate(vStr), gCalendar)
            End If
        End Get
    End Property

    Public Property RecTime As String
        Set(ByVal value As String)
            Item("RecTime") = value
        End Set
        Get
            ' RecTime is returned untouched with no IsDate check, so unlike RecDate, an
            ' unparseable time reads back exactly as stored.
            Return Me.Item("RecTime")
        End Get
    End Property

    Public Property CloseDate As String
        Set(ByVal value As String)
            Item("CloseDate") = value
        End Set
        Get
            ' A blank CloseDate reads as "" rather than as a default Date value, so a test against
            ' "" separates unset from set. Unparseable text reads the same as blank.
            Dim vStr As String = Me.Item("CloseDate")
            If vStr = "" Then
                Return ""
            Else
                If Not IsDate(vStr) Then Return ""
                Return Format(CVDate(vStr), gCalendar)
            End If
        End Get
    End Property

    Public Property PartnerID As String
        Set(ByVal value As String)
            Item("PartnerID") = value
        End Set
        Get
            Return Me.Item("PartnerID")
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

    Public Property ServType As String
        Set(ByVal value As String)
            Item("ServType") = value
        End Set
        Get
            Return Me.Item("ServType")
        End Get
    End Property

    Public Property ProcessType As String
        Set(ByVal value As String)
            Item("ProcessType") = value
        End Set
        Get
            Return Me.Item("ProcessType")
        End Get
    End Property

    Public Property ProcessRmk As String
        Set(ByVal value As String)
            Item("ProcessRmk") = value
        End Set
        Get
            Return Me.Item("ProcessRmk")
        End Get
    End Property

    Public Property FollowRmk As String
        Set(ByVal value As String)
            Item("FollowRmk") = value
        End Set
        Get
            Return Me.Item("FollowRmk")
        End Get
    End Property

    ''' <summary>
    ''' FollowFlag, CaseFlag and FitsFlag carry whatever string is set, and no allowed values are
    ''' enforced here.
    ''' </summary>
    Public Property FollowFlag As String
        Set(ByVal value As String)
            Item("FollowFlag") = value
        End Set
        Get
            Return Me.Item("FollowFlag")
        End Get
    End Property

    Public Property Contact As String
        Set(ByVal value As String)
            Item("Contact") = value
        End Set
        Get
            Return Me.Item("Contact")
        End Get
    End Property

    Public Property CaseFlag As String
        Set(ByVal value As String)
            Item("CaseFlag") = value
        End Set
        Get
            Return Me.Item("CaseFlag")
        End Get
    End Property

    Public Property FitsFlag As String
        Set(ByVal value As String)
            Item("FitsFlag") = value
        End Set
        Get
            Return Me.Item("FitsFlag")
        End Get
    End Property

    Public Property ServiceUser As String
        Set(ByVal value As String)
            Item("ServiceUser") = value
        End Set
        Get
            Return Me.Item("ServiceUser")
        End Get
    End Property

End Class
