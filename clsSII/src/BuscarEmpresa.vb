''' <summary>
''' Looks up one company by its tax ID through a stored procedure and loads the first returned row
''' into an Empresa DTO. Callers set strConexion and RutEmpresa, call Buscar_Datos_Empresa, and then
''' read Existe, DTO_Empresa and Certificado. The raw result stays in the public dsParametros, which
''' each search clears before refilling.
''' </summary>
Public Class BuscarEmpresa

#Region "Declaraciones"
    Private _strConexion As String = Nothing
    Private _Certificado As String = Nothing
    ''' <summary>
    ''' Set to True or False only when a search completes, so after an exception it keeps the result
    ''' of the previous search.
    ''' </summary>
    Private _Existe As Boolean = False
    Private _Conn As OleDb.OleDbConnection = Nothing
    Private _RutEmpresa As String
    Public dsParametros As New DataSet
    ''' <summary>
    ''' Replaced by a fresh instance only when a row is found, so a search that finds nothing leaves
    ''' the previous DTO in place.
    ''' </summary>
    Private _dtoEmpresa As New clsDTOs.Empresa

#End Region

#Region "Propiedades"

    Public Property RutEmpresa As String
        Get
            Return _RutEmpresa
        End Get
        Set(value As String)
            _RutEmpresa = value
        End Set
    End Property


    ''' <summary>
    ''' A successful search overwrites this with the EMPR_Certificado column.
    ''' </summary>
    Public Property Certificado As String
        Get
            Return _Certificado
        End Get
        Set(value As String)
            _Certificado = value
        End Set
    End Property
    

    Public Property strConexion As String
        Get
            Return _strConexion
        End Get
        Set(value As String)
            _strConexion = value
        End Set
    End Property

    Public Property DTO_Empresa As clsDTOs.Empresa
        Get
            Return _dtoEmpresa
        End Get
        Set(value As clsDTOs.Empresa)
            _dtoEmpresa = value
        End Set
    End Property


    Public ReadOnly Property Existe As Boolean
        Get
            Return _Existe
        End Get
    End Property
#End Region

    Public Sub Buscar_Datos_Empresa()
        dsParametros.Clear()
        Try
            Dim Conexion As New Conection.Conexion
            Conexion.Str_Conexion = _strConexion
            _Conn = Conexion.AbrirConexion
            ' OleDb binds parameters by position, so the ? placeholder takes the first parameter
            ' added, whatever its name.
            Dim dataAdapter = New OleDb.OleDbDataAdapter("Fact_Buscar_Datos_Empresa @RUT=?", _Conn)
            ' A Nothing RUT is sent as an empty string rather than as a null.
            dataAdapter.SelectCommand.Parameters.AddWithValue("@RUT", If(RutEmpresa, ""))
            dsParametros.Clear()
            dataAdapter.Fill(dsParametros)
            ' Only the first row of the first table is read, and any further rows are ignored.
            If dsParametros.Tables(0).Rows.Count > 0 Then
                _Existe = True
                DTO_Empresa = New clsDTOs.Empresa
                DTO_Empresa.EMPR_ID_EMPRESA = dsParametros.Tables(0).Rows(0).Item("EMPR_ID_EMPRESA").ToString
                DTO_Empresa.EMPR_RAZON_SOCIAL = dsParametros.Tables(0).Rows(0).Item("EMPR_RAZON_SOCIAL").ToString
                DTO_Empresa.EMPR_Direccion = dsParametros.Tables(0).Rows(0).Item("EMPR_Direccion").ToString
                DTO_Empresa.CIUD_DESCRIPCION = dsParametros.Tables(0).Rows(0).Item("CIUD_DESCRIPCION").ToString
                ' CIUD_ID goes through its string form, so a DBNull becomes "" and CDec("")
                ' throws, which sends control to the Catch block.
                DTO_Empresa.CIUD_ID = CDec(dsParametros.Tables(0).Rows(0).Item("CIUD_ID").ToString)
                DTO_Empresa.COMU_DESCRIPCION = dsParametros.Tables(0).Rows(0).Item("COMU_DESCRIPCION").ToString
                DTO_Empresa.COMU_ID = dsParametros.Tables(0).Rows(0).Item("COMU_ID").ToString
                DTO_Empresa.EMPR_Giro = dsParametros.Tables(0).Rows(0).Item("EMPR_Giro").ToString
                DTO_Empresa.EMPR_Giro_Largo = dsParametros.Tables(0).Rows(0).Item("EMPR_Giro_Largo").ToString
                DTO_Empresa.EMPR_ACTECO = dsParametros.Tables(0).Rows(0).Item("EMPR_ACTECO").ToString
                DTO_Empresa.EMPR_Fecha_Resolucion = dsParametros.Tables(0).Rows(0).Item("EMPR_Fecha_Resolucion").ToString
                DTO_Empresa.EMPR_Numero_Resolucion = dsParametros.Tables(0).Rows(0).Item("EMPR_Numero_Resolucion").ToString
                DTO_Empresa.EMPR_Clave_Certificado = dsParametros.Tables(0).Rows(0).Item("EMPR_Clave_Certificado").ToString
                DTO_Empresa.EMPR_Rut_Envia = dsParametros.Tables(0).Rows(0).Item("EMPR_Rut_Envia").ToString
                DTO_Empresa.EMPR_Nombre_Certificado = dsParametros.Tables(0).Rows(0).Item("EMPR_Certificado").ToString
                ' Like the other reads, a DBNull subscription value yields an empty string.
                DTO_Empresa.EMPR_Suscripcion_SII = dsParametros.Tables(0).Rows(0).Item("EMPR_Suscripcion_SII").ToString
                ' This reads the same column as EMPR_Nombre_Certificado, so both always hold the
                ' same value.
                _Certificado = dsParametros.Tables(0).Rows(0).Item("EMPR_Certificado").ToString
            Else
                _Existe = False
            End If
            Conexion.CerrarConexion(_Conn)
            dataAdapter.Dispose()
            dsParametros.Dispose()

        Catch ex As Exception
            ' The connection is closed before rethrowing, and the caller receives a plain
            ' Exception that carries only the original message.
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub
End Class
