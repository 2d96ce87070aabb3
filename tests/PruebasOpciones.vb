''' <summary>
''' Exercises the option catalog against the database. Each test builds a fresh type and module
''' through NuevoModulo, registers options under that module, and reads them back through
''' F_GET_TBL_OPCIONES to check what the insert, full update and status update stored. Passing "T"
''' in a filter position leaves that filter open, so filtering by the fresh module keeps other
''' tests' rows out. The insert returns the new id as a string, or the validation message when a
''' field breaks a rule.
''' </summary>
Public Class PruebasOpciones

   Private ReadOnly Opcion As New C_TBL_OPCIONES

   ''' <summary>
   ''' A new module, with its type, registered as a caller would, for the options to belong to.
   ''' </summary>
   Private Function NuevoModulo() As String
      ' The type id returned here becomes the fourth argument of the module insert, so the type is
      ' registered first.
      Dim IdTipo = New C_TBL_TIPOMODULOS().F_SET_INSERT_TBL_TIPOMODULOS("Menus", "ADMIN", Cadena)
      Return New C_TBL_MODULO().F_SET_INSERT_TBL_MODULO("1", "Clientes", "/clientes", IdTipo, "ADMIN", Cadena)
   End Function

   <Fact>
   Public Sub Registrar_DevuelveElIdDeLaOpcionNuevaConEstatusInicial()
      Dim IdModulo = NuevoModulo()
      Dim Id = Opcion.F_SET_INSERT_TBL_OPCIONES(IdModulo, "Alta de clientes", "/clientes/alta", "ADMIN", Cadena)
      ' The id goes in the first filter position and the other four stay open with "T".
      Dim Fila = Opcion.F_GET_TBL_OPCIONES(Id, "T", "T", "T", "T", Cadena).Tables(0).Rows(0)
      Assert.Equal(IdModulo, CStr(Fila("ID_MODULO")))
      Assert.Equal("/clientes/alta", CStr(Fila("OPC_RUTA")))
      Assert.Equal(1, CInt(Fila("OPC_STATUS")))
   End Sub

   <Fact>
   Public Sub Buscar_PorIdDevuelveUnaYPorModuloConTDevuelveAmbas()
      Dim IdModulo = NuevoModulo()
      Dim Id1 = Opcion.F_SET_INSERT_TBL_OPCIONES(IdModulo, "Consulta", "/clientes/consulta", "ADMIN", Cadena)
      Dim Id2 = Opcion.F_SET_INSERT_TBL_OPCIONES(IdModulo, "Reporte", "/clientes/reporte", "ADMIN", Cadena)
      Dim Ds_Datos = Opcion.F_GET_TBL_OPCIONES(Id1, "T", "T", "T", "T", Cadena)
      Assert.Equal("1", Codigo(Ds_Datos))
      Assert.Equal(Id1, CStr(Ds_Datos.Tables(0).Rows.Cast(Of DataRow).Single()("ID_OPCION")))
      Dim Filas = Opcion.F_GET_TBL_OPCIONES("T", IdModulo, "T", "T", "T", Cadena).Tables(0).Rows.Cast(Of DataRow)
      ' Comparing as a sequence requires the rows in insertion order, Id1 before Id2, not merely
      ' both present.
      Assert.Equal({Id1, Id2}, Filas.Select(Function(Fila) CStr(Fila("ID_OPCION"))))
   End Sub

   <Fact>
   Public Sub Actualizar_CambiaSoloLaOpcionDeEseId()
      Dim IdModulo = NuevoModulo()
      ' A second module gives the update somewhere to move the option, so the test can see
      ' ID_MODULO change.
      Dim IdOtroModulo = NuevoModulo()
      Dim Id1 = Opcion.F_SET_INSERT_TBL_OPCIONES(IdModulo, "Editar", "/clientes/editar", "ADMIN", Cadena)
      Dim Id2 = Opcion.F_SET_INSERT_TBL_OPCIONES(IdModulo, "Borrar", "/clientes/borrar", "ADMIN", Cadena)
      ' Status "3" shows that the full update also sets the status; Id2, under the same module,
      ' must keep its module and description.
      Assert.Equal("1", Mensaje(Opcion.F_SET_UPDATE_TBL_OPCIONES(Id1, IdOtroModulo, "Modificar", "/clientes/modificar", "ADMIN", "3", Cadena)))
      Dim Fila = Opcion.F_GET_TBL_OPCIONES(Id1, "T", "T", "T", "T", Cadena).Tables(0).Rows(0)
      Assert.Equal(IdOtroModulo, CStr(Fila("ID_MODULO")))
      Assert.Equal("Modificar", CStr(Fila("OPC_DESCRIPCION")))
      Assert.Equal(3, CInt(Fila("OPC_STATUS")))
      Fila = Opcion.F_GET_TBL_OPCIONES(Id2, "T", "T", "T", "T", Cadena).Tables(0).Rows(0)
      Assert.Equal(IdModulo, CStr(Fila("ID_MODULO")))
      Assert.Equal("Borrar", CStr(Fila("OPC_DESCRIPCION")))
   End Sub

   <Fact>
   Public Sub CambiarEstatus_SeVeAlBuscarPorEseEstatus()
      Dim IdModulo = NuevoModulo()
      Dim Id = Opcion.F_SET_INSERT_TBL_OPCIONES(IdModulo, "Imprimir", "/clientes/imprimir", "ADMIN", Cadena)
      Assert.Equal("1", Mensaje(Opcion.F_SET_UPDATE_STS_TBL_OPCIONES(Id, "ADMIN", "2", Cadena)))
      ' Filters on module and status "2" together; Single fails if the status change was missed or
      ' more than one row matches.
      Assert.Equal(Id, CStr(Opcion.F_GET_TBL_OPCIONES("T", IdModulo, "T", "T", "2", Cadena).Tables(0).Rows.Cast(Of DataRow).Single()("ID_OPCION")))
   End Sub

   <Fact>
   Public Sub Validar_LaRutaAdmiteTrescientosCaracteresYNoUnoMas()
      ' One slash plus 299 letters makes exactly 300 characters, which is accepted; one letter
      ' more, 301 in all, returns the length message instead of an id.
      Dim Ruta = "/" & New String("r"c, 299)
      Dim IdModulo = NuevoModulo()
      Dim Id = Opcion.F_SET_INSERT_TBL_OPCIONES(IdModulo, "Larga", Ruta, "ADMIN", Cadena)
      Assert.Equal(Ruta, CStr(Opcion.F_GET_TBL_OPCIONES(Id, "T", "T", "T", "T", Cadena).Tables(0).Rows(0)("OPC_RUTA")))
      Assert.Equal("El campo: pOPC_RUTA, supera la longitud permitida. Longitud Permitida: 300.<br>",
                   Opcion.F_SET_INSERT_TBL_OPCIONES(IdModulo, "Larga", Ruta & "r", "ADMIN", SinServidor))
   End Sub

End Class
