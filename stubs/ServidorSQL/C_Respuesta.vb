' Part of the SQL Server stand-in: the TDS tokens of one answer, written in order.

Public Class C_Respuesta

   Private ReadOnly Memoria As New MemoryStream
   Private ReadOnly Escritor As New BinaryWriter(Memoria)

   Public Function Bytes() As Byte()
      Return Memoria.ToArray()
   End Function

   ''' <summary>
   ''' B_VARCHAR: length in characters, then UTF-16.
   ''' </summary>
   Public Shared Function BVarchar(ByVal Texto As String) As Byte()
      Return New Byte() {CByte(Texto.Length)}.Concat(Encoding.Unicode.GetBytes(Texto)).ToArray()
   End Function

   Public Sub CambioEntorno(ByVal Tipo As Byte, ByVal Nuevo As Byte(), ByVal Viejo As Byte())
      Escritor.Write(CByte(&HE3))
      Escritor.Write(CUShort(1 + Nuevo.Length + Viejo.Length))
      Escritor.Write(Tipo)
      Escritor.Write(Nuevo)
      Escritor.Write(Viejo)
   End Sub

   ''' <summary>
   ''' LOGINACK for TDS 7.4.
   ''' </summary>
   Public Sub AcuseLogin()
      Dim Programa = BVarchar("ServidorSQL")
      Escritor.Write(CByte(&HAD))
      Escritor.Write(CUShort(1 + 4 + Programa.Length + 4))
      Escritor.Write(CByte(1))
      Escritor.Write(New Byte() {&H74, 0, 0, 4})
      Escritor.Write(Programa)
      Escritor.Write(New Byte() {16, 0, 0, 0})
   End Sub

   ''' <summary>
   ''' DONE (&amp;HFD), DONEPROC (&amp;HFE) or DONEINPROC (&amp;HFF).
   ''' </summary>
   Public Sub Fin(ByVal Token As Byte, ByVal Estado As UShort, ByVal Filas As Long)
      Escritor.Write(Token)
      Escritor.Write(Estado)
      Escritor.Write(CUShort(0))
      Escritor.Write(Filas)
   End Sub

   Public Sub [Error](ByVal Texto As String)
      Dim Servidor = BVarchar("ServidorSQL")
      Dim Mensaje = Encoding.Unicode.GetBytes(Texto)
      Escritor.Write(CByte(&HAA))
      Escritor.Write(CUShort(4 + 1 + 1 + 2 + Mensaje.Length + Servidor.Length + 1 + 4))
      ' Every error goes out with the same number, state 1 and class 16, whatever failed in
      ' PostgreSQL. SQL Server sends each error's own number, state and severity.
      Escritor.Write(50000)
      Escritor.Write(CByte(1))
      Escritor.Write(CByte(16))
      Escritor.Write(CUShort(Texto.Length))
      Escritor.Write(Mensaje)
      Escritor.Write(Servidor)
      Escritor.Write(CByte(0))
      Escritor.Write(1)
   End Sub

   ''' <summary>
   ''' COLMETADATA and one ROW for each row of the table.
   ''' </summary>
   Public Sub Tabla(ByVal Datos As DataTable)
      Dim Tipos = Datos.Columns.Cast(Of DataColumn).Select(AddressOf C_Tipo.DeColumna).ToArray()
      Escritor.Write(CByte(&H81))
      Escritor.Write(CUShort(Tipos.Length))
      For I As Integer = 0 To Tipos.Length - 1
         Escritor.Write(0UI)
         Escritor.Write(CUShort(1))
         Tipos(I).EscribirInfo(Escritor)
         Escritor.Write(BVarchar(Datos.Columns(I).ColumnName))
      Next
      For Each Fila As DataRow In Datos.Rows
         Escritor.Write(CByte(&HD1))
         For I As Integer = 0 To Tipos.Length - 1
            Tipos(I).EscribirValor(Escritor, Fila(I))
         Next
      Next
   End Sub

   Public Sub EstadoDevuelto()
      Escritor.Write(CByte(&H79))
      ' The return status here is always 0, whereas SQL Server sends the value that the procedure
      ' returned.
      Escritor.Write(0)
   End Sub

   ''' <summary>
   ''' RETURNVALUE of an output parameter, in the type the client declared.
   ''' </summary>
   Public Sub ValorDevuelto(ByVal Orden As Integer, ByVal Parametro As C_Parametro, ByVal Valor As Object)
      Escritor.Write(CByte(&HAC))
      Escritor.Write(CUShort(Orden))
      Escritor.Write(BVarchar(Parametro.Nombre))
      Escritor.Write(CByte(1))
      Escritor.Write(0UI)
      Escritor.Write(CUShort(1))
      Parametro.Tipo.EscribirInfo(Escritor)
      Parametro.Tipo.EscribirValor(Escritor, Valor)
   End Sub

End Class
