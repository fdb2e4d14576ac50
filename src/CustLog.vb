' Exposes a CustLog entry of the FitsData base through properties that read and write the
' inherited Item accessor by field key. Each of the three constructors passes the fixed name
' "CustLog" to the base. The customer identity fields sit beside LogType, LogMsg, RFlag, PFlag and
' POSID, and all of them pass through as strings unchanged. LogDate is the only property whose
' value changes on read.
Imports AutoHQM.bmBase
Public Class CustLog
    Inherits AutoHQM.FitsData
    Sub New()
        MyBase.New("CustLog")
    End Sub
    Sub New(ByVal pCnt As FitsConnection)
        MyBase.New("CustLog", pCnt)
    End Sub
    ''' <summary>
    ''' Accepting a FitsRS lets an existing record source be wrapped without this class querying
    ''' anything itself.
    ''' </summary>
    Sub New(ByVal pRS As FitsRS)
        MyBase.New("CustLog", pRS)
    End Sub

    Public Property PartnerID As String
        Set(ByVal value As String)
            Item("PartnerID") = value
        End Set
        Get
            Return Me.Item("PartnerID")
        End Get
    End Property

    Public Property AP7CID As String
        Set(ByVal value As String)
            Item("AP7CID") = value
        End Set
        Get
            Return Me.Item("AP7CID")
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

    Public Property CustTEL As String
        Set(ByVal value As String)
            Item("CustTEL") = value
        End Set
        Get
            Return Me.Item("CustTEL")
        End Get
    End Property

    Public Property IPAddr As String
        Set(ByVal value As String)
            Item("IPAddr") = value
        End Set
        Get
            Return Me.Item("IPAddr")
        End Get
    End Property

    Public Property LogType As String
        Set(ByVal value As String)
            Item("LogType") = value
        End Set
        Get
            Return Me.Item("LogType")
        End Get
    End Property

    Public Property LogMsg As String
        Set(ByVal value As String)
            Item("LogMsg") = value
        End Set
        Get
            Return Me.Item("LogMsg")
        End Get
    End Property

    ''' <summary>
    ''' RFlag and PFlag are plain strings here, and no values are checked or defaulted, so whatever
    ''' the caller sets is what the base receives.
    ''' </summary>
    Public Property RFlag As String
        Set(ByVal value As String)
            Item("RFlag") = value
        End Set
        Get
            Return Me.Item("RFlag")
        End Get
    End Property

    Public Property PFlag As String
        Set(ByVal value As String)
            Item("PFlag") = value
        End Set
        Get
            Return Me.Item("PFlag")
        End Get
    End Property

    Public Property POSID As String
        Set(ByVal value As String)
            Item("POSID") = value
        End Set
        Get
            Return Me.Item("POSID")
        End Get
    End Property

    Public Property LogDate As String
        Set(ByVal value As String)
            Item("LogDate") = value
        End Set
        Get
            ' LogDate is reformatted on read. Blank text, or text that IsDate rejects, comes back
            ' as "", while a parseable value is converted with CVDate and formatted with
            ' gCalendar. A stored value that fails IsDate therefore never reaches CVDate.
            Dim vStr As String = Me.Item("LogDate")
            If vStr = "" Then
                Return ""
            Else
                If Not IsDate(vStr) Then Return ""
                Return Format(CVDate(vStr), gCalendar)
            End If
        End Get
    End Property

End Class
