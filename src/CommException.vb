''' <summary>
''' An ApplicationException that passes its reason text unchanged to the base constructor as the
''' message.
''' </summary>
Friend Class CommException
	Inherits ApplicationException

	Public Sub New(ByVal Reason As String)
		MyBase.New(Reason)
	End Sub

End Class
