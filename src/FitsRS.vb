''' <summary>
''' The rows of one query, read with EOF, MoveNext and Item(field name, case ignored). A NULL
''' reads as Nothing.
''' </summary>
Public Class FitsRS
    Private mRows As New List(Of Dictionary(Of String, Object))
    Private miRow As Integer = 0

    Friend Sub New(ByVal pReader As IDataReader)
        If pReader Is Nothing Then Exit Sub
        Do While pReader.Read
            Dim oRow As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            For i As Integer = 0 To pReader.FieldCount - 1
                oRow(pReader.GetName(i)) = If(pReader.IsDBNull(i), Nothing, pReader.GetValue(i))
            Next
            mRows.Add(oRow)
        Loop
    End Sub

    Public ReadOnly Property EOF As Boolean
        Get
            Return miRow >= mRows.Count
        End Get
    End Property

    Public Sub MoveNext()
        miRow = miRow + 1
    End Sub

    Default Public ReadOnly Property Item(ByVal psField As String) As Object
        Get
            Return mRows(miRow)(psField)
        End Get
    End Property

    ''' <summary>The fields of the current row.</summary>
    Friend ReadOnly Property Row As Dictionary(Of String, Object)
        Get
            Return mRows(miRow)
        End Get
    End Property
End Class
