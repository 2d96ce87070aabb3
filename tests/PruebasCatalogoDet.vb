''' <summary>
''' Runs C_TBL_CATALOGO_DET against the database. Each test hangs its entries on a catalogue of its
''' own from NuevoCatalogo, so a search by catalogue id sees only those entries. The tests cover
''' insert, search by id and by catalogue, an update that moves an entry to another catalogue, and a
''' status change. They also cover validation through SinServidor and a failed insert on a pool of
''' one connection, which must leave that connection free for the next call.
''' </summary>
Public Class PruebasCatalogoDet

   Private ReadOnly Detalle As New C_TBL_CATALOGO_DET

   ''' <summary>
   ''' A new catalogue, registered as a caller would, for the entries to belong to.
   ''' </summary>
   Private Function NuevoCatalogo() As String
      ' Each call inserts a new catalogue, so two calls in one test give two different ids.
      Return New C_TBL_CATALOGO().F_SET_INSERT_TBL_CATALOGO("Estados", "ADMIN", Cadena)
   End Function

   <Fact>
   Public Sub Registrar_DevuelveElIdDelDetalleNuevoConEstatusInicial()
      Dim IdCatalogo = NuevoCatalogo()
      Dim Id = Detalle.F_SET_INSERT_TBL_CATALOGO_DET(IdCatalogo, "Activo", "ACT", "ADMIN", Cadena)
      Dim Fila = Detalle.F_GET_TBL_CATALOGO_DET(Id, "T", "T", "T", "T", Cadena).Tables(0).Rows(0)
      Assert.Equal(IdCatalogo, CStr(Fila("ID_CATALOGO")))
      Assert.Equal("Activo", CStr(Fila("CD_DESCRIPCION")))
      Assert.Equal("ACT", CStr(Fila("CD_VALOR")))
      Assert.Equal(1, CInt(Fila("STATUS")))
   End Sub

   <Fact>
   Public Sub Buscar_PorIdDevuelveUnoYPorCatalogoConTDevuelveAmbos()
      Dim IdCatalogo = NuevoCatalogo()
      Dim Id1 = Detalle.F_SET_INSERT_TBL_CATALOGO_DET(IdCatalogo, "Alta", "ALT", "ADMIN", Cadena)
      Dim Id2 = Detalle.F_SET_INSERT_TBL_CATALOGO_DET(IdCatalogo, "Baja", "BAJ", "ADMIN", Cadena)
      Dim Ds_Datos = Detalle.F_GET_TBL_CATALOGO_DET(Id1, "T", "T", "T", "T", Cadena)
      Assert.Equal("1", Codigo(Ds_Datos))
      Assert.Equal(Id1, CStr(Ds_Datos.Tables(0).Rows.Cast(Of DataRow).Single()("ID_CATALOGO_DET")))
      Dim Filas = Detalle.F_GET_TBL_CATALOGO_DET("T", IdCatalogo, "T", "T", "T", Cadena).Tables(0).Rows.Cast(Of DataRow)
      ' Comparing the sequences also checks their order, so the catalogue's entries must come back
      ' in the order they were inserted.
      Assert.Equal({Id1, Id2}, Filas.Select(Function(Fila) CStr(Fila("ID_CATALOGO_DET"))))
   End Sub

   <Fact>
   Public Sub Actualizar_CambiaSoloElDetalleDeEseId()
      Dim IdCatalogo = NuevoCatalogo()
      Dim IdOtroCatalogo = NuevoCatalogo()
      Dim Id1 = Detalle.F_SET_INSERT_TBL_CATALOGO_DET(IdCatalogo, "Chico", "CH", "ADMIN", Cadena)
      Dim Id2 = Detalle.F_SET_INSERT_TBL_CATALOGO_DET(IdCatalogo, "Grande", "GR", "ADMIN", Cadena)
      Assert.Equal("1", Mensaje(Detalle.F_SET_UPDATE_TBL_CATALOGO_DET(Id1, IdOtroCatalogo, "Mediano", "MD", "ADMIN", "3", Cadena)))
      Dim Fila = Detalle.F_GET_TBL_CATALOGO_DET(Id1, "T", "T", "T", "T", Cadena).Tables(0).Rows(0)
      Assert.Equal(IdOtroCatalogo, CStr(Fila("ID_CATALOGO")))
      Assert.Equal("MD", CStr(Fila("CD_VALOR")))
      Assert.Equal(3, CInt(Fila("STATUS")))
      Fila = Detalle.F_GET_TBL_CATALOGO_DET(Id2, "T", "T", "T", "T", Cadena).Tables(0).Rows(0)
      ' Id2 keeps its first catalogue and value, which shows that the update touched only Id1.
      Assert.Equal(IdCatalogo, CStr(Fila("ID_CATALOGO")))
      Assert.Equal("GR", CStr(Fila("CD_VALOR")))
      ' An 11-character user is one over the limit of 10. Only that message comes back, even
      ' though this call uses the real connection string.
      Assert.Equal("El campo: pUSUREG, supera la longitud permitida. Longitud Permitida: 10.<br>",
                   Mensaje(Detalle.F_SET_UPDATE_TBL_CATALOGO_DET(Id2, IdCatalogo, "Grande", "GR", New String("u"c, 11), "1", Cadena)))
   End Sub

   <Fact>
   Public Sub CambiarEstatus_SeVeAlBuscarPorEseEstatus()
      Dim IdCatalogo = NuevoCatalogo()
      Dim Id = Detalle.F_SET_INSERT_TBL_CATALOGO_DET(IdCatalogo, "Suspendido", "SUS", "ADMIN", Cadena)
      Assert.Equal("1", Mensaje(Detalle.F_SET_UPDATE_STS_TBL_CATALOGO_DET(Id, "ADMIN", "2", Cadena)))
      Assert.Equal(Id, CStr(Detalle.F_GET_TBL_CATALOGO_DET("T", IdCatalogo, "T", "SUS", "2", Cadena).Tables(0).Rows.Cast(Of DataRow).Single()("ID_CATALOGO_DET")))
   End Sub

   <Fact>
   Public Sub Validar_ElValorRechazaNumerosYUnCeroDeTextoDaDosMensajesJuntos()
      Dim Ds_Datos = Detalle.F_GET_TBL_CATALOGO_DET("T", "T", "0", "25", "T", SinServidor)
      Assert.Equal("0", Codigo(Ds_Datos))
      ' "0" as the description is refused twice, as a number and as zero, while "25" as the value
      ' is refused only as a number. The "T" filters give no message.
      Assert.Equal("El campo: pCD_DESCRIPCION, solo se aceptan valores texto. <br>El campo: pCD_DESCRIPCION, no acepta valor CERO (0). <br>" &
                   "El campo: pCD_VALOR, solo se aceptan valores texto. <br>", Mensaje(Ds_Datos))
   End Sub

   <Fact>
   Public Sub Registrar_UnCatalogoTPasaLaValidacionPeroNoLaConversionADecimalYDejaLaConexionLibre()
      Dim Unica = CadenaDeUnaConexion("CatalogoDet")
      ' With "T" as the catalogue, the insert passes validation but fails when turning it into a
      ' Decimal. The text returned is then the exception's message instead of an id.
      Dim Resultado = Detalle.F_SET_INSERT_TBL_CATALOGO_DET("T", "Activo", "ACT", "ADMIN", Unica)
      Assert.False(IsNumeric(Resultado))
      Assert.Contains("Decimal", Resultado)
      ' This call needs the pool's single connection within 3 seconds, so it succeeds only if the
      ' failed insert closed its connection.
      Assert.Equal("1", Codigo(Detalle.F_SET_UPDATE_STS_TBL_CATALOGO_DET("T", "ADMIN", "2", Unica)))
   End Sub

End Class
