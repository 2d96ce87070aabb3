' 001's C_TBL_COMPANIAS, through OLE DB and schema COMPANIAS of stubs/OleDb. The rows come from
' tests/datos/companias.sql, which the test command loads: nothing in the code writes companies.
Public Class PruebasCompaniasOleDb

   ''' <summary>
   ''' This is the same-named class from B_ModSeguridad, not the B_TarjetaPresentacion one the other
   ''' tests use.
   ''' </summary>
   Private ReadOnly Compania As New B_ModSeguridad.C_TBL_COMPANIAS

   ''' <summary>
   ''' Asserts that the result table is named TblTablaPrincipal, then turns each row into "NUMCIA
   ''' NOMCIA". ToString is used because NUMCIA comes back as text in some queries ("001") and as a
   ''' number in others (1).
   ''' </summary>
   Private Function Filas(ByVal Ds_Datos As DataSet) As String()
      Assert.Equal("TblTablaPrincipal", Ds_Datos.Tables(0).TableName)
      Return Ds_Datos.Tables(0).Rows.Cast(Of DataRow).Select(Function(F) F("NUMCIA").ToString() & " " & CStr(F("NOMCIA"))).ToArray()
   End Function

   <Fact>
   Public Sub FAEL037_ListaLasCompanias()
      Assert.Equal({"001 Compania Norte", "002 Compania Sur"}, Filas(Compania.F_RPGET_FAEL037_COMPANIAS("COMPANIAS", CadenaOleDb)))
   End Sub

   <Fact>
   Public Sub FAEL047_ListaLasCompaniasConNumciaNumerico()
      ' These are the same two companies, but NUMCIA is numeric here, so 001 reads as 1.
      Assert.Equal({"1 Compania Norte", "2 Compania Sur"}, Filas(Compania.F_RPGET_FAEL047_COMPANIAS_NUMERICO("COMPANIAS", CadenaOleDb)))
   End Sub

   <Fact>
   Public Sub FAEL050_DevuelveLaCompaniaPedidaYConTTodas()
      Assert.Equal({"2 Compania Sur"}, Filas(Compania.F_RPGET_FAEL050_COMPANIAS_KEY_NUMERICO("COMPANIAS", "2", CadenaOleDb)))
      ' A lower-case "t" is also taken as all companies.
      Assert.Equal({"1 Compania Norte", "2 Compania Sur"}, Filas(Compania.F_RPGET_FAEL050_COMPANIAS_KEY_NUMERICO("COMPANIAS", "t", CadenaOleDb)))
   End Sub

   <Fact>
   Public Sub FAE017SP_ListaLasCompanias()
      Assert.Equal({"001 Compania Norte", "002 Compania Sur"}, Filas(Compania.F_FAE017SP("COMPANIAS", CadenaOleDb)))
   End Sub

   <Fact>
   Public Sub Esquema_NumericoOVacioYNumciaNoNumericoSeRechazan()
      ' A numeric or empty schema and an empty or non-numeric key all fail the type check with
      ' SinServidor, so the answer comes from the check and not from a query.
      For Each Ds_Datos In {Compania.F_RPGET_FAEL037_COMPANIAS("123", SinServidor), Compania.F_RPGET_FAEL047_COMPANIAS_NUMERICO("", SinServidor),
                            Compania.F_RPGET_FAEL050_COMPANIAS_KEY_NUMERICO("123", "1", SinServidor), Compania.F_RPGET_FAEL050_COMPANIAS_KEY_NUMERICO("COMPANIAS", "", SinServidor),
                            Compania.F_RPGET_FAEL050_COMPANIAS_KEY_NUMERICO("COMPANIAS", "abc", SinServidor)}
         Assert.Equal("0", Codigo(Ds_Datos))
         Assert.Equal("TIPO DE DATO INCORRECTO", Mensaje(Ds_Datos))
      Next
   End Sub

   <Fact>
   Public Sub ErrorDeLaBase_VuelveConCodigoCeroYSuMensaje()
      ' A schema that passes the check but does not exist reaches the database. Its error text
      ' comes back with code 0 and the name in lower case.
      Dim Ds_Datos = Compania.F_FAE017SP("NOEXISTE", CadenaOleDb)
      Assert.Equal("0", Codigo(Ds_Datos))
      Assert.Equal("schema ""noexiste"" does not exist", Mensaje(Ds_Datos))
   End Sub

End Class
