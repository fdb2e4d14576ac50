''' <summary>
''' Base of the record classes: the fields of one record of table msTable, by name with case
''' ignored. A field never set reads as Nothing.
''' </summary>
Public Class FitsData
    Private msTable As String
    Private mCnt As FitsConnection
    Private mFields As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

    Sub New(ByVal psTable As String)
        msTable = psTable
    End Sub

    Sub New(ByVal psTable As String, ByVal pCnt As FitsConnection)
        Me.New(psTable)
        mCnt = pCnt
    End Sub

    ''' <summary>Takes every field of pRS's current row.</summary>
    Sub New(ByVal psTable As String, ByVal pRS As FitsRS)
        Me.New(psTable)
        For Each oField In pRS.Row
            mFields(oField.Key) = oField.Value
        Next
    End Sub

    Default Public Property Item(ByVal psField As String) As Object
        Get
            Dim vValue As Object = Nothing
            mFields.TryGetValue(psField, vValue)
            Return vValue
        End Get
        Set(ByVal value As Object)
            mFields(psField) = value
        End Set
    End Property
End Class
