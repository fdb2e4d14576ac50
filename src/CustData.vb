' Wraps one CustData entry of the FitsData base as typed properties, and each getter and setter
' goes through the inherited Item accessor under a key spelled exactly like the property. The
' three constructors differ only in what they pass to the base besides the fixed name "CustData":
' nothing, a FitsConnection or a FitsRS. Any loading or saving is therefore left to FitsData
' rather than done here. Most properties pass strings through unchanged, while MCDateE and
' InstallDate reformat on read and MCAmt and ListNo convert on read through ValFS. Only the
' getters transform values, so a value read back can differ from the one just set.
Imports AutoHQM.bmBase
Public Class CustData
    Inherits AutoHQM.FitsData
    ''' <summary>
    ''' All three constructors must pass the same string "CustData", so that every instance reaches
    ''' the base under one name however it was built.
    ''' </summary>
    Sub New()
        MyBase.New("CustData")
    End Sub
    Sub New(ByVal pCnt As FitsConnection)
        MyBase.New("CustData", pCnt)
    End Sub
    ''' <summary>
    ''' The FitsRS goes straight to the base, and this class reads nothing from it by itself.
    ''' </summary>
    Sub New(ByVal pRS As FitsRS)
        MyBase.New("CustData", pRS)
    End Sub

    ''' <summary>
    ''' Every property addresses Item by a literal key, so the key string, not the property name,
    ''' decides which entry is read or written. Renaming a property leaves the data alone, but
    ''' editing a key points the property at a different entry.
    ''' </summary>
    Public Property AP7CID As String
        Set(ByVal value As String)
            Item("AP7CID") = value
        End Set
        Get
            Return Me.Item("AP7CID")
        End Get
    End Property

    Public Property AP7UpDir As String
        Set(ByVal value As String)
            Item("AP7UpDir") = value
        End Set
        Get
            Return Me.Item("AP7UpDir")
        End Get
    End Property

    Public Property AP7StoreID As String
        Set(ByVal value As String)
            Item("AP7StoreID") = value
        End Set
        Get
            Return Me.Item("AP7StoreID")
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

    Public Property Area As String
        Set(ByVal value As String)
            Item("Area") = value
        End Set
        Get
            Return Me.Item("Area")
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

    Public Property CustTEL As String
        Set(ByVal value As String)
            Item("CustTEL") = value
        End Set
        Get
            Return Me.Item("CustTEL")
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

    Public Property FAX As String
        Set(ByVal value As String)
            Item("FAX") = value
        End Set
        Get
            Return Me.Item("FAX")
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

    Public Property Mobile As String
        Set(ByVal value As String)
            Item("Mobile") = value
        End Set
        Get
            Return Me.Item("Mobile")
        End Get
    End Property

    Public Property MCDateE As String
        Set(ByVal value As String)
            Item("MCDateE") = value
        End Set
        Get
            ' Reading returns a reformatted date, not the stored text. An empty value gives "",
            ' text that IsDate rejects also gives "", and only a parseable value goes through
            ' CVDate and is rendered with the pattern in gCalendar. In VB a Nothing string
            ' compares equal to "", so a missing value also takes the first branch.
            Dim vStr As String = Me.Item("MCDateE")
            If vStr = "" Then
                Return ""
            Else
                ' IsDate must come before CVDate, because CVDate raises an error on text it cannot
                ' convert. For example, a stored "abc" fails here and reads back as "", although
                ' the setter stored it as given.
                If Not IsDate(vStr) Then Return ""
                Return Format(CVDate(vStr), gCalendar)
            End If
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

    Public Property ZIP As String
        Set(ByVal value As String)
            Item("ZIP") = value
        End Set
        Get
            Return Me.Item("ZIP")
        End Get
    End Property

    Public Property BillAddr1 As String
        Set(ByVal value As String)
            Item("BillAddr1") = value
        End Set
        Get
            Return Me.Item("BillAddr1")
        End Get
    End Property

    Public Property BillAddr2 As String
        Set(ByVal value As String)
            Item("BillAddr2") = value
        End Set
        Get
            Return Me.Item("BillAddr2")
        End Get
    End Property

    Public Property MCRemark As String
        Set(ByVal value As String)
            Item("MCRemark") = value
        End Set
        Get
            Return Me.Item("MCRemark")
        End Get
    End Property

    Public Property MCAmt As Decimal
        Set(ByVal value As Decimal)
            ' The setter stores the Decimal itself, and the getter passes the stored entry to
            ' ValFS and returns that result as Decimal, so reading never casts the entry directly.
            Item("MCAmt") = value
        End Set
        Get
            Return ValFS(Me.Item("MCAmt"))
        End Get
    End Property

    Public Property ListNo As Integer
        Set(ByVal value As Integer)
            Item("ListNo") = value
        End Set
        Get
            ' Whatever ValFS yields is converted implicitly to Integer on return, while the setter
            ' only ever stores an Integer.
            Return ValFS(Me.Item("ListNo"))
        End Get
    End Property

    Public Property InstallDate As String
        Set(ByVal value As String)
            Item("InstallDate") = value
        End Set
        Get
            ' This follows the same rule as MCDateE. Blank or unparseable stored text reads back
            ' as "", and anything IsDate accepts comes back in the gCalendar pattern, whatever
            ' form it was set in.
            Dim vStr As String = Me.Item("InstallDate")
            If vStr = "" Then
                Return ""
            Else
                If Not IsDate(vStr) Then Return ""
                Return Format(CVDate(vStr), gCalendar)
            End If
        End Get
    End Property

End Class
