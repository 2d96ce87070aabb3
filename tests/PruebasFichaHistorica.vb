' The rows come from tests/datos/fichahistorica.sql, which the test command loads: nothing in the
' code writes history records.
Public Class PruebasFichaHistorica

   Private ReadOnly Ficha As New C_TBL_FICHAHISTORICA
   Private ReadOnly Detalle As New C_TBL_FICHAHISTORICADET

   ''' <summary>
   ''' Lists one column of every result row as text, in the order the rows come back.
   ''' </summary>
   Private Function Ids(ByVal Ds_Datos As DataSet, ByVal Columna As String) As String()
      Return Ds_Datos.Tables(0).Rows.Cast(Of DataRow).Select(Function(F) CStr(F(Columna))).ToArray()
   End Function

   <Fact>
   Public Sub BuscarFicha_PorIdDevuelveUnaYConTAmbas()
      Dim Ds_Datos = Ficha.F_SP_GET_TBL_FICHAHISTORICA("FH-A", "T", Cadena)
      Assert.Equal("1", Codigo(Ds_Datos))
      Assert.Equal("ABIERTA", CStr(Ds_Datos.Tables(0).Rows.Cast(Of DataRow).Single()("STATUS")))
      ' "T" in both filters returns both loaded records, and the array comparison relies on FH-A
      ' coming first.
      Assert.Equal({"FH-A", "FH-B"}, Ids(Ficha.F_SP_GET_TBL_FICHAHISTORICA("T", "T", Cadena), "ID_FICHAHISTORICA"))
      Assert.Equal({"FH-B"}, Ids(Ficha.F_SP_GET_TBL_FICHAHISTORICA("T", "CERRADA", Cadena), "ID_FICHAHISTORICA"))
   End Sub

   <Fact>
   Public Sub BuscarDetalle_PorFichaPorDetalleYEstatusYConTTodos()
      ' The filters are detail id, record id, detail text and status, and this call filters by
      ' record only.
      Assert.Equal({"FD-A1", "FD-A2"}, Ids(Detalle.F_SP_GET_TBL_FICHAHISTORICADET("T", "FH-A", "T", "T", Cadena), "ID_FICHAHISTORICADET"))
      Assert.Equal({"FD-B1"}, Ids(Detalle.F_SP_GET_TBL_FICHAHISTORICADET("T", "T", "Baja de tarjeta", "CERRADA", Cadena), "ID_FICHAHISTORICADET"))
      Assert.Equal({"FD-A1", "FD-A2", "FD-B1"}, Ids(Detalle.F_SP_GET_TBL_FICHAHISTORICADET("T", "T", "T", "T", Cadena), "ID_FICHAHISTORICADET"))
      ' The detail row carries the id of the record it belongs to.
      Assert.Equal("FH-A", CStr(Detalle.F_SP_GET_TBL_FICHAHISTORICADET("FD-A2", "T", "T", "T", Cadena).Tables(0).Rows(0)("ID_FICHAHISTORICA")))
   End Sub

   <Fact>
   Public Sub Buscar_CeroEsNumericoYCeroALaVezYUnDetalleLargoSupera100()
      ' "0" as a status breaks two rules at once, the text-only rule and the zero rule, and both
      ' messages come back in that order.
      Assert.Equal("El campo: pSTATUS, solo se aceptan valores texto. <br>El campo: pSTATUS, no acepta valor CERO (0). <br>", Mensaje(Ficha.F_SP_GET_TBL_FICHAHISTORICA("FH-A", "0", Cadena)))
      ' 101 characters exceed the 100 the detail filter allows.
      Dim Ds_Datos = Detalle.F_SP_GET_TBL_FICHAHISTORICADET("T", "T", New String("x"c, 101), "T", Cadena)
      Assert.Equal("0", Codigo(Ds_Datos))
      Assert.Contains("El campo: pDETALLE, supera la longitud permitida. Longitud Permitida: 100.", Mensaje(Ds_Datos))
   End Sub

End Class
