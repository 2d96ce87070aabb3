' Stand-in for SQL Server, which cannot be had on these machines. It speaks just enough of TDS 7.4
' for System.Data.SqlClient and hands every procedure call on to the PostgreSQL function of the
' same name. Settings: SERVIDORSQL_PUERTO (the port it listens on at 127.0.0.1) and
' SERVIDORSQL_POSTGRES (the Npgsql connection string).

Module Programa

   Sub Main()
      Dim Puerto As Integer = CInt(Environment.GetEnvironmentVariable("SERVIDORSQL_PUERTO"))
      Dim Fuente As NpgsqlDataSource = NpgsqlDataSource.Create(Environment.GetEnvironmentVariable("SERVIDORSQL_POSTGRES"))
      Dim Escucha As New TcpListener(IPAddress.Loopback, Puerto)
      Escucha.Start()
      Console.WriteLine("ServidorSQL escuchando en 127.0.0.1," & Puerto)
      Do
         Dim Sesion As New C_Sesion(Escucha.AcceptTcpClient(), Fuente)
         Dim Hilo As New Thread(AddressOf Sesion.Atender)
         Hilo.IsBackground = True
         Hilo.Start()
      Loop
   End Sub

End Module
