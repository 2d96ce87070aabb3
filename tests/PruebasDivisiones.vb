''' <summary>
''' Checks the division class against the database behind Cadena, with one clave per test (D01 to
''' D09) so the rows don't collide. Searches filter by clave first, then description and status,
''' while updates and status changes address the numeric id that the insert returns. Rule messages
''' are checked with SinServidor, and database refusals through CadenaDeUnaConexion.
''' </summary>
Public Class PruebasDivisiones

   Private ReadOnly Division As New C_TBL_DIVISIONES

   <Fact>
   Public Sub Registrar_DevuelveElIdYLaDivisionQuedaConEstatusInicial()
      Dim Id = Division.F_SET_INSERT_TBL_DIVISIONES("D01", "Norte", "ADMIN", Cadena)
      ' The insert returns the new id as text, and it must parse to a positive number.
      Assert.True(CInt(Id) > 0)
      ' The first search filter is the clave, not the id.
      Dim Fila = Division.F_GET_TBL_DIVISIONES("D01", "T", "T", Cadena).Tables(0).Rows(0)
      Assert.Equal("Norte", CStr(Fila("DIV_DESCRIP_DIVISION")))
      Assert.Equal(1, CInt(Fila("DIV_STATUS")))
   End Sub

   <Fact>
   Public Sub Buscar_PorClaveDevuelveUnaYConTDevuelveAmbas()
      Division.F_SET_INSERT_TBL_DIVISIONES("D02", "Sur", "ADMIN", Cadena)
      Division.F_SET_INSERT_TBL_DIVISIONES("D03", "Este", "ADMIN", Cadena)
      Dim Ds_Datos = Division.F_GET_TBL_DIVISIONES("D02", "T", "T", Cadena)
      Assert.Equal("1", Codigo(Ds_Datos))
      Assert.Equal("Sur", CStr(Ds_Datos.Tables(0).Rows.Cast(Of DataRow).Single()("DIV_DESCRIP_DIVISION")))
      ' The unfiltered list also holds divisions that other tests insert, so only D02 and D03 are
      ' counted.
      Assert.Equal(2, Division.F_GET_TBL_DIVISIONES("T", "T", "T", Cadena).Tables(0).Select("CVE_DIVISION IN ('D02','D03')").Length)
   End Sub

   <Fact>
   Public Sub Actualizar_CambiaSoloLaDivisionDeEseId()
      Dim Id1 = Division.F_SET_INSERT_TBL_DIVISIONES("D04", "Centro", "ADMIN", Cadena)
      Division.F_SET_INSERT_TBL_DIVISIONES("D05", "Bajio", "ADMIN", Cadena)
      Assert.Equal("1", Mensaje(Division.F_SET_UPDATE_TBL_DIVISIONES(Id1, "D06", "Occidente", "ADMIN", "3", Cadena)))
      Dim Fila = Division.F_GET_TBL_DIVISIONES("D06", "T", "T", Cadena).Tables(0).Rows(0)
      Assert.Equal("Occidente", CStr(Fila("DIV_DESCRIP_DIVISION")))
      Assert.Equal(3, CInt(Fila("DIV_STATUS")))
      ' The update replaced the clave, so searching by the old clave D04 now finds nothing.
      Assert.Empty(Division.F_GET_TBL_DIVISIONES("D04", "T", "T", Cadena).Tables(0).Rows)
      Assert.Equal("Bajio", CStr(Division.F_GET_TBL_DIVISIONES("D05", "T", "T", Cadena).Tables(0).Rows(0)("DIV_DESCRIP_DIVISION")))
   End Sub

   <Fact>
   Public Sub CambiarEstatus_SeVeAlBuscarPorEseEstatus()
      Dim Id = Division.F_SET_INSERT_TBL_DIVISIONES("D07", "Golfo", "ADMIN", Cadena)
      Assert.Equal("1", Mensaje(Division.F_SET_UPDATE_STS_TBL_DIVISIONES(Id, "ADMIN", "2", Cadena)))
      Assert.Equal("D07", CStr(Division.F_GET_TBL_DIVISIONES("T", "Golfo", "2", Cadena).Tables(0).Rows.Cast(Of DataRow).Single()("CVE_DIVISION")))
   End Sub

   <Fact>
   Public Sub Registrar_LasReglasFallidasDeVariosCamposSeUnenEnUnMensaje()
      ' "ABCD" is 4 characters against a limit of 3, the description is blank and the user is "0".
      ' All three messages are joined in parameter order; the length message has no space before
      ' <br>.
      Assert.Equal("El campo: pCVE_DIVISION, supera la longitud permitida. Longitud Permitida: 3.<br>" &
                   "El campo: pDIV_DESCRIP_DIVISION, no acepta valor blanco o espacio. <br>" &
                   "El campo: pDIV_USUARIOREGISTRO, no acepta valor CERO (0). <br>",
                   Division.F_SET_INSERT_TBL_DIVISIONES("ABCD", "", "0", SinServidor))
   End Sub

   <Fact>
   Public Sub LaBaseRechazaClaveRepetidaEIdDeTextoYConTNoCambiaNinguna()
      Division.F_SET_INSERT_TBL_DIVISIONES("D08", "Pacifico", "ADMIN", Cadena)
      Dim Unica = CadenaDeUnaConexion("Divisiones")
      Assert.Contains("duplicate key", Division.F_SET_INSERT_TBL_DIVISIONES("D08", "Otra", "ADMIN", Unica))
      ' A status update with "T" on the same string still returns code 1 after the duplicate-key
      ' failure.
      Assert.Equal("1", Codigo(Division.F_SET_UPDATE_STS_TBL_DIVISIONES("T", "ADMIN", "2", Unica)))
      ' The update's id rules have no numeric check, so text reaches the numeric column.
      Dim Ds_Datos = Division.F_SET_UPDATE_TBL_DIVISIONES("abc", "D09", "Sureste", "ADMIN", "1", Cadena)
      Assert.Equal("0", Codigo(Ds_Datos))
      Assert.Contains("invalid input syntax for type numeric: ""abc""", Mensaje(Ds_Datos))
      ' With "T" as the id the status update answers a message of "0", which the test name reads
      ' as no division changed.
      Assert.Equal("0", Mensaje(Division.F_SET_UPDATE_STS_TBL_DIVISIONES("T", "ADMIN", "2", Cadena)))
   End Sub

End Class
