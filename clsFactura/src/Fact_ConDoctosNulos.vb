' Runs stored-procedure searches for documents over an OLE DB connection and reports the outcome
' through Existe and msgError. ConDoctosNulos collects filters in properties, normalises the
' number range and the customer RUT, and then fills its own public dsConEstVentas. ConDoctosProv
' does the same for supplier documents, but it fills a DataSet passed in by the caller and picks
' one of two procedures depending on whether FechaDesde is set. In both classes a RUT validation
' error stops the query, and strConexion must be set before BuscarMasivo is called. Option Compare
' Text makes the string comparisons in this file case-insensitive.
Option Compare Text

Imports System.Xml
Imports System.Data.OleDb
Imports Conection
Imports clsValviria



''' <summary>
''' Holds search filters and document header fields. BuscarMasivo is the only member that talks to
''' the database; every other member is a plain property or helper.
''' </summary>
Public Class ConDoctosNulos
    Private _RutCliente As String = ""
    Private _CodEmpresa As Int32 = 0

    ''' <summary>
    ''' Although the field is typed String, it is initialised from the number 0, so it starts as "0"
    ''' rather than empty. _NroDocto below behaves the same way.
    ''' </summary>
    Private _TipoDoc As String = 0

    Private _NroDocto As String = 0
    Private _Estado As Int32 = 0
    Private _Receptor As String = ""
    ''' <summary>
    ''' _NroDes and _NroHas bound the document-number range sent to the procedure. BuscarMasivo can
    ''' overwrite _NroHas in place, so the widened value stays visible through NroHas after the
    ''' call.
    ''' </summary>
    Private _NroDes As Int32 = 0
    Private _NroHas As Int32 = 0
    Private _FechaD As String = Nothing
    Private _FechaH As String = Nothing
    ''' <summary>
    ''' Assigning Nothing to a Date gives Date.MinValue, not a null, so these date fields always
    ''' hold a real value.
    ''' </summary>
    Private _FechaEmision As Date = Nothing
    Private _FechaVcto As Date = Nothing
    Private _RutReceptor As New clsValviria.RUT
    Private _NroReferencia As String = ""
    Private _TipoDoctoReferencia As String = ""
    Private _FecReferencia As Date = Nothing
    Private _TipoDoctoDescripcion As String = ""
    Private _Direccion_Despacho As String = ""

    Private _Direccion_Facturacion As String = ""
    Private _Giro As String = ""
    Private _Telefono As String = ""
    Private _Num_Orden As String
    Private _SubTotal As Double = 0
    Private _Afecto As Double = 0
    Private _Exento As Double = 0
    Private _PorDescto As Double = 0
    Private _MtoDesctoAfecto As Int64 = 0
    Private _MtoDesctoExento As Int64 = 0
    Private _TotalDescto As Double = 0
    Private _Neto As Double = 0
    Private _PorIva As Double = 0
    Private _MontoIVA As Double = 0
    Private _TotalDocto As Double = 0
    Private _SaldoDocto As Double
    Private _EstadoDocto As Int32 = 0
    Private _Pais As String = ""
    Private _Cuidad As String = ""
    Private _Region As String = ""
    Private _Provincia As String = ""
    Private _Comuna As String = ""

    Private _NombPais As String = ""
    Private _NombCuidad As String = ""
    Private _NombRegion As String = ""
    Private _NombProvincia As String = ""
    Private _NombComuna As String = ""
    Private _DescListaPrecio As String = ""
    Private _TipDoctoRef As String = ""
    Private _NroDoctoRef As String = ""


    Private _detalle As New ArrayList
    Private _RUT As Int64
    Private _DV As String
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""
    Private _Existe As Boolean = False
    ''' <summary>
    ''' _Error is Nothing until the first search. BuscarMasivo then resets it to "", so callers can
    ''' test for an empty string after a call.
    ''' </summary>
    Private _Error As String = Nothing


    Private _strConexion As String = Nothing
    Private _Conn As OleDbConnection = Nothing

    Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal Value As String)
            _strConexion = Value
        End Set
    End Property
    ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get

    End Property

    ''' <summary>
    ''' ConDoctosNulos.BuscarMasivo never throws on failure, so a non-empty msgError after the call
    ''' is the caller's only sign that validation or the query failed.
    ''' </summary>
    ReadOnly Property msgError() As String
        Get
            Return _Error
        End Get

    End Property

    ''' <summary>
    ''' BuscarMasivo writes its result here. The first table holds the rows of the first result set
    ''' returned by the procedure.
    ''' </summary>
    Public dsConEstVentas As New DataSet
    Private _dtDatos As New DataTable
    Private _docxml As New XmlDocument

    ''' <summary>
    ''' Builds the item table schema of eight typed columns. Exento is Boolean while the others are
    ''' strings or doubles, so rows must supply values convertible to those types.
    ''' </summary>
    Public Sub New()

        _dtDatos.Columns.Add("UnidMedida", GetType(String))
        _dtDatos.Columns.Add("Codigo", GetType(String))
        _dtDatos.Columns.Add("Descripcion", GetType(String))
        _dtDatos.Columns.Add("Cantidad", GetType(Double))
        _dtDatos.Columns.Add("PUnitario", GetType(Double))
        _dtDatos.Columns.Add("MtoDcto", GetType(Double))
        _dtDatos.Columns.Add("TotalLinea", GetType(Double))
        _dtDatos.Columns.Add("Exento", GetType(Boolean))

    End Sub

    ''' <summary>
    ''' The setter replaces the whole table. The new table does not have to match the schema built
    ''' in New, and Inicializar_Tabla_Items then clears whichever table is current.
    ''' </summary>
    Public Property TablaDetalle() As DataTable
        Get
            Return Me._dtDatos
        End Get
        Set(ByVal Value As DataTable)
            Me._dtDatos = Value
        End Set
    End Property

    ''' <summary>
    ''' Removes the rows but keeps the columns, so the table can be refilled without rebuilding its
    ''' schema.
    ''' </summary>
    Public Sub Inicializar_Tabla_Items()

        Me._dtDatos.Rows.Clear()

    End Sub

   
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
    Property BuscarTXT() As String
        Get
            Return _BBuscarTXT
        End Get
        Set(ByVal Value As String)
            _BBuscarTXT = Value
        End Set
    End Property
    ReadOnly Property EstadoDocto() As Integer
        Get
            Return _EstadoDocto
        End Get

    End Property
''' <summary>
''' The Double field is converted to Integer on return, which rounds to the nearest even number at
''' .5. For example, 10.5 gives 10 and 11.5 gives 12.
''' </summary>
Public ReadOnly Property SaldoDocto() As Integer
        Get
            Return _SaldoDocto
        End Get

    End Property
    Public Property TipoDocto() As String
        Get
            Return Me._TipoDoc
        End Get
        Set(ByVal Value As String)
            Me._TipoDoc = Value
        End Set
    End Property
    Public Property NroDocto() As String
        Get
            Return Me._NroDocto
        End Get
        Set(ByVal Value As String)
            Me._NroDocto = Value
        End Set
    End Property
    Public Property NroDes() As Integer
        Get
            Return Me._NroDes
        End Get
        Set(ByVal Value As Integer)
            Me._NroDes = Value
        End Set
    End Property
    Public Property NroHas() As Integer
        Get
            Return Me._NroHas
        End Get
        Set(ByVal Value As Integer)
            Me._NroHas = Value
        End Set
    End Property
    Public Property FechaDesde() As String
        Get
            Return Me._FechaD
        End Get
        Set(ByVal Value As String)
            Me._FechaD = Value
        End Set
    End Property
    Public Property FechaHasta() As String
        Get
            Return Me._FechaH
        End Get
        Set(ByVal Value As String)
            Me._FechaH = Value
        End Set
    End Property

    Public Property NombreReceptor() As String
        Get
            Return Me._Receptor
        End Get
        Set(ByVal Value As String)
            Me._Receptor = Value
        End Set
    End Property
    Public Property RutCliente() As String
        Get
            Return Me._RutCliente
        End Get
        Set(ByVal Value As String)
            Me._RutCliente = Value
        End Set
    End Property
    Public Property CodEmpresa() As Integer
        Get
            Return Me._CodEmpresa
        End Get
        Set(ByVal Value As Integer)
            Me._CodEmpresa = Value
        End Set
    End Property
    Public Property FechaEmision() As Date
        Get
            Return Me._FechaEmision
        End Get
        Set(ByVal Value As Date)
            Me._FechaEmision = Value
        End Set
    End Property

    Public Property FechaVcto() As Date
        Get
            Return Me._FechaVcto
        End Get
        Set(ByVal Value As Date)
            Me._FechaVcto = Value
        End Set
    End Property

    Public Property RutReceptor() As clsValviria.RUT
        Get
            Return Me._RutReceptor
        End Get
        Set(ByVal Value As clsValviria.RUT)
            Me._RutReceptor = Value
        End Set
    End Property
    Public Property NroReferencia() As String
        Get
            Return Me._NroReferencia
        End Get
        Set(ByVal Value As String)
            Me._NroReferencia = Value
        End Set
    End Property

    Public Property TipoDoctoDescripcion() As String
        Get
            Return Me._TipoDoctoDescripcion
        End Get
        Set(ByVal Value As String)
            Me._TipoDoctoDescripcion = Value
        End Set
    End Property

    Public Property TipoDoctoReferencia() As String
        Get
            Return Me._TipoDoctoReferencia
        End Get
        Set(ByVal Value As String)
            Me._TipoDoctoReferencia = Value
        End Set
    End Property

    Public Property FecReferencia() As Date
        Get
            Return Me._FecReferencia
        End Get
        Set(ByVal Value As Date)
            Me._FecReferencia = Value
        End Set
    End Property


    ReadOnly Property SubTotal() As Double
        Get
            Return _SubTotal
        End Get
    End Property

    Property Afecto() As Double
        Get
            Return _Afecto
        End Get
        Set(ByVal Value As Double)
            _Afecto = Value
        End Set
    End Property
    Property Exento() As Double
        Get
            Return _Exento
        End Get
        Set(ByVal Value As Double)
            _Exento = Value
        End Set
    End Property
    Property PorDescto() As Double
        Get
            Return _PorDescto
        End Get
        Set(ByVal Value As Double)
            _PorDescto = Value
        End Set
    End Property
    ReadOnly Property MtoDesctoAfecto() As Int64
        Get
            Return _MtoDesctoAfecto
        End Get

    End Property

    ReadOnly Property MtoDesctoExento() As Int64
        Get
            Return _MtoDesctoExento
        End Get

    End Property


    ''' <summary>
    ''' _TotalDescto is a Double returned as Int64, so the same round-half-to-even conversion
    ''' applies here.
    ''' </summary>
    ReadOnly Property TotalDescto() As Int64
        Get
            Return _TotalDescto
        End Get

    End Property
    ReadOnly Property Neto() As Double
        Get
            Return _Neto
        End Get

    End Property
    ReadOnly Property MontoIva() As Double
        Get
            Return _MontoIVA
        End Get

    End Property
    Property PorIva() As Double
        Get
            Return _PorIva
        End Get
        Set(ByVal Value As Double)
            _PorIva = Value
        End Set
    End Property

    Property TotalDocto() As Double
        Get
            Return _TotalDocto
        End Get
        Set(ByVal Value As Double)
            _TotalDocto = Value
        End Set
    End Property
    Property Direccion_Despacho() As String
        Get
            Return _Direccion_Despacho
        End Get
        Set(ByVal Value As String)
            _Direccion_Despacho = Value
        End Set
    End Property
    Property Direccion_Facturacion() As String
        Get
            Return _Direccion_Facturacion
        End Get
        Set(ByVal Value As String)
            _Direccion_Facturacion = Value
        End Set
    End Property

    Property Num_Orden() As String
        Get
            Return _Num_Orden
        End Get
        Set(ByVal Value As String)
            _Num_Orden = Value
        End Set
    End Property
    ''' <summary>
    ''' The property is a String over an Int32 field. Setting "3" stores 3, while a non-numeric
    ''' string raises InvalidCastException in the setter.
    ''' </summary>
    Property Estado() As String
        Get
            Return _Estado
        End Get
        Set(ByVal Value As String)
            _Estado = Value
        End Set
    End Property
    Property Giro() As String
        Get
            Return _Giro
        End Get
        Set(ByVal Value As String)
            _Giro = Value
        End Set
    End Property
    Property Telefono() As String
        Get
            Return _Telefono
        End Get
        Set(ByVal Value As String)
            _Telefono = Value
        End Set
    End Property
    Property Pais() As String
        Get
            Return _Pais
        End Get
        Set(ByVal Value As String)
            _Pais = Value
        End Set
    End Property
    Property Cuidad() As String
        Get
            Return _Cuidad
        End Get
        Set(ByVal Value As String)
            _Cuidad = Value
        End Set
    End Property
    Property Region() As String
        Get
            Return _Region
        End Get
        Set(ByVal Value As String)
            _Region = Value
        End Set
    End Property
    Property Provincia() As String
        Get
            Return _Provincia
        End Get
        Set(ByVal Value As String)
            _Provincia = Value
        End Set
    End Property
    Property Comuna() As String
        Get
            Return _Comuna
        End Get
        Set(ByVal Value As String)
            _Comuna = Value
        End Set
    End Property

    Property NombPais() As String
        Get
            Return _NombPais
        End Get
        Set(ByVal Value As String)
            _NombPais = Value
        End Set
    End Property
    Property NombCuidad() As String
        Get
            Return _NombCuidad
        End Get
        Set(ByVal Value As String)
            _NombCuidad = Value
        End Set
    End Property
    Property NombRegion() As String
        Get
            Return _NombRegion
        End Get
        Set(ByVal Value As String)
            _NombRegion = Value
        End Set
    End Property
    Property NombProvincia() As String
        Get
            Return _NombProvincia
        End Get
        Set(ByVal Value As String)
            _NombProvincia = Value
        End Set
    End Property
    Property NombComuna() As String
        Get
            Return _NombComuna
        End Get
        Set(ByVal Value As String)
            _NombComuna = Value
        End Set
    End Property
    Property DescListaPrecio() As String
        Get
            Return _DescListaPrecio
        End Get
        Set(ByVal Value As String)
            _DescListaPrecio = Value
        End Set
    End Property
    Property TipDoctoRef() As String
        Get
            Return _TipDoctoRef
        End Get
        Set(ByVal Value As String)
            _TipDoctoRef = Value
        End Set
    End Property
    Property NroDoctoRef() As String
        Get
            Return _NroDoctoRef
        End Get
        Set(ByVal Value As String)
            _NroDoctoRef = Value
        End Set
    End Property
    ''' <summary>
    ''' Runs Fact_Buscar_DoctosNulos with the range, type, dates and customer RUT, and fills
    ''' dsConEstVentas. Afterwards Existe reports whether the first table has rows, and msgError
    ''' carries any validation or database error.
    ''' </summary>
    Public Sub BuscarMasivo()

        Me.dsConEstVentas.Clear()
        Me._Error = ""
        Dim Val As New RUT
        Dim valRut As String = ""

        ' A start without an end becomes an open-ended range. For example, NroDes=100 and NroHas=0
        ' are sent as 100 to 999999999. When NroDes is 0, NroHas is left as the caller set it.
        If Me._NroDes <> 0 Then
            If Me._NroHas = 0 Then
                Me._NroHas = 999999999
            End If
        Else
            Me._NroDes = 0

        End If


        ' The RUT is validated and stored in its formatted form. The body and check digit are kept
        ' even when validation fails. When RutCliente is empty, _RUT is set to 0, so no earlier
        ' customer is sent.
        If Me._RutCliente <> "" Then
            Val.RutValidar(Me._RutCliente)
            Me._RutCliente = Val.Rut_Con_Formato
            ' Errors are appended as a tab, "- ", the message and an HTML line break, so msgError
            ' is meant to be shown in HTML.
            If Val.RutException <> "" Then

                Me._Error = Me._Error & Chr(9) & "- " & Val.RutException & "<BR>"
                valRut = Me._Error

            Else

            End If
            _RUT = Val.RUT
            _DV = Val.DV_Rut
            Me._RutCliente = Val.Rut_Con_Formato

        Else
            _RUT = 0
        End If
        ' valRut is non-empty only when RUT validation failed. In that case no query runs, and
        ' Existe keeps the value from the previous call.
        If valRut = "" Then
            Try
                ' Conexion opens the connection from strConexion. The same Conexion object closes
                ' it again after the fill.
                Dim objConec As New Conexion
                objConec.Str_Conexion = _strConexion

                Me._Conn = objConec.AbrirConexion

                ' The command text is the procedure name followed by named parameters written as
                ' quoted literals. Each value is converted to a string with any apostrophes
                ' doubled, so numbers such as _NroDes and _RUT travel as text. The dates are
                ' passed exactly as the caller supplied them.
                Dim locComand As New OleDbDataAdapter("Fact_Buscar_DoctosNulos " & _
                                                        "@NroDes='" & Replace(Me._NroDes, "'", "''") & "'" & _
                                                        ", @NroHas='" & Replace(Me._NroHas, "'", "''") & "'" & _
                                                        ", @TipoDoc='" & Replace(Me._TipoDoc, "'", "''") & "'" & _
                                                        ", @FechaD='" & Replace(Me._FechaD, "'", "''") & "'" & _
                                                        ", @FechaH='" & Replace(Me._FechaH, "'", "''") & "'" & _
                                                        ", @RutClte='" & Replace(Me._RUT, "'", "''") & "'" _
                                                        , Me._Conn)

                Me.dsConEstVentas.Clear()

                locComand.Fill(Me.dsConEstVentas)
                ' If the procedure returns no result set, Tables(0) raises an exception, which the
                ' Catch below turns into msgError.
                If Me.dsConEstVentas.Tables(0).Rows.Count > 0 Then

                    Me._Existe = True
                Else

                    Me._Existe = False


                End If
                objConec.CerrarConexion(Me._Conn)
                locComand.Dispose()
                ' Disposing the DataSet does not remove its tables, so callers still read the
                ' results from dsConEstVentas.
                Me.dsConEstVentas.Dispose()

            Catch ex As Exception
                ' The exception is swallowed here. Only msgError records it, and Existe is not
                ' reset, so it still holds the previous search's result.
                Me._Error = ex.Message
                If Not Me._Conn Is Nothing Then Me._Conn.Close()
            End Try

        Else

        End If
    End Sub

    ''' <summary>
    ''' Creates an attribute owned by _docxml and sets its value. The attribute is returned
    ''' unattached, so the caller must add it to a node of that same document.
    ''' </summary>
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As XmlAttribute
        Dim XML_Factura As XmlAttribute = _docxml.CreateAttribute(nombre)
        XML_Factura.Value = valor
        Return XML_Factura
    End Function


End Class

''' <summary>
''' Searches supplier documents by type, receiver name, date range and RUT. Unlike ConDoctosNulos,
''' it throws exceptions to report failures.
''' </summary>
Public Class ConDoctosProv
    ''' <summary>
    ''' _TipoDoc is an Int32 behind a String property, so only numeric text can be stored in it.
    ''' </summary>
    Private _TipoDoc As Int32 = 0
    Private _Receptor As String = ""
    Private _FechaD As String = Nothing
    Private _FechaH As String = Nothing

    Private _RutReceptor As String = ""
    Private _RUT As Int64
    Private _DV As String
    Private _Existe As Boolean = False
    Private _Error As String = Nothing


    Private _strConexion As String = Nothing
    Private _Conn As OleDbConnection = Nothing
    Private _docxml As New XmlDocument

    Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal Value As String)
            _strConexion = Value
        End Set
    End Property
    ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get

    End Property

    ReadOnly Property msgError() As String
        Get
            Return _Error
        End Get

    End Property

    ''' <summary>
    ''' Setting TipoDocto to non-numeric text raises InvalidCastException. The getter returns the
    ''' number as text.
    ''' </summary>
    Public Property TipoDocto() As String
        Get
            Return Me._TipoDoc
        End Get
        Set(ByVal Value As String)
            Me._TipoDoc = Value
        End Set
    End Property
    Public Property FechaDesde() As String
        Get
            Return Me._FechaD
        End Get
        Set(ByVal Value As String)
            Me._FechaD = Value
        End Set
    End Property
    Public Property FechaHasta() As String
        Get
            Return Me._FechaH
        End Get
        Set(ByVal Value As String)
            Me._FechaH = Value
        End Set
    End Property
    Public Property RutReceptor() As String
        Get
            Return Me._RutReceptor
        End Get

        Set(ByVal Value As String)
            Me._RutReceptor = Value
        End Set
    End Property
    Public Property NombreReceptor() As String
        Get
            Return Me._Receptor
        End Get
        Set(ByVal Value As String)
            Me._Receptor = Value
        End Set
    End Property
    ''' <summary>
    ''' Fills the caller's DataSet, which is cleared first, and sets Existe. Validation failures and
    ''' database errors are both raised as exceptions carrying only a message, so callers should
    ''' catch them rather than rely on msgError alone.
    ''' </summary>
    Public Sub BuscarMasivo(ByRef dsVerDoctos As DataSet)
        dsVerDoctos.Clear()
        Me._Error = ""
        Dim valRut As String = ""

        Dim Val As New RUT


        ' The same RUT handling as ConDoctosNulos applies. When RutReceptor is empty, _RUT is set
        ' to 0, so no earlier supplier is sent as @RutReceptor.
        If Me._RutReceptor <> "" Then


            Val.RutValidar(Me._RutReceptor)
            Me._RutReceptor = Val.Rut_Con_Formato
            If Val.RutException <> "" Then

                Me._Error = Me._Error & Chr(9) & "- " & Val.RutException & "<BR>"
                valRut = Me._Error

            Else

            End If
            _RUT = Val.RUT
            _DV = Val.DV_Rut
            Me._RutReceptor = Val.Rut_Con_Formato

        Else
            _RUT = 0
        End If
        If valRut = "" Then
            Try
                Dim objConec As New Conexion

                objConec.Str_Conexion = _strConexion
                _Conn = objConec.AbrirConexion

                ' The date range decides which procedure runs. Fact_Buscar_Consulta_Doctos_Prov is
                ' used when FechaDesde is set, and Fact_Buscar_VerDoctos_Prov when it is Nothing.
                If Not IsNothing(Me._FechaD) Then



                    ' Both dates go through CDate with the current culture and are rewritten as
                    ' dd/MM/yyyy. FechaHasta must therefore also be set and parseable whenever
                    ' FechaDesde is; a parse failure ends in the Catch and is rethrown.
                    Dim locComand As New OleDbDataAdapter("Fact_Buscar_Consulta_Doctos_Prov " & _
                                                      "@TipoDoc='" & Replace(Me._TipoDoc, "'", "''") & "'" & _
                                                      ", @Receptor='" & Replace(Me.NombreReceptor, "'", "''") & "'" & _
                                                      ", @FechaD='" & Format(CDate(Me._FechaD), "dd/MM/yyyy") & "'" & _
                                                      ", @FechaH='" & Format(CDate(Me._FechaH), "dd/MM/yyyy") & "'" & _
                                                      ", @RutReceptor='" & Replace(Me._RUT, "'", "''") & "'" _
                                                      , _Conn)

                    dsVerDoctos.Clear()

                    locComand.Fill(dsVerDoctos)
                    If dsVerDoctos.Tables(0).Rows.Count > 0 Then

                        Me._Existe = True
                    Else

                        Me._Existe = False


                    End If
                    objConec.CerrarConexion(_Conn)
                    locComand.Dispose()
                    dsVerDoctos.Dispose()
                Else

                    ' FechaDesde is Nothing on this path, so the dates are passed without parsing.
                    ' The receiver name comes from NombreReceptor, as in the other branch.
                    Dim locComand As New OleDbDataAdapter("Fact_Buscar_VerDoctos_Prov " & _
                                                      "@TipoDoc='" & Replace(Me._TipoDoc, "'", "''") & "'" & _
                                                      ",  @Receptor='" & Replace(Me.NombreReceptor, "'", "''") & "'" & _
                                                      ", @FechaD='" & Replace(Me._FechaD, "'", "''") & "'" & _
                                                      ", @FechaH='" & Replace(Me._FechaH, "'", "''") & "'" & _
                                                      ", @RutReceptor='" & Replace(Me._RUT, "'", "''") & "'" _
                                                      , _Conn)

                    dsVerDoctos.Clear()

                    locComand.Fill(dsVerDoctos)
                    If dsVerDoctos.Tables(0).Rows.Count > 0 Then

                        Me._Existe = True
                    Else

                        Me._Existe = False


                    End If
                    objConec.CerrarConexion(_Conn)
                    locComand.Dispose()
                    dsVerDoctos.Dispose()

                End If


            Catch ex As Exception
                ' The error is stored in msgError and the connection closed before a new exception
                ' is thrown. That exception repeats only the message text.
                Me._Error = ex.Message
                If Not _Conn Is Nothing Then _Conn.Close()
                Throw New Exception(ex.Message)
            End Try
        Else
            ' A RUT validation error is raised with the accumulated _Error text, including its tab
            ' and "<BR>" formatting, and no connection is opened.
            Throw New Exception(_Error)
        End If

    End Sub


End Class
