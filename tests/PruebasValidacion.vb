Public Class PruebasValidacion

   <Fact>
   Public Sub Catalogo_RechazaCampoBlancoSinLlegarALaBase()
      Dim Ds_Datos = New C_TBL_CATALOGO().F_GET_TBL_CATALOGO("", "T", "T", "Data Source=sin servidor")
      Assert.Equal("0", Codigo(Ds_Datos))
      Assert.Contains("El campo: pID_CATALOGO, no acepta valor blanco o espacio.", Mensaje(Ds_Datos))
      Assert.StartsWith("El campo: pUSUREG, no acepta valor blanco", New C_TBL_CATALOGO().F_SET_INSERT_TBL_CATALOGO("Libros", " ", "Data Source=sin servidor"))
   End Sub

End Class
