''' <summary>
''' Runs C_TBL_CATALOGO against the database through Cadena for insert, search, full update and
''' status change, and through SinServidor for inputs that validation turns away before any
''' connection is made. Each insert returns the new id as a String, and the other calls take that id
''' back. Searches and updates return a DataSet that Codigo and Mensaje read. A search with "T" in a
''' filter does not narrow the rows by that filter, and a rejected input comes back as every
''' validation message joined into one text.
''' </summary>
Public Class PruebasCatalogo

   Private ReadOnly Catalogo As New C_TBL_CATALOGO

   <Fact>
   Public Sub Registrar_DevuelveElIdDelCatalogoNuevoConEstatusInicial()
      Dim Id = Catalogo.F_SET_INSERT_TBL_CATALOGO("Colores", "ADMIN", Cadena)
      Dim Fila = Catalogo.F_GET_TBL_CATALOGO(Id, "T", "T", Cadena).Tables(0).Rows(0)
      Assert.Equal("Colores", CStr(Fila("C_DESCRIPCION")))
      ' A new catalogue starts with STATUS 1, whatever other calls do later.
      Assert.Equal(1, CInt(Fila("STATUS")))
   End Sub

   <Fact>
   Public Sub Buscar_PorIdDevuelveUnoYConTDevuelveAmbos()
      Dim Id1 = Catalogo.F_SET_INSERT_TBL_CATALOGO("Tallas", "ADMIN", Cadena)
      Dim Id2 = Catalogo.F_SET_INSERT_TBL_CATALOGO("Marcas", "ADMIN", Cadena)
      Dim Ds_Datos = Catalogo.F_GET_TBL_CATALOGO(Id1, "T", "T", Cadena)
      Assert.Equal("1", Codigo(Ds_Datos))
      Assert.Equal(Id1, CStr(Ds_Datos.Tables(0).Rows.Cast(Of DataRow).Single()("ID_CATALOGO")))
      ' The table also holds catalogues from other tests, so the count is taken only over the two
      ' new ids.
      Assert.Equal(2, Catalogo.F_GET_TBL_CATALOGO("T", "T", "T", Cadena).Tables(0).Select("ID_CATALOGO IN (" & Id1 & "," & Id2 & ")").Length)
   End Sub

   <Fact>
   Public Sub Actualizar_CambiaSoloElCatalogoDeEseId()
      Dim Id1 = Catalogo.F_SET_INSERT_TBL_CATALOGO("Medidas", "ADMIN", Cadena)
      Dim Id2 = Catalogo.F_SET_INSERT_TBL_CATALOGO("Pesos", "ADMIN", Cadena)
      Assert.Equal("1", Mensaje(Catalogo.F_SET_UPDATE_TBL_CATALOGO(Id1, "Volumenes", "ADMIN", "3", Cadena)))
      Dim Fila = Catalogo.F_GET_TBL_CATALOGO(Id1, "T", "T", Cadena).Tables(0).Rows(0)
      Assert.Equal("Volumenes", CStr(Fila("C_DESCRIPCION")))
      Assert.Equal(3, CInt(Fila("STATUS")))
      Assert.Equal("Pesos", CStr(Catalogo.F_GET_TBL_CATALOGO(Id2, "T", "T", Cadena).Tables(0).Rows(0)("C_DESCRIPCION")))
   End Sub

   <Fact>
   Public Sub CambiarEstatus_SeVeAlBuscarPorEseEstatus()
      Dim Id = Catalogo.F_SET_INSERT_TBL_CATALOGO("Sabores", "ADMIN", Cadena)
      Assert.Equal("1", Mensaje(Catalogo.F_SET_UPDATE_STS_TBL_CATALOGO(Id, "ADMIN", "2", Cadena)))
      Assert.Equal(Id, CStr(Catalogo.F_GET_TBL_CATALOGO("T", "Sabores", "2", Cadena).Tables(0).Rows.Cast(Of DataRow).Single()("ID_CATALOGO")))
   End Sub

   <Fact>
   Public Sub Buscar_CampoBlancoSeRechazaConCodigoCero()
      Dim Ds_Datos = Catalogo.F_GET_TBL_CATALOGO("", "T", "T", SinServidor)
      Assert.Equal("0", Codigo(Ds_Datos))
      ' An empty id fails both the blank check and the numeric check, and the two messages are
      ' joined in that order, each ending in "<br>".
      Assert.Equal("El campo: pID_CATALOGO, no acepta valor blanco o espacio. <br>El campo: pID_CATALOGO, solo se aceptan valores númericos. <br>", Mensaje(Ds_Datos))
   End Sub

   <Fact>
   Public Sub Registrar_RechazoVuelveComoTextoConCadaMensaje()
      ' The insert returns a String, which is the new id on success and otherwise the joined
      ' messages. Here 51 characters is one over the limit of 50, and "123" is refused as not
      ' text.
      Assert.Equal("El campo: pC_DESCRIPCION, supera la longitud permitida. Longitud Permitida: 50.<br>El campo: pUSUREG, solo se aceptan valores texto. <br>",
                   Catalogo.F_SET_INSERT_TBL_CATALOGO(New String("x"c, 51), "123", SinServidor))
   End Sub

   <Fact>
   Public Sub Actualizar_IdNegativoDecimalYEstatusCeroSeRechazan_TNoSeValida()
      Dim Ds_Datos = Catalogo.F_SET_UPDATE_TBL_CATALOGO("-2.5", "T", "T", "0", SinServidor)
      Assert.Equal("0", Codigo(Ds_Datos))
      ' "-2.5" trips both the negative and the decimal check, and status "0" trips the zero check.
      ' The "T" given as description and user is not checked, so only the id and the status give
      ' messages.
      Assert.Equal("El campo: pID_CATALOGO, no se aceptan valores negativos. <br>El campo: pID_CATALOGO, no se aceptan valores decimales. <br>El campo: pSTATUS, no acepta valor CERO (0). <br>", Mensaje(Ds_Datos))
   End Sub

   <Fact>
   Public Sub CambiarEstatus_ArgumentoNothingDevuelveSoloElTextoDeLaExcepcion()
      Dim Ds_Datos = Catalogo.F_SET_UPDATE_STS_TBL_CATALOGO(Nothing, "ADMIN", "2", SinServidor)
      Assert.Equal("0", Codigo(Ds_Datos))
      ' The class catches the NullReferenceException and returns that exception's own text, so the
      ' expected message is taken from a new exception instead of being written out.
      Assert.Equal(New NullReferenceException().Message, Mensaje(Ds_Datos))
   End Sub

End Class
