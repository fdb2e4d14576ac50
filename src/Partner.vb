' Presents a Partner entry of the FitsData base as properties, each reading and writing the
' inherited Item accessor under a key equal to its name. Unlike the other record classes beside
' it, Partner has only two constructors and no FitsRS overload, so it can be built empty or around
' a FitsConnection but not from an existing FitsRS. MCDateB and MCDateE reformat their dates on
' read, and MCAmt converts through ValFS. Every other property is a plain string pass-through.
Imports AutoHQM.bmBase
Public Class Partner
    Inherits AutoHQM.FitsData
    ''' <summary>
    ''' Both constructors pass the fixed name "Partner". Code that holds a FitsRS cannot construct a
    ''' Partner from it, because no such overload exists here.
    ''' </summary>
    Sub New()
        MyBase.New("Partner")
    End Sub
    Sub New(ByVal pCnt As FitsConnection)
        MyBase.New("Partner", pCnt)
    End Sub

    Public Property PartnerID As String
        Set(ByVal value As String)
            Item("PartnerID") = value
        End Set
        Get
            Return Me.Item("PartnerID")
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

    ''' <summary>
    ''' The two phone entries, TEL1 and TEL2, are kept under separate keys, and this class has no
    ''' single TEL property.
    ''' </summary>
    Public Property TEL1 As String
        Set(ByVal value As String)
            Item("TEL1") = value
        End Set
        Get
            Return Me.Item("TEL1")
        End Get
    End Property

    Public Property TEL2 As String
        Set(ByVal value As String)
            Item("TEL2") = value
        End Set
        Get
            Return Me.Item("TEL2")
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

    Public Property MCDateB As String
        Set(ByVal value As String)
            Item("MCDateB") = value
        End Set
        Get
            ' MCDateB and MCDateE follow the same read rule: blank or non-date text returns "",
            ' and anything else goes through CVDate and then Format with gCalendar. Nothing links
            ' the two dates, so an MCDateE earlier than MCDateB is accepted and returned as
            ' stored.
            Dim vStr As String = Me.Item("MCDateB")
            If vStr = "" Then
                Return ""
            Else
                If Not IsDate(vStr) Then Return ""
                Return Format(CVDate(vStr), gCalendar)
            End If
        End Get
    End Property

    Public Property MCDateE As String
        Set(ByVal value As String)
            Item("MCDateE") = value
        End Set
        Get
            Dim vStr As String = Me.Item("MCDateE")
            If vStr = "" Then
                Return ""
            Else
                If Not IsDate(vStr) Then Return ""
                Return Format(CVDate(vStr), gCalendar)
            End If
        End Get
    End Property

    Public Property MCAmt As Decimal
        Set(ByVal value As Decimal)
            ' MCAmt stores the Decimal as given and reads back through ValFS, in the same way as
            ' CustData.MCAmt, so both classes read the amount identically.
            Item("MCAmt") = value
        End Set
        Get
            Return ValFS(Me.Item("MCAmt"))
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

    Public Property PartnerName As String
        Set(ByVal value As String)
            Item("PartnerName") = value
        End Set
        Get
            Return Me.Item("PartnerName")
        End Get
    End Property

    ''' <summary>
    ''' PLevel and PType are free strings, and this class neither limits nor interprets their
    ''' values.
    ''' </summary>
    Public Property PLevel As String
        Set(ByVal value As String)
            Item("PLevel") = value
        End Set
        Get
            Return Me.Item("PLevel")
        End Get
    End Property

    Public Property PType As String
        Set(ByVal value As String)
            Item("PType") = value
        End Set
        Get
            Return Me.Item("PType")
        End Get
    End Property
End Class
