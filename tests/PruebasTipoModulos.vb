''' <summary>
''' Tests the module type catalog, which holds only a description, a registering user and a status.
''' Each test registers its own types and reads them back with F_GET_TBL_TIPOMODULOS, filtered by
''' id, description and status. Unlike the other catalogs, a validation failure here returns only a
''' generic message, and status 0 is accepted.
''' </summary>
Public Class PruebasTipoModulos

   Private ReadOnly Tipo As New C_TBL_TIPOMODULOS

   <Fact>
   Public Sub Registrar_DevuelveElIdDelTipoNuevoConEstatusInicial()
      Dim Id = Tipo.F_SET_INSERT_TBL_TIPOMODULOS("Consultas", "ADMIN", Cadena)
      Dim Fila = Tipo.F_GET_TBL_TIPOMODULOS(Id, "T", "T", Cadena).Tables(0).Rows(0)
      Assert.Equal("Consultas", CStr(Fila("TIPOMOD_DESCRIPCION")))
      Assert.Equal(1, CInt(Fila("TIPOMOD_STATUS")))
   End Sub

   <Fact>
   Public Sub Buscar_PorIdDevuelveUnoYConTDevuelveAmbos()
      Dim Id1 = Tipo.F_SET_INSERT_TBL_TIPOMODULOS("Procesos", "ADMIN", Cadena)
      Dim Id2 = Tipo.F_SET_INSERT_TBL_TIPOMODULOS("Informes", "ADMIN", Cadena)
      Dim Ds_Datos = Tipo.F_GET_TBL_TIPOMODULOS(Id1, "T", "T", Cadena)
      Assert.Equal("1", Codigo(Ds_Datos))
      Assert.Equal(Id1, CStr(Ds_Datos.Tables(0).Rows.Cast(Of DataRow).Single()("ID_TIPOMODULO")))
      ' With all filters open, the search returns every type in the table, so DataTable.Select
      ' counts just the two new ids.
      Assert.Equal(2, Tipo.F_GET_TBL_TIPOMODULOS("T", "T", "T", Cadena).Tables(0).Select("ID_TIPOMODULO IN (" & Id1 & "," & Id2 & ")").Length)
   End Sub

   <Fact>
   Public Sub Actualizar_CambiaSoloElTipoDeEseId()
      Dim Id1 = Tipo.F_SET_INSERT_TBL_TIPOMODULOS("Altas", "ADMIN", Cadena)
      Dim Id2 = Tipo.F_SET_INSERT_TBL_TIPOMODULOS("Bajas", "ADMIN", Cadena)
      ' Id1 gets a new description and status 3; Id2 must keep "Bajas".
      Assert.Equal("1", Mensaje(Tipo.F_SET_UPDATE_TBL_TIPOMODULOS(Id1, "Cambios", "ADMIN", "3", Cadena)))
      Dim Fila = Tipo.F_GET_TBL_TIPOMODULOS(Id1, "T", "T", Cadena).Tables(0).Rows(0)
      Assert.Equal("Cambios", CStr(Fila("TIPOMOD_DESCRIPCION")))
      Assert.Equal(3, CInt(Fila("TIPOMOD_STATUS")))
      Assert.Equal("Bajas", CStr(Tipo.F_GET_TBL_TIPOMODULOS(Id2, "T", "T", Cadena).Tables(0).Rows(0)("TIPOMOD_DESCRIPCION")))
   End Sub

   <Fact>
   Public Sub CambiarEstatus_ACeroSeAceptaYSeVeAlBuscarPorEseEstatus()
      Dim Id = Tipo.F_SET_INSERT_TBL_TIPOMODULOS("Bitacoras", "ADMIN", Cadena)
      ' Status "0" is accepted, and searching by description with status "0" finds the type.
      Assert.Equal("1", Mensaje(Tipo.F_SET_UPDATE_STS_TBL_TIPOMODULOS(Id, "ADMIN", "0", Cadena)))
      Assert.Equal(Id, CStr(Tipo.F_GET_TBL_TIPOMODULOS("T", "Bitacoras", "0", Cadena).Tables(0).Rows.Cast(Of DataRow).Single()("ID_TIPOMODULO")))
   End Sub

   <Fact>
   Public Sub Buscar_UnIdConEspaciosPasaPorqueSeRecortaAlValidar()
      Dim Id = Tipo.F_SET_INSERT_TBL_TIPOMODULOS("Tableros", "ADMIN", Cadena)
      ' The id is sent with a space on each side and still finds the same row.
      Assert.Equal(Id, CStr(Tipo.F_GET_TBL_TIPOMODULOS(" " & Id & " ", "T", "T", Cadena).Tables(0).Rows(0)("ID_TIPOMODULO")))
   End Sub

   <Fact>
   Public Sub Validar_CadaFalloDaSoloElMensajeGenerico()
      ' "123" as the registering user fails, and the insert returns the generic text instead of a
      ' per-field message.
      Assert.Equal("Tipo de Dato Incorrecto", Tipo.F_SET_INSERT_TBL_TIPOMODULOS("Consultas", "123", SinServidor))
      ' An empty id, a Nothing description, and " T" with a leading space each fail; every DataSet
      ' carries code "0" and the same uppercase generic message.
      For Each Ds_Datos In {Tipo.F_GET_TBL_TIPOMODULOS("", "T", "T", SinServidor),
                            Tipo.F_SET_UPDATE_TBL_TIPOMODULOS("1", Nothing, "ADMIN", "1", SinServidor),
                            Tipo.F_SET_UPDATE_STS_TBL_TIPOMODULOS(" T", "ADMIN", "1", SinServidor)}
         Assert.Equal("0", Codigo(Ds_Datos))
         Assert.Equal("TIPO DE DATO INCORRECTO", Mensaje(Ds_Datos))
      Next
   End Sub

End Class
