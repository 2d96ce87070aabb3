''' <summary>
''' Checks the module class against the database behind Cadena. Every test first creates its own
''' module type with NuevoTipo, so searches filtered by that type id see only the modules of that
''' test. Inserts take system, description, route, type and user; updates also take a status, and
''' status changes take only id, user and status. The last two tests show where searches and updates
''' differ in what they accept.
''' </summary>
Public Class PruebasModulo

   Private ReadOnly Modulo As New C_TBL_MODULO

   ''' <summary>
   ''' A new module type, registered as a caller would, for the modules to refer to.
   ''' </summary>
   Private Function NuevoTipo() As String
      ' Every call inserts another type with the same description, so each call returns a new id
      ' rather than a shared one.
      Return New C_TBL_TIPOMODULOS().F_SET_INSERT_TBL_TIPOMODULOS("Operacion", "ADMIN", Cadena)
   End Function

   <Fact>
   Public Sub Registrar_GuardaElTipoEnviadoComoModTipoConEstatusInicial()
      Dim IdTipo = NuevoTipo()
      Dim Id = Modulo.F_SET_INSERT_TBL_MODULO("3", "Ventas", "/ventas/inicio", IdTipo, "ADMIN", Cadena)
      Dim Fila = Modulo.F_GET_TBL_MODULO(Id, "T", "T", "T", "T", "T", Cadena).Tables(0).Rows(0)
      Assert.Equal(3, CInt(Fila("ID_SISTEMA")))
      Assert.Equal("/ventas/inicio", CStr(Fila("MOD_RUTA")))
      ' The type id sent with the insert comes back in ID_TIPMOD.
      Assert.Equal(IdTipo, CStr(Fila("ID_TIPMOD")))
      Assert.Equal(1, CInt(Fila("MOD_STATUS")))
   End Sub

   <Fact>
   Public Sub Buscar_PorIdDevuelveUnoYPorTipoConTDevuelveAmbos()
      Dim IdTipo = NuevoTipo()
      Dim Id1 = Modulo.F_SET_INSERT_TBL_MODULO("3", "Compras", "/compras", IdTipo, "ADMIN", Cadena)
      Dim Id2 = Modulo.F_SET_INSERT_TBL_MODULO("4", "Almacen", "/almacen", IdTipo, "ADMIN", Cadena)
      Dim Ds_Datos = Modulo.F_GET_TBL_MODULO(Id1, "T", "T", "T", "T", "T", Cadena)
      Assert.Equal("1", Codigo(Ds_Datos))
      Assert.Equal(Id1, CStr(Ds_Datos.Tables(0).Rows.Cast(Of DataRow).Single()("ID_MODULO")))
      Dim Filas = Modulo.F_GET_TBL_MODULO("T", "T", "T", "T", IdTipo, "T", Cadena).Tables(0).Rows.Cast(Of DataRow)
      ' Filtering by this test's type returns exactly its two modules, and the comparison expects
      ' them in the order they were inserted.
      Assert.Equal({Id1, Id2}, Filas.Select(Function(Fila) CStr(Fila("ID_MODULO"))))
   End Sub

   <Fact>
   Public Sub Actualizar_CambiaSoloElModuloDeEseId()
      Dim IdTipo = NuevoTipo()
      Dim IdOtroTipo = NuevoTipo()
      Dim Id1 = Modulo.F_SET_INSERT_TBL_MODULO("3", "Nomina", "/nomina", IdTipo, "ADMIN", Cadena)
      Dim Id2 = Modulo.F_SET_INSERT_TBL_MODULO("3", "Cobranza", "/cobranza", IdTipo, "ADMIN", Cadena)
      ' Moves Id1 to system 5 and the other type, with status 3.
      Assert.Equal("1", Mensaje(Modulo.F_SET_UPDATE_TBL_MODULO(Id1, "5", "Personal", "/personal", IdOtroTipo, "ADMIN", "3", Cadena)))
      Dim Fila = Modulo.F_GET_TBL_MODULO(Id1, "T", "T", "T", "T", "T", Cadena).Tables(0).Rows(0)
      Assert.Equal(5, CInt(Fila("ID_SISTEMA")))
      Assert.Equal("Personal", CStr(Fila("MOD_DESCRIPCION")))
      Assert.Equal(IdOtroTipo, CStr(Fila("ID_TIPMOD")))
      Assert.Equal(3, CInt(Fila("MOD_STATUS")))
      ' Id2 keeps its description and its original type.
      Fila = Modulo.F_GET_TBL_MODULO(Id2, "T", "T", "T", "T", "T", Cadena).Tables(0).Rows(0)
      Assert.Equal("Cobranza", CStr(Fila("MOD_DESCRIPCION")))
      Assert.Equal(IdTipo, CStr(Fila("ID_TIPMOD")))
   End Sub

   <Fact>
   Public Sub CambiarEstatus_SeVeAlBuscarPorEseEstatus()
      Dim IdTipo = NuevoTipo()
      Dim Id = Modulo.F_SET_INSERT_TBL_MODULO("3", "Auditoria", "/auditoria", IdTipo, "ADMIN", Cadena)
      Assert.Equal("1", Mensaje(Modulo.F_SET_UPDATE_STS_TBL_MODULO(Id, "ADMIN", "2", Cadena)))
      Assert.Equal(Id, CStr(Modulo.F_GET_TBL_MODULO("T", "T", "T", "T", IdTipo, "2", Cadena).Tables(0).Rows.Cast(Of DataRow).Single()("ID_MODULO")))
   End Sub

   <Fact>
   Public Sub Validar_BuscarAceptaCeroPeroActualizarLoRechaza()
      ' Search takes "0" in the id, type and status filters as a value, not a rule failure, so the
      ' table comes back with its columns and no rows.
      Dim Ds_Datos = Modulo.F_GET_TBL_MODULO("0", "T", "T", "T", "0", "0", Cadena)
      Assert.True(Ds_Datos.Tables(0).Columns.Contains("ID_MODULO"))
      Assert.Empty(Ds_Datos.Tables(0).Rows)
      ' The status update rejects the same "0" id, so the answer comes from the rules with
      ' SinServidor.
      Ds_Datos = Modulo.F_SET_UPDATE_STS_TBL_MODULO("0", "ADMIN", "1", SinServidor)
      Assert.Equal("0", Codigo(Ds_Datos))
      Assert.Equal("El campo: pID_MODULO, no acepta valor CERO (0). <br>", Mensaje(Ds_Datos))
   End Sub

   <Fact>
   Public Sub Validar_BuscarRechazaTextoQueEmpiezaEnNegativoORutaConPunto()
      ' A description starting with "-1" trips the negative rule, and a route containing a dot
      ' trips the decimal rule, even though both are plain text.
      Dim Ds_Datos = Modulo.F_GET_TBL_MODULO("T", "T", "-1 Ventas", "menu.aspx", "T", "T", SinServidor)
      Assert.Equal("0", Codigo(Ds_Datos))
      Assert.Equal("El campo: pMOD_DESCRIPCION, no se aceptan valores negativos. <br>El campo: pMOD_RUTA, no se aceptan valores decimales. <br>", Mensaje(Ds_Datos))
   End Sub

End Class
