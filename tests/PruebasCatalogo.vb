Public Class PruebasCatalogo

   <Fact>
   Public Sub Catalogo_RegistraBuscaActualizaYCambiaEstatus()
      Dim Catalogo As New C_TBL_CATALOGO
      Dim Id1 = Catalogo.F_SET_INSERT_TBL_CATALOGO("Colores", "ADMIN", Cadena)
      Dim Id2 = Catalogo.F_SET_INSERT_TBL_CATALOGO("Tallas", "ADMIN", Cadena)
      Assert.True(IsNumeric(Id1), Id1)
      Dim Ds_Datos = Catalogo.F_GET_TBL_CATALOGO(Id1, "T", "T", Cadena)
      Assert.Equal("1", Codigo(Ds_Datos))
      Assert.Equal("Colores", CStr(Ds_Datos.Tables(0).Rows(0)("C_DESCRIPCION")))
      Assert.Equal(1, Ds_Datos.Tables(0).Rows.Count)
      Assert.Equal(2, Catalogo.F_GET_TBL_CATALOGO("T", "T", "T", Cadena).Tables(0).Select("ID_CATALOGO IN (" & Id1 & "," & Id2 & ")").Length)
      Assert.Equal("1", Mensaje(Catalogo.F_SET_UPDATE_TBL_CATALOGO(Id2, "Medidas", "ADMIN", "1", Cadena)))
      Assert.Equal("Medidas", CStr(Catalogo.F_GET_TBL_CATALOGO(Id2, "T", "T", Cadena).Tables(0).Rows(0)("C_DESCRIPCION")))
      Assert.Equal("1", Mensaje(Catalogo.F_SET_UPDATE_STS_TBL_CATALOGO(Id2, "ADMIN", "2", Cadena)))
      Assert.Equal(Id2, CStr(Catalogo.F_GET_TBL_CATALOGO("T", "Medidas", "2", Cadena).Tables(0).Rows(0)("ID_CATALOGO")))
   End Sub

End Class
