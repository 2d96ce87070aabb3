' Part of the stand-in for System.Data.OleDb, which works on Windows only: the command and its
' parameters, which bind by position as in OLE DB (their names are not sent).

Public Class OleDbCommand

   Public Property Connection As OleDbConnection
   Public Property CommandText As String
   Public Property CommandType As CommandType
   Public ReadOnly Property Parameters As New OleDbParameterCollection

End Class

Public Class OleDbParameterCollection

   Friend ReadOnly Valores As New List(Of Object)

   Public Sub Add(ByVal parameterName As String, ByVal value As Object)
      Valores.Add(value)
   End Sub

End Class
