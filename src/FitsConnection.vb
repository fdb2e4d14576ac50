Imports System.Data.Odbc

''' <summary>
''' ODBC connection to the HQ database. IsOpen is False, without an error raised, when the
''' connection string reaches no database.
''' </summary>
Public Class FitsConnection
    Private mCnt As OdbcConnection
    Public Property SQL As String = ""

    Sub New(ByVal psCntStr As String)
        On Error GoTo Err_Handler
        mCnt = New OdbcConnection(psCntStr)
        mCnt.Open()
        Exit Sub
Err_Handler:
        ErrorSave("FitsConnection", "")
    End Sub

    Public ReadOnly Property IsOpen As Boolean
        Get
            Return mCnt IsNot Nothing AndAlso mCnt.State = ConnectionState.Open
        End Get
    End Property

    ''' <summary>
    ''' Runs psSQL, or SQL when psSQL is "", and returns its rows; no rows when it fails.
    ''' </summary>
    Public Function Execute(ByVal psSQL As String, ByVal piMode As Integer) As FitsRS
        On Error GoTo Err_Handler
        If psSQL = "" Then psSQL = SQL
        Using oCmd As New OdbcCommand(psSQL, mCnt)
            Using oReader As OdbcDataReader = oCmd.ExecuteReader
                Return New FitsRS(oReader)
            End Using
        End Using
Err_Handler:
        ErrorSave("FitsConnection.Execute", psSQL)
        Return New FitsRS(Nothing)
    End Function

    Public Function QuotDate(ByVal psDate As String) As String
        Return "'" & Format(CVDate(psDate), "yyyy/MM/dd") & "'"
    End Function

    Public Sub Close()
        mCnt.Close()
    End Sub
End Class
