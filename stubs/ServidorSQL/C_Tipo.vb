' Part of the SQL Server stand-in: one TDS type (TYPE_INFO) and its values, for the only types it
' speaks: INTN, DECIMALN/NUMERICN and NVARCHAR.

Public Class C_Tipo

   Public Codigo As Byte
   Public Largo As Integer
   Public Precision As Byte
   Public Escala As Byte
   Public Intercalacion As Byte() = {&H9, &H4, &HD0, 0, &H34}

   Public Shared Function Leer(ByVal Lector As BinaryReader) As C_Tipo
      Dim Tipo As New C_Tipo With {.Codigo = Lector.ReadByte()}
      Select Case Tipo.Codigo
         Case &H26
            Tipo.Largo = Lector.ReadByte()
         Case &H6A, &H6C
            Tipo.Largo = Lector.ReadByte()
            Tipo.Precision = Lector.ReadByte()
            Tipo.Escala = Lector.ReadByte()
         Case &HE7
            Tipo.Largo = Lector.ReadUInt16()
            Tipo.Intercalacion = Lector.ReadBytes(5)
         Case Else
            Throw New NotSupportedException("ServidorSQL no admite el tipo TDS 0x" & Tipo.Codigo.ToString("X2"))
      End Select
      Return Tipo
   End Function

   ''' <summary>
   ''' The type of a result column: whole numbers as INTN, decimals as DECIMALN, the rest as text.
   ''' </summary>
   Public Shared Function DeColumna(ByVal Columna As DataColumn) As C_Tipo
      Select Case Type.GetTypeCode(Columna.DataType)
         Case TypeCode.Int16 : Return New C_Tipo With {.Codigo = &H26, .Largo = 2}
         Case TypeCode.Int32 : Return New C_Tipo With {.Codigo = &H26, .Largo = 4}
         Case TypeCode.Int64 : Return New C_Tipo With {.Codigo = &H26, .Largo = 8}
         Case TypeCode.Decimal
            Dim Escala = Columna.Table.Rows.Cast(Of DataRow).Where(Function(F) Not F.IsNull(Columna)) _
                         .Select(Function(F) (Decimal.GetBits(CDec(F(Columna)))(3) >> 16) And &HFF).DefaultIfEmpty(0).Max()
            ' Decimals always go out with precision 38 and with the largest scale found among the
            ' column's non-null rows, or 0 if there are none. For example, 1.5 and 2.25 give scale
            ' 2. SQL Server sends the column's declared precision and scale instead.
            Return New C_Tipo With {.Codigo = &H6A, .Largo = 17, .Precision = 38, .Escala = Escala}
         ' Every column that is not a whole number or a decimal, such as a date or a boolean, goes
         ' out as NVARCHAR(4000) text. SQL Server describes each column with its own type.
         Case Else : Return New C_Tipo With {.Codigo = &HE7, .Largo = 8000}
      End Select
   End Function

   Public Sub EscribirInfo(ByVal Escritor As BinaryWriter)
      Escritor.Write(Codigo)
      Select Case Codigo
         Case &H26
            Escritor.Write(CByte(Largo))
         Case &H6A, &H6C
            Escritor.Write(CByte(Largo))
            Escritor.Write(Precision)
            Escritor.Write(Escala)
         Case Else
            Escritor.Write(CUShort(Largo))
            Escritor.Write(Intercalacion)
      End Select
   End Sub

   Public Function LeerValor(ByVal Lector As BinaryReader) As Object
      Select Case Codigo
         Case &H26
            Select Case Lector.ReadByte()
               Case 0 : Return Nothing
               Case 1 : Return Lector.ReadByte()
               Case 2 : Return Lector.ReadInt16()
               Case 4 : Return Lector.ReadInt32()
               Case Else : Return Lector.ReadInt64()
            End Select
         Case &H6A, &H6C
            Dim Bytes As Integer = Lector.ReadByte()
            If Bytes = 0 Then Return Nothing
            Dim Positivo = Lector.ReadByte() = 1
            Dim Magnitud(15) As Byte
            Lector.ReadBytes(Bytes - 1).CopyTo(Magnitud, 0)
            Return New Decimal(BitConverter.ToInt32(Magnitud, 0), BitConverter.ToInt32(Magnitud, 4), BitConverter.ToInt32(Magnitud, 8), Not Positivo, Escala)
         Case Else
            If Largo = &HFFFF Then
               ' PLP: total length, then chunks until one of length zero.
               If Lector.ReadUInt64() = UInt64.MaxValue Then Return Nothing
               Dim Texto As New StringBuilder
               Dim Trozo As Integer = Lector.ReadInt32()
               Do While Trozo > 0
                  Texto.Append(Encoding.Unicode.GetString(Lector.ReadBytes(Trozo)))
                  Trozo = Lector.ReadInt32()
               Loop
               Return Texto.ToString()
            End If
            Dim Bytes As Integer = Lector.ReadUInt16()
            If Bytes = &HFFFF Then Return Nothing
            Return Encoding.Unicode.GetString(Lector.ReadBytes(Bytes))
      End Select
   End Function

   Public Sub EscribirValor(ByVal Escritor As BinaryWriter, ByVal Valor As Object)
      Dim Nulo As Boolean = Valor Is Nothing OrElse IsDBNull(Valor)
      Select Case Codigo
         Case &H26
            Escritor.Write(CByte(If(Nulo, 0, Largo)))
            If Nulo Then Return
            Select Case Largo
               Case 1 : Escritor.Write(CByte(Valor))
               Case 2 : Escritor.Write(CShort(Valor))
               Case 4 : Escritor.Write(CInt(Valor))
               Case Else : Escritor.Write(CLng(Valor))
            End Select
         Case &H6A, &H6C
            Escritor.Write(CByte(If(Nulo, 0, Largo)))
            If Nulo Then Return
            Dim Numero = Convert.ToDecimal(Valor, CultureInfo.InvariantCulture)
            Dim Partes = Decimal.GetBits(Decimal.Truncate(Math.Abs(Numero) * CDec(10 ^ Escala)))
            Dim Magnitud(15) As Byte
            For I As Integer = 0 To 2
               BitConverter.GetBytes(Partes(I)).CopyTo(Magnitud, 4 * I)
            Next
            Escritor.Write(CByte(If(Numero < 0, 0, 1)))
            Escritor.Write(Magnitud, 0, Largo - 1)
         Case Else
            Dim Bytes As Byte() = If(Nulo, Nothing, Encoding.Unicode.GetBytes(Convert.ToString(Valor, CultureInfo.InvariantCulture)))
            If Largo = &HFFFF Then
               Escritor.Write(If(Nulo, UInt64.MaxValue, CULng(Bytes.Length)))
               If Nulo Then Return
               If Bytes.Length > 0 Then
                  Escritor.Write(Bytes.Length)
                  Escritor.Write(Bytes)
               End If
               Escritor.Write(0)
            Else
               Escritor.Write(CUShort(If(Nulo, &HFFFF, Bytes.Length)))
               If Not Nulo Then Escritor.Write(Bytes)
            End If
      End Select
   End Sub

End Class
