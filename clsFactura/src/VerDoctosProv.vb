Option Compare Text

Imports Microsoft.VisualBasic
Imports Conection.Conexion
Imports clsValviria.RUT

''' <summary>
''' Holds the filter values for provider documents, runs the matching stored procedures through an
''' OleDb connection and exposes the results in dsVerDoctos. Deletions and mass acceptance/claim
''' updates are sent as XML built in the shared _docxml document.
''' </summary>
Public Class VerDoctosProv
    ''' <summary>
    ''' Backing field for the String property TipoDocto, so a non-numeric value fails when the
    ''' property is set, not when the query runs.
    ''' </summary>
    Private _TipoDoc As Integer = 0
    Private _NroDocto As Integer = 0
    Private _Estado As Integer = 0
    Private _Receptor As String = ""
    ''' <summary>
    ''' Nothing is the default, and BuscarMasivo uses it to choose between its two query branches:
    ''' Nothing sends empty date text, any other value is parsed as a date.
    ''' </summary>
    Private _FechaD As String = Nothing
    Private _FechaH As String = Nothing
    Private _RxmlCorrelativo As String = ""
    Private _RutReceptor As String = ""
    Private _FechaDAR As String = Nothing
    Private _FechaHAR As String = Nothing
    Private _EstadoDoc As String = Nothing
    Private _EstadoMer As String = Nothing

    Private _RUT As Long
    Private _DV As String
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""

    ''' <summary>
    ''' Set by each search only after a fill succeeds: True when the first returned table has rows.
    ''' A failed call leaves the previous value in place.
    ''' </summary>
    Private _Existe As Boolean = False
    ''' <summary>
    ''' Collects messages for the page. The RUT checks add them as a tab, a dash and "&lt;BR&gt;",
    ''' while Validar_Datos separates them with vbCrLf.
    ''' </summary>
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    Private _Conn As OleDb.OleDbConnection = Nothing

    ''' <summary>
    ''' Public result set of the three search methods. Each search clears it first, so rows from an
    ''' earlier search never remain.
    ''' </summary>
    Public dsVerDoctos As New DataSet
    ''' <summary>
    ''' XML payload shared by Inicilizar_XML, Agregar_Fila, Eliminar and
    ''' Actualizar_Aceptacion_Rechazo_Masivo. It has no root element until one of the loaders runs.
    ''' </summary>
    Private _docxml As New Xml.XmlDocument()
    Sub New()

    End Sub
    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal Value As String)
            _strConexion = Value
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
    ''' Exposed as String but stored in an Integer field. Setting "33" stores 33, and reading it
    ''' gives "33" back.
    ''' </summary>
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
    Public Property RutReceptor() As String
        Get
            Return _RutReceptor
        End Get
        Set(ByVal Value As String)
            _RutReceptor = Value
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
    Public Property RxmlCorrelativo() As String
        Get
            Return _RxmlCorrelativo
        End Get
        Set(ByVal Value As String)
            _RxmlCorrelativo = Value
        End Set
    End Property
    Public Property FechaDesde_AceptacionRechazo() As String
        Get
            Return _FechaDAR
        End Get
        Set(ByVal Value As String)
            _FechaDAR = Value
        End Set
    End Property
    Public Property FechaHasta_AceptacionRechazo() As String
        Get
            Return _FechaHAR
        End Get
        Set(ByVal Value As String)
            _FechaHAR = Value
        End Set
    End Property
    Public Property EstadoDocumento() As String
        Get
            Return _EstadoDoc
        End Get
        Set(ByVal Value As String)
            _EstadoDoc = Value
        End Set
    End Property
    Public Property EstadoMercaderia() As String
        Get
            Return _EstadoMer
        End Get
        Set(ByVal Value As String)
            _EstadoMer = Value
        End Set
    End Property
    ''' <summary>
    ''' Searches provider documents with every filter, including the receiver RUT. When the RUT
    ''' fails validation no query runs; dsVerDoctos is left empty and only _Error explains why.
    ''' </summary>
    Public Sub BuscarMasivo()
        dsVerDoctos.Clear()
        'Válida Rut Número, Receptor y Estado
        _Error = ""
        Dim Nombre As String = ""
        Dim Rut As New clsValviria.RUT

        _RUT = 0
        ' Because of Option Compare Text this comparison ignores case. It only checks for an empty
        ' string, so a Nothing value also skips validation.
        If _RutReceptor <> "" Then
            Rut.RutValidar(_RutReceptor)
            ' RutReceptor is overwritten with the formatted RUT, so the caller's property value
            ' changes after a search.
            _RutReceptor = Rut.Rut_Con_Formato
            If Rut.RutException <> "" Then
                ' Nombre copies the error only to record that validation failed. The query runs
                ' only while it is still empty.
                _Error = _Error & Chr(9) & "- " & Rut.RutException & "<BR>"
                Nombre = _Error
            End If
            _RUT = Rut.RUT
            _DV = Rut.DV_Rut
            _RutReceptor = Rut.Rut_Con_Formato
        End If
        If Nombre = "" Then
            Try
                Dim Conetor As New Conection.Conexion()

                Conetor.Str_Conexion = _strConexion
                _Conn = Conetor.AbrirConexion
                ' When a start date is set, both dates go through CDate and are rewritten as
                ' dd/MM/yyyy. For example "5-3-2020" is sent as '05/03/2020', in whatever order
                ' the current culture reads day and month.
                If Not IsNothing(_FechaD) Then
                    Dim DaDocto As New OleDb.OleDbDataAdapter("Fact_Buscar_VerDoctos_Prov @TipoDoc='" & Replace(_TipoDoc, "'", "''") & _
                                                                "', @NroDocto=" & Replace(_NroDocto, "'", "''") & _
                                                                ", @Estado='" & _Estado & _
                                                                "', @Receptor='" & Replace(NombreReceptor, "'", "''") & _
                                                                "', @FechaD='" & Format(CDate(_FechaD), "dd/MM/yyyy") & _
                                                                "', @FechaH='" & Format(CDate(_FechaH), "dd/MM/yyyy") & _
                                                                "', @Buscar='" & Replace(_BBuscarTXT, "'", "''''") & _
                                                                "', @RutReceptor='" & Replace(_RUT, "'", "''") & _
                                                                "', @Orden='" & Replace(_BOrden, "'", "''") & _
                                                                "', @Forma='" & Replace(_BForma, "'", "''") & _
                                                                "'", _Conn)
                    dsVerDoctos.Clear()
                    DaDocto.Fill(dsVerDoctos)
                    ' Tables(0) assumes the procedure returns a result set. If it does not, the
                    ' exception ends up in _Error through the Catch.
                    If dsVerDoctos.Tables(0).Rows.Count > 0 Then
                        _Existe = True
                    Else
                        _Existe = False
                    End If
                    Conetor.CerrarConexion(_Conn)
                    DaDocto.Dispose()
                    dsVerDoctos.Dispose()
                Else
                    ' With no start date, both date parameters are sent as empty literals. The
                    ' procedure decides how an empty range is treated.
                    Dim DaDocto As New OleDb.OleDbDataAdapter("Fact_Buscar_VerDoctos_Prov @TipoDoc='" & Replace(_TipoDoc, "'", "''") & _
                                                              "', @NroDocto=" & Replace(_NroDocto, "'", "''") & _
                                                              ", @Estado='" & _Estado & _
                                                              "', @Receptor='" & Replace(NombreReceptor, "'", "''") & _
                                                              "', @FechaD='" & Replace(_FechaD, "'", "''") & _
                                                              "', @FechaH='" & Replace(_FechaH, "'", "''") & _
                                                              "', @Buscar='" & Replace(_BBuscarTXT, "'", "''''") & _
                                                              "', @RutReceptor='" & Replace(_RUT, "'", "''") & _
                                                              "', @Orden='" & Replace(_BOrden, "'", "''") & _
                                                              "', @Forma='" & Replace(_BForma, "'", "''") & _
                                                              "'", _Conn)

                    dsVerDoctos.Clear()
                    DaDocto.Fill(dsVerDoctos)
                    If dsVerDoctos.Tables(0).Rows.Count > 0 Then
                        _Existe = True
                    Else
                        _Existe = False
                    End If
                    Conetor.CerrarConexion(_Conn)
                    DaDocto.Dispose()
                    dsVerDoctos.Dispose()
                End If

            Catch ex As Exception
                ' The connection is closed directly only on failure. On success it is closed
                ' through CerrarConexion.
                If _Conn IsNot Nothing Then _Conn.Close()
                _Error = ex.Message()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Resets _docxml to an empty ENVIOSQL root. Call it before any Agregar_Fila, because those
    ''' appends need a DocumentElement, and call it again to drop rows from an earlier batch.
    ''' </summary>
    Public Sub Inicilizar_XML()

        Dim Cadena As String = ""
        Cadena = "<?xml version='1.0'?>"
        Cadena += "<ENVIOSQL></ENVIOSQL>"
        _docxml.LoadXml(Cadena)

    End Sub

    ''' <summary>
    ''' Searches acceptance and claim records using both the document date range and the
    ''' acceptance/rejection date range, plus the document and goods status codes. The RUT is
    ''' handled as in BuscarMasivo.
    ''' </summary>
    Public Sub BuscarMasivoAceptacionRechazo()
        Dim Cadena As String = ""

        dsVerDoctos.Clear()
        'Válida Rut Número, Receptor y Estado
        _Error = ""
        Dim Rut As New clsValviria.RUT
        Dim Error_Rut As String = ""

        _RUT = 0
        If _RutReceptor <> "" Then
            Rut.RutValidar(_RutReceptor)
            _RutReceptor = Rut.Rut_Con_Formato
            If Rut.RutException <> "" Then
                _Error = _Error & Chr(9) & "- " & Rut.RutException & "<BR>"
                ' Error_Rut is non-empty only when validation failed, and that skips the query. In
                ' that case the method returns without throwing.
                Error_Rut = _Error
            End If

            _RUT = Rut.RUT
            _DV = Rut.DV_Rut
            _RutReceptor = Rut.Rut_Con_Formato
        End If
        If Error_Rut = "" Then
            Try
                Dim Conetor As New Conection.Conexion()

                Conetor.Str_Conexion = _strConexion
                _Conn = Conetor.AbrirConexion

                ' Uses the _Receptor field directly, which holds the same value as the
                ' NombreReceptor property used by BuscarMasivo.
                Cadena = "Fact_Buscar_ACEPTACION_RECLAMO_PROV @TipoDoc='" & Replace(_TipoDoc, "'", "''") & _
                                                            "', @NroDocto=" & Replace(_NroDocto, "'", "''") & _
                                                            ", @Receptor='" & Replace(_Receptor, "'", "''") & _
                                                            "', @RutReceptor='" & Replace(_RUT, "'", "''") & _
                                                            "', @FechaD='" & Replace(_FechaD, "'", "''") & _
                                                            "', @FechaH='" & Replace(_FechaH, "'", "''") & _
                                                            "', @FechaDR='" & Replace(_FechaDAR, "'", "''") & _
                                                            "', @FechaHR='" & Replace(_FechaHAR, "'", "''") & _
                                                            "', @Buscar='" & Replace(_BBuscarTXT, "'", "''''") & _
                                                            "', @Orden='" & Replace(_BOrden, "'", "''") & _
                                                            "', @EstadoDoc='" & Replace(_EstadoDoc, "'", "''") & _
                                                            "', @EstadoMerc='" & Replace(_EstadoMer, "'", "''") & _
                                                            "', @Forma='" & Replace(_BForma, "'", "''") & _
                                                            "'"
                Dim DaDocto As New OleDb.OleDbDataAdapter(Cadena, _Conn)

                dsVerDoctos.Clear()
                DaDocto.Fill(dsVerDoctos)
                If dsVerDoctos.Tables(0).Rows.Count > 0 Then
                    _Existe = True
                Else
                    _Existe = False
                End If
                Conetor.CerrarConexion(_Conn)
                DaDocto.Dispose()
                dsVerDoctos.Dispose()

            Catch ex As Exception
                If _Conn IsNot Nothing Then _Conn.Close()
                ' Unlike the other searches, failures are rethrown rather than stored in _Error,
                ' so the caller must catch them. The new exception keeps only the message.
                Throw New Exception(ex.Message)
            End Try
        End If
    End Sub

    Public Sub Buscar()
        dsVerDoctos.Clear()
        _Error = ""
        Try
            Dim Conetor As New Conection.Conexion()
            Conetor.Str_Conexion = _strConexion
            _Conn = Conetor.AbrirConexion

            Dim DaDocto As New OleDb.OleDbDataAdapter("Fact_Buscar_VerDoctos_Prov @TipoDoc='" & Replace(_TipoDoc, "'", "''") & _
                                                        "', @NroDocto=" & Replace(0, "'", "''") & _
                                                        ", @Estado='" & _Estado & _
                                                        "', @Receptor='" & Replace(_Receptor, "'", "''") & _
                                                        "', @FechaD='" & Replace(_FechaD, "'", "''") & _
                                                        "', @FechaH='" & Replace(_FechaH, "'", "''") & _
                                                        "', @RxmlCorrelativo='" & Replace(_RxmlCorrelativo, "'", "''") & _
                                                        "', @Buscar='" & Replace(_BBuscarTXT, "'", "''''") & _
                                                        "', @Orden='" & Replace(_BOrden, "'", "''") & _
                                                        "', @Forma='" & Replace(_BForma, "'", "''") & _
                                                        "'", _Conn)

            dsVerDoctos.Clear()
            DaDocto.Fill(dsVerDoctos)
            If dsVerDoctos.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            Conetor.CerrarConexion(_Conn)
            DaDocto.Dispose()
            dsVerDoctos.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            _Error = ex.Message()
        End Try

    End Sub
    ''' <summary>
    ''' Deletes one provider document identified by TipoDocto and RxmlCorrelativo. It runs only when
    ''' Validar_Datos passes, and otherwise leaves that function's messages in _Error.
    ''' </summary>
    Public Sub Eliminar()

        If Validar_Datos() Then
            Try
                Dim Cnn As New Conection.Conexion
                Dim Cadena As String = ""
                ' Reloading the root discards any rows added by Agregar_Fila. A pending mass
                ' update must therefore be sent before Eliminar is called.
                Cadena = "<?xml version='1.0'?>"
                Cadena += "<ENVIOSQL></ENVIOSQL>"
                _docxml.LoadXml(Cadena)

                Armar_XML_EliminacionDoctos()

                ' The whole XML goes to the procedure as one quoted argument, with embedded quotes
                ' doubled. Failure is detected afterwards through getError, which is turned into
                ' an exception so it gets the same message prefix.
                Cnn.Execute("Fact_Elimina_Docto_Prov", "'" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
                If Cnn.getError <> "" Then
                    Throw New Exception(Cnn.getError)
                End If

            Catch ex As Exception
                _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" + ex.Message
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Allows deletion only for Estado 0, 1, 2, 4 or 64. Any other value adds the message saying
    ''' SII already processed the documents, and the function returns True only when no message was
    ''' added.
    ''' </summary>
    Private Function Validar_Datos() As Boolean

        _Error = ""
        ' And evaluates every comparison, but with constants only that costs nothing. For example,
        ' Estado 3 fails all five tests and blocks the deletion.
        If _Estado <> 0 And _Estado <> 1 And _Estado <> 2 And _Estado <> 4 And _Estado <> 64 Then
            _Error += "- No es Posible Eliminar los Documentos. Ya fueron procesado por SII ." & vbCrLf
        End If

        ' _NroDocto is an Integer, so this test passes for any stored number.
        If Not IsNumeric(_NroDocto) Then
            _Error += "- Debe ingresar el Nro del Documento Correspondiente" & vbCrLf
        End If

        If _Error = "" Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Appends a single EliminacionDoctoProv element to the current root. Integer TipoDoc is
    ''' converted to text, so 33 becomes the attribute value "33".
    ''' </summary>
    Private Sub Armar_XML_EliminacionDoctos()
        Dim Elemento1 As Xml.XmlElement
        Dim CantI As Integer = 0

        Elemento1 = _docxml.CreateElement("EliminacionDoctoProv")
        Elemento1.Attributes.Append(Agregar_Atributo("XML_TipoDoc", _TipoDoc))
        Elemento1.Attributes.Append(Agregar_Atributo("XML_Correlativo", _RxmlCorrelativo))

        _docxml.DocumentElement.AppendChild(Elemento1)
    End Sub

    ''' <summary>
    ''' Creates the attribute from _docxml itself, because XmlDocument only accepts nodes owned by
    ''' the same document. Numeric arguments arrive already converted to String.
    ''' </summary>
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As Xml.XmlAttribute
        Dim Atributo As Xml.XmlAttribute

        Atributo = _docxml.CreateAttribute(nombre)
        Atributo.Value = valor

        Return Atributo
    End Function

    ''' <summary>
    ''' Fills the caller's DataSet instead of dsVerDoctos, using only type, status and a date range.
    ''' TipoDocto and Estado are sent unquoted as numbers, while the dates are sent as quoted text.
    ''' </summary>
    Public Sub ExportarExcel(ByRef ds As DataSet, ByVal DesdeEl As String, ByVal HastaEl As String, ByVal TipoDocto As Integer, ByVal Estado As Integer)

        Try
            Dim Conetor As New Conection.Conexion()
            Conetor.Str_Conexion = _strConexion
            _Conn = Conetor.AbrirConexion
            Dim DaDocto As New OleDb.OleDbDataAdapter("Fact_Buscar_VerDoctos_Prov_Excel @TipoDoc=" & TipoDocto & _
                                                        ", @Estado=" & Estado & _
                                                        ", @FechaD='" & Replace(DesdeEl, "'", "''") & "', @FechaH='" & Replace(HastaEl, "'", "''") & "'", _Conn)
            ds.Clear()
            DaDocto.Fill(ds)
            ' Updates the shared _Existe flag as the searches do. As in
            ' BuscarMasivoAceptacionRechazo, errors are rethrown rather than stored.
            If ds.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            Conetor.CerrarConexion(_Conn)
            DaDocto.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Binds a fixed three-item list of document content states, with codes as values and
    ''' descriptions as visible text.
    ''' </summary>
    Public Sub Llenar_cboEstadoDoc(ByRef cbo As Web.UI.WebControls.DropDownList, Optional ByVal Todos As String = "")
        Dim dt As New DataTable
        Try
            Dim dr As DataRow
            dt.Columns.Add("ESDO_CODIGO", GetType(String))
            dt.Columns.Add("ESDO_DESCRIPCION", GetType(String))

            dr = dt.NewRow()
            dr("ESDO_CODIGO") = "ACD"
            ' ChrW(160) is a non-breaking space, so the rendered option text does not wrap at
            ' those gaps.
            dr("ESDO_DESCRIPCION") = "Acepta" & ChrW(160) & "Contenido" & ChrW(160) & "Documento"
            dt.Rows.Add(dr)

            dr = dt.NewRow()
            dr("ESDO_CODIGO") = "RCD"
            dr("ESDO_DESCRIPCION") = "Reclamo" & ChrW(160) & "Contenido" & ChrW(160) & "Documento"
            dt.Rows.Add(dr)

            dr = dt.NewRow()
            ' The code SAR also appears in the goods-state list, so the same value means "no
            ' acceptance or claim" for both filters.
            dr("ESDO_CODIGO") = "SAR"
            dr("ESDO_DESCRIPCION") = "Sin Aceptación o Reclamo" & ChrW(160) 'Only No-Change ASCII Space Ficticio
            dt.Rows.Add(dr)

            cbo.DataSource = dt
            cbo.DataTextField = "ESDO_DESCRIPCION"
            cbo.DataValueField = "ESDO_CODIGO"
            cbo.DataBind()
        Catch ex As Exception
        Finally
            ' Option Compare Text makes "t" match as well. Either way the first item has an empty
            ' value, which callers pass on as "no filter".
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
    ''' Same pattern as Llenar_cboEstadoDoc, but with four goods or service states and ESME_ column
    ''' names.
    ''' </summary>
    Public Sub Llenar_cboEstadoMer(ByRef cbo As Web.UI.WebControls.DropDownList, Optional ByVal Todos As String = "")
        Dim dt As New DataTable
        Try
            Dim dr As DataRow
            dt.Columns.Add("ESME_CODIGO", GetType(String))
            dt.Columns.Add("ESME_DESCRIPCION", GetType(String))

            dr = dt.NewRow()
            dr("ESME_CODIGO") = "ERM"
            dr("ESME_DESCRIPCION") = "Recibo" & ChrW(160) & "Mercadería" & ChrW(160) & "o" & ChrW(160) & "Servicio"
            dt.Rows.Add(dr)

            dr = dt.NewRow()
            dr("ESME_CODIGO") = "RFP"
            dr("ESME_DESCRIPCION") = "Reclamo Parcial Mercadería"
            dt.Rows.Add(dr)

            dr = dt.NewRow()
            dr("ESME_CODIGO") = "RFT"
            dr("ESME_DESCRIPCION") = "Reclamo Total Mercadería"
            dt.Rows.Add(dr)

            dr = dt.NewRow()
            dr("ESME_CODIGO") = "SAR"
            dr("ESME_DESCRIPCION") = "Sin Aceptación o Reclamo" & ChrW(160) 'Only No-Change ASCII Space Ficticio
            dt.Rows.Add(dr)

            cbo.DataSource = dt
            cbo.DataTextField = "ESME_DESCRIPCION"
            cbo.DataValueField = "ESME_CODIGO"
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
    ''' Queues one document for the next Actualizar_Aceptacion_Rechazo_Masivo by appending an
    ''' ACEPTARECHAZA element. Inicilizar_XML must run first, or DocumentElement has no root to
    ''' append to.
    ''' </summary>
    Public Sub Agregar_Fila(ByVal TpoDocto As Integer, ByVal RUT As Integer, ByVal Folio As Integer)

        Dim Elemento1 As Xml.XmlElement
        Dim CantI As Integer = 0

        Elemento1 = _docxml.CreateElement("ACEPTARECHAZA")
        ' Adding the same document twice writes two identical elements. Nothing here removes
        ' duplicates.
        Elemento1.Attributes.Append(Agregar_Atributo("TpoDocto", TpoDocto))
        Elemento1.Attributes.Append(Agregar_Atributo("RUT", RUT))
        Elemento1.Attributes.Append(Agregar_Atributo("Folio", Folio))
        _docxml.DocumentElement.AppendChild(Elemento1)

    End Sub

    ''' <summary>
    ''' Sends every queued ACEPTARECHAZA row in one call, with one content code and one goods code
    ''' applied to all of them. _docxml is not reset afterwards, so a new batch needs Inicilizar_XML
    ''' again.
    ''' </summary>
    Public Sub Actualizar_Aceptacion_Rechazo_Masivo(ByVal EstadoDoc As String, ByVal EstadoMer As String)
        _Error = ""
        Try
            Dim Cnn As New Conection.Conexion
            ' All values are embedded in the command text with quotes doubled, and the empty
            ' second argument means no separate parameter string. This call uses the strConexion
            ' property, which returns the same field the other methods use directly.
            Cnn.Execute("Fact_Actualiza_DTE_Proveedores_Mercaderia_Masivo @CodContenido='" & Replace(EstadoDoc, "'", "''") & "', @CodMercaderia='" & Replace(EstadoMer, "'", "''") & "', @xml='" & Replace(_docxml.InnerXml, "'", "''") & "'", "", strConexion)

            If Cnn.getError <> "" Then
                Throw New Exception(Cnn.getError)
            End If
        Catch ex As Exception
            ' Any failure, including one reported through getError, is stored with the fixed
            ' administrator prefix, so callers check msgError instead of catching.
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" + ex.Message
        End Try
    End Sub
End Class
