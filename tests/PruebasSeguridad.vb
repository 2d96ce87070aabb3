''' <summary>
''' Tests the user catalog. Each test registers users with F_SET_INSERT_TBL_SEGURIDAD and checks
''' through F_GET_TBL_SEGURIDAD what the insert, full update and status update stored. The search
''' takes the id first, the login second, the two surnames fourth and fifth, and the status last,
''' with "T" leaving a filter open. The last two tests check validation only: messages are joined in
''' field order, and only an uppercase "T" skips a field's rules.
''' </summary>
Public Class PruebasSeguridad

   Private ReadOnly Seguridad As New C_TBL_SEGURIDAD

   <Fact>
   Public Sub Registrar_DevuelveElIdDelUsuarioNuevoConEstatusInicial()
      Dim Id = Seguridad.F_SET_INSERT_TBL_SEGURIDAD("jperez", "Juan", "Perez", "Lopez", "ADMIN", Cadena)
      Dim Fila = Seguridad.F_GET_TBL_SEGURIDAD(Id, "T", "T", "T", "T", "T", Cadena).Tables(0).Rows(0)
      Assert.Equal("jperez", CStr(Fila("SEG_USUARIO")))
      Assert.Equal("Juan", CStr(Fila("SEG_NOMBRE")))
      Assert.Equal("Lopez", CStr(Fila("SEG_APEMATERNO")))
      Assert.Equal(1, CInt(Fila("SEG_STATUS")))
   End Sub

   <Fact>
   Public Sub Buscar_PorIdDevuelveUnoYPorApellidoConTDevuelveAmbos()
      Dim Id1 = Seguridad.F_SET_INSERT_TBL_SEGURIDAD("mgarcia", "Maria", "Garcia", "Ruiz", "ADMIN", Cadena)
      Dim Id2 = Seguridad.F_SET_INSERT_TBL_SEGURIDAD("lgarcia", "Luis", "Garcia", "Ruiz", "ADMIN", Cadena)
      Dim Ds_Datos = Seguridad.F_GET_TBL_SEGURIDAD(Id1, "T", "T", "T", "T", "T", Cadena)
      Assert.Equal("1", Codigo(Ds_Datos))
      Assert.Equal(Id1, CStr(Ds_Datos.Tables(0).Rows.Cast(Of DataRow).Single()("ID_NUMUSR")))
      ' Both users share both surnames, so filtering on those surnames with the rest open returns
      ' exactly the pair, in insertion order.
      Dim Filas = Seguridad.F_GET_TBL_SEGURIDAD("T", "T", "T", "Garcia", "Ruiz", "T", Cadena).Tables(0).Rows.Cast(Of DataRow)
      Assert.Equal({Id1, Id2}, Filas.Select(Function(Fila) CStr(Fila("ID_NUMUSR"))))
   End Sub

   <Fact>
   Public Sub Actualizar_CambiaSoloElUsuarioDeEseId()
      Dim Id1 = Seguridad.F_SET_INSERT_TBL_SEGURIDAD("asanchez", "Ana", "Sanchez", "Diaz", "ADMIN", Cadena)
      Dim Id2 = Seguridad.F_SET_INSERT_TBL_SEGURIDAD("psanchez", "Pedro", "Sanchez", "Diaz", "ADMIN", Cadena)
      ' Id1 gets a new login, a new surname and status 3; Id2 had the same surnames before the
      ' update and must be left untouched.
      Assert.Equal("1", Mensaje(Seguridad.F_SET_UPDATE_TBL_SEGURIDAD(Id1, "amorales", "Ana", "Morales", "Diaz", "ADMIN", "3", Cadena)))
      Dim Fila = Seguridad.F_GET_TBL_SEGURIDAD(Id1, "T", "T", "T", "T", "T", Cadena).Tables(0).Rows(0)
      Assert.Equal("amorales", CStr(Fila("SEG_USUARIO")))
      Assert.Equal("Morales", CStr(Fila("SEG_APEPATERNO")))
      Assert.Equal(3, CInt(Fila("SEG_STATUS")))
      Fila = Seguridad.F_GET_TBL_SEGURIDAD(Id2, "T", "T", "T", "T", "T", Cadena).Tables(0).Rows(0)
      Assert.Equal("psanchez", CStr(Fila("SEG_USUARIO")))
      Assert.Equal("Sanchez", CStr(Fila("SEG_APEPATERNO")))
   End Sub

   <Fact>
   Public Sub CambiarEstatus_SeVeAlBuscarPorEseEstatus()
      Dim Id = Seguridad.F_SET_INSERT_TBL_SEGURIDAD("rtorres", "Rosa", "Torres", "Vega", "ADMIN", Cadena)
      Assert.Equal("1", Mensaje(Seguridad.F_SET_UPDATE_STS_TBL_SEGURIDAD(Id, "ADMIN", "2", Cadena)))
      ' Login and status "2" together must match only this user.
      Assert.Equal(Id, CStr(Seguridad.F_GET_TBL_SEGURIDAD("T", "rtorres", "T", "T", "T", "2", Cadena).Tables(0).Rows.Cast(Of DataRow).Single()("ID_NUMUSR")))
   End Sub

   <Fact>
   Public Sub Validar_RegistrarJuntaLosMensajesEnElOrdenDeLosCampos()
      ' Three fields break three different rules: a blank login, a numeric name, and a registering
      ' user of 13 characters against a limit of 10. The messages appear in parameter order.
      Assert.Equal("El campo: pSEG_USUARIO, no acepta valor blanco o espacio. <br>" &
                   "El campo: pSEG_NOMBRE, solo se aceptan valores texto. <br>" &
                   "El campo: pSEG_USUARIOREGISTRO, supera la longitud permitida. Longitud Permitida: 10.<br>",
                   Seguridad.F_SET_INSERT_TBL_SEGURIDAD(" ", "123", "Perez", "Lopez", "ADMINISTRADOR", SinServidor))
   End Sub

   <Fact>
   Public Sub Validar_SoloLaTMayusculaSaltaLasReglas()
      ' Lowercase "t" is not the wildcard, so the id rule runs and rejects the value as
      ' non-numeric.
      Dim Ds_Datos = Seguridad.F_GET_TBL_SEGURIDAD("t", "T", "T", "T", "T", "T", SinServidor)
      Assert.Equal("0", Codigo(Ds_Datos))
      Assert.Equal("El campo: pID_NUMUSR, solo se aceptan valores númericos. <br>", Mensaje(Ds_Datos))
   End Sub

End Class
