' Loads, lists, saves and deletes orders through stored procedures, keeping one order's header in
' fields and its lines in TablaDetalle. Buscar runs Fact_Buscar_Pedido for one number, copying the
' first result table's first row into the properties and the second table's rows into
' TablaDetalle. BuscarMasivo runs it with search filters and leaves the rows in dsPedido. Grabar
' validates, serializes header and lines into _docxml and sends that to Fact_Actualiza_Pedido,
' taking back the order number; Eliminar sends a smaller XML to Fact_Elimina_Pedido. Database
' failures are not thrown but recorded in msgError, so callers check it after each call, and
' Existe after a search.
Option Compare Text
Imports Conection
Imports System.Data.OleDb

Public Class Pedidos
    '== Datos de la cabecera
    Private _NroPedido As String = Nothing
    ''' <summary>
    ''' Buscar sets it from CLTE_RUT joined to CLTE_DV through Rut_Con_Formato; Grabar sends its RUT
    ''' property as XML_CLIENTE.
    ''' </summary>
    Private _RUTCliente As New clsValviria.RUT
    Private _CodCliente As Integer
    Private _NombreCliente As String
    Private _FchaPedido As String = Nothing
    Private _NroOc As String = Nothing
    Private _EstPedido As String
    Private _NroDocGuia As String
    Private _TipoDocGuia As String
    Private _NroDocFact As String
    Private _TipoDocFact As String
    ''' <summary>
    ''' Buscar fills it from DESP_ID_DESPACHO, Validar_Datos requires it, and Grabar sends it as
    ''' XML_DIREC_FACT.
    ''' </summary>
    Private _DirecFact As String     'Id_Despacho
    Private _DirDespacho As String
    Private _CiudadDesp As String
    Private _ComunaDesp As String
    Private _Usuario As String = Nothing
    ''' <summary>
    ''' Orden, Forma and BuscarTXT are used only as filters of BuscarMasivo.
    ''' </summary>
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""
    ''' <summary>
    ''' Set only by a search that reaches the database; a rejected number or a caught error leaves
    ''' the previous value.
    ''' </summary>
    Private _Existe As Boolean = False
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    ''' <summary>
    ''' The connection opened by the latest Buscar, BuscarMasivo or Grabar; their catch blocks close
    ''' it when a step after opening fails.
    ''' </summary>
    Private _Conn As System.Data.OleDb.OleDbConnection = Nothing

    '== Datos del detalle, es un campo de tipo DataTable
    Public dsPedido As New DataSet
    Private _dtDatos As New DataTable
    'Para almacenar los numeros de documentos utilizados por las notas de creditos
    Public dsNroDocto As New DataSet
    ''' <summary>
    ''' Rebuilt by LoadXml at each Grabar and Eliminar; Agregar_Atributo creates attributes from
    ''' this same document, so it must be loaded first.
    ''' </summary>
    Private _docxml As New Xml.XmlDocument()


    ''' <summary>
    ''' Column order matters: Buscar fills columns by name, but Armar_XML_GrabacionPedido reads them
    ''' by position (0 Codigo, 2 Observacion, 3 Cantidad, 5 CodUnidMedida).
    ''' </summary>
    Public Sub New()
        _dtDatos.Columns.Add("Codigo", GetType(String))
        _dtDatos.Columns.Add("Descripcion", GetType(String))
        _dtDatos.Columns.Add("Observacion", GetType(String))
        _dtDatos.Columns.Add("Cantidad", GetType(String))
        _dtDatos.Columns.Add("UnidMedida", GetType(String))
        _dtDatos.Columns.Add("CodUnidMedida", GetType(String))
        _dtDatos.Columns.Add("PUnitario", GetType(Double))
        _dtDatos.Columns.Add("Total", GetType(Double))
        _dtDatos.Columns.Add("Exento", GetType(String))
        _dtDatos.Columns.Add("UnMeDocto", GetType(String))
        _dtDatos.Columns.Add("IdUnMeDocto", GetType(String))
    End Sub
    '-----------------------------------------------------------------------------
    'Propiedades
    '-----------------------------------------------------------------------------

    'Para los detalles de impuestos
    Public Property TablaDetalle() As DataTable
        Get
            Return _dtDatos
        End Get
        Set(ByVal value As DataTable)
            ' A replacement table needs the same column names and order, because Buscar writes by
            ' name and the XML builder reads by index.
            _dtDatos = value
        End Set
    End Property
    'Metodo para Inicializar Tabla Items
    Sub Inicializar_Tabla_Items()
        ' Removes the lines but keeps the columns.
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
        Set(ByVal value As clsValviria.RUT)
            _RUTCliente = value
        End Set
    End Property
    Public Property CodCliente() As Integer
        Get
            Return _CodCliente
        End Get
        Set(ByVal value As Integer)
            _CodCliente = value
        End Set
    End Property
    Public Property Nombre_Cliente() As String
        Get
            Return _NombreCliente
        End Get
        Set(ByVal value As String)
            _NombreCliente = value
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


    '-----------------------------------------------------------------------------
    'Metodos
    '-----------------------------------------------------------------------------

    Public Sub Buscar()
        Dim cnx As Conection.Conexion
        Dim da As OleDb.OleDbDataAdapter

        _Error = ""
        ' Val gives 0 for an empty or non-numeric number such as "abc", so no query runs and
        ' Existe keeps its last value; Val reads leading digits, so "12abc" passes.
        If Val(_NroPedido) = 0 Then
            _Error = "Debe ingresar el Nro del Pedido."
        Else
            Try
                cnx = New Conection.Conexion
                cnx.Str_Conexion = _strConexion
                _Conn = cnx.AbrirConexion()

                ' OleDb binds ? markers by position, so the "?" name given in Agregar_Parametro
                ' has no effect; only the order of calls counts.
                Dim cmd As New OleDbCommand("EXEC Fact_Buscar_Pedido @NroPedido=?", _Conn)
                Agregar_Parametro(cmd, _NroPedido)
                da = New OleDb.OleDbDataAdapter(cmd)
                ' Both are emptied before the fill, so an order that is not found leaves no lines
                ' from an earlier search in TablaDetalle, although the header fields keep their
                ' old values.
                dsPedido.Clear()
                _dtDatos.Rows.Clear()
                da.Fill(dsPedido)
                ' Only the first row of the first table is read as the header; the lines come from
                ' a second table, so the procedure must return both.
                If dsPedido.Tables(0).Rows.Count > 0 Then
                    'Datos de la cabecera
                    _NroPedido = dsPedido.Tables(0).Rows(0).Item("PEDI_NRO_PEDIDO")
                    ' A DBNull in any header column makes its assignment throw; the catch then
                    ' records the message, and the fields set before it keep their new values.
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
                    _DirecFact = dsPedido.Tables(0).Rows(0).Item("DESP_ID_DESPACHO")
                    _DirDespacho = dsPedido.Tables(0).Rows(0).Item("DIR_DESPACHO")
                    _ComunaDesp = dsPedido.Tables(0).Rows(0).Item("COM_DESPACHO")
                    _CiudadDesp = dsPedido.Tables(0).Rows(0).Item("CIU_DESPACHO")

                    'Datos del detalle
                    Dim dr As System.Data.DataRow
                    ' _dtDatos was emptied above, so it holds only this order's lines.
                    For Each oRow As DataRow In dsPedido.Tables(1).Rows
                        dr = _dtDatos.NewRow()
                        dr.Item("Codigo") = oRow.Item("PROD_ID_CODIGO")
                        dr.Item("Descripcion") = oRow.Item("PROD_DESCRIPCION")
                        ' A null observation stays DBNull; otherwise doubled quotes become single,
                        ' e.g. it''s becomes it's, undoing the doubling done when the XML is
                        ' built.
                        If Not IsDBNull(oRow.Item("PEDE_OBSERVACION")) Then dr.Item("Observacion") = Replace(oRow.Item("PEDE_OBSERVACION"), "''", "'")
                        ' Kept as text because the column is String; the XML builder later swaps
                        ' its comma for a dot.
                        dr.Item("Cantidad") = oRow.Item("PEDE_CANTIDAD")
                        dr.Item("UnidMedida") = oRow.Item("UNIM_ABREVIACION")
                        dr.Item("CodUnidMedida") = oRow.Item("UNIM_ID_UNIDAD_MEDIDA")
                        dr.Item("PUnitario") = oRow.Item("PREC_VENTA")
                        ' Every loaded line gets Total 0 and Exento N; nothing here computes them.
                        dr.Item("Total") = 0
                        dr.Item("Exento") = "N"
                        dr.Item("UnMeDocto") = oRow.Item("ABREV_DOCTO")
                        dr.Item("IdUnMeDocto") = oRow.Item("ID_UNI_MED")
                        _dtDatos.Rows.Add(dr)
                    Next
                    _Existe = True
                Else
                    _Existe = False
                End If
                ' Closes the connection on success; the catch closes it on failure.
                cnx.CerrarConexion(_Conn)
                dsPedido.Dispose()
            Catch ex As Exception
                _Error = ex.Message
                If _Conn IsNot Nothing Then _Conn.Close()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Solo para buscar datos generales del Pedido, para el detalle Reutiliza el paramtro de BuscarTxt 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub BuscarMasivo()
        dsPedido.Clear()
        _Error = ""
        Try
            Dim cnx As New Conection.Conexion
            cnx.Str_Conexion = _strConexion
            _Conn = cnx.AbrirConexion()
            ' The six ? markers are bound in the order of the Agregar_Parametro calls below, so
            ' those calls must stay in this order.
            Dim cmd As New OleDbCommand("EXEC Fact_Buscar_Pedido @NroPedido=?, @Buscar=?, @CodCliente=?, @EstPedido=?, @Orden=?, @Forma=?", _Conn)
            Agregar_Parametro(cmd, _NroPedido)
            ' Quotes in the search text are doubled before being passed, e.g. it's is sent as
            ' it''s.
            Agregar_Parametro(cmd, Replace(_BBuscarTXT, "'", "''"))
            ' A code of 0 is sent as the text "0"; Nothing in EstPedido is sent as "" by
            ' Agregar_Parametro.
            Agregar_Parametro(cmd, _CodCliente.ToString())
            Agregar_Parametro(cmd, _EstPedido)
            Agregar_Parametro(cmd, _BOrden)
            Agregar_Parametro(cmd, _BForma)
            Dim da As New OleDb.OleDbDataAdapter(cmd)
            dsPedido.Clear()
            da.Fill(dsPedido)
            ' Existe reflects only whether the first table has rows; no row is copied into the
            ' properties or TablaDetalle.
            If dsPedido.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            cnx.CerrarConexion(_Conn)
            da.Dispose()
            dsPedido.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub

    Public Sub Grabar()
        ' If validation fails, msgError holds its messages and nothing is sent.
        If Validar_Datos() = True Then
            Try
                Dim cnx As New Conection.Conexion
                Dim ds As New DataSet

                cnx.Str_Conexion = _strConexion
                _Conn = cnx.AbrirConexion()
                Armar_XML_GrabacionPedido()

                Dim cmd As New OleDbCommand("EXEC Fact_Actualiza_Pedido ?", _Conn)
                ' The whole document, including its declaration, goes as one text parameter.
                Agregar_Parametro(cmd, _docxml.InnerXml)
                Dim da As New OleDb.OleDbDataAdapter(cmd)
                dsPedido.Clear()  ' Asegurar de recién, antes de llenar que no quede nada en dsPedido
                da.Fill(ds)
                If ds.Tables(0).Rows.Count > 0 Then
                    ' The procedure's first row carries the order number in Nro_Docto, which
                    ' replaces _NroPedido, so a new order gets its number here.
                    _NroPedido = ds.Tables(0).Rows(0).Item("Nro_Docto")
                Else
                    ' No row sets the number to the text "0", which Buscar would then reject.
                    _NroPedido = 0
                End If
                cnx.CerrarConexion(_Conn)
                da.Dispose()
                ds.Dispose()

            Catch ex As Exception
                ' The message carries an HTML line break tag before the database text.
                _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
                If _Conn IsNot Nothing Then _Conn.Close()
            End Try
        End If
    End Sub
    Private Function Validar_Datos() As Boolean
        _Error = ""
        '== Validamos los datos
        If _FchaPedido = "" Then
            _Error += "- Debe ingresar la fecha del Pedido." & vbCrLf
        Else
            If Not IsDate(_FchaPedido) Then
                _Error += "- Fecha del Pedido es inconsistente (dd/mm/aaaa)." & vbCrLf
            End If
        End If

        If _DirecFact = "" Then _Error += "- Debe ingresar la dirección de despacho." & vbCrLf

        ' Messages accumulate with a vbCrLf after each, so both can appear; any message makes the
        ' result False.
        If _Error = "" Then
            Return True
        Else
            Return False
        End If
    End Function
    Private Sub Armar_XML_GrabacionPedido()
        Dim xml As String = ""

        '== Graba el dato del Cliente
        xml = "<?xml version='1.0' encoding='iso-8859-1'?>"
        xml &= "<ENVIOSQL></ENVIOSQL>"
        _docxml.LoadXml(xml)

        Dim elemento As Xml.XmlElement = _docxml.CreateElement("CPedido")
        elemento.Attributes.Append(Agregar_Atributo("XML_NROPEDIDO", _NroPedido))
        elemento.Attributes.Append(Agregar_Atributo("XML_CLIENTE", _RUTCliente.RUT))
        elemento.Attributes.Append(Agregar_Atributo("XML_FCHAPEDIDO", _FchaPedido))
        elemento.Attributes.Append(Agregar_Atributo("XML_NRO_ORDEN_COMPRA", _NroOc))
        elemento.Attributes.Append(Agregar_Atributo("XML_DIREC_FACT", _DirecFact))
        elemento.Attributes.Append(Agregar_Atributo("XML_USUARIO", _Usuario))
        _docxml.DocumentElement.AppendChild(elemento)

        '== Graba el detalle del Pedido
        Dim NumItem As Integer = 1
        ' Writes one DPedido per row in table order, numbered from 1 in XML_NRO_ITEM.
        For Each oItem As DataRow In _dtDatos.Rows
            elemento = _docxml.CreateElement("DPedido")
            elemento.Attributes.Append(Agregar_Atributo("XML_NRO_ITEM", NumItem))
            elemento.Attributes.Append(Agregar_Atributo("XML_COD_PRODUCTO", oItem.Item(0)))
            If Not IsDBNull(oItem.Item(2)) Then    'La observación
                ' Quotes are doubled here and turned back by Buscar when the line is loaded.
                elemento.Attributes.Append(Agregar_Atributo("XML_OBSERVACION", Replace(oItem.Item(2), "'", "''")))    'La observación
            End If
            ' A decimal comma becomes a dot, e.g. 2,5 is sent as 2.5.
            elemento.Attributes.Append(Agregar_Atributo("XML_CANTIDAD", Replace(oItem.Item(3), ",", ".")))  'CANTIDAD
            ' Index 5 is CodUnidMedida, the unit code, not the abbreviation in column 4.
            elemento.Attributes.Append(Agregar_Atributo("XML_UNID_MEDIDA", oItem.Item(5)))  'UnidadMedidaCod
            NumItem += 1
            _docxml.DocumentElement.AppendChild(elemento)
        Next
    End Sub
    Public Sub Eliminar()
        _Error = ""
        ' Checked against "" rather than Val, so Nothing fails here but "0" goes on to the
        ' procedure.
        If _NroPedido = "" Then
            _Error = "Debe ingresar el Nro del Pedido."
        Else
            Try
                Dim cnx As New Conection.Conexion
                Dim xml As String = ""

                '== Graba el dato del Cliente
                xml = "<?xml version='1.0' encoding='iso-8859-1'?>"
                xml &= "<ENVIOSQL></ENVIOSQL>"
                _docxml.LoadXml(xml)

                Dim elemento As Xml.XmlElement = _docxml.CreateElement("CPedido")
                elemento.Attributes.Append(Agregar_Atributo("XML_NROPEDIDO", _NroPedido))
                elemento.Attributes.Append(Agregar_Atributo("XML_Usuario", _Usuario))
                _docxml.DocumentElement.AppendChild(elemento)

                '== Graba el detalle del Pedido
                Dim NumItem As Integer = 1
                ' Each current row of TablaDetalle adds a DPedido with only the order and item
                ' numbers, so the lines must be loaded, e.g. by Buscar, for them to be sent.
                For Each oItem As DataRow In _dtDatos.Rows
                    elemento = _docxml.CreateElement("DPedido")
                    elemento.Attributes.Append(Agregar_Atributo("XML_NROPEDIDO", _NroPedido))
                    elemento.Attributes.Append(Agregar_Atributo("XML_NRO_ITEM", NumItem))
                    NumItem += 1
                    _docxml.DocumentElement.AppendChild(elemento)
                Next
                ' The document is passed inside a quoted literal, so its single quotes, including
                ' those of the declaration such as version='1.0', are doubled to version=''1.0''.
                cnx.Execute("Fact_Elimina_Pedido", "@xml='" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)

                ' Conexion reports failure through getError; throwing it routes it to the catch,
                ' which adds the prefix.
                If cnx.getError <> "" Then
                    Throw New System.Exception(cnx.getError)
                End If
            Catch ex As Exception
                _Error = "Existen problemas en la BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
            End Try
        End If
    End Sub
    Private Shared Sub Agregar_Parametro(ByVal cmd As OleDbCommand, ByVal valor As String)
        ' Nothing becomes "", so every parameter gets a value; markers are bound by position.
        cmd.Parameters.AddWithValue("?", If(valor, ""))
    End Sub
    ''' <summary>
    ''' The attribute belongs to _docxml, so it may only be appended to elements of that same
    ''' document.
    ''' </summary>
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As Xml.XmlAttribute
        Dim auxR As Xml.XmlAttribute
        auxR = _docxml.CreateAttribute(nombre)
        auxR.Value = valor
        Return auxR
    End Function

End Class
