''' <summary>
''' A small message window with an OK button.
''' </summary>
Public Class frmMsg

    ''' <summary>
    ''' Shows psMsg titled psTitle, or the program's title when psTitle is empty; modal when pbWait,
    ''' else it returns at once.
    ''' </summary>
    Public Sub ShowMsg(ByVal psMsg As String, ByVal psTitle As String, ByVal pbWait As Boolean)
        txtMsg.Text = psMsg
        Me.Text = If(psTitle = "", App.Title, psTitle)
        If pbWait Then
            Me.ShowDialog()
        Else
            Me.Show()
        End If
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub
End Class
