' Keeps one manual receipt record per emission date and document type, and lets callers look it
' up, list them, save them and delete them. The three read methods open a connection through
' Conection.Conexion and build a stored procedure call as command text. They fill a public
' DataSet, set Existe, and put any exception message into msgError instead of throwing. Grabar and
' Eliminar turn the current field values into a small XML document under an ENVIOSQL root and pass
' it as the @xml argument of a stored procedure through Execute. Callers set strConexion and the
' key properties first, then call a method, then read Existe, msgError and the result DataSet.
Option Compare Text

Imports Conection.Conexion
Imports System.Data.OleDb
Imports System.Text

Public Class ProBoletaManual
    ''' <summary>
    ''' Assigning Nothing to these value-type fields gives their defaults (0, 0.0, Date.MinValue).
    ''' Buscar and Validar_Datos treat those defaults as "not entered".
    ''' </summary>
    Private _TipoDocto As Integer = Nothing
    Private _IDFechaEmision As Date = Nothing
    Private _FolioDesde As Integer = Nothing
    Private _FolioHasta As Integer = Nothing
    Private _MontoTotal As Double = Nothing

    Private _Usuario As String = Nothing

    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""

    ''' <summary>
    ''' Read only by Buscar_Grilla, which sends them as the month, year and sort options for the
    ''' grid listing.
    ''' </summary>
    Private _grdForma As String = ""
    Private _grdOrden As String = ""
    Private _grdAno As Integer = Nothing
    Private _grdMes As Integer = Nothing

    ''' <summary>
    ''' Set by each search from whether the first result table has rows. A failed search leaves the
    ''' value from the previous call.
    ''' </summary>
    Private _Existe As Boolean = Nothing
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    ''' <summary>
    ''' Shared by the read methods and reassigned on each call, so the catch blocks can close
    ''' whatever connection was opened last.
    ''' </summary>
    Private _Conn As OleDbConnection = Nothing

    ''' <summary>
    ''' Public so callers can read results. Each search clears its DataSet before filling it, so
    ''' rows from an earlier call are not mixed in.
    ''' </summary>
    Public dsBoletaManual As New DataSet
    Public dsBoletaGRD As New DataSet
    ''' <summary>
    ''' Reloaded from scratch by Genera_XML and Eliminar. Agregar_Atributo creates its attributes
    ''' from this same document, which lets them be appended to its elements.
    ''' </summary>
    Private _docxml As New Xml.XmlDocument

    Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal Value As String)
            _strConexion = Value
        End Set
    End Property
    Property Usuario() As String
        Get
            Return _Usuario
        End Get
        Set(ByVal Value As String)
            _Usuario = Value
        End Set
    End Property
    ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get
    End Property

    ''' <summary>
    ''' Nothing before any call. The public methods that run set it to an empty string first, so an
    ''' empty value after a call means no error was recorded.
    ''' </summary>
    ReadOnly Property msgError() As String
        Get
            Return _Error
        End Get
    End Property
    '----------------------------------------------
    '-- Propiedades de la Boleta Manual
    '----------------------------------------------
    Property TipoDocto() As Integer
        Get
            Return _TipoDocto
        End Get
        Set(ByVal Value As Integer)
            _TipoDocto = Value
        End Set
    End Property
    Property IDFechaEmision() As Date
        Get
            Return _IDFechaEmision
        End Get
        Set(ByVal Value As Date)
            _IDFechaEmision = Value
        End Set
    End Property
    Property FolioDesde() As Integer
        Get
            Return _FolioDesde
        End Get
        Set(ByVal Value As Integer)
            _FolioDesde = Value
        End Set
    End Property
    Property FolioHasta() As Integer
        Get
            Return _FolioHasta
        End Get
        Set(ByVal Value As Integer)
            _FolioHasta = Value
        End Set
    End Property
    Property MontoTotal() As Double
        Get
            Return _MontoTotal
        End Get
        Set(ByVal Value As Double)
            _MontoTotal = Value
        End Set
    End Property



    Property Orden() As String
        Get
            Return _BOrden
        End Get
        Set(ByVal Value As String)
            _BOrden = Value
        End Set
    End Property
    Property Forma() As String
        Get
            Return _BForma
        End Get
        Set(ByVal Value As String)
            _BForma = Value
        End Set
    End Property
    '----------------------------------------
    '-- Para establecer condiciones de Buscar
    '-- con la Grilla
    '----------------------------------------
    Property grdOrden() As String
        Get
            Return _grdOrden
        End Get
        Set(ByVal Value As String)
            _grdOrden = Value
        End Set
    End Property
    Property grdForma() As String
        Get
            Return _grdForma
        End Get
        Set(ByVal Value As String)
            _grdForma = Value
        End Set
    End Property
    Property grdAno() As Integer
        Get
            Return _grdAno
        End Get
        Set(ByVal Value As Integer)
            _grdAno = Value
        End Set
    End Property
    Property grdMes() As Integer
        Get
            Return _grdMes
        End Get
        Set(ByVal Value As Integer)
            _grdMes = Value
        End Set
    End Property
    Property BuscarTXT() As String
        Get
            Return _BBuscarTXT
        End Get
        Set(ByVal Value As String)
            _BBuscarTXT = Value
        End Set
    End Property
    '---------------------------------------------------------------
    'Buscar Boleta Manual
    '---------------------------------------------------------------
    Public Sub Buscar()

        _Error = ""
        ' Because the field is typed Date, IsDate always passes. The test that actually rejects an
        ' unset date is the comparison with Date.MinValue.
        If Not (IsDate(_IDFechaEmision)) OrElse _IDFechaEmision = Date.MinValue Then
            _Error = "Debe ingresar la fecha de Emisión valida (dd/mm/aaaa)."
            Exit Sub
        End If


        Try
            Dim Buscar As New Conection.Conexion
            Buscar.Str_Conexion = _strConexion
            _Conn = Buscar.AbrirConexion
            ' The date is turned into text with the current culture's format and has its quotes
            ' doubled. The document type is placed inside quotes as text.
            Dim da As New OleDbDataAdapter("Fact_Buscar_BoletaManual @IDFechaEmision='" & Replace(_IDFechaEmision, "'", "''") & "', @TipoDocto='" & _TipoDocto & "'", _Conn)
            dsBoletaManual.Clear()
            da.Fill(dsBoletaManual)

            ' Only the first row is read. Its folio range and total are copied into the fields so
            ' the caller can read them through the properties. When no row matches, those fields
            ' keep whatever they held before.
            If dsBoletaManual.Tables(0).Rows.Count > 0 Then
                ' These are implicit conversions from the row's values, so a DBNull column raises
                ' an exception that ends up in msgError.
                _FolioDesde = dsBoletaManual.Tables(0).Rows(0).Item("BOMA_FOLIO_DESDE")
                _FolioHasta = dsBoletaManual.Tables(0).Rows(0).Item("BOMA_FOLIO_HASTA")
                _MontoTotal = dsBoletaManual.Tables(0).Rows(0).Item("BOMA_MONTO_TOTAL")
                _Existe = True
            Else
                _Existe = False
            End If
            ' The connection is closed through CerrarConexion on success. On failure the catch
            ' block closes _Conn directly.
            Buscar.CerrarConexion(_Conn)
            da.Dispose()
            dsBoletaManual.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try

    End Sub
    '-----------------------------------------------------------------
    '--- Buscar Masivo  Masivo
    '-----------------------------------------------------------------
    Public Sub BuscarMasivo()

        _Error = ""
        Try
            Dim Buscar As New Conection.Conexion
            Buscar.Str_Conexion = _strConexion
            _Conn = Buscar.AbrirConexion
            ' Unlike Buscar, this does not validate the date or copy fields from the result, and
            ' it adds the sort and search-text arguments. Only Existe and the DataSet carry the
            ' outcome.
            Dim da As New OleDbDataAdapter("Fact_Buscar_BoletaManual @IDFechaEmision='" & _IDFechaEmision & "', @TipoDocto='" & _TipoDocto & "', @Orden='" & Replace(_BOrden, "'", "''") & "', @Forma='" & Replace(_BForma, "'", "''") & "', @Buscar='" & Replace(_BBuscarTXT, "'", "''") & "'", _Conn)
            dsBoletaManual.Clear()
            da.Fill(dsBoletaManual)

            If dsBoletaManual.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            Buscar.CerrarConexion(_Conn)
            da.Dispose()
            dsBoletaManual.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try

    End Sub
    '----------------------------------------------------------------
    'Valida datos de la Boleta Manual
    '----------------------------------------------------------------
    Private Function Validar_Datos() As Boolean
        _Error = ""


        If Not (IsDate(_IDFechaEmision)) OrElse _IDFechaEmision = Date.MinValue Then
            _Error += "- Fecha de Emision es inconsistente (dd/mm/aaaa)." & vbCrLf
        End If
        ' Zero is the default from the field initializer, so it is read as a folio that was never
        ' entered.
        If _FolioDesde = 0 Then
            _Error += "- Debe ingresar el folio Inicio Valido" & vbCrLf
        End If
        If _FolioHasta = 0 Then
            _Error += "- Debe ingresar el folio Termino Valido" & vbCrLf
        End If
        ' With FolioDesde 10 and FolioHasta 5 this adds a message. Equal values are accepted,
        ' which allows a single-folio range.
        If _FolioDesde > _FolioHasta Then
            _Error += "- El folio Inicio no puede ser Mayor al Folio Termino." & vbCrLf
        End If
        If IsDate(_IDFechaEmision) Then
            ' Formatting Now as a date string and converting it back drops the time of day. Any
            ' emission date up to today passes, while tomorrow fails.
            If _IDFechaEmision > CDate(Format(Now(), "dd/MM/yyyy")) Then
                _Error += "- Fecha de Emisión no debe ser superior al Actual (dd/mm/aaaa)." & vbCrLf
            End If
        End If
        If _Error = "" Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' The value parameter is a String, so numbers and dates passed in are converted with the
    ''' current culture's formatting.
    ''' </summary>
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As Xml.XmlAttribute
        Dim Atrib As Xml.XmlAttribute
        Atrib = _docxml.CreateAttribute(nombre)
        Atrib.Value = valor
        Return Atrib
    End Function
    '----------------------------------------------------------------
    'Grabar Documento Boleta Manual
    '----------------------------------------------------------------
    Public Sub Grabar()
        ' When validation fails, nothing is sent to the database and msgError holds the collected
        ' messages.
        If Validar_Datos() Then
            Try
                Dim Grabar As New Conection.Conexion
                ' Must run before Execute, which sends _docxml.InnerXml as it stands at that
                ' moment.
                Genera_XML()
                ' The XML is embedded in a quoted literal, so its single quotes, including those
                ' in the declaration, are doubled.
                Grabar.Execute("Fact_Actualiza_BoletaManual", "@xml='" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
                ' Execute reports failures through getError rather than by throwing. Rethrowing
                ' sends them through the same catch and message prefix.
                If Grabar.getError <> "" Then
                    Throw New Exception(Grabar.getError)
                End If
            Catch ex As Exception
                ' The message contains an HTML line break, so it is meant to be shown in a web
                ' page.
                _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the document on every call, so the result holds exactly one BoletaManual element
    ''' under ENVIOSQL. That element has one attribute per field, including the user.
    ''' </summary>
    Private Sub Genera_XML()
        Dim docs As String = ""
        docs = "<?xml version='1.0' encoding='iso-8859-1'?>"
        docs += "<ENVIOSQL></ENVIOSQL>"
        _docxml.LoadXml(docs)
        '- Crea el detalle del encabezado --> documento..
        Dim docElemento As Xml.XmlElement
        docElemento = _docxml.CreateElement("BoletaManual")

        docElemento.Attributes.Append(Agregar_Atributo("XML_TipoDocto", _TipoDocto))
        docElemento.Attributes.Append(Agregar_Atributo("XML_IDFechaEmision", _IDFechaEmision))
        docElemento.Attributes.Append(Agregar_Atributo("XML_FolioDesde", _FolioDesde))
        docElemento.Attributes.Append(Agregar_Atributo("XML_FolioHasta", _FolioHasta))
        docElemento.Attributes.Append(Agregar_Atributo("XML_MontoTotal", _MontoTotal))
        docElemento.Attributes.Append(Agregar_Atributo("XML_Usuario", _Usuario))

        _docxml.DocumentElement.AppendChild(docElemento)
    End Sub
    '----------------------------------------------------------------
    'Eliminar Boleta Manual
    '----------------------------------------------------------------
    Public Sub Eliminar()

        ' No validation runs here. The record is identified only by document type and emission
        ' date, and the user is sent alongside them.
        _Error = ""
        Try
            Dim Eliminar As New Conection.Conexion
            Dim docs As String = ""
            docs = "<?xml version='1.0' encoding='iso-8859-1'?>"
            docs += "<ENVIOSQL></ENVIOSQL>"
            _docxml.LoadXml(docs)
            '- Crea el detalle del encabezado --> documento..
            Dim docElemento As Xml.XmlElement
            docElemento = _docxml.CreateElement("EliminaBoletaManual")
            docElemento.Attributes.Append(Agregar_Atributo("XML_TipoDocto", _TipoDocto))
            docElemento.Attributes.Append(Agregar_Atributo("XML_IDFechaEmision", _IDFechaEmision))
            docElemento.Attributes.Append(Agregar_Atributo("XML_Usuario", _Usuario))

            _docxml.DocumentElement.AppendChild(docElemento)
            Eliminar.Execute("Fact_Elimina_BoletaManual", "@xml='" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
            If Eliminar.getError <> "" Then
                Throw New Exception(Eliminar.getError)
            End If
        Catch ex As Exception
            _Error = "Existen problemas en la BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
        End Try

    End Sub
    ''' <summary>
    ''' Lists receipts for a month and year into dsBoletaGRD, with the document type argument fixed
    ''' at 0.
    ''' </summary>
    Public Sub Buscar_Grilla()
        _Error = ""
        Try
            Dim Buscar As New Conection.Conexion
            Buscar.Str_Conexion = _strConexion
            _Conn = Buscar.AbrirConexion
            Dim Str As String

            ' Month and year are inserted as bare numbers. The sort options are quoted with their
            ' single quotes doubled.
            Str = "Fact_Buscar_VerBoletas_Manual_GRD @TipoDoc=0, @Mes=" & _grdMes & ", @Ano =" & _grdAno & ", @Orden='" & Replace(_grdOrden, "'", "''") & "', @Forma='" & Replace(_grdForma, "'", "''") & "'"
            Dim da As New OleDbDataAdapter(Str, _Conn)
            dsBoletaGRD.Clear()
            da.Fill(dsBoletaGRD)

            If dsBoletaGRD.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            Buscar.CerrarConexion(_Conn)
            da.Dispose()
            dsBoletaGRD.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub
End Class
