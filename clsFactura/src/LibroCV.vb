' Lists, generates and deletes books of type GUIA, VENTA or any other type through stored
' procedures called over OleDb. The caller sets the public properties (connection string, period,
' book type, company, filters) and then calls one public method. Each query method opens a
' connection through Conection.Conexion, fills dsLibroCV or dsDoctosSP, sets Existe from the first
' table's row count and closes the connection. Failures are never thrown to the caller: each
' method resets msgError and stores any exception message there. Option Compare Text makes every
' string equality below case-insensitive, so "guia" selects the GUIA branch.
Option Compare Text

Imports System.Data
Imports System.Data.OleDb
Imports Conection.Conexion

Public Class LibroCV
#Region "Variables"
    Private _Corr As Integer
    ''' <summary>
    ''' BuscarMasivo and LibroCV_Excel rewrite this field in place from MM-YYYY to YYYY-MM, while
    ''' ProcesarLibro reads the month and year by position from MM-YYYY, so set Periodo again before
    ''' switching between those methods.
    ''' </summary>
    Private _Periodo As String = Nothing
    Private _TipoLibro As String
    Private _TipoLibroGuia As String = "M"
    Private _RutEmpresa As String
    Private _MesPeriodo As String
    Private _AnnoPeriodo As String
    ''' <summary>
    ''' Both RUT bounds are passed only to the two guide procedures in ProcesarLibro.
    ''' </summary>
    Private _RUTDesde As Integer
    Private _RUTHasta As Integer
    Private _FechaDesde As String
    Private _FechaHasta As String
    Private _NroNotificacion As String
    Private _TipoTraslado As String
    ''' <summary>
    ''' Read only by the Fact_Genera_LVentas call.
    ''' </summary>
    Private _PorIva As Double = 0
    Private _MontoIVA As Long = 0
    Private _BOrden As String = "A" 'A=Ascendente  D=Descendente
    Private _BForma As String = "D"  'D=Detallada  R=Resumida
    Private _PeriodoSalida As String = Nothing
    Private _TrackID As String
    ''' <summary>
    ''' Set only after a successful Fill; when a method fails it keeps the previous result, so check
    ''' msgError before trusting it.
    ''' </summary>
    Private _Existe As Boolean = False
    ''' <summary>
    ''' Nothing until the first call; every public method sets it to an empty string first, so ""
    ''' means the last call succeeded.
    ''' </summary>
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    ''' <summary>
    ''' Shared by all query methods, each of which overwrites it with a fresh connection, so the
    ''' catch blocks can close whatever connection the failing method opened.
    ''' </summary>
    Private _Conn As OleDbConnection = Nothing

    ''' <summary>
    ''' Result of BuscarMasivo, ProcesarLibro, ProcesarLibro_Certificacion and LibroCV_Excel; each
    ''' clears it first, so it only ever holds the last call's rows.
    ''' </summary>
    Public dsLibroCV As DataSet = New DataSet
    ''' <summary>
    ''' Filled only by BuscarDoctosSinProveedor.
    ''' </summary>
    Public dsDoctosSP As DataSet = New DataSet

    ''' <summary>
    ''' Reloaded by Eliminar_Libro on every call; LoadXml replaces any earlier content, so elements
    ''' do not pile up across deletions.
    ''' </summary>
    Private _docxml As Xml.XmlDocument = New Xml.XmlDocument
#End Region

#Region "Properties"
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

    ''' <summary>
    ''' Holds validation messages separated by vbCrLf after Eliminar_Libro, or an exception message
    ''' otherwise.
    ''' </summary>
    Public ReadOnly Property msgError() As String
        Get
            Return _Error
        End Get
    End Property
    Public Property Orden() As String
        Get
            Return _BOrden
        End Get
        Set(ByVal value As String)
            _BOrden = value
        End Set
    End Property

    Public Property Forma() As String
        Get
            Return _BForma
        End Get
        Set(ByVal value As String)
            _BForma = value
        End Set
    End Property

    Public Property Correlativo() As Integer
        Get
            Return _Corr
        End Get
        Set(ByVal value As Integer)
            _Corr = value
        End Set
    End Property

    Public Property Periodo() As String
        Get
            Return _Periodo
        End Get
        Set(ByVal value As String)
            _Periodo = value
        End Set
    End Property
    Public Property Periodo_Salida() As String
        Get
            Return _PeriodoSalida
        End Get
        Set(ByVal value As String)
            _PeriodoSalida = value
        End Set
    End Property
    Public Property TrackID() As String
        Get
            Return _TrackID
        End Get
        Set(ByVal value As String)
            _TrackID = value
        End Set
    End Property
    Public Property TipoLibro() As String
        Get
            Return _TipoLibro
        End Get
        Set(ByVal value As String)
            _TipoLibro = value
        End Set
    End Property
    Public Property TipoLibroGuia() As String
        Get
            Return _TipoLibroGuia
        End Get
        Set(ByVal value As String)
            _TipoLibroGuia = value
        End Set
    End Property
    Public Property RutEmpresa() As String
        Get
            Return _RutEmpresa
        End Get
        Set(ByVal value As String)
            _RutEmpresa = value
        End Set
    End Property

    Public Property RUTDesde() As Integer
        Get
            Return _RUTDesde
        End Get
        Set(ByVal value As Integer)
            _RUTDesde = value
        End Set
    End Property

    Public Property RUTHasta() As Integer
        Get
            Return _RUTHasta
        End Get
        Set(ByVal value As Integer)
            _RUTHasta = value
        End Set
    End Property

    Public Property FechaDesde() As String
        Get
            Return _FechaDesde
        End Get
        Set(ByVal value As String)
            _FechaDesde = value
        End Set
    End Property

    Public Property FechaHasta() As String
        Get
            Return _FechaHasta
        End Get
        Set(ByVal value As String)
            _FechaHasta = value
        End Set
    End Property

    Public Property NroNotificacion() As String
        Get
            Return _NroNotificacion
        End Get
        Set(ByVal value As String)
            _NroNotificacion = value
        End Set
    End Property

    Public Property TipoTraslado() As String
        Get
            Return _TipoTraslado
        End Get
        Set(ByVal value As String)
            _TipoTraslado = value
        End Set
    End Property
    Public Property PorIva() As Double
        Get
            Return _PorIva
        End Get
        Set(ByVal value As Double)
            _PorIva = value
        End Set
    End Property
    Public ReadOnly Property MontoIva() As Long
        Get
            Return _MontoIVA
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Lists stored books for the period, type and correlative, passing the Orden and Forma flags
    ''' through to Fact_Buscar_LibroCV.
    ''' </summary>
    Public Sub BuscarMasivo()
        dsLibroCV.Clear()

        _Error = ""
        Try
            Dim MyConn As New Conection.Conexion
            Dim MyDataAdapter As OleDbDataAdapter
            Dim MyCommand As OleDbCommand
            Dim sSQL As String

            ' If Periodo was never set, this call throws on Nothing and the message ends up in
            ' msgError.
            _Periodo = _Periodo.Replace("/", "-")

            ' Example: "03/2024" becomes "03-2024", whose hyphen sits at position 3, so Mm="03",
            ' Aa="2024" and the period becomes "2024-03"; a value already in "2024-03" form has
            ' its hyphen at 5 and passes unchanged.
            If InStr(_Periodo, "-") = 3 Then
                If _Periodo <> "" Then
                    Dim Mm As String = Mid(_Periodo, 1, 2)
                    Dim Aa As String = Mid(_Periodo, 4, 4)
                    _Periodo = Aa & "-" & Mm
                End If
            End If
            MyConn.Str_Conexion = _strConexion
            _Conn = MyConn.AbrirConexion
            ' OleDb binds the ? markers by position, not by name, so the AddWithValue calls below
            ' must stay in the same order as the markers in this text.
            sSQL = "Fact_Buscar_LibroCV" _
                        & " @Periodo=?" _
                        & ", @TipoLibro=?" _
                        & ", @Orden=?" _
                        & ", @Forma=?" _
                        & ", @Corr=?"

            MyCommand = New OleDbCommand(sSQL, _Conn)
            ' Unset string properties go out as empty strings rather than Nothing.
            MyCommand.Parameters.AddWithValue("@Periodo", If(_Periodo, ""))
            MyCommand.Parameters.AddWithValue("@TipoLibro", If(_TipoLibro, ""))
            MyCommand.Parameters.AddWithValue("@Orden", If(_BOrden, ""))
            MyCommand.Parameters.AddWithValue("@Forma", If(_BForma, ""))
            MyCommand.Parameters.AddWithValue("@Corr", _Corr)

            MyDataAdapter = New OleDbDataAdapter(MyCommand)
            dsLibroCV.Clear()
            MyDataAdapter.Fill(dsLibroCV)
            ' Tables(0) exists only if the procedure returns a result set; otherwise this line
            ' throws and the message is stored in msgError.
            If dsLibroCV.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            ' On success the helper closes the connection; the catch block closes it directly
            ' instead.
            MyConn.CerrarConexion(_Conn)
            MyDataAdapter.Dispose()
            dsLibroCV.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            _Error = ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' Generates a book by choosing a procedure from the book type and, for GUIA and VENTA, the
    ''' company RUT, then filling dsLibroCV with its result.
    ''' </summary>
    Public Sub ProcesarLibro()
        dsLibroCV.Clear()

        _Error = ""
        Try
            Dim MyConn As New Conection.Conexion
            Dim MyDataAdapter As OleDbDataAdapter
            Dim MyCommand As New OleDbCommand
            Dim sSQL As String = ""
            ' An unset Periodo compares equal to "" in VB, so both parts become "0" and CInt later
            ' yields 0. Example: "03/2024" gives month "03" and year "2024", sent as 3 and 2024; a
            ' "2024-03" value would give "20" and "4-03", and CInt would throw.
            If _Periodo <> "" Then
                _AnnoPeriodo = Mid(_Periodo, 4, 4)
                _MesPeriodo = Mid(_Periodo, 1, 2)
            Else
                _AnnoPeriodo = 0
                _MesPeriodo = 0
            End If

            MyConn.Str_Conexion = _strConexion
            _Conn = MyConn.AbrirConexion
            MyCommand.Connection = _Conn

            'Segun el tipo de Libro Determina toda la SQL
            If _TipoLibro = "GUIA" Then
                'Genera Libro de Guias
                If _RutEmpresa = "11111111-1" Then
                    ' One listed company RUT uses Fact_Genera_LGuias and every other RUT uses the
                    ' Standard variant; both take the same ten parameters in the same order.
                    sSQL = "Fact_Genera_LGuias" _
                           & " @RutEmpresa=?" _
                           & ", @TipoLibro=?" _
                           & ", @RutDesde=?" _
                           & ", @RutHasta=?" _
                           & ", @Mes=?" _
                           & ", @Ano=?" _
                           & ", @FechaDesde=?" _
                           & ", @FechaHasta=?" _
                           & ", @NroNotific=?" _
                           & ", @TipoTraslado=?"

                Else
                    sSQL = "Fact_Genera_LGuias_Standard" _
                           & " @RutEmpresa=?" _
                           & ", @TipoLibro=?" _
                           & ", @RutDesde=?" _
                           & ", @RutHasta=?" _
                           & ", @Mes=?" _
                           & ", @Ano=?" _
                           & ", @FechaDesde=?" _
                           & ", @FechaHasta=?" _
                           & ", @NroNotific=?" _
                           & ", @TipoTraslado=?"
                End If
                MyCommand.Parameters.AddWithValue("@RutEmpresa", If(_RutEmpresa, ""))
                ' For guides the procedure's @TipoLibro receives TipoLibroGuia (default "M"), not
                ' the "GUIA" selector.
                MyCommand.Parameters.AddWithValue("@TipoLibro", If(_TipoLibroGuia, ""))
                MyCommand.Parameters.AddWithValue("@RutDesde", _RUTDesde)
                MyCommand.Parameters.AddWithValue("@RutHasta", _RUTHasta)
                ' CInt throws if the period slices are not numeric, and that message ends up in
                ' msgError.
                MyCommand.Parameters.AddWithValue("@Mes", CInt(_MesPeriodo))
                MyCommand.Parameters.AddWithValue("@Ano", CInt(_AnnoPeriodo))
                MyCommand.Parameters.AddWithValue("@FechaDesde", If(_FechaDesde, ""))
                MyCommand.Parameters.AddWithValue("@FechaHasta", If(_FechaHasta, ""))
                MyCommand.Parameters.AddWithValue("@NroNotific", If(_NroNotificacion, ""))
                MyCommand.Parameters.AddWithValue("@TipoTraslado", If(_TipoTraslado, ""))

            Else
                ' Any type other than GUIA or VENTA, including an empty one, falls through to the
                ' purchase branch.
                If _TipoLibro = "VENTA" Then
                    ' Two listed RUTs use the month/year procedure with the VAT rate, one RUT uses
                    ' the OtrImpto procedure, and all others use the remaining procedure; with
                    ' text comparison a lowercase "k" also matches.
                    If _RutEmpresa = "11111111-1" Or _RutEmpresa = "76357709-0" Then
                        'Genera Libro de Ventas
                        sSQL = "Fact_Genera_LVentas" _
                               & " @Mes=?" _
                               & ", @Ano=?" _
                               & ", @RutEmpresa=?" _
                               & ", @PorIva=?"
                        MyCommand.Parameters.AddWithValue("@Mes", CInt(_MesPeriodo))
                        MyCommand.Parameters.AddWithValue("@Ano", CInt(_AnnoPeriodo))
                        MyCommand.Parameters.AddWithValue("@RutEmpresa", If(_RutEmpresa, ""))
                        MyCommand.Parameters.AddWithValue("@PorIva", _PorIva)
                    ElseIf _RutEmpresa = "76399550-K" Then
                        sSQL = "Genera_LVentas_Standard_OtrImpto" _
                               & " @AnoMes=?"
                        ' Built as year-month, e.g. "2024-03"; with an empty period it becomes
                        ' "0-0".
                        MyCommand.Parameters.AddWithValue("@AnoMes", _AnnoPeriodo & "-" & _MesPeriodo)
                    Else
                        sSQL = "Genera_LVentas_Priverel" _
                               & " @AnoMes=?"
                        MyCommand.Parameters.AddWithValue("@AnoMes", _AnnoPeriodo & "-" & _MesPeriodo)
                    End If

                Else
                    'Genera Libro de Compras
                    sSQL = "Fact_Genera_LCompra" _
                           & " @Mes=?" _
                           & ", @Ano=?" _
                           & ", @RutEmpresa=?"
                    MyCommand.Parameters.AddWithValue("@Mes", CInt(_MesPeriodo))
                    MyCommand.Parameters.AddWithValue("@Ano", CInt(_AnnoPeriodo))
                    MyCommand.Parameters.AddWithValue("@RutEmpresa", If(_RutEmpresa, ""))

                End If


            End If

            ' The command text is assigned only after the branches, because each branch both
            ' chooses the text and adds its own parameters.
            MyCommand.CommandText = sSQL
            MyDataAdapter = New OleDbDataAdapter(MyCommand)
            dsLibroCV.Clear()
            MyDataAdapter.Fill(dsLibroCV)
            If dsLibroCV.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            MyConn.CerrarConexion(_Conn)
            MyDataAdapter.Dispose()
            dsLibroCV.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            _Error = ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' Same dispatch as ProcesarLibro without company rules; Periodo is passed as typed, with no
    ''' reformatting, so the caller must supply the form these procedures expect.
    ''' </summary>
    Public Sub ProcesarLibro_Certificacion()
        dsLibroCV.Clear()

        _Error = ""
        Try
            Dim MyConn As New Conection.Conexion
            Dim MyDataAdapter As OleDbDataAdapter
            Dim MyCommand As New OleDbCommand
            Dim sSQL As String = ""

            MyConn.Str_Conexion = _strConexion
            _Conn = MyConn.AbrirConexion
            MyCommand.Connection = _Conn

            'Segun el tipo de Libro Determina toda la SQL
            If _TipoLibro = "GUIA" Then
                'Genera Libro de Guias
                sSQL = "Genera_LGuias_Certificacion" _
                       & " @AnoMes=?" _
                       & ", @trackID=?" _
                       & ", @PerSalida=?"
                MyCommand.Parameters.AddWithValue("@AnoMes", If(_Periodo, ""))
                MyCommand.Parameters.AddWithValue("@trackID", If(_TrackID, ""))
                MyCommand.Parameters.AddWithValue("@PerSalida", If(Periodo_Salida, ""))

            Else
                If _TipoLibro = "VENTA" Then
                    'Genera Libro de Ventas
                    sSQL = "Genera_LVentas_Certificacion" _
                           & " @AnoMes=?" _
                           & ", @trackID=?" _
                           & ", @PerSalida=?"
                    MyCommand.Parameters.AddWithValue("@AnoMes", If(_Periodo, ""))
                    MyCommand.Parameters.AddWithValue("@trackID", If(_TrackID, ""))
                    MyCommand.Parameters.AddWithValue("@PerSalida", If(Periodo_Salida, ""))
                Else
                    'Genera Libro de Compras
                    sSQL = "Genera_LCompra_Certificacion" _
                           & " @AnoMes=?"
                    ' The purchase procedure receives only the period; TrackID and Periodo_Salida
                    ' are ignored for it.
                    MyCommand.Parameters.AddWithValue("@AnoMes", If(_Periodo, ""))
                End If
            End If

            MyCommand.CommandText = sSQL
            MyDataAdapter = New OleDbDataAdapter(MyCommand)
            dsLibroCV.Clear()
            MyDataAdapter.Fill(dsLibroCV)
            If dsLibroCV.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            MyConn.CerrarConexion(_Conn)
            MyDataAdapter.Dispose()
            dsLibroCV.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            _Error = ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' Deletes a book by sending an XML description of it to Fact_Elimina_Libro; does not touch
    ''' Existe or the DataSets.
    ''' </summary>
    Public Sub Eliminar_Libro()
        _Error = ""

        ' When validation fails, msgError already holds the reasons and nothing is sent.
        If Validar_Datos() Then
            Try
                Dim Obj As New Conection.Conexion
                Dim MyXML As String = ""

                MyXML = "<?xml version='1.0'?>"
                MyXML &= "<ENVIOSQL></ENVIOSQL>"

                ' Produces the root ENVIOSQL element that Armar_XML_EliminacionDoctos appends to.
                _docxml.LoadXml(MyXML)
                Armar_XML_EliminacionDoctos()
                ' The XML text is wrapped in single quotes and every embedded apostrophe is
                ' doubled, e.g. O'X becomes O''X, so it forms one SQL string literal.
                Obj.Execute("Fact_Elimina_Libro", "'" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
                ' A failure reported by the helper is rethrown so that it gets the same prefixed
                ' message as any other exception.
                If Obj.getError <> "" Then
                    Throw New System.Exception(Obj.getError)
                End If
            Catch ex As Exception
                _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Unset fields compare equal to "" in VB, so Nothing also fails; both messages can accumulate
    ''' in one call.
    ''' </summary>
    Private Function Validar_Datos() As Boolean
        _Error = ""
        If _Periodo = "" Then
            _Error &= "- Debe ingresar el periodo del libro" & vbCrLf
        End If
        If _TipoLibro = "" Then
            _Error &= "- Debe ingresar el Tipo de Libro" & vbCrLf
        End If

        If _Error = "" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Yields &lt;EliminacionLibro XML_TipoLibro=.. XML_Periodo=.. XML_Correlativo=../&gt; under
    ''' the root; Periodo is sent in whatever form the field currently holds.
    ''' </summary>
    Private Sub Armar_XML_EliminacionDoctos()
        Dim xmlE As Xml.XmlElement
        xmlE = _docxml.CreateElement("EliminacionLibro")
        xmlE.Attributes.Append(Agregar_Atributo("XML_TipoLibro", _TipoLibro))
        xmlE.Attributes.Append(Agregar_Atributo("XML_Periodo", _Periodo))
        ' The Integer correlative is implicitly converted to text, e.g. 5 becomes "5".
        xmlE.Attributes.Append(Agregar_Atributo("XML_Correlativo", _Corr))
        _docxml.DocumentElement.AppendChild(xmlE)
    End Sub

    ''' <summary>
    ''' The attribute is created by _docxml, so it can only be attached to elements of that same
    ''' document.
    ''' </summary>
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As Xml.XmlAttribute
        Dim NuevoAtt As Xml.XmlAttribute


        NuevoAtt = _docxml.CreateAttribute(nombre)
        NuevoAtt.Value = valor

        Return NuevoAtt
    End Function

    ''' <summary>
    ''' Runs a fixed, parameterless procedure into dsDoctosSP and shares Existe and msgError with
    ''' the other queries.
    ''' </summary>
    Public Sub BuscarDoctosSinProveedor()
        dsDoctosSP.Clear()

        _Error = ""
        Try
            Dim MyConn As New Conection.Conexion
            Dim MyDataAdapter As OleDbDataAdapter
            Dim sSQL As String

            MyConn.Str_Conexion = _strConexion
            _Conn = MyConn.AbrirConexion
            sSQL = "Fact_Documentos_Sin_Proveedor"

            ' The adapter builds its own command from the text and connection; no parameters are
            ' added.
            MyDataAdapter = New OleDbDataAdapter(sSQL, _Conn)
            dsDoctosSP.Clear()
            MyDataAdapter.Fill(dsDoctosSP)
            If dsDoctosSP.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            MyConn.CerrarConexion(_Conn)
            MyDataAdapter.Dispose()
            dsDoctosSP.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            _Error = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Same period normalisation as BuscarMasivo, but calls Fact_Buscar_LibroCV_Excel with only
    ''' period, type and correlative; Orden and Forma are not sent.
    ''' </summary>
    Public Sub LibroCV_Excel()
        dsLibroCV.Clear()

        _Error = ""
        Try
            Dim MyConn As New Conection.Conexion
            Dim MyDataAdapter As OleDbDataAdapter
            Dim MyCommand As OleDbCommand
            Dim sSQL As String

            _Periodo = _Periodo.Replace("/", "-")

            ' Example: "11-2023" becomes "2023-11"; see BuscarMasivo for the full rule.
            If InStr(_Periodo, "-") = 3 Then
                If _Periodo <> "" Then
                    Dim Mm As String = Mid(_Periodo, 1, 2)
                    Dim Aa As String = Mid(_Periodo, 4, 4)
                    _Periodo = Aa & "-" & Mm
                End If
            End If
            MyConn.Str_Conexion = _strConexion
            _Conn = MyConn.AbrirConexion
            sSQL = "Fact_Buscar_LibroCV_Excel" _
                        & " @Periodo=?" _
                        & ", @TipoLibro=?" _
                        & ", @Corr=?"

            MyCommand = New OleDbCommand(sSQL, _Conn)
            MyCommand.Parameters.AddWithValue("@Periodo", If(_Periodo, ""))
            MyCommand.Parameters.AddWithValue("@TipoLibro", If(_TipoLibro, ""))
            MyCommand.Parameters.AddWithValue("@Corr", _Corr)

            MyDataAdapter = New OleDbDataAdapter(MyCommand)
            dsLibroCV.Clear()
            MyDataAdapter.Fill(dsLibroCV)
            If dsLibroCV.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            MyConn.CerrarConexion(_Conn)
            MyDataAdapter.Dispose()
            dsLibroCV.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            _Error = ex.Message
        End Try

    End Sub
End Class
