' Stand-in for ComponentOne's C1FlexGridClassic: a ListView in Details view whose column headers
' are row 0 and whose items are rows 1 and on, with the members that fmMain uses.
Namespace Global.C1.Win.C1FlexGrid

    Public Enum VisualStyle
        [Default]
        Office2010Blue
    End Enum

End Namespace

Namespace Global.C1.Win.C1FlexGrid.Classic

    Public Enum SelModeSettings
        [Default]
        flexSelectionByRow
    End Enum

    Public Class C1FlexGridClassic
        Inherits ListView
        Implements ISupportInitialize

        Public Sub New()
            View = View.Details
        End Sub

        Public Property ColumnInfo As String
        Public Property ExtendLastCol As Boolean
        ''' <summary>
        ''' FixedCols is only stored here and leaves every column an ordinary one, whereas the real
        ''' grid keeps that many columns fixed at the left.
        ''' </summary>
        Public Property FixedCols As Integer
        Public Property GridColorFixed As Color
        Public Property NodeClosedPicture As Image
        Public Property NodeOpenPicture As Image
        Public Property OutlineCol As Integer
        Public Property RowHeightMin As Integer
        Public Property StyleInfo As String
        Public Property TreeColor As Color
        Public Property VisualStyle As C1.Win.C1FlexGrid.VisualStyle

        Public Property SelectionMode As SelModeSettings
            Get
                Return If(FullRowSelect, SelModeSettings.flexSelectionByRow, SelModeSettings.Default)
            End Get
            Set(ByVal value As SelModeSettings)
                FullRowSelect = (value = SelModeSettings.flexSelectionByRow)
            End Set
        End Property

        ''' <summary>Row count, the header row included; setting it adds blank rows or drops the last ones.</summary>
        Public Property Rows As Integer
            Get
                ' Here row 0 is always the one header row, whereas the real grid takes its fixed
                ' row count from FixedRows.
                Return Items.Count + 1
            End Get
            Set(ByVal value As Integer)
                Do While Items.Count > value - 1 AndAlso Items.Count > 0
                    Items.RemoveAt(Items.Count - 1)
                Loop
                Do While Items.Count < value - 1
                    Items.Add("")
                Loop
            End Set
        End Property

        Public Property Cols As Integer
            Get
                Return Columns.Count
            End Get
            Set(ByVal value As Integer)
                Do While Columns.Count > value
                    Columns.RemoveAt(Columns.Count - 1)
                Loop
                Do While Columns.Count < value
                    Columns.Add("")
                Loop
            End Set
        End Property

        Public Sub set_TextMatrix(ByVal row As Integer, ByVal col As Integer, ByVal text As String)
            If row = 0 Then
                Columns(col).Text = text
                Return
            End If
            Dim oItem As ListViewItem = Items(row - 1)
            Do While oItem.SubItems.Count <= col
                oItem.SubItems.Add("")
            Loop
            oItem.SubItems(col).Text = text
        End Sub

        Public Sub set_ColWidth(ByVal col As Integer, ByVal width As Integer)
            Columns(col).Width = width
        End Sub

        ''' <summary>Adds a row; the tab-separated fields fill its columns from the first.</summary>
        Public Sub AddItem(ByVal text As String)
            Items.Add(New ListViewItem(text.Split(ControlChars.Tab)))
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
