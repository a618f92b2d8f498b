Option Compare Text

Imports System.Data.SqlClient

''' <summary>
''' Holds one company record as properties. Buscar loads it by RutEmpresa, and Grabar checks it and
''' saves it as an XML attribute list. The class also runs system, license and terminal-license
''' lookups that fill the public DataSets. Set strConexion before any database call, because every
''' method hands it to the Conection.Conexion helper.
''' </summary>
Public Class MantEmpresa
    ''' <summary>
    ''' Numeric part of the company RUT. Buscar uses it as the lookup key, and Validar_Datos
    ''' overwrites it whenever _RUT is non-empty.
    ''' </summary>
    Private _RutEmpresa As Integer = 0
    Private _DVEmpresa As String = ""
    ''' <summary>
    ''' RUT as typed by the caller. When it is not empty, Validar_Datos parses it and replaces
    ''' _RutEmpresa and _DVEmpresa with the parsed number and check digit.
    ''' </summary>
    Private _RUT As String = Nothing
    Private _CodInterno As Integer = 0
    Private _RazonSocial As String = ""
    Private _Giro As String = ""
    Private _Direccion As String = ""
    Private _Pais As String = ""
    Private _Ciudad As String = ""
    Private _Region As String = ""
    Private _Provincia As String = ""
    Private _Comuna As String = ""
    ''' <summary>
    ''' Buscar fills these from the *_DESCRIPCION columns. Genera_XML does not send them, so setting
    ''' them has no effect on what Grabar saves.
    ''' </summary>
    Private _NombPais As String = ""
    Private _NombCuidad As String = ""
    Private _NombRegion As String = ""
    Private _NombProvincia As String = ""
    Private _NombComuna As String = ""

    Private _FechaResolucion As String = ""
    Private _NumResolucion As Integer = 0
    ''' <summary>
    ''' Stored as Integer but exposed by ActEconomica as String, so every get and set goes through
    ''' VB's String/Integer conversion. A non-numeric string raises a conversion error in the
    ''' setter.
    ''' </summary>
    Private _ActEconomica As Integer = 0

    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""

    ''' <summary>
    ''' Buscar sets this to True when a row came back and to False otherwise; no other method
    ''' changes it.
    ''' </summary>
    Private _Existe As Boolean = False
    ''' <summary>
    ''' Buscar and Grabar catch their errors and leave the text here, where msgError exposes it. The
    ''' lookup methods clear it but report failures by throwing.
    ''' </summary>
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing

    ''' <summary>
    ''' Kept in a field so the Catch in Buscar can still close the connection opened by
    ''' AbrirConexion.
    ''' </summary>
    Private _Conn As System.Data.OleDb.OleDbConnection = Nothing
    Public dsDatasetMantEmpresa As New System.Data.DataSet
    Public dsDataSistemaEmpresa As New System.Data.DataSet
    ''' <summary>
    ''' Shared by Buscar_Licencia_Empresa, Buscar_Valida_Licencia_Producto and
    ''' Agrega_Licencia_Producto_Terminal. Unlike the other two DataSets, none of these methods
    ''' clears it before Fill.
    ''' </summary>
    Public dsDataLicenciaEmpresa As New System.Data.DataSet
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

    Public Property RUT() As String
        Get
            Return _RUT
        End Get
        Set(ByVal Value As String)
            _RUT = Value
        End Set
    End Property


    Public Property RutEmpresa() As Integer
        Get
            Return _RutEmpresa
        End Get
        Set(ByVal Value As Integer)
            _RutEmpresa = Value
        End Set
    End Property

    Public Property DVEmpresa() As String
        Get
            Return _DVEmpresa
        End Get
        Set(ByVal Value As String)
            _DVEmpresa = Value
        End Set
    End Property

    Public Property CodInterno() As Integer
        Get
            Return _CodInterno
        End Get
        Set(ByVal Value As Integer)
            _CodInterno = Value
        End Set
    End Property

    Public Property RazonSocial() As String
        Get
            Return _RazonSocial
        End Get
        Set(ByVal Value As String)
            _RazonSocial = Value
        End Set
    End Property

    Public Property Giro() As String
        Get
            Return _Giro
        End Get
        Set(ByVal Value As String)
            _Giro = Value
        End Set
    End Property

    Public Property Direccion() As String
        Get
            Return _Direccion
        End Get
        Set(ByVal Value As String)
            _Direccion = Value
        End Set
    End Property

    Public Property Pais() As String
        Get
            Return _Pais
        End Get
        Set(ByVal Value As String)
            _Pais = Value
        End Set
    End Property

    Public Property Ciudad() As String
        Get
            Return _Ciudad
        End Get
        Set(ByVal Value As String)
            _Ciudad = Value
        End Set
    End Property

    Public Property Region() As String
        Get
            Return _Region
        End Get
        Set(ByVal Value As String)
            _Region = Value
        End Set
    End Property

    Public Property Provincia() As String
        Get
            Return _Provincia
        End Get
        Set(ByVal Value As String)
            _Provincia = Value
        End Set
    End Property

    Public Property Comuna() As String
        Get
            Return _Comuna
        End Get
        Set(ByVal Value As String)
            _Comuna = Value
        End Set
    End Property
    Public Property NombPais() As String
        Get
            Return _NombPais
        End Get
        Set(ByVal Value As String)
            _NombPais = Value
        End Set
    End Property

    Public Property NombCuidad() As String
        Get
            Return _NombCuidad
        End Get
        Set(ByVal Value As String)
            _NombCuidad = Value
        End Set
    End Property

    Public Property NombRegion() As String
        Get
            Return _NombRegion
        End Get
        Set(ByVal Value As String)
            _NombRegion = Value
        End Set
    End Property

    Public Property NombProvincia() As String
        Get
            Return _NombProvincia
        End Get
        Set(ByVal Value As String)
            _NombProvincia = Value
        End Set
    End Property

    Public Property NombComuna() As String
        Get
            Return _NombComuna
        End Get
        Set(ByVal Value As String)
            _NombComuna = Value
        End Set
    End Property

    Public Property FechaResolucion() As String
        Get
            Return _FechaResolucion
        End Get
        Set(ByVal Value As String)
            _FechaResolucion = Value
        End Set
    End Property

    Public Property NunResolucion() As Integer
        Get
            Return _NumResolucion
        End Get
        Set(ByVal Value As Integer)
            _NumResolucion = Value
        End Set
    End Property

    ''' <summary>
    ''' Get turns _ActEconomica into text and set turns text into a number, e.g. "4711" is stored as
    ''' 4711.
    ''' </summary>
    Public Property ActEconomica() As String
        Get
            Return _ActEconomica
        End Get
        Set(ByVal Value As String)
            _ActEconomica = Value
        End Set
    End Property

    ''' <summary>
    ''' Runs Fact_Buscar_MantEmpresa for _RutEmpresa and copies the first returned row into the
    ''' fields. With no row it resets the key fields and sets Existe to False. Failures never throw;
    ''' they end up in msgError.
    ''' </summary>
    Public Sub Buscar()
        _Error = ""
        Try
            Dim objConn As New Conection.Conexion
            objConn.Str_Conexion = _strConexion
            _Conn = objConn.AbrirConexion
            ' _RutEmpresa is an Integer, so it goes in as plain digits without quotes, e.g.
            ' 76123456 gives "Fact_Buscar_MantEmpresa @RutEmpresa=76123456".
            Dim SqlAdapter As New OleDb.OleDbDataAdapter("Fact_Buscar_MantEmpresa @RutEmpresa=" & _RutEmpresa, _Conn)
            ' Clearing first keeps rows from an earlier search from staying in table 0 in front of
            ' the new result.
            dsDatasetMantEmpresa.Clear()
            SqlAdapter.Fill(dsDatasetMantEmpresa)

            If dsDatasetMantEmpresa.Tables(0).Rows.Count > 0 Then
                ' Only Rows(0) is read. A DBNull in any column fails its implicit cast, which
                ' sends control to the Catch with the fields before it already overwritten.
                _RutEmpresa = dsDatasetMantEmpresa.Tables(0).Rows(0)("EMPR_RUT")
                _DVEmpresa = dsDatasetMantEmpresa.Tables(0).Rows(0)("EMPR_DV")
                _CodInterno = dsDatasetMantEmpresa.Tables(0).Rows(0)("EMPR_Codigo")
                _RazonSocial = dsDatasetMantEmpresa.Tables(0).Rows(0)("EMPR_Rason_Social")
                _Direccion = dsDatasetMantEmpresa.Tables(0).Rows(0)("EMPR_Direccion")
                _Giro = dsDatasetMantEmpresa.Tables(0).Rows(0)("EMPR_Giro")
                _Pais = dsDatasetMantEmpresa.Tables(0).Rows(0)("EMPR_Pais")
                _NombPais = dsDatasetMantEmpresa.Tables(0).Rows(0)("PAIS_DESCRIPCION")
                _Comuna = dsDatasetMantEmpresa.Tables(0).Rows(0)("EMPR_comuna")
                _NombComuna = dsDatasetMantEmpresa.Tables(0).Rows(0)("COMU_DESCRIPCION")
                _Region = dsDatasetMantEmpresa.Tables(0).Rows(0)("EMPR_Region")
                _NombRegion = dsDatasetMantEmpresa.Tables(0).Rows(0)("REGI_DESCRIPCION")
                _Provincia = dsDatasetMantEmpresa.Tables(0).Rows(0)("EMPR_Provincia")
                _NombProvincia = dsDatasetMantEmpresa.Tables(0).Rows(0)("PROV_DESCRIPCION")
                _Ciudad = dsDatasetMantEmpresa.Tables(0).Rows(0)("EMPR_Ciudad")
                _NombCuidad = dsDatasetMantEmpresa.Tables(0).Rows(0)("CIUD_DESCRIPCION")
                _FechaResolucion = dsDatasetMantEmpresa.Tables(0).Rows(0)("EMPR_Fecha_Resolucion")
                _NumResolucion = dsDatasetMantEmpresa.Tables(0).Rows(0)("EMPR_Numero_Resolucion")
                _ActEconomica = dsDatasetMantEmpresa.Tables(0).Rows(0)("EMPR_ACTECO")
                _Existe = True
            Else
                ' Only the fields that Validar_Datos checks are reset here. Giro, Pais, Region,
                ' Provincia and the Nomb* descriptions keep whatever they held before.
                _RutEmpresa = 0
                _DVEmpresa = ""
                _CodInterno = 0
                _RazonSocial = ""
                _Direccion = ""
                _Comuna = ""
                _Ciudad = ""
                _FechaResolucion = ""
                _NumResolucion = 0
                _ActEconomica = 0
                _Existe = False
            End If
            ' On success the helper closes the connection. The Catch below closes _Conn directly
            ' instead.
            objConn.CerrarConexion(_Conn)
            SqlAdapter.Dispose()
            dsDatasetMantEmpresa.Dispose()
        Catch objException As Exception
            ' _Conn is still Nothing if AbrirConexion itself failed, hence the check before Close.
            If _Conn IsNot Nothing Then _Conn.Close()
            _Error = objException.Message
        End Try
    End Sub

    ''' <summary>
    ''' Adds one "- ..." line to _Error for each missing value and returns True only when nothing
    ''' was added. Because of Option Compare Text, the = "" tests compare strings in text mode.
    ''' </summary>
    Private Function Validar_Datos() As Boolean
        _Error = ""
        If Not _RUT = "" Then
            Dim objValida As New clsValviria.RUT
            ' The parsed number and check digit are copied into _RutEmpresa and _DVEmpresa even
            ' when RutException reports a problem. The checks that follow therefore see the parsed
            ' values.
            Call objValida.RutValidar(_RUT)
            If Not objValida.RutException = "" Then
                _Error &= vbTab & "- " & objValida.RutException & vbCrLf
            End If
            _RutEmpresa = objValida.RUT
            _DVEmpresa = objValida.DV_Rut
        End If
        ' Example: with _RUT empty, _RutEmpresa 0 and _RazonSocial "", two lines are added and the
        ' function returns False, so Grabar does nothing.
        If _RutEmpresa = 0 Then
            _Error &= "- Debe ingresar el Rut Empresa." & vbCrLf
        End If
        If _DVEmpresa = "" Then
            _Error &= "- Debe ingresar Digito Verificador." & vbCrLf
        End If
        If _CodInterno = 0 Then
            _Error &= "- Debe ingresar el Cod. Interno." & vbCrLf
        End If
        If _RazonSocial = "" Then
            _Error &= "- Debe ingresar Razon Social." & vbCrLf
        End If
        If _Direccion = "" Then
            _Error &= "- Debe ingresar Direccion." & vbCrLf
        End If
        If _Comuna = "" Then
            _Error &= "- Debe ingresar Comuna." & vbCrLf
        End If
        If _Ciudad = "" Then
            _Error &= "- Debe ingresar Ciudad." & vbCrLf
        End If
        ' 0 stands for "not entered" because _ActEconomica is numeric.
        If _ActEconomica = 0 Then
            _Error &= "- Debe ingresar el Act. Economica." & vbCrLf
        End If
        If _Error = "" Then
            Return (True)
        Else
            Return (False)
        End If
    End Function
    ''' <summary>
    ''' Rebuilt by Genera_XML on every Grabar. Agregar_Atributo creates its attributes from this
    ''' same document so they can be appended to its elements.
    ''' </summary>
    Private _docxml As New Xml.XmlDocument()
    Private StrXML As String
    Private docElemento As Xml.XmlElement
    ''' <summary>
    ''' Numeric arguments arrive as text through the String parameter, e.g. _RutEmpresa 76123456
    ''' becomes the value "76123456".
    ''' </summary>
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As Xml.XmlAttribute
        Dim atr As Xml.XmlAttribute = _docxml.CreateAttribute(nombre)
        atr.Value = valor
        Return atr
    End Function
    ''' <summary>
    ''' Saves only when Validar_Datos passes; otherwise _Error already holds the validation list. A
    ''' getError reported by the helper is turned into an exception, so both failure paths produce
    ''' the same prefixed message.
    ''' </summary>
    Public Sub Grabar()
        If Validar_Datos() Then
            Try
                Dim Conn As New Conection.Conexion
                Call Genera_XML()
                ' Single quotes in the XML are doubled so the whole document fits inside the
                ' quoted @xml literal. For example, a RazonSocial of O'Neil is sent as O''Neil.
                Call Conn.Execute("Fact_Actualiza_MantEmpresa ", " @xml='" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
                If Not Conn.getError = "" Then
                    Throw New Exception(Conn.getError)
                End If
            Catch objException As Exception
                _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & objException.Message
            End Try
        End If
    End Sub
    ''' <summary>
    ''' LoadXml throws away the previous content, so every call starts again from an empty ENVIOSQL
    ''' root. A single MantEmpresa element then carries each saved field as an attribute.
    ''' </summary>
    Private Sub Genera_XML()
        StrXML = ""
        StrXML = "<?xml version='1.0' encoding='iso-8859-1'?>"
        StrXML &= "<ENVIOSQL></ENVIOSQL>"
        _docxml.LoadXml(StrXML)
        docElemento = _docxml.CreateElement("MantEmpresa")
        docElemento.Attributes.Append(Agregar_Atributo("RutEmpresa", _RutEmpresa))
        docElemento.Attributes.Append(Agregar_Atributo("DVEmpresa", _DVEmpresa))
        docElemento.Attributes.Append(Agregar_Atributo("RazonSocial", _RazonSocial))
        docElemento.Attributes.Append(Agregar_Atributo("Direccion", _Direccion))
        docElemento.Attributes.Append(Agregar_Atributo("CodInterno", _CodInterno))
        docElemento.Attributes.Append(Agregar_Atributo("Giro", _Giro))
        docElemento.Attributes.Append(Agregar_Atributo("Pais", _Pais))
        docElemento.Attributes.Append(Agregar_Atributo("Ciudad", _Ciudad))
        docElemento.Attributes.Append(Agregar_Atributo("Region", _Region))
        docElemento.Attributes.Append(Agregar_Atributo("Provincia", _Provincia))
        docElemento.Attributes.Append(Agregar_Atributo("Comuna", _Comuna))
        docElemento.Attributes.Append(Agregar_Atributo("FechaResolucion", _FechaResolucion))
        docElemento.Attributes.Append(Agregar_Atributo("NumResolucion", _NumResolucion))
        docElemento.Attributes.Append(Agregar_Atributo("ActEconomica", _ActEconomica))
        _docxml.DocumentElement.AppendChild(docElemento)
    End Sub
    ''' <summary>
    ''' Fills dsDataSistemaEmpresa for a system id, optionally narrowed by RUT; an omitted RUT is
    ''' sent as ''. Unlike Buscar, failures reach the caller as a new Exception carrying only the
    ''' original message.
    ''' </summary>
    Public Sub Buscar_Sistema_Empresa(ByVal id_Sistema As String, Optional _Rut_Empresa As String = "")
        _Error = ""
        Try
            Dim objConn As New Conection.Conexion
            objConn.Str_Conexion = _strConexion
            _Conn = objConn.AbrirConexion
            Try

                ' Quotes are doubled in both values, e.g. an id of A'1 is sent as 'A''1'.
                Dim SqlAdapter As New OleDb.OleDbDataAdapter("admi_Buscar_Empresas_Sistema @ID_Sistema='" & Replace(id_Sistema, "'", "''") & "', @RUT='" & Replace(_Rut_Empresa, "'", "''") & "'", _Conn)
                dsDataSistemaEmpresa.Clear()
                SqlAdapter.Fill(dsDataSistemaEmpresa)
                ' An empty result counts as a failure. The Finally below still closes the
                ' connection before the exception leaves.
                If dsDataSistemaEmpresa.Tables(0).Rows.Count = 0 Then
                    Throw New Exception("No existe empresa para procesar.")
                End If
                SqlAdapter.Dispose()
                dsDataSistemaEmpresa.Dispose()
            Catch objException As Exception
                Throw New Exception(objException.Message)
            Finally
                objConn.CerrarConexion(_Conn)
            End Try

        Catch objException As Exception
            Throw New Exception(objException.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as Buscar_Sistema_Empresa, but runs FACT_BUSCAR_LICENCIAS and fills
    ''' dsDataLicenciaEmpresa.
    ''' </summary>
    Public Sub Buscar_Licencia_Empresa(ByVal id_Sistema As String, Optional _Rut_Empresa As String = "")
        _Error = ""
        Try
            Dim objConn As New Conection.Conexion
            objConn.Str_Conexion = _strConexion
            _Conn = objConn.AbrirConexion
            Try

                Dim SqlAdapter As New OleDb.OleDbDataAdapter("FACT_BUSCAR_LICENCIAS @RUT='" & Replace(_Rut_Empresa, "'", "''") & "', @ID_Sistema='" & Replace(id_Sistema, "'", "''") & "'", _Conn)
                SqlAdapter.Fill(dsDataLicenciaEmpresa)
                ' No license row means an exception with the "no company" message.
                If dsDataLicenciaEmpresa.Tables(0).Rows.Count = 0 Then
                    Throw New Exception("No existe empresa para procesar.")
                End If
                SqlAdapter.Dispose()
                dsDataLicenciaEmpresa.Dispose()
            Catch objException As Exception
                Throw New Exception(objException.Message)
            Finally
                objConn.CerrarConexion(_Conn)
            End Try

        Catch objException As Exception
            Throw New Exception(objException.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Checks that a license exists for the RUT, system, terminal and machine. It throws when the
    ''' procedure returns no row, and leaves any returned rows in dsDataLicenciaEmpresa.
    ''' </summary>
    Public Sub Buscar_Valida_Licencia_Producto(ByVal _Rut_Empresa As String, ByVal id_Sistema As String, ByVal _Nomb_Terminal As String, ByVal _Nomb_Equipo As String)
        _Error = ""
        Try
            Dim objConn As New Conection.Conexion
            objConn.Str_Conexion = _strConexion
            _Conn = objConn.AbrirConexion
            Try

                ' Parameters are passed by name, so sending @NOMBRE_EQUIPO before
                ' @NOMBRE_TERMINAL, unlike the method's argument order, does not mix them up.
                Dim SqlAdapter As New OleDb.OleDbDataAdapter("FACT_VALIDA_LICENCIA_TERMINAL @RUT='" & Replace(_Rut_Empresa, "'", "''") & "', @ID_SISTEMA='" & Replace(id_Sistema, "'", "''") & "', @NOMBRE_EQUIPO='" & Replace(_Nomb_Equipo, "'", "''") & "', @NOMBRE_TERMINAL='" & Replace(_Nomb_Terminal, "'", "''") & "'", _Conn)
                SqlAdapter.Fill(dsDataLicenciaEmpresa)
                If dsDataLicenciaEmpresa.Tables(0).Rows.Count = 0 Then
                    Throw New Exception("No existe Licencia del Producto para la Empresa.")
                End If
                SqlAdapter.Dispose()
                dsDataLicenciaEmpresa.Dispose()
            Catch objException As Exception
                Throw New Exception(objException.Message)
            Finally
                objConn.CerrarConexion(_Conn)
            End Try

        Catch objException As Exception
            Throw New Exception(objException.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Runs FACT_ACTUALIZA_LICENCIA_TERMINAL through the adapter's Fill. Rows count is not checked,
    ''' so an empty result is not an error; only database failures are rethrown.
    ''' </summary>
    Public Sub Agrega_Licencia_Producto_Terminal(ByVal _Rut_Empresa As String, ByVal id_Sistema As String, ByVal _Nomb_Terminal As String, ByVal _Nomb_Equipo As String)
        _Error = ""
        Try
            Dim objConn As New Conection.Conexion
            objConn.Str_Conexion = _strConexion
            _Conn = objConn.AbrirConexion
            Try

                Dim SqlAdapter As New OleDb.OleDbDataAdapter("FACT_ACTUALIZA_LICENCIA_TERMINAL @RUT='" & Replace(_Rut_Empresa, "'", "''") & "', @ID_SISTEMA='" & Replace(id_Sistema, "'", "''") & "', @NOMBRE_EQUIPO='" & Replace(_Nomb_Equipo, "'", "''") & "', @NOMBRE_TERMINAL='" & Replace(_Nomb_Terminal, "'", "''") & "'", _Conn)
                SqlAdapter.Fill(dsDataLicenciaEmpresa)
                SqlAdapter.Dispose()
                dsDataLicenciaEmpresa.Dispose()
            Catch objException As Exception
                Throw New Exception(objException.Message)
            Finally
                objConn.CerrarConexion(_Conn)
            End Try

        Catch objException As Exception
            Throw New Exception(objException.Message)
        End Try
    End Sub

End Class
