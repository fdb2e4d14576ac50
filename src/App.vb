''' <summary>
''' Exposes application facts as shared read-only properties, mostly from the assembly info.
''' UpdateDate joins Path, EXEName and ".exe" into the executable's path and formats that file's
''' last write time as yyyy-MM-dd HH:mm:ss. PrevInstance is True only when more than one process has
''' the assembly name, since the running process counts itself.
''' </summary>
Friend Class App

	Public Shared ReadOnly Property Path() As String
		Get
			Return Application.StartupPath
		End Get
	End Property

	Public Shared ReadOnly Property EXEName() As String
		Get
			Return My.Application.Info.AssemblyName
		End Get
	End Property

	Public Shared ReadOnly Property Version() As String
		Get
			Return My.Application.Info.Version.ToString
		End Get
	End Property

	Public Shared ReadOnly Property Title() As String
		Get
			Return My.Application.Info.Title
		End Get
	End Property

	Public Shared ReadOnly Property UpdateDate() As String
		Get
			Dim filename As String = Path & "\" & EXEName & ".exe"
			Dim fi As New System.IO.FileInfo(filename)
			Return Format(fi.LastWriteTime, "yyyy-MM-dd HH:mm:ss")
		End Get
	End Property

	Public Shared ReadOnly Property PrevInstance() As Boolean
		Get
			Dim processName As String = EXEName
			If Process.GetProcessesByName(processName).Length > 1 Then
				Return True
			End If
			Return False
		End Get
	End Property

End Class
