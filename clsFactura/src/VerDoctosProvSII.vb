' Searches supplier documents and reads settings through stored procedures over OleDb, filling
' public DataSets from filters held in properties. Buscar first checks the optional receptor RUT
' with clsValviria.RUT, then runs the comparison procedure into dsVerDoctos. ExportarExcel fills a
' DataSet the caller supplies, Grabar sends the serialized DTO to an update procedure, and
' Buscar_Otros_Parametros returns one parameter value. Each query method opens its own connection
' from strConexion, so strConexion must be set first. Existe is shared state that only says
' whether the most recent query returned rows, and Option Compare Text makes the string
' comparisons below case-insensitive.
Option Compare Text

Imports System.Web
Imports System.Web.UI

Public Class VerDoctosProvSII

#Region "Variables"
    Private _TipoDoc As Integer = 0
    Private _NroDocto As Integer = 0
    Private _Estado As Integer = 0
    Private _Receptor As String = ""
    ''' <summary>
    ''' Nothing here selects the second branch of Buscar; any other value must parse with CDate, and
    ''' so must _FechaH.
    ''' </summary>
    Private _FechaD As String = Nothing
    Private _FechaH As String = Nothing
    Private _RxmlCorrelativo As String = ""
    Private _RutReceptor As String = ""
    ''' <summary>
    ''' Numeric part of the validated RUT; Buscar resets it to 0 so that an empty RutReceptor sends
    ''' 0.
    ''' </summary>
    Private _RUT As Long
    Private _DV As String
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""
    Private _Solo_Faltantes As Boolean
    Private _Existe As Boolean = False
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    Private _Conn As System.Data.OleDb.OleDbConnection = Nothing
    ''' <summary>
    ''' Filled by Buscar; callers read Tables(0), the first result set the procedure returns.
    ''' </summary>
    Public dsVerDoctos As New DataSet
    Public dsOtrosParametros As New DataSet

    Private _DTO As New dtoProveedoresSII
#End Region

#Region "Propiedades"
    Public Property Solo_Faltantes() As Boolean
        Get
            Return _Solo_Faltantes
        End Get
        Set(ByVal value As Boolean)
            _Solo_Faltantes = value
        End Set
    End Property
    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal value As String)
            _strConexion = value
        End Set
    End Property
    Public ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get
    End Property
    Public ReadOnly Property msgError() As String
        Get
            Return _Error
        End Get
    End Property

    Public Property Orden() As String
        Get
            Return _BOrden
        End Get
        Set(ByVal vData As String)
            _BOrden = vData
        End Set
    End Property
    Public Property Forma() As String
        Get
            Return _BForma
        End Get
        Set(ByVal vData As String)
            _BForma = vData
        End Set
    End Property
    Public Property BuscarTXT() As String
        Get
            Return _BBuscarTXT
        End Get
        Set(ByVal vData As String)
            _BBuscarTXT = vData
        End Set
    End Property

    ''' <summary>
    ''' The getter and setter convert through the Integer field: setting "33" stores 33, and a
    ''' non-numeric string throws a cast error at assignment.
    ''' </summary>
    Public Property TipoDocto() As String
        Get
            Return _TipoDoc
        End Get
        Set(ByVal value As String)
            _TipoDoc = value
        End Set
    End Property
    Public Property NroDocto() As String
        Get
            Return _NroDocto
        End Get
        Set(ByVal value As String)
            _NroDocto = value
        End Set
    End Property
    Public Property Estado() As Integer
        Get
            Return _Estado
        End Get
        Set(ByVal value As Integer)
            _Estado = value
        End Set
    End Property

    Public Property FechaDesde() As String
        Get
            Return _FechaD
        End Get
        Set(ByVal value As String)
            _FechaD = value
        End Set
    End Property
    Public Property FechaHasta() As String
        Get
            Return _FechaH
        End Get
        Set(ByVal value As String)
            _FechaH = value
        End Set
    End Property
    Public Property RutReceptor() As String
        Get
            Return _RutReceptor
        End Get
        Set(ByVal value As String)
            _RutReceptor = value
        End Set
    End Property

    Public Property NombreReceptor() As String
        Get
            Return _Receptor
        End Get
        Set(ByVal value As String)
            _Receptor = value
        End Set
    End Property

    Public Property DTO() As dtoProveedoresSII
        Get
            Return _DTO
        End Get
        Set(ByVal value As dtoProveedoresSII)
            _DTO = value
        End Set
    End Property
#End Region

    Public Sub Buscar(ByVal infomix As Integer)
        ' Clearing first means a rejected RUT or a failed query leaves no rows from an earlier
        ' search.
        dsVerDoctos.Clear()

        _Error = ""
        Dim strErrorRut As String = ""  'mensaje error de los Rut

        'RUT Receptor
        Dim objRut As New clsValviria.RUT '---> Crea la clase
        ' With no receptor RUT, 0 is sent as @RutReceptor.
        _RUT = 0
        ' The RUT is validated only when one was given.
        If _RutReceptor <> "" Then
            'Ahora se separa la parte numerica de la verificadora y verifica el rut
            objRut.RutValidar(_RutReceptor)
            ' The formatted RUT is written back, so RutReceptor reads in its formatted form after
            ' the call.
            _RutReceptor = objRut.Rut_Con_Formato
            ' A validation message is added with a tab, a dash and an HTML break for display, and
            ' the non-empty strErrorRut then skips the query without raising an exception.
            If objRut.RutException <> "" Then
                _Error = _Error & vbTab & "- " & objRut.RutException & "<BR>"
                strErrorRut = _Error
            Else
            End If
            ' The numeric part and check digit are copied even when validation failed, though no
            ' query runs in that case.
            _RUT = objRut.RUT
            _DV = objRut.DV_Rut
            _RutReceptor = objRut.Rut_Con_Formato
        End If

        If strErrorRut = "" Then
            Try
                'Crea la conexion
                Dim cnn As New Conection.Conexion
                cnn.Str_Conexion = _strConexion
                _Conn = cnn.AbrirConexion

                ' With a start date, both dates are parsed and rewritten as day/month/year before
                ' they are sent.
                If Not IsNothing(_FechaD) Then
                    'Arma la Consulta
                    Dim da As New System.Data.OleDb.OleDbDataAdapter("Fact_BuscarFactProveedoresComparacion @TipoDoc='" & Replace(_TipoDoc, "'", "''") & "', @NroDocto=" & Replace(_NroDocto, "'", "''") & ", @Receptor='" & Replace(NombreReceptor, "'", "''") & "', @FechaD='" & Format(CDate(_FechaD), "dd/MM/yyyy") & "', @FechaH='" & Format(CDate(_FechaH), "dd/MM/yyyy") & "'  , @RutReceptor='" & Replace(CStr(_RUT), "'", "''") & "' ,@Informix = " & infomix & ", @SoloFaltantes=" & IIf(_Solo_Faltantes, 1, 0), _Conn)
                    dsVerDoctos.Clear()
                    da.Fill(dsVerDoctos)
                    ' Tables(0) must exist; a procedure that returns no result set raises an error
                    ' here, and that error lands in msgError.
                    If dsVerDoctos.Tables(0).Rows.Count > 0 Then
                        _Existe = True
                    Else
                        _Existe = False
                    End If

                    'Cerrar conexión
                    cnn.CerrarConexion(_Conn)
                    'limpia
                    da.Dispose()
                    ' Dispose does not empty the tables, so the filled rows stay readable by
                    ' callers.
                    dsVerDoctos.Dispose()
                Else
                    'Arma la Consulta
                    Dim da As New System.Data.OleDb.OleDbDataAdapter("Fact_BuscarFactProveedoresComparacion @TipoDoc='" & Replace(_TipoDoc, "'", "''") & "', @NroDocto=" & Replace(_NroDocto, "'", "''") & ", @Receptor='" & Replace(NombreReceptor, "'", "''") & "', @FechaD='" & _FechaD & "', @FechaH='" & Replace(_FechaH, "'", "''") & "',   @RutReceptor='" & Replace(CStr(_RUT), "'", "''") & "' ,@Informix = " & infomix & ", @SoloFaltantes=" & IIf(_Solo_Faltantes, 1, 0), _Conn)
                    dsVerDoctos.Clear()
                    da.Fill(dsVerDoctos)
                    If dsVerDoctos.Tables(0).Rows.Count > 0 Then
                        _Existe = True
                    Else
                        _Existe = False
                    End If

                    'Cerrar conexión
                    cnn.CerrarConexion(_Conn)
                    'limpia
                    da.Dispose()
                    dsVerDoctos.Dispose()
                End If
            Catch ex As Exception
                ' The connection is closed on failure, and only the message is kept for msgError.
                If _Conn IsNot Nothing Then _Conn.Close()
                _Error = ex.Message
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Uses only its arguments, not the filter properties. ds is cleared and refilled in place, and
    ''' any failure is rethrown with just the original message.
    ''' </summary>
    Public Sub ExportarExcel(ByRef ds As DataSet, ByVal DesdeEl As String, ByVal HastaEl As String, ByVal TipoDocto As Integer, ByVal Estado As Integer)
        Try
            'Crea la conexion
            Dim cnn As New Conection.Conexion
            cnn.Str_Conexion = _strConexion
            _Conn = cnn.AbrirConexion

            'Arma la Consulta
            Dim da As New System.Data.OleDb.OleDbDataAdapter("Fact_Buscar_VerDoctos_Prov_Excel @TipoDoc=" & TipoDocto & ", @Estado=" & Estado & ", @FechaD='" & Replace(DesdeEl, "'", "''") & "', @FechaH='" & Replace(HastaEl, "'", "''") & "'", _Conn)
            ds.Clear()
            da.Fill(ds)
            If ds.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If

            'Cerrar conexión
            cnn.CerrarConexion(_Conn)
            'limpia
            da.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Serializes the whole DTO to one string and passes it as the single quoted argument of the
    ''' update procedure. Conection.Conexion.Execute works from the connection string, so no
    ''' connection is opened here.
    ''' </summary>
    Public Sub Grabar()

        Try
            Dim obj As New Conection.Conexion
            Dim strTrx As String = Conection.Serializar.SerializeObjeto(_DTO)
            obj.Execute("Fact_Actualiza_DTE_Proveedores_SII ", "'" & Replace(strTrx, "'", "''") & "'", _strConexion)
            ' A reported error is turned into an exception, so the catch below adds the
            ' user-facing message to it.
            If obj.getError <> "" Then Throw New Exception(obj.getError)
        Catch ex As Exception
            Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
        End Try

    End Sub

#Region "Otros Parametros..."

    ''' <summary>
    ''' No return type is declared, so the result is an Object: the OPAR_VALOR of the first row, or
    ''' an empty string when no row matches.
    ''' </summary>
    Public Function Buscar_Otros_Parametros(ByVal idParam As Integer)

        Try
            Dim Rs As String = ""
            dsOtrosParametros.Clear()

            'Crea la conexion
            Dim cnn As New Conection.Conexion
            cnn.Str_Conexion = _strConexion
            _Conn = cnn.AbrirConexion

            'Arma la consulta y Rellena el DtSet
            Dim da As New System.Data.OleDb.OleDbDataAdapter("Fact_Buscar_Otros_Parametros @Parametro=" & idParam, _Conn)
            da.Fill(dsOtrosParametros)

            If dsOtrosParametros.Tables(0).Rows.Count > 0 Then
                ' Only the first row is read; other rows for the same parameter are ignored.
                Rs = dsOtrosParametros.Tables(0).Rows(0).Item("OPAR_VALOR")
                _Existe = True
            Else
                _Existe = False
            End If

            'Cerrar conexión
            cnn.CerrarConexion(_Conn)
            da.Dispose()
            dsOtrosParametros.Dispose()

            Return Rs

        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            ' Connection errors and a missing OPAR_VALOR column both surface here, prefixed for
            ' the caller.
            Throw New Exception("Error Busqueda de parametros: " & ex.Message)
        End Try

    End Function


#End Region

End Class
