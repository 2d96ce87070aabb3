''' <summary>
''' Wraps four stored procedures that return company data, each run through an OLE DB adapter into a
''' DataSet table named "TblTablaPrincipal". Three public methods first call a private validator and
''' go on only when it returns 1; F_FAE017SP skips that check. The procedure name is built from the
''' schema argument, and the connection string comes from the caller with every call. Every outcome,
''' success or failure, comes back as a DataSet built by FuncionesGenerales10.Validaciones, so
''' callers never receive an exception from these methods.
''' </summary>
Public Class C_TBL_COMPANIAS
    ''' <summary>
    ''' Takes no procedure parameters, so the schema name and the connection string are the only
    ''' inputs.
    ''' </summary>
    Public Function F_RPGET_FAEL037_COMPANIAS(ByVal EsquemaSP As String, ByVal str_NombreDataBase As String) As DataSet
        Dim Conexion As OleDb.OleDbConnection
        Dim AdaptadorDatos As New OleDb.OleDbDataAdapter
        Dim DataSetFunciones As New DataSet("MiDataSet")
        Dim Validar As New FuncionesGenerales10.Validaciones
        ' Validation runs before any connection object exists, so a bad schema returns an error
        ' DataSet without touching the database. Codes 2 and 3 both produce the same "TIPO DE DATO
        ' INCORRECTO" message.
        If Validar_Datos_RPGET_FAEL037_COMPANIAS(EsquemaSP) <> 1 Then
            Return Validar.CreaDataSetError("0", "TIPO DE DATO INCORRECTO")
        End If
        Try
            Conexion = New OleDb.OleDbConnection(str_NombreDataBase)
            AdaptadorDatos.SelectCommand = New OleDb.OleDbCommand()
            AdaptadorDatos.SelectCommand.Connection = Conexion
            ' The schema is joined to the procedure name, so "VENTAS" gives
            ' "VENTAS.RPGET_FAEL037_COMPANIAS".
            AdaptadorDatos.SelectCommand.CommandText = EsquemaSP & ".RPGET_FAEL037_COMPANIAS"
            AdaptadorDatos.SelectCommand.CommandType = CommandType.StoredProcedure
            ' Fill opens the connection itself when it is closed, and puts the procedure's result
            ' set into the named table.
            AdaptadorDatos.Fill(DataSetFunciones, "TblTablaPrincipal")
            Conexion.Close()
            ' Success also goes through the Validaciones helper, and its result is what callers
            ' receive.
            Return Validar.VerificaExistenciaCampoError(DataSetFunciones)
        Catch ex As OleDb.OleDbException
            Dim Err As String = ex.Message
            Conexion.Close()
            ' The exception text becomes the error DataSet's message, with "0" as the first value
            ' in both catch branches.
            Return Validar.CreaDataSetError("0", Err)
        Catch ex As Exception
            Dim Err As String = ex.Message
            If Conexion IsNot Nothing Then Conexion.Close()
            Return Validar.CreaDataSetError("0", Err)
        End Try
    End Function
    ''' <summary>
    ''' Returns 1 when the schema is usable, 2 when it is numeric, and 3 when it is empty. For
    ''' example, "VENTAS" gives 1, "123" gives 2, and "" gives 3.
    ''' </summary>
    Private Function Validar_Datos_RPGET_FAEL037_COMPANIAS(ByVal EsquemaSP As String) As Integer
        If EsquemaSP <> "" Then
            Try
                ' VB's Or evaluates both sides. A trimmed "T" in any case also counts as valid.
                If (IsNumeric(Trim(EsquemaSP)) = False Or Trim(UCase(EsquemaSP)) = "T") Then
                    Return 1 'datos correctos
                Else
                    Return 2 'tipo de dato incorrecto
                End If
            Catch ex As Exception
                Return 2
            End Try
        Else
            Return 3
        End If
    End Function
    ''' <summary>
    ''' Same flow as F_RPGET_FAEL037_COMPANIAS; only the procedure name differs.
    ''' </summary>
    Public Function F_RPGET_FAEL047_COMPANIAS_NUMERICO(ByVal EsquemaSP As String, ByVal str_NombreDataBase As String) As DataSet
        Dim Conexion As OleDb.OleDbConnection
        Dim AdaptadorDatos As New OleDb.OleDbDataAdapter
        Dim DataSetFunciones As New DataSet("MiDataSet")
        Dim Validar As New FuncionesGenerales10.Validaciones
        If Validar_Datos_RPGET_FAEL047_COMPANIAS_NUMERICO(EsquemaSP) <> 1 Then
            Return Validar.CreaDataSetError("0", "TIPO DE DATO INCORRECTO")
        End If
        Try
            Conexion = New OleDb.OleDbConnection(str_NombreDataBase)
            AdaptadorDatos.SelectCommand = New OleDb.OleDbCommand()
            AdaptadorDatos.SelectCommand.Connection = Conexion
            AdaptadorDatos.SelectCommand.CommandText = EsquemaSP & ".RPGET_FAEL047_COMPANIAS_NUMERICO"
            AdaptadorDatos.SelectCommand.CommandType = CommandType.StoredProcedure
            AdaptadorDatos.Fill(DataSetFunciones, "TblTablaPrincipal")
            Conexion.Close()
            Return Validar.VerificaExistenciaCampoError(DataSetFunciones)
        Catch ex As OleDb.OleDbException
            Dim Err As String = ex.Message
            Conexion.Close()
            Return Validar.CreaDataSetError("0", Err)
        Catch ex As Exception
            Dim Err As String = ex.Message
            If Conexion IsNot Nothing Then Conexion.Close()
            Return Validar.CreaDataSetError("0", Err)
        End Try
    End Function
    ''' <summary>
    ''' Same rules as the FAEL037 validator, so " 42 " gives 2 because Trim removes the spaces
    ''' before IsNumeric.
    ''' </summary>
    Private Function Validar_Datos_RPGET_FAEL047_COMPANIAS_NUMERICO(ByVal EsquemaSP As String) As Integer
        If EsquemaSP <> "" Then
            Try
                If (IsNumeric(Trim(EsquemaSP)) = False Or Trim(UCase(EsquemaSP)) = "T") Then
                    Return 1 'Datos correctos
                Else
                    Return 2 'Tipo de dato incorrecto
                End If
            Catch ex As Exception
                Return 2
            End Try
        Else
            Return 3
        End If
    End Function
    ''' <summary>
    ''' The only method that sends a value to its procedure. Numcia is checked and then passed on
    ''' upper-cased.
    ''' </summary>
    Public Function F_RPGET_FAEL050_COMPANIAS_KEY_NUMERICO(ByVal EsquemaSP As String, ByVal Numcia As String, ByVal str_NombreDataBase As String) As DataSet
        Dim Conexion As OleDb.OleDbConnection
        Dim AdaptadorDatos As New OleDb.OleDbDataAdapter
        Dim DataSetFunciones As New DataSet("MiDataSet")
        Dim Validar As New FuncionesGenerales10.Validaciones
        If Validar_Datos_RPGET_FAEL050_COMPANIAS_KEY_NUMERICO(EsquemaSP, Numcia) <> 1 Then
            Return Validar.CreaDataSetError("0", "TIPO DE DATO INCORRECTO")
        End If
        Try
            Conexion = New OleDb.OleDbConnection(str_NombreDataBase)
            AdaptadorDatos.SelectCommand = New OleDb.OleDbCommand()
            AdaptadorDatos.SelectCommand.Connection = Conexion
            AdaptadorDatos.SelectCommand.CommandText = EsquemaSP & ".RPGET_FAEL050_COMPANIAS_KEY_NUMERICO"
            AdaptadorDatos.SelectCommand.CommandType = CommandType.StoredProcedure
            ' OLE DB binds stored-procedure parameters by position, not by name, so this must stay
            ' the procedure's first parameter. A "t" key reaches the database as "T".
            AdaptadorDatos.SelectCommand.Parameters.Add("PIN_NUMCIA", UCase(Numcia))
            AdaptadorDatos.Fill(DataSetFunciones, "TblTablaPrincipal")
            Conexion.Close()
            Return Validar.VerificaExistenciaCampoError(DataSetFunciones)
        Catch ex As OleDb.OleDbException
            Dim Err As String = ex.Message
            Conexion.Close()
            Return Validar.CreaDataSetError("0", Err)
        Catch ex As Exception
            Dim Err As String = ex.Message
            If Conexion IsNot Nothing Then Conexion.Close()
            Return Validar.CreaDataSetError("0", Err)
        End Try
    End Function
    Private Function Validar_Datos_RPGET_FAEL050_COMPANIAS_KEY_NUMERICO(ByVal EsquemaSP As String, ByVal Numcia As String) As Integer
        ' Both strings must be non-empty, or the result is 3. For example, schema "VENTAS" with
        ' Numcia "12" gives 1, while Numcia "A" gives 2.
        If EsquemaSP <> "" And Numcia <> "" Then
            Try
                ' The schema must be non-numeric or "T", and Numcia numeric or "T".
                If (IsNumeric(Trim(EsquemaSP)) = False Or Trim(UCase(EsquemaSP)) = "T") And (IsNumeric(Trim(Numcia)) = True Or Trim(UCase(Numcia)) = "T") Then
                    Return 1 'Datos correctos
                Else
                    Return 2 'Tipo de dato incorrecto
                End If
            Catch ex As Exception
                Return 2
            End Try
        Else
            Return 3
        End If
    End Function
    ''' <summary>
    ''' Has no validation step, so an empty or numeric schema reaches the database, and any
    ''' rejection comes back through the catch branches as an error DataSet.
    ''' </summary>
    Public Function F_FAE017SP(ByVal EsquemaSP As String, ByVal str_NombreDataBase As String) As DataSet
        Dim Conexion As OleDb.OleDbConnection
        Dim AdaptadorDatos As New OleDb.OleDbDataAdapter
        Dim DataSetFunciones As New DataSet("MiDataSet")
        Dim Validar As New FuncionesGenerales10.Validaciones
        Try
            Conexion = New OleDb.OleDbConnection(str_NombreDataBase)
            AdaptadorDatos.SelectCommand = New OleDb.OleDbCommand()
            AdaptadorDatos.SelectCommand.Connection = Conexion
            ' Unlike the other procedures, this name has no prefix, so "VENTAS" gives
            ' "VENTAS.FAE017SP".
            AdaptadorDatos.SelectCommand.CommandText = EsquemaSP & ".FAE017SP"
            AdaptadorDatos.SelectCommand.CommandType = CommandType.StoredProcedure
            AdaptadorDatos.Fill(DataSetFunciones, "TblTablaPrincipal")
            Conexion.Close()
            Return Validar.VerificaExistenciaCampoError(DataSetFunciones)
        Catch ex As OleDb.OleDbException
            Dim Err As String = ex.Message
            Conexion.Close()
            Return Validar.CreaDataSetError("0", Err)
        Catch ex As Exception
            Dim Err As String = ex.Message
            If Conexion IsNot Nothing Then Conexion.Close()
            Return Validar.CreaDataSetError("0", Err)
        End Try
    End Function
End Class
