' Stand-in for ComponentOne's C1DockingTab and C1DockingTabPage: a plain TabControl and TabPage
' with the members that fmMain's designer sets.
Namespace Global.C1.Win.C1Command

    Public Enum ButtonLayoutEnum
        [Default]
    End Enum

    Public Enum TabStyleEnum
        [Default]
    End Enum

    Public Enum VisualStyle
        [Default]
    End Enum

    Public Class C1DockingTab
        Inherits TabControl
        Implements ISupportInitialize

        Public Property SelectedTabBold As Boolean
        Public Property TabAreaBorder As Boolean
        Public Property TabLayout As ButtonLayoutEnum
        Public Property TabStyle As TabStyleEnum
        Public Property VisualStyle As VisualStyle
        Public Property VisualStyleBase As VisualStyle

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class C1DockingTabPage
        Inherits TabPage

        ''' <summary>The caption on the page's tab.</summary>
        Public Property CaptionText As String
            Get
                Return Text
            End Get
            Set(ByVal value As String)
                Text = value
            End Set
        End Property
    End Class

End Namespace
