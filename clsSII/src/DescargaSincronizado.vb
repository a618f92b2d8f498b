' Holds three independent types. DescargaSincronizado calls the Fact_TablaXML stored procedure to
' find the XML_Tabla text stored for the table name in Tabla. It exposes that text as TablaXML and
' records in Existe whether any row came back. strConexion and Tabla must be set before XMLTabla
' is called. DetalleDTE and DetalleImpto only store values through backing fields and properties,
' with no logic of their own.
Option Compare Text

Imports Conection
''' <summary>
''' Each XMLTabla call queries the database again, even when Tabla has not changed since the last
''' call.
''' </summary>
Public Class DescargaSincronizado


    ''' <summary>
    ''' _Tabla is the lookup key; XMLTabla escapes it itself, so callers pass the name unquoted.
    ''' </summary>
    Private _Tabla As String = ""
    ''' <summary>
    ''' Only XMLTabla writes _TablaXML, and it resets it to an empty string at the start, so after a
    ''' failed or empty lookup that is what TablaXML returns.
    ''' </summary>
    Private _TablaXML As String = ""
    ''' <summary>
    ''' _Existe can be set from outside through Existe, but every completed query in XMLTabla
    ''' overwrites it; an exception leaves the earlier value in place.
    ''' </summary>
    Private _Existe As Boolean = False
    Private _strConexion As String = Nothing

    ''' <summary>
    ''' _Conn is kept in a field so the Finally block can close it whether or not the query
    ''' succeeded.
    ''' </summary>
    Private _Conn As OleDb.OleDbConnection = Nothing

    Public Property Tabla() As String
        Get
            ' Assigning to the property name sets the value the getter returns, the same as a
            ' Return.
            Tabla = _Tabla
        End Get
        Set(ByVal value As String)
            _Tabla = value
        End Set
    End Property

    Public ReadOnly Property TablaXML() As String
        Get
            TablaXML = _TablaXML
        End Get
    End Property

    Public Property Existe() As Boolean
        Get
            Existe = _Existe
        End Get
        Set(ByVal value As Boolean)
            _Existe = value
        End Set
    End Property

    Public Property strConexion() As String
        Get
            strConexion = _strConexion
        End Get
        Set(ByVal value As String)
            _strConexion = value
        End Set
    End Property

    ''' <summary>
    ''' Runs Fact_TablaXML for _Tabla and takes XML_Tabla from the first row only, ignoring any
    ''' extra rows. When no row comes back, Existe becomes False and TablaXML stays empty.
    ''' </summary>
    Public Sub XMLTabla()
        _TablaXML = ""
        Dim objCn As Conexion = Nothing
        Dim objrs As DataSet = Nothing
        Dim ObjDa As OleDb.OleDbDataAdapter = Nothing
        Try
            objCn = New Conexion
            objCn.Str_Conexion = _strConexion
            _Conn = objCn.AbrirConexion

            objrs = New DataSet
            ' Single quotes in the table name are doubled inside the quoted literal; for example
            ' a'b is sent as @Tabla='a''b'.
            ObjDa = New OleDb.OleDbDataAdapter("Fact_TablaXML @Tabla='" & Replace(_Tabla, "'", "''") & "'", _Conn)
            objrs.Clear()
            ObjDa.Fill(objrs)

            If objrs.Tables.Item(0).Rows.Count > 0 Then
                _TablaXML = objrs.Tables.Item(0).Rows(0).Item("XML_Tabla").ToString()
                _Existe = True
            Else
                _Existe = False
            End If


        Catch ex As Exception
            ' Only the message is rethrown; the Finally block still closes the connection and
            ' disposes the adapter and DataSet.
            Throw New Exception(ex.Message)

        Finally
            ' Each cleanup step is guarded because an earlier line may have failed before that
            ' object was created.
            If objCn IsNot Nothing Then objCn.CerrarConexion(_Conn)
            If ObjDa IsNot Nothing Then ObjDa.Dispose()
            If objrs IsNot Nothing Then objrs.Dispose()
        End Try

    End Sub

End Class

''' <summary>
''' Stores the values of one detail line without computing or checking them; for example, TotalLinea
''' is not derived from Cantidad and PrecioUnitario.
''' </summary>
Public Class DetalleDTE
    Private _Codigo As String = Nothing
    Private _TpoCodigo As String = Nothing
    Private _DescCorta As String = Nothing
    Private _DescLarga As String = Nothing
    ''' <summary>
    ''' Assigning Nothing to a Double gives its default, so _Cantidad starts at 0.0; the same holds
    ''' for the other numeric fields initialised with Nothing.
    ''' </summary>
    Private _Cantidad As Double = Nothing
    Private _UniMed As String = Nothing
    Private _IdUniMed As String = Nothing
    Private _PrecioUnitario As Double = Nothing
    Private _PorDescto As Double = Nothing
    ''' <summary>
    ''' _TotalDescto and _Exento have no initialiser, so they start at 0 and False.
    ''' </summary>
    Private _TotalDescto As Long
    Private _TotalLinea As Double = Nothing
    Private _Exento As Boolean
    ''' <summary>
    ''' _CodImpto and _Moneda start as empty strings while the other String fields start as Nothing,
    ''' so reading an unset value gives different results depending on the property.
    ''' </summary>
    Private _CodImpto As String = ""
    Private _Impto As Double = Nothing
    Private _MontoImpto As Long = Nothing
    Private _NroDocto As String = Nothing
    Private _TipoDocto As String = Nothing
    Private _PrcOtrMon As Double = Nothing
    Private _Moneda As String = ""


    Public Property CodigoProducto() As String
        Get
            Return _Codigo
        End Get
        Set(ByVal value As String)
            _Codigo = value
        End Set
    End Property


    Public Property TipoCodigo() As String
        Get
            Return _TpoCodigo
        End Get
        Set(ByVal value As String)
            _TpoCodigo = value
        End Set
    End Property

    Public Property DescripcionCorta() As String
        Get
            Return _DescCorta
        End Get
        Set(ByVal value As String)
            _DescCorta = value
        End Set
    End Property


    Public Property DescripcionLarga() As String
        Get
            Return _DescLarga
        End Get
        Set(ByVal value As String)
            _DescLarga = value
        End Set
    End Property

    Public Property Cantidad() As Double
        Get
            Return _Cantidad
        End Get
        Set(ByVal value As Double)
            _Cantidad = value
        End Set
    End Property

    Public Property UnidadMedida() As String
        Get
            Return _UniMed
        End Get
        Set(ByVal value As String)
            _UniMed = value
        End Set
    End Property

    Public Property IdUnidadMedida() As String
        Get
            Return _IdUniMed
        End Get
        Set(ByVal value As String)
            _IdUniMed = value
        End Set
    End Property


    Public Property PrecioUnitario() As Double
        Get
            Return _PrecioUnitario
        End Get
        Set(ByVal value As Double)
            _PrecioUnitario = value
        End Set
    End Property


    Public Property PorcentajeDescto() As Double
        Get
            Return _PorDescto
        End Get
        Set(ByVal value As Double)
            _PorDescto = value
        End Set
    End Property

    Public Property TotalDescto() As Long
        Get
            Return _TotalDescto
        End Get
        Set(ByVal value As Long)
            _TotalDescto = value
        End Set
    End Property


    Public Property TotalLinea() As Double
        Get
            Return _TotalLinea
        End Get
        Set(ByVal value As Double)
            _TotalLinea = value
        End Set
    End Property


    Public Property ExentoImpto() As Boolean
        Get
            Return _Exento
        End Get
        Set(ByVal value As Boolean)
            _Exento = value
        End Set
    End Property

    Public Property Cod_Impto() As String
        Get
            Return _CodImpto
        End Get
        Set(ByVal value As String)
            _CodImpto = value
        End Set
    End Property
    Public Property Impto() As Double
        Get
            Return _Impto
        End Get
        Set(ByVal value As Double)
            _Impto = value
        End Set
    End Property

    Public Property Monto_Impto() As Long
        Get
            Return _MontoImpto
        End Get
        Set(ByVal value As Long)
            _MontoImpto = value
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

    Public Property TipoDocto() As String
        Get
            Return _TipoDocto
        End Get
        Set(ByVal value As String)
            _TipoDocto = value
        End Set
    End Property

    Public Property PrcOtrMon() As Double
        Get
            Return _PrcOtrMon
        End Get
        Set(ByVal value As Double)
            _PrcOtrMon = value
        End Set
    End Property

    Public Property Moneda() As String
        Get
            Return _Moneda
        End Get
        Set(ByVal value As String)
            _Moneda = value
        End Set
    End Property

End Class

''' <summary>
''' Stores the values of one tax line without any logic; its numeric fields start at 0 explicitly
''' and its strings at Nothing.
''' </summary>
Public Class DetalleImpto

    Private _TipDoctoImpto As String = Nothing
    Private _RutProveedorImpto As String = Nothing
    Private _NroDoctoImpto As String = Nothing
    Private _LineaDetalle As String = Nothing
    Private _CodPorc_Impto As String = Nothing
    Private _TotalLinea As Double = 0
    Private _PorcImpto As Double = 0
    Private _ValImpto As Double = 0

    Public Property TipDoctoImpto() As String
        Get
            Return _TipDoctoImpto
        End Get
        Set(ByVal value As String)
            _TipDoctoImpto = value
        End Set
    End Property

    Public Property RutProveedorImpto() As String
        Get
            Return _RutProveedorImpto
        End Get
        Set(ByVal value As String)
            _RutProveedorImpto = value
        End Set
    End Property

    Public Property NroDoctoImpto() As String
        Get
            Return _NroDoctoImpto
        End Get
        Set(ByVal value As String)
            _NroDoctoImpto = value
        End Set
    End Property

    Public Property LineaDetalle() As String
        Get
            Return _LineaDetalle
        End Get
        Set(ByVal value As String)
            _LineaDetalle = value
        End Set
    End Property

    Public Property TotalLinea() As Double
        Get
            Return _TotalLinea
        End Get
        Set(ByVal value As Double)
            _TotalLinea = value
        End Set
    End Property

    Public Property CodPorc_Impto() As String
        Get
            Return _CodPorc_Impto
        End Get
        Set(ByVal value As String)
            _CodPorc_Impto = value
        End Set
    End Property

    Public Property PorcImpto() As Double
        Get
            Return _PorcImpto
        End Get
        Set(ByVal value As Double)
            _PorcImpto = value
        End Set
    End Property

    Public Property ValImpto() As Double
        Get
            Return _ValImpto
        End Get
        Set(ByVal value As Double)
            _ValImpto = value
        End Set
    End Property

End Class
