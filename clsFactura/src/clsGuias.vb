Option Compare Text
Imports System.Data.OleDb
Imports System.Xml
''' <summary>
''' Guias holds one order (pedido) and its detail lines in fields, plus the data of one guía looked
''' up by folio. strConexion must be set before any database method runs. Buscar, BuscarMasivo and
''' BuscarGuia read from the database into dsPedido and the fields. Grabar and Eliminar turn the
''' fields into XML in _docxml and send it as one argument. Most methods report failure through
''' _Error (read via msgError) and do not throw, but BuscarGuia and Actualiza_EstGuia throw.
''' </summary>
Public Class Guias
    ''' <summary>
    ''' Kept as a string, but Buscar tests it with Val while Eliminar compares it with an empty
    ''' string, so the two accept different inputs.
    ''' </summary>
    Dim _NroPedido As String = Nothing
    ''' <summary>
    ''' Created with the object. Buscar fills it through Rut_Con_Formato, and
    ''' Armar_XML_GrabacionPedido reads it back through the RUT property.
    ''' </summary>
    Dim _RUTCliente As New clsValviria.RUT
    Dim _CodCliente As Integer
    Dim _FchaPedido As String = Nothing
    Dim _NroOc As String = Nothing
    Dim _EstPedido As String
    Dim _NroDocGuia As String
    Dim _TipoDocGuia As String
    Dim _NroDocFact As String
    Dim _TipoDocFact As String

    Dim _DirecFact As String
    Dim _DirDespacho As String
    Dim _CiudadDesp As String
    Dim _ComunaDesp As String
    Dim _FolioGuia As Integer
    Dim _Monto As Decimal
    Dim _RutReceptor As New clsValviria.RUT
    Dim _FechaEmision As String
    Dim _TipoDoc As Integer
    Dim _estado As String
    Dim _Usuario As String = Nothing
    Dim _BOrden As String = "A"
    Dim _BForma As String = "A"
    Dim _BBuscarTXT As String = ""
    ''' <summary>
    ''' Set by Buscar, BuscarMasivo and BuscarGuia. If one of them fails in its Try block, it keeps
    ''' the value from the previous call.
    ''' </summary>
    Dim _Existe As Boolean = False
    ''' <summary>
    ''' After a call, an empty string means success. Buscar, BuscarMasivo, BuscarGuia, Eliminar and
    ''' Validar_Datos reset it first. Actualiza_EstGuia only writes it on failure.
    ''' </summary>
    Dim _Error As String = Nothing
    Dim _strConexion As String = Nothing
    ''' <summary>
    ''' Shared by the query methods. Each one reopens it, and on an exception the Catch closes it if
    ''' it was assigned.
    ''' </summary>
    Dim _Conn As OleDbConnection = Nothing
    ''' <summary>
    ''' Public so callers can read the raw result sets. Buscar uses Tables(0) as the order header
    ''' and Tables(1) as its lines.
    ''' </summary>
    Public dsPedido As New DataSet
    ''' <summary>
    ''' Detail lines of the order. Buscar fills it and Armar_XML_GrabacionPedido and Eliminar read
    ''' it. Its columns are defined once, in the constructor.
    ''' </summary>
    Dim _dtDatos As New DataTable
    Public dsNroDocto As New DataSet
    ''' <summary>
    ''' Reused by Armar_XML_GrabacionPedido and Eliminar. Both call LoadXml, which replaces whatever
    ''' the previous call built.
    ''' </summary>
    Dim _docxml As New System.Xml.XmlDocument

    ''' <summary>
    ''' Column order matters. Armar_XML_GrabacionPedido reads rows by position: 0 is Codigo, 2 is
    ''' Observacion, 3 is Cantidad and 5 is CodUnidMedida.
    ''' </summary>
    Public Sub New()
        _dtDatos.Columns.Add("Codigo", GetType(String))
        _dtDatos.Columns.Add("Descripcion", GetType(String))
        _dtDatos.Columns.Add("Observacion", GetType(String))
        _dtDatos.Columns.Add("Cantidad", GetType(String))
        _dtDatos.Columns.Add("UnidMedida", GetType(String))
        _dtDatos.Columns.Add("CodUnidMedida", GetType(String))
        _dtDatos.Columns.Add("PUnitario", GetType(Integer))
        _dtDatos.Columns.Add("Total", GetType(Integer))
        _dtDatos.Columns.Add("Exento", GetType(String))
        _dtDatos.Columns.Add("UnMeDocto", GetType(String))
        _dtDatos.Columns.Add("IdUnMeDocto", GetType(String))
    End Sub

    Public Property Estado() As String
        Get
            Return _estado
        End Get
        Set(ByVal Value As String)
            _estado = Value
        End Set
    End Property

    Public Property TipoDoc() As Integer
        Get
            Return _TipoDoc
        End Get
        Set(ByVal Value As Integer)
            _TipoDoc = Value
        End Set
    End Property

    Public Property FolioGuia() As Integer
        Get
            Return _FolioGuia
        End Get
        Set(ByVal Value As Integer)
            _FolioGuia = Value
        End Set
    End Property

    Public Property FechaEmision() As String
        Get
            Return _FechaEmision
        End Get
        Set(ByVal Value As String)
            _FechaEmision = Value
        End Set
    End Property

    Public Property Monto() As Decimal
        Get
            Return _Monto
        End Get
        Set(ByVal Value As Decimal)
            _Monto = Value
        End Set
    End Property

    Public Property RUTReceptor() As clsValviria.RUT
        Get
            Return _RutReceptor
        End Get
        Set(ByVal Value As clsValviria.RUT)
            _RutReceptor = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the live table, not a copy. A replacement table must keep the constructor's column
    ''' order, because the XML builder indexes columns by position.
    ''' </summary>
    Public Property TablaDetalle() As DataTable
        Get
            Return _dtDatos
        End Get
        Set(ByVal Value As DataTable)
            _dtDatos = Value
        End Set
    End Property

    ''' <summary>
    ''' Removes the rows but keeps the column definitions.
    ''' </summary>
    Public Sub Inicializar_Tabla_Items()
        _dtDatos.Rows.Clear()
    End Sub

    Public Property NroPedido() As String
        Get
            Return _NroPedido
        End Get
        Set(ByVal Value As String)
            _NroPedido = Value
        End Set
    End Property

    Public Property RUTCliente() As clsValviria.RUT
        Get
            Return _RUTCliente
        End Get
        Set(ByVal Value As clsValviria.RUT)
            _RUTCliente = Value
        End Set
    End Property

    Public Property CodCliente() As Integer
        Get
            Return _CodCliente
        End Get
        Set(ByVal Value As Integer)
            _CodCliente = Value
        End Set
    End Property

    Dim _NombreCliente As String
    Public Property Nombre_Cliente() As String
        Get
            Return _NombreCliente
        End Get
        Set(ByVal Value As String)
            _NombreCliente = Value
        End Set
    End Property
    Public Property FchaPedido() As String
        Get
            Return _FchaPedido
        End Get
        Set(ByVal Value As String)
            _FchaPedido = Value
        End Set
    End Property

    Public Property NroOc() As String
        Get
            Return _NroOc
        End Get
        Set(ByVal Value As String)
            _NroOc = Value
        End Set
    End Property

    Public Property DirecFact() As String
        Get
            Return _DirecFact
        End Get
        Set(ByVal Value As String)
            _DirecFact = Value
        End Set
    End Property

    Public Property DirDespacho() As String
        Get
            Return _DirDespacho
        End Get
        Set(ByVal Value As String)
            _DirDespacho = Value
        End Set
    End Property

    Public Property CiudadDesp() As String
        Get
            Return _CiudadDesp
        End Get
        Set(ByVal Value As String)
            _CiudadDesp = Value
        End Set
    End Property

    Public Property ComunaDesp() As String
        Get
            Return _ComunaDesp
        End Get
        Set(ByVal Value As String)
            _ComunaDesp = Value
        End Set
    End Property

    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal Value As String)
            _strConexion = Value
        End Set
    End Property
    Public Property Usuario() As String
        Get
            Return _Usuario
        End Get
        Set(ByVal Value As String)
            _Usuario = Value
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

    ''' <summary>
    ''' Meaningful only after one of the search methods has run.
    ''' </summary>
    Public ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get
    End Property
    ''' <summary>
    ''' Text may contain vbCrLf-separated lines from Validar_Datos, or an "&lt;BR&gt;" before the
    ''' exception message.
    ''' </summary>
    Public ReadOnly Property msgError() As String
        Get
            Return _Error
        End Get
    End Property
    Public Property EstPedido() As String
        Get
            Return _EstPedido
        End Get
        Set(ByVal Value As String)
            _EstPedido = Value
        End Set
    End Property

    Public Property NroDocGuia() As String
        Get
            Return _NroDocGuia
        End Get
        Set(ByVal Value As String)
            _NroDocGuia = Value
        End Set
    End Property
    Public Property NroDocFact() As String
        Get
            Return _NroDocFact
        End Get
        Set(ByVal Value As String)
            _NroDocFact = Value
        End Set
    End Property

    Public Property TipoDocGuia() As String
        Get
            Return _TipoDocGuia
        End Get
        Set(ByVal Value As String)
            _TipoDocGuia = Value
        End Set
    End Property
    Public Property TipoDocFact() As String
        Get
            Return _TipoDocFact
        End Get
        Set(ByVal Value As String)
            _TipoDocFact = Value
        End Set
    End Property

    ''' <summary>
    ''' Loads one order by number into the fields and _dtDatos. Val("abc") and Val("") give 0 and
    ''' are rejected, but Val("12x") gives 12, which passes, and the original text "12x" is sent.
    ''' </summary>
    Public Sub Buscar()
        _Error = ""
        If Val(_NroPedido) = 0 Then
            _Error = "Debe ingresar el Nro del Pedido."
        Else
            Try
                Dim conexion As New Conection.Conexion
                conexion.Str_Conexion = _strConexion
                _Conn = conexion.AbrirConexion
                ' Single quotes are doubled so the value stays inside the SQL literal: O'1 is sent
                ' as 'O''1'.
                Dim da As New OleDbDataAdapter("Fact_Buscar_Pedido @NroPedido='" & Replace(_NroPedido, "'", "''") & "'", _Conn)
                ' Both are emptied first so rows from an earlier search do not remain when the new
                ' result is smaller.
                dsPedido.Clear()
                _dtDatos.Rows.Clear()
                da.Fill(dsPedido)
                Dim dr As DataRow
                ' With no header row, the fields keep their earlier values and only _Existe
                ' changes.
                If dsPedido.Tables(0).Rows.Count > 0 Then
                    ' The stored number replaces what the caller typed, so "0012" may come back in
                    ' the database's own form.
                    _NroPedido = dsPedido.Tables(0).Rows(0).Item("PEDI_NRO_PEDIDO")
                    ' Number and check digit are joined before parsing, for example "12345678" &
                    ' "9" gives "123456789".
                    _RUTCliente.Rut_Con_Formato = dsPedido.Tables(0).Rows(0).Item("CLTE_RUT") & dsPedido.Tables(0).Rows(0).Item("CLTE_DV")
                    _NombreCliente = dsPedido.Tables(0).Rows(0).Item("CLTE_Razon_Social")
                    _CodCliente = dsPedido.Tables(0).Rows(0).Item("CLTE_CODIGO")
                    _FchaPedido = dsPedido.Tables(0).Rows(0).Item("PEDI_FECHA_PEDIDO")
                    _NroOc = dsPedido.Tables(0).Rows(0).Item("PEDI_NRO_ORDE_COMPRA")

                    _EstPedido = dsPedido.Tables(0).Rows(0).Item("ESTADO")
                    _NroDocGuia = dsPedido.Tables(0).Rows(0).Item("PEDI_NRO_REFERENCIA_GUIA")
                    _TipoDocGuia = dsPedido.Tables(0).Rows(0).Item("TIPO_DOCTO_GUIA")
                    _NroDocFact = dsPedido.Tables(0).Rows(0).Item("PEDI_NRO_REFERENCIA_FACT")
                    _TipoDocFact = dsPedido.Tables(0).Rows(0).Item("TIPO_DOCTO_FACT")

                    ' DirecFact receives the dispatch id, not an address text, and Grabar sends it
                    ' back as XML_DIREC_FACT.
                    _DirecFact = dsPedido.Tables(0).Rows(0).Item("DESP_ID_DESPACHO")
                    _DirDespacho = dsPedido.Tables(0).Rows(0).Item("DIR_DESPACHO")
                    _ComunaDesp = dsPedido.Tables(0).Rows(0).Item("COM_DESPACHO")
                    _CiudadDesp = dsPedido.Tables(0).Rows(0).Item("CIU_DESPACHO")

                    For Each dr In dsPedido.Tables(1).Rows
                        Dim Linea As DataRow = _dtDatos.NewRow
                        Linea("Codigo") = dr.Item("PROD_ID_CODIGO")
                        Linea("Descripcion") = dr.Item("PROD_DESCRIPCION")
                        ' The stored text has quotes doubled and this reverses it: a''b becomes
                        ' a'b. A DBNull observation stays DBNull, so the XML builder then omits
                        ' that attribute.
                        If Not IsDBNull(dr.Item("PEDE_OBSERVACION")) Then Linea("Observacion") = Replace(dr.Item("PEDE_OBSERVACION"), "''", "'")
                        Linea("Cantidad") = dr.Item("PEDE_CANTIDAD")
                        Linea("UnidMedida") = dr.Item("UNIM_ABREVIACION")
                        Linea("CodUnidMedida") = dr.Item("UNIM_ID_UNIDAD_MEDIDA")
                        Linea("PUnitario") = dr.Item("PREC_VENTA")
                        ' Each loaded line starts with Total 0 and Exento "N". Only PUnitario
                        ' comes from the price.
                        Linea("Total") = 0
                        Linea("Exento") = "N"
                        Linea("UnMeDocto") = dr.Item("ABREV_DOCTO")
                        Linea("IdUnMeDocto") = dr.Item("ID_UNI_MED")
                        _dtDatos.Rows.Add(Linea)
                    Next
                    ' True depends only on the header row, so an order may exist with zero lines.
                    _Existe = True
                Else
                    _Existe = False
                End If
                conexion.CerrarConexion(_Conn)
                dsPedido.Dispose()
            Catch ex As Exception
                ' The exception is not rethrown. Callers must check msgError.
                If _Conn IsNot Nothing Then _Conn.Close()
                _Error = ex.Message
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Searches orders using the combined filters and leaves the result only in dsPedido. The
    ''' fields and _dtDatos are not touched.
    ''' </summary>
    Public Sub BuscarMasivo()
        dsPedido.Clear()
        _Error = ""
        Try
            Dim conexion As New Conection.Conexion
            conexion.Str_Conexion = _strConexion
            _Conn = conexion.AbrirConexion
            ' Quotes in the search text and client code become four quotes instead of two, so a'b
            ' is sent as 'a''''b', which the server reads as a''b. The other values are sent as
            ' a'b after ordinary doubling.
            Dim da As New OleDbDataAdapter("Fact_Buscar_Pedido @NroPedido='" & Replace(_NroPedido, "'", "''") & "', @Buscar='" & Replace(_BBuscarTXT, "'", "''''") & "', @CodCliente='" & Replace(_CodCliente, "'", "''''") & "', @EstPedido='" & Replace(_EstPedido, "'", "''") & "', @Orden='" & Replace(_BOrden, "'", "''") & "', @Forma='" & Replace(_BForma, "'", "''") & "'", _Conn)
            dsPedido.Clear()
            da.Fill(dsPedido)
            If dsPedido.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            conexion.CerrarConexion(_Conn)
            da.Dispose()
            dsPedido.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            _Error = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing but set _Error when Validar_Datos fails. Otherwise it sends the order XML and
    ''' takes the number the procedure returns.
    ''' </summary>
    Public Sub Grabar()
        If Validar_Datos() Then
            Try
                Dim ds As New DataSet
                Dim conexion As New Conection.Conexion
                conexion.Str_Conexion = _strConexion
                _Conn = conexion.AbrirConexion
                Armar_XML_GrabacionPedido()
                ' The whole XML goes as one literal argument, with its quotes doubled once more
                ' for SQL.
                Dim da As New OleDbDataAdapter("Fact_Actualiza_Pedido '" & Replace(_docxml.InnerXml, "'", "''") & "'", _Conn)
                dsPedido.Clear()
                da.Fill(ds)
                If ds.Tables(0).Rows.Count > 0 Then
                    ' The returned Nro_Docto becomes the current order number, so a following
                    ' Buscar reloads the saved order.
                    _NroPedido = ds.Tables(0).Rows(0).Item("Nro_Docto")
                Else
                    ' The integer 0 is stored as "0". Buscar would then reject it as a missing
                    ' number.
                    _NroPedido = 0
                End If
                conexion.CerrarConexion(_Conn)
                da.Dispose()
                ds.Dispose()
            Catch ex As Exception
                If _Conn IsNot Nothing Then _Conn.Close()
                ' The "<BR>" separator is meant for an HTML page.
                _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Only the order date is checked. Messages accumulate, each ending in vbCrLf, and any text
    ''' means failure.
    ''' </summary>
    Private Function Validar_Datos() As Boolean
        _Error = ""
        ' In VB, Nothing equals "", so an unset date also takes this branch.
        If _FchaPedido = "" Then
            _Error &= "- Debe ingresar la fecha del Pedido." & vbCrLf
        Else
            ' IsDate follows the current culture, so whether "31/12/2024" passes depends on the
            ' machine's settings.
            If Not IsDate(_FchaPedido) Then
                _Error &= "- Fecha del Pedido es inconsistente (dd/mm/aaaa)." & vbCrLf
            End If
        End If
        If _Error = "" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Builds an ENVIOSQL root with one CPedido header and one DPedido element for each detail row,
    ''' numbered from 1, in table order.
    ''' </summary>
    Private Sub Armar_XML_GrabacionPedido()
        Dim peticionXML As String = ""
        Dim elem As XmlElement
        ''''''''''Definir nodo principal
        '''''''Crear Cabecera    
        peticionXML = "<?xml version='1.0' encoding='iso-8859-1'?>"
        peticionXML += "<ENVIOSQL></ENVIOSQL>"
        _docxml.LoadXml(peticionXML)

        '------ Genera XML de CABECERA PEDIDO
        elem = _docxml.CreateElement("CPedido")
        ' The values pass through Agregar_Atributo, so non-string fields are converted to text.
        elem.Attributes.Append(Agregar_Atributo("XML_NROPEDIDO", _NroPedido))
        elem.Attributes.Append(Agregar_Atributo("XML_CLIENTE", _RUTCliente.RUT))
        elem.Attributes.Append(Agregar_Atributo("XML_FCHAPEDIDO", _FchaPedido))
        elem.Attributes.Append(Agregar_Atributo("XML_NRO_ORDEN_COMPRA", _NroOc))
        elem.Attributes.Append(Agregar_Atributo("XML_DIREC_FACT", _DirecFact))
        elem.Attributes.Append(Agregar_Atributo("XML_USUARIO", _Usuario))
        _docxml.DocumentElement.AppendChild(elem)

        Dim nro_item As Integer = 1
        For Each dr As DataRow In _dtDatos.Rows
            elem = _docxml.CreateElement("DPedido")
            elem.Attributes.Append(Agregar_Atributo("XML_NRO_ITEM", nro_item))
            ' Product code from column 0, which is Codigo.
            elem.Attributes.Append(Agregar_Atributo("XML_COD_PRODUCTO", dr(0)))    ''Codigo
            If Not IsDBNull(dr(2)) Then
                ' Quotes are doubled here and again in Grabar. A value a'b reaches the server as
                ' a''b, which Buscar later turns back into a'b.
                elem.Attributes.Append(Agregar_Atributo("XML_OBSERVACION", Replace(dr(2), "'", "''")))
            End If
            ' A decimal comma becomes a point, so "2,5" is sent as "2.5".
            elem.Attributes.Append(Agregar_Atributo("XML_CANTIDAD", Replace(dr(3), ",", ".")))
            ' Column 5 is the unit code, not the abbreviation in column 4.
            elem.Attributes.Append(Agregar_Atributo("XML_UNID_MEDIDA", dr(5)))
            nro_item += 1
            _docxml.DocumentElement.AppendChild(elem)
        Next
    End Sub

    ''' <summary>
    ''' An order number of Nothing or "" is rejected. Each detail line sends only the order number
    ''' and the item number, taken from the rows _dtDatos holds at call time. With no rows, only the
    ''' header is sent.
    ''' </summary>
    Public Sub Eliminar()
        _Error = ""
        If _NroPedido = "" Then
            _Error = "Debe ingresar el Nro del Pedido."
        Else
            Try
                Dim Conexion As New Conection.Conexion
                Dim peticionXML As String = ""
                Dim elem As XmlElement
                peticionXML = "<?xml version='1.0' encoding='iso-8859-1'?>"
                peticionXML += "<ENVIOSQL></ENVIOSQL>"
                _docxml.LoadXml(peticionXML)

                '------ CABECERA PEDIDO
                elem = _docxml.CreateElement("CPedido")
                elem.Attributes.Append(Agregar_Atributo("XML_NROPEDIDO", _NroPedido))
                elem.Attributes.Append(Agregar_Atributo("XML_Usuario", _Usuario))
                _docxml.DocumentElement.AppendChild(elem)

                '------ DETALLE PEDIDO
                Dim nro_item As Integer = 1
                For Each dr As DataRow In _dtDatos.Rows
                    elem = _docxml.CreateElement("DPedido")
                    elem.Attributes.Append(Agregar_Atributo("XML_NROPEDIDO", _NroPedido))
                    elem.Attributes.Append(Agregar_Atributo("XML_NRO_ITEM", nro_item))
                    nro_item += 1
                    _docxml.DocumentElement.AppendChild(elem)
                Next

                ' Runs through Conexion.Execute with the connection string, so _Conn is not used
                ' here. A failure is read from getError rather than thrown.
                Conexion.Execute("Fact_Elimina_Pedido", "@xml='" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
                If Conexion.getError <> "" Then
                    ' Turned into an exception so the Catch below stores it in _Error with the
                    ' standard prefix.
                    Throw New Exception(Conexion.getError)
                End If
            Catch ex As Exception
                _Error = "Existen problemas en la BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The attribute is created by _docxml, so it can only be appended to elements of that same
    ''' document. Integer arguments are converted to text on the call.
    ''' </summary>
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As XmlAttribute
        Dim attr As XmlAttribute
        attr = _docxml.CreateAttribute(nombre)
        attr.Value = valor
        Return attr
    End Function

    ''' <summary>
    ''' Looks up one guía by folio and document type. Both are numbers written without quotes. On
    ''' success it fills Monto, RUTReceptor, FechaEmision and Estado.
    ''' </summary>
    Public Sub BuscarGuia()
        dsPedido.Clear()
        _Error = ""
        Try
            Dim conexion As New Conection.Conexion
            conexion.Str_Conexion = _strConexion
            _Conn = conexion.AbrirConexion
            Dim strSQL As String = ""
            strSQL = "Fact_Buscar_Guia "
            strSQL &= "@Folio=" & _FolioGuia
            strSQL &= ", @TipoDocumento=" & TipoDoc
            Dim da As New OleDbDataAdapter(strSQL, _Conn)
            dsPedido.Clear()
            da.Fill(dsPedido)
            ' With no row found, the four guía fields keep their previous values.
            If dsPedido.Tables(0).Rows.Count > 0 Then
                _Existe = True
                _Monto = dsPedido.Tables(0).Rows(0).Item("DTEE_Monto_Total")
                _RutReceptor.Rut_Con_Formato = dsPedido.Tables(0).Rows(0).Item("DTEE_RUT_Receptor")
                _FechaEmision = dsPedido.Tables(0).Rows(0).Item("DTEE_Fecha_Emision")
                _estado = dsPedido.Tables(0).Rows(0).Item("DTEE_Estado_Docto")
            Else
                _Existe = False
            End If
            conexion.CerrarConexion(_Conn)
            da.Dispose()
            dsPedido.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            ' Unlike the order methods, this rethrows. The new exception carries only the original
            ' message and leaves _Error empty.
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Public Sub Actualiza_EstGuia()
        Try
            Dim exec As New Conection.Conexion
            Dim strSQL As String = "Fact_Actualiza_Guia "
            strSQL &= "@Folio=" & _FolioGuia
            strSQL &= ", @TipoDocumento=" & _TipoDoc
            strSQL &= ", @Accion='" & Replace(_estado, "'", "''") & "'"
            ' The whole statement goes as the first argument with an empty parameter string,
            ' whereas Eliminar passes the procedure name and parameters separately.
            exec.Execute(strSQL, "", _strConexion)
            If exec.getError <> "" Then
                Throw New Exception(exec.getError)
            End If
        Catch ex As Exception
            ' Both records the message in _Error and throws it, so a caller can use either.
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
            Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
        End Try
    End Sub

End Class

''' <summary>
''' Plain holder for one document's type, number and total, with no behaviour of its own. The total
''' is a Double here, while Guias.Monto is a Decimal.
''' </summary>
Public Class GuiasaFacturar
    Private _TipoDocto As Integer = 0
    Private _NroDocto As Integer = 0
    Private _TotalGuia As Double

    Public Property TipoDocumento() As Integer
        Get
            Return _TipoDocto
        End Get
        Set(ByVal Value As Integer)
            _TipoDocto = Value
        End Set
    End Property

    Public Property NroDocumento() As Integer
        Get
            Return _NroDocto
        End Get
        Set(ByVal Value As Integer)
            _NroDocto = Value
        End Set

    End Property

    Public Property TotalDocumento() As Double
        Get
            Return _TotalGuia
        End Get
        Set(ByVal Value As Double)
            _TotalGuia = Value
        End Set

    End Property
End Class
