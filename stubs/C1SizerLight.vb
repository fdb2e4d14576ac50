' Stand-in for ComponentOne's C1SizerLight: once the form has loaded, every control under it keeps
' its share of the form's client area when the form is resized.
Namespace Global.C1.Win.C1Sizer

    Public Class C1SizerLight
        Inherits Component
        Implements ISupportInitialize

        Private mForm As Form
        Private mSize As Size
        Private ReadOnly mBounds As New Dictionary(Of Control, Rectangle)

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        ''' <summary>
        ''' ResizeFonts is only stored, so fonts keep their size here, while the real component
        ''' scales them when it is True.
        ''' </summary>
        Public Property ResizeFonts As Boolean

        Public Sub SetAutoResize(ByVal form As Form, ByVal value As Boolean)
            If Not value Then Return
            mForm = form
            AddHandler form.Load, AddressOf Form_Load
            AddHandler form.Resize, AddressOf Form_Resize
        End Sub

        Private Sub Form_Load(ByVal sender As Object, ByVal e As EventArgs)
            mSize = mForm.ClientSize
            Remember(mForm)
        End Sub

        Private Sub Remember(ByVal parent As Control)
            For Each ctl As Control In parent.Controls
                mBounds(ctl) = ctl.Bounds
                Remember(ctl)
            Next
        End Sub

        Private Sub Form_Resize(ByVal sender As Object, ByVal e As EventArgs)
            If mSize.Width = 0 OrElse mSize.Height = 0 OrElse mForm.ClientSize.Width = 0 Then Return
            Dim fx As Double = mForm.ClientSize.Width / mSize.Width
            Dim fy As Double = mForm.ClientSize.Height / mSize.Height
            For Each kv In mBounds
                Dim r As Rectangle = kv.Value
                kv.Key.SetBounds(CInt(r.X * fx), CInt(r.Y * fy), CInt(r.Width * fx), CInt(r.Height * fy))
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
