Option Compare Text

Imports xsdDTE_V10

Public Class VerDoctos

    ''' <summary>
    ''' Empty means no client filter. Once a RUT is validated, the search methods overwrite this
    ''' with the formatted RUT that the validator returns.
    ''' </summary>
    Private _RutCliente As String = ""
    Private _CodEmpresa As Integer = 0
    Private _TipoDoc As String = 0
    Private _NroDocto As String = 0
    Private _Estado As Integer = 0
    Private _Receptor As String = ""
    ''' <summary>
    ''' If FechaD is left as Nothing, BuscarMasivo sends both dates as plain text instead of parsing
    ''' them with CDate.
    ''' </summary>
    Private _FechaD As String = Nothing
    Private _FechaH As String = Nothing
    Private _MesAno As String = ""
    Private _Sucursal As Integer
    Private _RUT As Long
    Private _DV As String
    Private _BOrden As String = ""
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""
    ''' <summary>
    ''' Set by every search and export: True when the first returned table has at least one row,
    ''' False otherwise.
    ''' </summary>
    Private _Existe As Boolean = False

    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    ''' <summary>
    ''' Shared by all query methods. Each call replaces it with a newly opened connection and closes
    ''' it either on success or in its Catch.
    ''' </summary>
    Private _Conn As OleDb.OleDbConnection = Nothing
    ''' <summary>
    ''' Results of the search methods. It is cleared at the start of each search, so rows from
    ''' different calls never mix.
    ''' </summary>
    Public dsVerDoctos As New DataSet
    ''' <summary>
    ''' Reused by Eliminar, which reloads it with a fresh ENVIOSQL root on every call.
    ''' </summary>
    Private _docxml As New Xml.XmlDocument

    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal Value As String)
            _strConexion = Value
        End Set
    End Property
    Public Property Sucursal() As Integer
        Get
            Return _Sucursal
        End Get
        Set(ByVal Value As Integer)
            _Sucursal = Value
        End Set
    End Property

    Public ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get
    End Property

    ''' <summary>
    ''' Holds messages from the RUT check, Validar_Datos or Eliminar. The search methods reset it to
    ''' empty when they start.
    ''' </summary>
    Public ReadOnly Property msgError() As String
        Get
            Return _Error
        End Get
    End Property

    Public Property MesAgno() As String
        Get
            Return _MesAno
        End Get
        Set(ByVal Value As String)
            _MesAno = Value
        End Set
    End Property

    Public Property Orden() As String
        Get
            Return _BOrden
        End Get
        Set(ByVal Value As String)
            _BOrden = Value
        End Set
    End Property

    Public Property Forma() As String
        Get
            Return _BForma
        End Get
        Set(ByVal Value As String)
            _BForma = Value
        End Set
    End Property

    Public Property BuscarTXT() As String
        Get
            Return _BBuscarTXT
        End Get
        Set(ByVal Value As String)
            _BBuscarTXT = Value
        End Set
    End Property

    Public Property TipoDocto() As String
        Get
            Return _TipoDoc
        End Get
        Set(ByVal Value As String)
            _TipoDoc = Value
        End Set
    End Property

    Public Property NroDocto() As String
        Get
            Return _NroDocto
        End Get
        Set(ByVal Value As String)
            _NroDocto = Value
        End Set
    End Property

    Public Property Estado() As Integer
        Get
            Return _Estado
        End Get
        Set(ByVal Value As Integer)
            _Estado = Value
        End Set
    End Property

    Public Property FechaDesde() As String
        Get
            Return _FechaD
        End Get
        Set(ByVal Value As String)
            _FechaD = Value
        End Set
    End Property

    Public Property FechaHasta() As String
        Get
            Return _FechaH
        End Get
        Set(ByVal Value As String)
            _FechaH = Value
        End Set
    End Property

    Public Property NombreReceptor() As String
        Get
            Return _Receptor
        End Get
        Set(ByVal Value As String)
            _Receptor = Value
        End Set
    End Property


    Public Property RutCliente() As String
        Get
            Return _RutCliente
        End Get
        Set(ByVal Value As String)
            _RutCliente = Value
        End Set
    End Property

    Public Property CodEmpresa() As Integer
        Get
            Return _CodEmpresa
        End Get
        Set(ByVal Value As Integer)
            _CodEmpresa = Value
        End Set
    End Property
    Public Sub BuscarMasivo(Optional ByVal LlenaGrilla As Boolean = False)
        Dim Stedsql As String = ""
        dsVerDoctos.Clear()
        _Error = ""
        Dim oRut As New ClsValviria.RUT
        Dim RutError As String = ""
        _RUT = 0
        ' A non-empty RutCliente is validated first. The validator supplies the formatted text,
        ' the number and the check digit stored below.
        If _RutCliente <> "" Then
            'Valida Rut Cliente
            oRut.RutValidar(_RutCliente)
            _RutCliente = oRut.Rut_Con_Formato
            ' Obtiene el digito verificador
            If oRut.RutException <> "" Then
                _Error = _Error & vbTab & "- " & oRut.RutException & "<BR>"
                RutError = (_Error = _Error & vbTab & "- " & oRut.RutException & "<BR>")
            Else
            End If

            _RUT = oRut.RUT
            _DV = oRut.DV_Rut
            _RutCliente = oRut.Rut_Con_Formato
        End If
        ' RutError is filled only when the validator reported an exception. An invalid RUT
        ' therefore skips the database call, leaves its message in msgError and does not change
        ' Existe.
        If RutError = "" Then
            Try
                Dim cDatos As New Conection.Conexion
                cDatos.Str_Conexion = _strConexion
                _Conn = cDatos.AbrirConexion
                Dim da As OleDb.OleDbDataAdapter

                ' With FechaD set, both dates are parsed by CDate under the current culture and
                ' reformatted to yyyy-MM-dd. FechaHasta must also be set and parseable, or the
                ' call throws and is rethrown.
                If Not IsNothing(_FechaD) Then
                    If LlenaGrilla Then
                        ' Text values have their single quotes doubled, but each quote in
                        ' BuscarTXT becomes four, so one quote reaches the procedure as ''''.
                        ' Estado and Sucursal are concatenated as they are.
                        Stedsql = "Fact_Buscar_VerDoctos_GRD @TipoDoc='" & _
                        Replace(_TipoDoc, "'", "''") & "', @NroDocto='" & _
                        Replace(_NroDocto, "'", "''") & "', @Estado='" & _
                        _Estado & "', @Receptor='" & _
                        Replace(_Receptor, "'", "''") & "', @FechaD='" & _
                        Format(CDate(_FechaD), "yyyy-MM-dd") & "', @FechaH='" & _
                        Format(CDate(_FechaH), "yyyy-MM-dd") & "', @Buscar='" & _
                        Replace(_BBuscarTXT, "'", "''''") & "', @RutCLiente='" & _
                        Replace(_RUT, "'", "''") & "', @Orden='" & _
                        Replace(_BOrden, "'", "''") & "', @Forma='" & _
                        Replace(_BForma, "'", "''") & "', @Sucursal=" & _Sucursal
                    Else
                        Stedsql = "Fact_Buscar_VerDoctos @TipoDoc='" & _
                        Replace(_TipoDoc, "'", "''") & "', @NroDocto='" & _
                        Replace(_NroDocto, "'", "''") & "', @Estado='" & _
                        _Estado & "', @Receptor='" & _
                        Replace(_Receptor, "'", "''") & "', @FechaD='" & _
                        Format(CDate(_FechaD), "yyyy-MM-dd") & "', @FechaH='" & _
                        Format(CDate(_FechaH), "yyyy-MM-dd") & "', @Buscar='" & _
                        Replace(_BBuscarTXT, "'", "''''") & "', @RutCLiente='" & _
                        Replace(_RUT, "'", "''") & "', @Orden='" & _
                        Replace(_BOrden, "'", "''") & "', @Forma='" & _
                        Replace(_BForma, "'", "''") & "'"
                    End If
                    da = New OleDb.OleDbDataAdapter(Stedsql, _Conn)
                    dsVerDoctos.Clear()
                    da.Fill(dsVerDoctos)
                    ' Tables(0) expects the procedure to return at least one result set. If it
                    ' returns none, this line throws and the Catch rethrows.
                    If dsVerDoctos.Tables(0).Rows.Count > 0 Then
                        _Existe = True
                    Else
                        _Existe = False
                    End If

                    cDatos.CerrarConexion(_Conn)
                    da.Dispose()
                    dsVerDoctos.Dispose()
                Else

                    ' Without FechaD, the dates go out as text without CDate, so a Nothing FechaD
                    ' becomes an empty quoted value. In this branch the grid variant sends no
                    ' @Sucursal either.
                    If LlenaGrilla Then
                        Stedsql = "Fact_Buscar_VerDoctos_GRD @TipoDoc='" & _
                        Replace(_TipoDoc, "'", "''") & "', @NroDocto='" & _
                        Replace(_NroDocto, "'", "''") & "', @Estado='" & _
                        _Estado & "', @Receptor='" & _
                        Replace(_Receptor, "'", "''") & "', @FechaD='" & _
                        _FechaD & "', @FechaH='" & _
                        Replace(_FechaH, "'", "''") & "', @Buscar='" & _
                        Replace(_BBuscarTXT, "'", "''''") & "', @RutCLiente='" & _
                        Replace(_RUT, "'", "''") & "', @Orden='" & _
                        Replace(_BOrden, "'", "''") & "', @Forma='" & _
                        Replace(_BForma, "'", "''") & "'"
                    Else
                        Stedsql = "Fact_Buscar_VerDoctos @TipoDoc='" & _
                        Replace(_TipoDoc, "'", "''") & "', @NroDocto='" & _
                        Replace(_NroDocto, "'", "''") & "', @Estado='" & _
                        _Estado & "', @Receptor='" & _
                        Replace(_Receptor, "'", "''") & "', @FechaD='" & _
                        _FechaD & "', @FechaH='" & _
                        Replace(_FechaH, "'", "''") & "', @Buscar='" & _
                        Replace(_BBuscarTXT, "'", "''''") & "', @RutCLiente='" & _
                        Replace(_RUT, "'", "''") & "', @Orden='" & _
                        Replace(_BOrden, "'", "''") & "', @Forma='" & _
                        Replace(_BForma, "'", "''") & "'"
                    End If
                    da = New OleDb.OleDbDataAdapter(Stedsql, _Conn)
                    dsVerDoctos.Clear()
                    da.Fill(dsVerDoctos)
                    If dsVerDoctos.Tables(0).Rows.Count > 0 Then
                        _Existe = True
                    Else
                        _Existe = False
                    End If
                    cDatos.CerrarConexion(_Conn)
                    da.Dispose()
                    dsVerDoctos.Dispose()
                End If
            Catch ex As Exception
                ' Closing here releases a connection that was opened before the failure. The new
                ' Exception keeps only the message, not the original type or stack.
                If _Conn IsNot Nothing Then _Conn.Close()
                Throw New Exception(ex.Message)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Narrower grid search that sends only TipoDocto, Estado and both dates. Unlike BuscarMasivo
    ''' it has no Nothing-date branch, so FechaDesde and FechaHasta must both be parseable by CDate.
    ''' </summary>
    Public Sub BuscarMasivoRadGrilla()
        Dim Stedsql As String = ""
        dsVerDoctos.Clear()

        _Error = ""
        Try
            Dim cDatos As New Conection.Conexion
            cDatos.Str_Conexion = _strConexion
            _Conn = cDatos.AbrirConexion

            Stedsql = "Fact_Buscar_VerDoctos_NewGRD @TipoDoc='" & _
           Replace(_TipoDoc, "'", "''") & "', @Estado='" & _
           _Estado & "', @FechaD='" & _
           Format(CDate(_FechaD), "yyyy-MM-dd") & "', @FechaH='" & _
           Format(CDate(_FechaH), "yyyy-MM-dd") & "'"

            Dim da As OleDb.OleDbDataAdapter
            da = New OleDb.OleDbDataAdapter(Stedsql, _Conn)
            dsVerDoctos.Clear()
            da.Fill(dsVerDoctos)
            If dsVerDoctos.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If

            cDatos.CerrarConexion(_Conn)
            da.Dispose()
            dsVerDoctos.Dispose()

        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Fills the caller's DataSet instead of dsVerDoctos. The dates are passed as given with quotes
    ''' doubled, while TipoDocto, Estado and Sucursal go unquoted; Sucursal defaults to 0 when
    ''' omitted.
    ''' </summary>
    Public Sub ExportarExcel(ByRef ds As DataSet, ByVal DesdeEl As String, ByVal HastaEl As String, ByVal TipoDocto As Integer, ByVal Estado As Integer, Optional ByVal Sucursal As Integer = 0)
        Try
            Dim cDatos As New Conection.Conexion
            cDatos.Str_Conexion = _strConexion
            _Conn = cDatos.AbrirConexion

            ' An Estado of 999 is sent as 0; any other value, such as 2, passes through unchanged.
            If Estado = 999 Then
                Estado = 0
            End If

            'Genera resumen para Excel
            Dim da As New OleDb.OleDbDataAdapter("Fact_Buscar_VerDoctos_Excel @TipoDoc=" & _
                TipoDocto & ", @Estado=" & _
                Estado & ", @FechaD='" & _
                Replace(DesdeEl, "'", "''") & "', @FechaH='" & _
                Replace(HastaEl, "'", "''") & "', @Sucursal=" & _
                Sucursal, _Conn)
            ds.Clear()
            da.Fill(ds)
            If ds.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If

            cDatos.CerrarConexion(_Conn)
            da.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as ExportarExcel against the detail procedure, with no Sucursal parameter.
    ''' </summary>
    Public Sub ExportarExcelDetalle(ByRef ds As DataSet, ByVal DesdeEl As String, ByVal HastaEl As String, ByVal TipoDocto As Integer, ByVal Estado As Integer)
        Try
            Dim cDatos As New Conection.Conexion
            cDatos.Str_Conexion = _strConexion
            _Conn = cDatos.AbrirConexion

            If Estado = 999 Then
                Estado = 0
            End If

            'Genera resumen para Excel
            Dim da As New OleDb.OleDbDataAdapter("Fact_Buscar_VerDoctosDetalle_Excel @TipoDoc=" & _
                TipoDocto & ", @Estado=" & _
                Estado & ", @FechaD='" & _
                Replace(DesdeEl, "'", "''") & "', @FechaH='" & _
                Replace(HastaEl, "'", "''") & "'", _Conn)
            ds.Clear()
            da.Fill(ds)
            If ds.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If

            cDatos.CerrarConexion(_Conn)
            da.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Does anything only when Validar_Datos passes; otherwise msgError already holds the reasons.
    ''' Unlike the search methods, failures here are not rethrown, so the caller must check msgError
    ''' afterwards.
    ''' </summary>
    Public Sub Eliminar()

        If Validar_Datos() Then
            Try
                Dim cDatos As New Conection.Conexion

                ' Crear elemento raíz <ENVIOSQL>
                Dim strStr As String = ""
                strStr = "<?xml version='1.0'?>"
                strStr = strStr & "<ENVIOSQL></ENVIOSQL>"
                ' Loading a fresh root on every call drops the previous payload. This keeps
                ' elements from piling up across calls and makes sure DocumentElement exists
                ' before Armar_XML_EliminacionDoctos appends to it.
                _docxml.LoadXml(strStr)

                ' Arma el xml de los documentos
                Armar_XML_EliminacionDoctos()

                ' The whole XML, a root holding one EliminacionDocto element with XML_TipoDoc and
                ' XML_NroDocto attributes, is sent as a single quoted argument. Its single quotes
                ' are doubled because the declaration uses single quotes.
                cDatos.Execute("Fact_Elimina_Docto", _
                                            "'" & _
                                            Replace(_docxml.InnerXml, "'", "''") & "'", _
                                            _strConexion)

                ' Execute reports problems through getError rather than by throwing. A non-empty
                ' value is turned into an exception so the Catch records it in msgError.
                If cDatos.getError <> "" Then
                    Throw New Exception(cDatos.getError)
                End If
            Catch ex As Exception
                _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Sends TipoDocto and NroDocto, with quotes doubled, to the procedure that updates the sync
    ''' state. Any failure is rethrown with a prefix naming the DTE state update.
    ''' </summary>
    Public Sub Estado_Sincronizado()
        Try
            Dim Stepr As String = "Fact_Actualiza_Estado_DTE_Sincronizado "
            Dim cDatos As New Conection.Conexion
            cDatos.Str_Conexion = _strConexion
            _Error = ""

            Stepr &= "@Tipo_Dcto='" & Replace(_TipoDoc, "'", "''") & "'"
            Stepr &= ", @Nro_dcto='" & Replace(_NroDocto, "'", "''") & "'"

            cDatos.Execute(Stepr, "", _strConexion)

            If cDatos.getError <> "" Then
                Throw New Exception(cDatos.getError)
            End If
        Catch ex As Exception
            Throw New Exception("Error al actualizar estado de DTE: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the properties that Eliminar relies on and collects every failing rule into msgError,
    ''' one line per rule, so the caller sees all problems at once.
    ''' </summary>
    Private Function Validar_Datos() As Boolean
        _Error = ""

        ' Allowed states are 0, 1, 2, 4 and 64. An Estado of 8, for example, adds the message
        ' saying the document was already processed.
        If (_Estado <> 0) And (_Estado <> 1) And (_Estado <> 2) And (_Estado <> 4) And (_Estado <> 64) Then
            _Error = _Error + "- No es Posible Eliminar los Documentos. Ya fueron procesado por SII ." & vbCrLf
        End If

        ' IsNumeric rejects text such as "12A", as well as an empty NroDocto.
        If Not IsNumeric(_NroDocto) Then
            _Error = _Error + "- Debe ingresar el Nro del Documento Correspondiente" & vbCrLf
        End If

        If _Error = "" Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Appends one EliminacionDocto element under the root loaded by Eliminar, carrying TipoDocto
    ''' and NroDocto as attributes. It must run after that LoadXml, because it appends to
    ''' DocumentElement.
    ''' </summary>
    Private Sub Armar_XML_EliminacionDoctos()
        Dim x_Elemento As Xml.XmlElement

        Dim i As Integer = 0

        ' Crear elemento EliminacionDocto, para el documento
        x_Elemento = _docxml.CreateElement("EliminacionDocto")

        x_Elemento.Attributes.Append(Agregar_Atributo("XML_TipoDoc", _TipoDoc))
        x_Elemento.Attributes.Append(Agregar_Atributo("XML_NroDocto", _NroDocto))

        ' Agregar elemento con todos los datos del DTE
        _docxml.DocumentElement.AppendChild(x_Elemento)

    End Sub
    ''' <summary>
    ''' The attribute is created from _docxml because an XmlDocument only accepts nodes that it
    ''' created itself.
    ''' </summary>
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As Xml.XmlAttribute
        Dim Atributo As Xml.XmlAttribute
        Atributo = _docxml.CreateAttribute(nombre)
        Atributo.Value = valor
        Return Atributo
    End Function

    ''' <summary>
    ''' Type and folio are concatenated unquoted, and the date text has its quotes doubled. A
    ''' getError value or any exception is rethrown behind the generic database message.
    ''' </summary>
    Public Sub AnularFolio(ByVal af_TpoDocto As Integer, ByVal af_Folio As Integer, ByVal af_fecha As String)
        'Anula Folio de Factura de Venta
        'Elimina Registros de Facturación
        Try
            Dim cDatos As New Conection.Conexion
            Dim Stepr As String = "Fact_Anular_Folio"
            Stepr &= " @TpoDocto=" & af_TpoDocto
            Stepr &= ", @Folio=" & af_Folio
            Stepr &= ", @FechaEmision='" & Replace(af_fecha, "'", "''") & "'"

            cDatos.Execute(Stepr, "", _strConexion)
            If cDatos.getError <> "" Then
                Throw New Exception(cDatos.getError)
            End If
        Catch ex As Exception
            Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Same pattern as AnularFolio, with only the type and folio parameters.
    ''' </summary>
    Public Sub Reenviar_DTE_SII(ByVal af_TpoDocto As Integer, ByVal af_Folio As Integer)
        'Reenvia a Cola de envio Documento DTE de Factura de Venta
        Try
            Dim cDatos As New Conection.Conexion
            Dim Stepr As String = "Fact_DTE_Referenciado_no_Recibido"
            Stepr &= " @Tpo_Docto=" & af_TpoDocto
            Stepr &= ", @Nro_Docto=" & af_Folio
            _Error = Stepr
            cDatos.Execute(Stepr, "", _strConexion)
            If cDatos.getError <> "" Then
                Throw New Exception(cDatos.getError)
            End If
        Catch ex As Exception
            Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Like BuscarMasivo, but takes its filters as arguments. It still writes the validated RUT
    ''' into RutCliente and the RUT fields. FechD and FechH are always parsed by CDate, so both must
    ''' be valid date text.
    ''' </summary>
    Public Sub BuscarGuias(ByVal TpDoc As Integer, ByVal Est As Integer, ByVal NomReceptor As String, ByVal FechD As String, ByVal FechH As String, ByVal RutClie As String)
        Dim Stedsql As String = ""
        dsVerDoctos.Clear()
        _Error = ""
        Dim oRut As New ClsValviria.RUT
        Dim RutError As String = ""
        _RUT = 0
        If RutClie <> "" Then
            'Valida Rut Cliente
            oRut.RutValidar(RutClie)
            _RutCliente = oRut.Rut_Con_Formato
            ' Obtiene el digito verificador
            If oRut.RutException <> "" Then
                _Error = _Error & vbTab & "- " & oRut.RutException & "<BR>"
                RutError = (_Error = _Error & vbTab & "- " & oRut.RutException & "<BR>")
            Else
            End If

            _RUT = oRut.RUT
            _DV = oRut.DV_Rut
            _RutCliente = oRut.Rut_Con_Formato
        End If
        ' Same skip rule as BuscarMasivo: an invalid RUT leaves msgError set and makes no query.
        If RutError = "" Then
            Try
                Dim cDatos As New Conection.Conexion
                cDatos.Str_Conexion = _strConexion
                _Conn = cDatos.AbrirConexion
                Dim da As OleDb.OleDbDataAdapter

                Stedsql = "Fact_Buscar_VerDoctos_Guias @TipoDoc='" & _
                            Replace(TpDoc, "'", "''") & "', @Estado='" & _
                            Est & "', @Receptor='" & _
                            Replace(NomReceptor, "'", "''") & "', @FechaD='" & _
                            Format(CDate(FechD), "yyyy-MM-dd") & "', @FechaH='" & _
                            Format(CDate(FechH), "yyyy-MM-dd") & "', @RutClte='" & _
                            Replace(_RUT, "'", "''") & "'"

                da = New OleDb.OleDbDataAdapter(Stedsql, _Conn)
                dsVerDoctos.Clear()
                da.Fill(dsVerDoctos)
                If dsVerDoctos.Tables(0).Rows.Count > 0 Then
                    _Existe = True
                Else
                    _Existe = False
                End If
                cDatos.CerrarConexion(_Conn)
                da.Dispose()
                dsVerDoctos.Dispose()
            Catch ex As Exception
                If _Conn IsNot Nothing Then _Conn.Close()
                Throw New Exception(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Binds a fixed list of three codes; the row with an empty code stands for neither acceptance
    ''' nor claim.
    ''' </summary>
    Public Sub Llenar_cboEstadoDoc(ByRef cbo As System.Web.UI.WebControls.DropDownList, Optional ByVal Todos As String = "")
        Dim tblConsulta As New DataTable
        Try
            With tblConsulta
                .Columns.Add("ESDO_CODIGO", GetType(String))
                .Columns.Add("ESDO_DESCRIPCION", GetType(String))

                Dim NewFila As DataRow

                NewFila = .NewRow
                NewFila.Item("ESDO_CODIGO") = "ACD"
                NewFila.Item("ESDO_DESCRIPCION") = "Acepta Contenido Documento"
                .Rows.Add(NewFila)

                NewFila = .NewRow
                NewFila.Item("ESDO_CODIGO") = "RCD"
                NewFila.Item("ESDO_DESCRIPCION") = "Reclamo Contenido Documento"
                .Rows.Add(NewFila)

                NewFila = .NewRow
                NewFila.Item("ESDO_CODIGO") = ""
                NewFila.Item("ESDO_DESCRIPCION") = "Sin Aceptación o Reclamo "
                .Rows.Add(NewFila)

                cbo.DataSource = tblConsulta
                cbo.DataTextField = "ESDO_DESCRIPCION"
                cbo.DataValueField = "ESDO_CODIGO"
                cbo.DataBind()

            End With
        Catch
        Finally
            If Todos = "T" Then
                cbo.Items.Insert(0, "Todos")
                cbo.Items(0).Value = ""
            Else
                cbo.Items.Insert(0, "-- vacio --")
                cbo.Items(0).Value = ""
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Same pattern as Llenar_cboEstadoDoc, with four merchandise codes.
    ''' </summary>
    Public Sub Llenar_cboEstadoMer(ByRef cbo As System.Web.UI.WebControls.DropDownList, Optional ByVal Todos As String = "")
        Dim tblConsulta As New DataTable
        'Comentario: No usar larga descripcion en el combo
        'para que no se muestre distinto a la fecha.
        Try
            With tblConsulta
                .Columns.Add("ESME_CODIGO", GetType(String))
                .Columns.Add("ESME_DESCRIPCION", GetType(String))

                Dim NewFila As DataRow

                NewFila = .NewRow
                NewFila.Item("ESME_CODIGO") = "ERM"
                NewFila.Item("ESME_DESCRIPCION") = "Recibo Mercadería o Servicio"
                .Rows.Add(NewFila)

                NewFila = .NewRow
                NewFila.Item("ESME_CODIGO") = "RFP"
                NewFila.Item("ESME_DESCRIPCION") = "Reclamo Parcial Mercadería"
                .Rows.Add(NewFila)

                NewFila = .NewRow
                NewFila.Item("ESME_CODIGO") = "RFT"
                NewFila.Item("ESME_DESCRIPCION") = "Reclamo Total Mercadería"
                .Rows.Add(NewFila)

                NewFila = .NewRow
                NewFila.Item("ESME_CODIGO") = ""
                NewFila.Item("ESME_DESCRIPCION") = "Sin Aceptación o Reclamo "
                .Rows.Add(NewFila)

                cbo.DataSource = tblConsulta
                cbo.DataTextField = "ESME_DESCRIPCION"
                cbo.DataValueField = "ESME_CODIGO"
                cbo.DataBind()

            End With
        Catch
        Finally
            If Todos = "T" Then
                cbo.Items.Insert(0, "Todos")
                cbo.Items(0).Value = ""
            Else
                cbo.Items.Insert(0, "-- vacio --")
                cbo.Items(0).Value = ""
            End If
        End Try

    End Sub


    Public Sub BuscarResumenMensual()
        Dim Stedsql As String = ""
        dsVerDoctos.Clear()
        _Error = ""
        Try
            Dim cDatos As New Conection.Conexion
            cDatos.Str_Conexion = _strConexion
            _Conn = cDatos.AbrirConexion

            Stedsql = "Fact_Resumen_Ventas_Mensuales @Periodo='" & Replace(_MesAno, "'", "''") & "'"

            Dim da As OleDb.OleDbDataAdapter
            da = New OleDb.OleDbDataAdapter(Stedsql, _Conn)
            dsVerDoctos.Clear()
            da.Fill(dsVerDoctos)
            If dsVerDoctos.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            cDatos.CerrarConexion(_Conn)
            da.Dispose()
            dsVerDoctos.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try

    End Sub

    Public Sub BuscarResumenDiario()
        Dim Stedsql As String = ""
        dsVerDoctos.Clear()
        _Error = ""
        Try
            Dim cDatos As New Conection.Conexion
            cDatos.Str_Conexion = _strConexion
            _Conn = cDatos.AbrirConexion

            Stedsql = "Fact_Resumen_Ventas_Diarias @Periodo='" & Replace(_MesAno, "'", "''") & "', @Tipo_Docto='" & Replace(_TipoDoc, "'", "''") & "'"

            Dim da As OleDb.OleDbDataAdapter
            da = New OleDb.OleDbDataAdapter(Stedsql, _Conn)
            dsVerDoctos.Clear()
            da.Fill(dsVerDoctos)
            If dsVerDoctos.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            cDatos.CerrarConexion(_Conn)
            da.Dispose()
            dsVerDoctos.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try

    End Sub

    Public Sub BuscarResumenAnual(ByVal _Agno As String)
        Dim Stedsql As String = ""
        dsVerDoctos.Clear()
        _Error = ""
        Try
            Dim cDatos As New Conection.Conexion
            cDatos.Str_Conexion = _strConexion
            _Conn = cDatos.AbrirConexion

            Stedsql = "Fact_Ventas_Mensuales @Agno='" & Replace(_Agno, "'", "''") & "'"

            Dim da As OleDb.OleDbDataAdapter
            da = New OleDb.OleDbDataAdapter(Stedsql, _Conn)
            dsVerDoctos.Clear()
            da.Fill(dsVerDoctos)
            If dsVerDoctos.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            cDatos.CerrarConexion(_Conn)
            da.Dispose()
            dsVerDoctos.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try

    End Sub


End Class
