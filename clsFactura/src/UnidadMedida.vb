Option Compare Text

Imports Telerik.Web.UI
Imports System.Xml
Imports System.Data.OleDb
Imports System.Web.UI.WebControls

Public Class Transportista
    ''' <summary>
    ''' The text the caller enters. After Buscar it holds the text from the validator's
    ''' Rut_Con_Formato, not the raw input.
    ''' </summary>
    Private _RutTrans As String = ""
    Private _TransIN As String = ""
    Private _DigTrans As String = ""
    Private _NombreTrans As String = ""
    Private _Patente As String = ""
    ''' <summary>
    ''' The numeric R.U.T. read back from the validator in Buscar. Buscar sends this value to the
    ''' lookup procedure, not the formatted RutTrans text.
    ''' </summary>
    Private _RUT As Int64
    Private _DV As String
    Private _BOrden As String = "A"
    Private _BForma As String = "A"

    ''' <summary>
    ''' Set only after a query has run. A Buscar that stops at validation leaves the previous value
    ''' in place.
    ''' </summary>
    Private _Existe As Boolean = False
    ''' <summary>
    ''' Starts as Nothing. Buscar, BuscarMasivo, Eliminar and Grabar (through Validar_Datos) reset
    ''' it to "" first, so an empty string after one of those calls means nothing was recorded.
    ''' </summary>
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    ''' <summary>
    ''' Kept as a field so the Catch blocks can close a connection opened inside the Try.
    ''' </summary>
    Private _Conn As OleDbConnection = Nothing
    ''' <summary>
    ''' Rows from the last Buscar or BuscarMasivo. Each search clears it first, and
    ''' Llenar_cboTransportista reads it after BuscarMasivo returns.
    ''' </summary>
    Public dsTrans As New DataSet
    ''' <summary>
    ''' Reused by Grabar and Eliminar. Each reloads it with an empty ENVIOSQL root before adding its
    ''' one element, so nodes from an earlier call are discarded.
    ''' </summary>
    Private _docxml As New XmlDocument


    Public Property strConexion As String
        Get
            Return _strConexion
        End Get
        Set(value As String)
            _strConexion = value
        End Set
    End Property

    Public ReadOnly Property Existe As Boolean
        Get
            Return _Existe
        End Get
    End Property
    Public ReadOnly Property msgError As String
        Get
            Return _Error
        End Get
    End Property
    Public Property Orden As String
        Get
            Return _BOrden
        End Get
        Set(ByVal value As String)
            _BOrden = value
        End Set
    End Property
    Public Property Forma As String
        Get
            Return _BForma
        End Get
        Set(ByVal value As String)
            _BForma = value
        End Set
    End Property

    Public Property RutTrans As String
        Get
            Return _RutTrans
        End Get
        Set(value As String)
            _RutTrans = value
        End Set
    End Property
    Public Property DigTrans As String
        Get
            Return _DigTrans
        End Get
        Set(value As String)
            _DigTrans = value
        End Set
    End Property
    Public Property TransIN As String
        Get
            Return _TransIN
        End Get
        Set(value As String)
            _TransIN = value
        End Set
    End Property
    Public Property NombreTrans As String
        Get
            Return _NombreTrans
        End Get
        Set(value As String)
            _NombreTrans = value
        End Set
    End Property
    Public Property Patente As String
        Get
            Return _Patente
        End Get
        Set(value As String)
            _Patente = value
        End Set
    End Property

    ''' <summary>
    ''' Checks RutTrans with clsValviria.RUT, then looks the carrier up by the numeric R.U.T. A hit
    ''' copies the name and plate into the properties and sets Existe; a miss only sets Existe to
    ''' False and keeps NombreTrans and Patente as they were.
    ''' </summary>
    Sub Buscar()
        dsTrans.Clear()
        _Error = ""
        'Busca por Rut
        Dim odRut As New clsValviria.RUT
        ' The message is set but the method continues. The next block is skipped for an empty
        ' RutTrans, and the _Error check below then exits. In VB a Nothing string also equals "".
        If _RutTrans = "" Then
            _Error = "Debe ingresar el R.U.T. del Transportista"
        End If

        Dim RutAux As String = ""
        If _RutTrans <> "" Then
            ' RutValidar runs first. The formatted text, RutException, RUT and DV_Rut are read
            ' back afterwards, so the input is replaced by Rut_Con_Formato even when a problem is
            ' reported.
            odRut.RutValidar(_RutTrans)
            _RutTrans = odRut.Rut_Con_Formato
            If odRut.RutException <> "" Then
                ' Written as a tabbed, dashed line ending in <BR> for display in a page. Any such
                ' message stops the method before the query.
                _Error &= vbTab & "- " & odRut.RutException & "<BR>"
            End If
            _RUT = odRut.RUT
            _DV = odRut.DV_Rut

            _RutTrans = odRut.Rut_Con_Formato
        End If
        ' Stops here for an empty or rejected R.U.T. No connection is opened, and dsTrans stays
        ' cleared.
        If _Error <> "" Then
            Exit Sub
        End If

        Try
            Dim OdConn As New Conection.Conexion
            OdConn.Str_Conexion = _strConexion
            _Conn = OdConn.AbrirConexion()

            ' The Int64 becomes text for the literal. For example, 12345678 is sent as
            ' @RutTrans='12345678', with no check digit.
            Dim da As New OleDbDataAdapter("Fact_Buscar_Transportista  @RutTrans='" & Replace(_RUT, "'", "''") & "'", _Conn)
            da.Fill(dsTrans)
            If dsTrans.Tables(0).Rows.Count > 0 Then
                ' The stored RUT goes back through the validator, so RutTrans ends in its
                ' formatted form of the database value. Only the first row is read.
                odRut.Rut_Sin_Formato = dsTrans.Tables(0).Rows(0).Item("RUT")
                _RutTrans = odRut.Rut_Con_Formato
                _NombreTrans = dsTrans.Tables(0).Rows(0).Item("TRAN_NOM_TRANSPORTISTA")
                _Patente = dsTrans.Tables(0).Rows(0).Item("TRAN_PATENTE")
                _Existe = True
            Else
                _Existe = False
            End If
            ' On success the helper closes the connection; on failure the Catch closes it
            ' directly. The filled tables stay in dsTrans for callers.
            OdConn.CerrarConexion(_Conn)
            da.Dispose()
            dsTrans.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Lists carriers filtered by NombreTrans and sorted by Orden and Forma, leaving the rows in
    ''' dsTrans. RutTrans is not sent. Existe tells whether any row came back.
    ''' </summary>
    Sub BuscarMasivo()
        dsTrans.Clear()
        _Error = ""
        Try
            Dim OdConn As New Conection.Conexion
            OdConn.Str_Conexion = _strConexion
            _Conn = OdConn.AbrirConexion()

            ' Quotes in each value are doubled, so a name like a'b reaches the procedure as the
            ' literal 'a''b'.
            Dim da As New OleDbDataAdapter("Fact_Buscar_Transportista @NombreTrans='" & Replace(_NombreTrans, "'", "''") & "', @Orden='" & Replace(_BOrden, "'", "''") & "', @Forma='" & Replace(_BForma, "'", "''") & "'", _Conn)
            dsTrans.Clear()
            da.Fill(dsTrans)
            If dsTrans.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            OdConn.CerrarConexion(_Conn)
            da.Dispose()
            dsTrans.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Writes only when Validar_Datos passes; otherwise msgError holds the list of missing fields.
    ''' The carrier is serialized as one CreacionTrans element.
    ''' </summary>
    Sub Grabar()
        If Validar_Datos() Then
            Try
                Dim Conn As New Conection.Conexion
                Dim xmlRes As String = ""

                xmlRes = "<?xml version='1.0'?>"
                xmlRes &= "<ENVIOSQL></ENVIOSQL>"
                _docxml.LoadXml(xmlRes)

                Armar_XML_GrabacionTrans()

                ' The whole XML goes as one quoted argument, so its apostrophes are doubled to fit
                ' the SQL literal. A problem the helper reports through getError is turned into an
                ' exception so it gets the common prefix.
                Conn.Execute("Fact_Actualiza_Transportista", "'" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
                If Conn.getError <> "" Then Throw New Exception(Conn.getError)

            Catch rEx As Exception
                _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & rEx.Message
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Requires a RutTrans other than "" or "0", and sends only the R.U.T. Unlike Grabar, Patente
    ''' is not checked.
    ''' </summary>
    Sub Eliminar()
        _Error = ""
        If _RutTrans <> "" AndAlso _RutTrans <> "0" Then
            Try
                Dim Conn As New Conection.Conexion
                Dim xmlRes As String = ""

                xmlRes = "<?xml version='1.0'?>"
                xmlRes &= "<ENVIOSQL></ENVIOSQL>"
                _docxml.LoadXml(xmlRes)

                Armar_XML_EliminacionTrans()

                Conn.Execute("Fact_Elimina_Transportista", "'" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
                If Conn.getError <> "" Then Throw New Exception(Conn.getError)

            Catch rEx As Exception
                _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & rEx.Message
            End Try
        Else
            _Error = "Debe Ingresar el R.U.T. del Transportista"
        End If
    End Sub


    ''' <summary>
    ''' Produces &lt;CreacionTrans XML_RutTrans XML_DigTrans XML_NombreTrans XML_Patente/&gt; under
    ''' the root. Grabar must reload that root first.
    ''' </summary>
    Private Sub Armar_XML_GrabacionTrans()
        Dim NodoAdquirente As XmlElement
        Dim ind As Integer = 0
        NodoAdquirente = _docxml.CreateElement("CreacionTrans")
        NodoAdquirente.Attributes.Append(Agregar_Atributo("XML_RutTrans", _RutTrans))
        NodoAdquirente.Attributes.Append(Agregar_Atributo("XML_DigTrans", _DigTrans))
        NodoAdquirente.Attributes.Append(Agregar_Atributo("XML_NombreTrans", _NombreTrans))
        NodoAdquirente.Attributes.Append(Agregar_Atributo("XML_Patente", _Patente))
        _docxml.DocumentElement.AppendChild(NodoAdquirente)
    End Sub
    Private Sub Armar_XML_EliminacionTrans()
        Dim NodoAdquirente As XmlElement
        Dim ind As Integer = 0
        NodoAdquirente = _docxml.CreateElement("EliminacionTrans")
        NodoAdquirente.Attributes.Append(Agregar_Atributo("XML_RutTrans", _RutTrans))
        _docxml.DocumentElement.AppendChild(NodoAdquirente)
    End Sub
    ''' <summary>
    ''' Runs both checks so every missing field is listed, one per vbCrLf line. For example,
    ''' RutTrans "0" with an empty Patente gives two lines and False.
    ''' </summary>
    Private Function Validar_Datos() As Boolean
        _Error = ""
        If _RutTrans = "" OrElse _RutTrans = "0" Then _Error &= "- Debe ingresar el Rut del Transportista." & vbCrLf
        If _Patente = "" Then _Error &= "- Debe ingresar la Patente." & vbCrLf
        If _Error = "" Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' The attribute is created by _docxml because XmlDocument refuses to append a node owned by
    ''' another document.
    ''' </summary>
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As XmlAttribute
        Dim nAtributo As XmlAttribute
        nAtributo = _docxml.CreateAttribute(nombre)
        nAtributo.Value = valor
        Agregar_Atributo = nAtributo
    End Function

    ''' <summary>
    ''' Binds carriers matching the current NombreTrans, with text from TRAN_NOM_TRANSPORTISTA and
    ''' value from RUT. Orden and Forma are forced to "A", overriding the caller's settings.
    ''' </summary>
    Sub Llenar_cboTransportista(ByRef cbo As System.Web.UI.WebControls.DropDownList)
        Try
            Me._BOrden = "A"
            Me._BForma = "A"
            Me.BuscarMasivo()
            ' If the search failed, the exception here is swallowed by the empty Catch. msgError
            ' from BuscarMasivo is then the only trace.
            cbo.DataSource = Me.dsTrans.Tables(0)
            cbo.DataTextField = "TRAN_NOM_TRANSPORTISTA"
            cbo.DataValueField = "RUT"
            cbo.DataBind()
        Catch ex As Exception

        Finally
            ' Runs even after a failure. Position 0 gets the placeholder with value "0", the same
            ' value Eliminar and Validar_Datos treat as no carrier.
            cbo.Items.Insert(0, "-- vacio --")
            cbo.Items(0).Value = 0
        End Try
    End Sub


End Class

'------------------------------------------------------------------------------------------------------------------------------
Public Class UnidadMedida
    ''' <summary>
    ''' The unit code. It keys Buscar, Eliminar and Grabar, and BuscarMasivo also sends it as a
    ''' filter, so a leftover code narrows the lists built by the combo fillers.
    ''' </summary>
    Private _IdUnidMedida As String = Nothing
    Private _DescUnidMedida As String = Nothing
    Private _Abreviacion As String = Nothing
    ''' <summary>
    ''' Status text. Buscar fills it from ESTADO, or sets "N" when nothing is found. Grabar sends it
    ''' as XML_Vigencia.
    ''' </summary>
    Private _Vigencia As String = Nothing
    Private _Usuario As String = Nothing
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""

    Private _Existe As Boolean = False
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    Private _Conn As OleDbConnection = Nothing
    ''' <summary>
    ''' Rows from the last search. Each search clears it, and the combo fillers bind its first
    ''' table.
    ''' </summary>
    Public dsUnidMedida As New DataSet
    Private _docxml As New XmlDocument

    Public Property strConexion As String
        Get
            Return _strConexion
        End Get
        Set(value As String)
            _strConexion = value
        End Set
    End Property
    Public Property Usuario As String
        Get
            Return _Usuario
        End Get
        Set(value As String)
            _Usuario = value
        End Set
    End Property
    Public Property Orden As String
        Get
            Return _BOrden
        End Get
        Set(ByVal value As String)
            _BOrden = value
        End Set
    End Property
    Public Property Forma As String
        Get
            Return _BForma
        End Get
        Set(ByVal value As String)
            _BForma = value
        End Set
    End Property
    Public Property BuscarTXT As String
        Get
            Return _BBuscarTXT
        End Get
        Set(ByVal value As String)
            _BBuscarTXT = value
        End Set
    End Property

    Public ReadOnly Property Existe As Boolean
        Get
            Return _Existe
        End Get
    End Property
    Public ReadOnly Property msgError As String
        Get
            Return _Error
        End Get
    End Property

    Public Property IdUnidMedida As String
        Get
            Return _IdUnidMedida
        End Get
        Set(value As String)
            _IdUnidMedida = value
        End Set
    End Property
    Public Property DescUnidMedida As String
        Get
            Return _DescUnidMedida
        End Get
        Set(value As String)
            _DescUnidMedida = value
        End Set
    End Property
    Public Property Abreviacion As String
        Get
            Return _Abreviacion
        End Get
        Set(value As String)
            _Abreviacion = value
        End Set
    End Property
    Public Property Vigencia As String
        Get
            Return _Vigencia
        End Get
        Set(value As String)
            _Vigencia = value
        End Set
    End Property


    ''' <summary>
    ''' Looks up one unit by its code. Description and status are blanked first so a miss leaves no
    ''' old values. Abreviacion is overwritten only on a hit.
    ''' </summary>
    Sub Buscar()
        'Llamar a SP buscar Unid de Medida por Codigo en TablaMaestroDetalle
        dsUnidMedida.Clear()
        _Error = ""
        _DescUnidMedida = ""
        _Vigencia = ""
        ' An unset (Nothing) code also equals "", so it stops here without running a query.
        If _IdUnidMedida = "" Then
            _Error = "Debe ingresar código de la Unidad de Medida."
            Exit Sub
        End If
        Try
            Dim OdConn As New Conection.Conexion
            OdConn.Str_Conexion = _strConexion
            _Conn = OdConn.AbrirConexion()

            ' Vigencia was just cleared above, so this lookup sends @Vigencia=''.
            Dim da As New OleDbDataAdapter("Fact_Buscar_UnidMedida  @IDUnidMedida='" & Replace(_IdUnidMedida, "'", "''") & "', @Vigencia='" & _Vigencia & "'", _Conn)
            da.Fill(dsUnidMedida)
            If dsUnidMedida.Tables(0).Rows.Count > 0 Then
                _DescUnidMedida = dsUnidMedida.Tables(0).Rows(0).Item("UNIM_DESCRIPCION")
                _Vigencia = dsUnidMedida.Tables(0).Rows(0).Item("ESTADO")
                _Abreviacion = dsUnidMedida.Tables(0).Rows(0).Item("UNIM_ABREVIACION")
                _Existe = True
            Else
                ' "N" marks a code with no matching row.
                _Vigencia = "N"
                _Existe = False
            End If
            OdConn.CerrarConexion(_Conn)
            da.Dispose()
            dsUnidMedida.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Lists units filtered by the current IdUnidMedida, Vigencia and BuscarTXT, sorted by Orden
    ''' and Forma.
    ''' </summary>
    Sub BuscarMasivo()
        'Llamar a SP buscar Unid de Medida en TablaMaestroDetalle
        dsUnidMedida.Clear()
        _Error = ""
        Try
            Dim OdConn As New Conection.Conexion
            OdConn.Str_Conexion = _strConexion
            _Conn = OdConn.AbrirConexion()

            ' In @Buscar each apostrophe becomes four, so the procedure receives two for each one
            ' typed; for example, a'b arrives as a''b. The other values are doubled only once.
            Dim da As New OleDbDataAdapter("Fact_Buscar_UnidMedida @IDUnidMedida='" & Replace(_IdUnidMedida, "'", "''") & "', @Vigencia='" & Replace(_Vigencia, "'", "''") & "', @Buscar='" & Replace(_BBuscarTXT, "'", "''''") & "', @Orden='" & Replace(_BOrden, "'", "''") & "', @Forma='" & Replace(_BForma, "'", "''") & "'", _Conn)
            dsUnidMedida.Clear()
            da.Fill(dsUnidMedida)
            If dsUnidMedida.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            OdConn.CerrarConexion(_Conn)
            da.Dispose()
            dsUnidMedida.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Needs an IdUnidMedida. On failure it sets msgError with the same prefix that Grabar uses.
    ''' </summary>
    Sub Eliminar()
        _Error = ""
        If _IdUnidMedida = "" Then
            _Error &= "- Debe ingresar el Id de la Unidad de Medida<BR>"
            Exit Sub
        End If
        Try
            Dim Conn As New Conection.Conexion
            Dim xmlRes As String = ""

            xmlRes = "<?xml version='1.0'?>"
            xmlRes &= "<ENVIOSQL></ENVIOSQL>"
            _docxml.LoadXml(xmlRes)

            Armar_XML_EliminacionUnidadMedida()

            Conn.Execute("Fact_Elimina_UnidadMedida", " @ID_Usuario='" & Replace(_Usuario, "'", "''") & "', @xml='" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
            If Conn.getError <> "" Then Throw New Exception(Conn.getError)

        Catch rEx As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & rEx.Message
        End Try
    End Sub
    ''' <summary>
    ''' Writes only when Validar_Datos passes, sending the user and a CreacionUnidMedida element to
    ''' Fact_Actualiza_UnidMedida.
    ''' </summary>
    Sub Grabar()
        If Validar_Datos() Then
            Try
                Dim Conn As New Conection.Conexion
                Dim xmlRes As String = ""

                xmlRes = "<?xml version='1.0'?>"
                xmlRes &= "<ENVIOSQL></ENVIOSQL>"
                _docxml.LoadXml(xmlRes)

                Armar_XML_GrabacionUnidadMedida()

                Conn.Execute("Fact_Actualiza_UnidMedida", " @ID_Usuario='" & Replace(_Usuario, "'", "''") & "', @xml='" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
                If Conn.getError <> "" Then Throw New Exception(Conn.getError)

            Catch rEx As Exception
                _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & rEx.Message
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Public, so callers can check input before Grabar. Code and description are required;
    ''' Abreviacion and Vigencia are optional. Messages are joined with &lt;BR&gt;, so both fields
    ''' empty give two messages and False.
    ''' </summary>
    Function Validar_Datos() As Boolean
        _Error = ""

        If _IdUnidMedida = "" Then _Error &= "- Debe ingresar el código de la Unidad de Medida<BR>"
        If _DescUnidMedida = "" Then _Error &= "- Debe ingresar la descripción de la Unidad de Medida<BR>"

        If _Error = "" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Builds EliminacionUnidadMedida with the code and user under the root Eliminar has just
    ''' loaded.
    ''' </summary>
    Private Sub Armar_XML_EliminacionUnidadMedida()
        Dim NodoAdquirente As XmlElement
        Dim ind As Integer = 0
        NodoAdquirente = _docxml.CreateElement("EliminacionUnidadMedida")
        NodoAdquirente.Attributes.Append(Agregar_Atributo("XML_IDUnidMedida", _IdUnidMedida))
        NodoAdquirente.Attributes.Append(Agregar_Atributo("XML_Usuario", _Usuario))
        _docxml.DocumentElement.AppendChild(NodoAdquirente)
    End Sub
    ''' <summary>
    ''' Builds CreacionUnidMedida with the code, description, abbreviation and status under the root
    ''' Grabar has just loaded.
    ''' </summary>
    Private Sub Armar_XML_GrabacionUnidadMedida()
        Dim NodoAdquirente As XmlElement
        Dim ind As Integer = 0
        NodoAdquirente = _docxml.CreateElement("CreacionUnidMedida")
        NodoAdquirente.Attributes.Append(Agregar_Atributo("XML_IDUnidMedida", _IdUnidMedida))
        NodoAdquirente.Attributes.Append(Agregar_Atributo("XML_DescUnidMedida", _DescUnidMedida))
        NodoAdquirente.Attributes.Append(Agregar_Atributo("XML_Abreviacion", _Abreviacion))
        NodoAdquirente.Attributes.Append(Agregar_Atributo("XML_Vigencia", _Vigencia))

        _docxml.DocumentElement.AppendChild(NodoAdquirente)
    End Sub
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As XmlAttribute
        Dim nAtributo As XmlAttribute
        nAtributo = _docxml.CreateAttribute(nombre)
        nAtributo.Value = valor
        Agregar_Atributo = nAtributo
    End Function

    ''' <summary>
    ''' Fills a Windows Forms combo with descriptions as text and codes as values. Unlike the web
    ''' fillers, failures are kept in msgError.
    ''' </summary>
    Sub Llenar_cboUnidMedidaWForms(ByRef cbo As System.Windows.Forms.ComboBox, Optional ByVal AgregaVacio As Boolean = False)
        Try
            Me._BOrden = "A"
            Me._BForma = "A"
            Me._BBuscarTXT = ""

            ' DataSource is cleared before Items.Clear because a bound ComboBox does not allow its
            ' Items to be changed directly.
            cbo.DataSource = Nothing
            cbo.Items.Clear()
            Me.dsUnidMedida.Clear()
            Me.BuscarMasivo()
            ' With no rows the combo stays unbound, and this decides how the blank choice is added
            ' below.
            If Me.dsUnidMedida.Tables(0).Rows.Count > 0 Then
                cbo.DataSource = Me.dsUnidMedida.Tables(0)
                cbo.DisplayMember = "UNIM_DESCRIPCION"
                cbo.ValueMember = "UNIM_ID_UNIDAD_MEDIDA"
            End If
            If AgregaVacio Then
                ' If unbound, the blank goes straight into Items. If bound, Items can't be edited,
                ' so a blank row with an empty code is inserted at the top of the bound table
                ' instead.
                If cbo.DataSource Is Nothing Then
                    cbo.Items.Insert(0, " ")
                Else
                    Dim fila As DataRow = Me.dsUnidMedida.Tables(0).NewRow()
                    fila("UNIM_DESCRIPCION") = " "
                    fila("UNIM_ID_UNIDAD_MEDIDA") = ""
                    Me.dsUnidMedida.Tables(0).Rows.InsertAt(fila, 0)
                End If
            End If
        Catch ex As Exception
            _Error = "Error al llenar ComboBox." & vbCrLf & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Shows the abbreviation as text and the code as value, then adds a first item with an empty
    ''' value.
    ''' </summary>
    Sub Llenar_cboUnidMedida(ByRef cbo As System.Web.UI.WebControls.DropDownList, Optional ByVal Todos As String = "")
        Me.dsUnidMedida.Clear()
        Try
            Me._BOrden = "A"
            Me._BForma = "A"
            Me._BBuscarTXT = ""

            Me.BuscarMasivo()
            ' If the search left no table, the exception is swallowed and only the first item is
            ' added.
            cbo.DataSource = Me.dsUnidMedida.Tables(0)
            cbo.DataTextField = "UNIM_ABREVIACION"
            cbo.DataValueField = "UNIM_ID_UNIDAD_MEDIDA"
            cbo.DataBind()

        Catch ex As Exception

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
    ''' Same as Llenar_cboUnidMedida for a RadComboBox. The first choice is a RadComboBoxItem whose
    ''' text is set before it is inserted.
    ''' </summary>
    Sub Llenar_cboUnidMedidaRadWeb(ByRef cbo As RadComboBox, Optional ByVal Todos As String = "")
        Me.dsUnidMedida.Clear()
        Try
            Me._BOrden = "A"
            Me._BForma = "A"
            Me._BBuscarTXT = ""

            Me.BuscarMasivo()
            cbo.DataSource = Me.dsUnidMedida.Tables(0)
            cbo.DataTextField = "UNIM_ABREVIACION"
            cbo.DataValueField = "UNIM_ID_UNIDAD_MEDIDA"
            cbo.DataBind()
        Catch ex As Exception

        Finally
            Dim nuevaOpc As New RadComboBoxItem
            nuevaOpc.Text = ""
            If Todos = "T" Then
                nuevaOpc.Text = "Todos"
                cbo.Items.Insert(0, nuevaOpc)
                cbo.Items(0).Value = ""
            Else
                nuevaOpc.Text = "-- vacio --"
                cbo.Items.Insert(0, nuevaOpc)
                cbo.Items(0).Value = ""
            End If
        End Try
    End Sub
End Class
