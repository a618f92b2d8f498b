' Looks up a supplier's kardex movements by running FACT_BUSCAR_KARDEX_PROV through an OLE DB
' adapter, leaving the rows in the public dsKardexProv DataSet. A caller sets strConexion,
' FchaDes, FchaHas and RutPro, calls BuscarMasivo, then reads Existe and msgError. The flow
' matches ConKardexClte, except that there is no billing-address filter and the error path also
' closes the connection through Conexion. A failed call leaves the exception text in msgError and
' Existe at whatever it was before.
Option Compare Text
Option Strict Off
Imports System.Data.OleDb
Imports Conection.Conexion
Imports Microsoft.VisualBasic
Imports System.Xml
Imports System.Data.SqlClient
Public Class ConKardexProv
    'Propiedades
    '------------------
    Private _FchaDes As String = Nothing
    Private _FchaHas As String = Nothing
    Private _RUTProv As New clsValviria.RUT
    ''' <summary>
    ''' _RutPro is the only supplier value that reaches the query; RUTProv, CodProv and Nombre_Prov
    ''' are only stored.
    ''' </summary>
    Private _RutPro As String
    Private _CodProv As Integer
    Private _NombreProv As String
    Private _NroComprobante As String = Nothing
    Private _TipoDocumento As Integer
    Private _IdTipoDoctoPago As Integer
    ''' <summary>
    ''' _IdBanco is a String behind an Integer property; Option Strict Off makes the getter and
    ''' setter convert implicitly.
    ''' </summary>
    Private _IdBanco As String
    Private _FchPago As String
    Private _FchCobro As String
    Private _NroDoctoPago As String
    ''' <summary>
    ''' Nothing assigned to a Double is 0.
    ''' </summary>
    Private _MontoPago As Double = Nothing
    Private _TipoBusqueda As String = Nothing
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""
    ''' <summary>
    ''' Starts False, since Nothing on a Boolean is False.
    ''' </summary>
    Private _Existe As Boolean = Nothing
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    Private _Conn As OleDb.OleDbConnection = Nothing
    ''' <summary>
    ''' Filled by BuscarMasivo and reused between calls.
    ''' </summary>
    Public dsKardexProv As New DataSet
    Private _dtDatos As New DataTable
    Private _docxml As New XmlDocument
    Private StrXML As String
    Private docElemento As XmlElement

    ''' <summary>
    ''' Gives _dtDatos the same nine columns as the customer class, including CLTE_RUT and
    ''' DESC_CLTE; the table is exposed through TablaDDatos and can be replaced wholesale.
    ''' </summary>
    Public Sub New()
        _dtDatos.Columns.Add("Sel", GetType(String))
        _dtDatos.Columns.Add("TIPO_DOCTO", GetType(Int32))
        _dtDatos.Columns.Add("DESC_DOCTO", GetType(String))
        _dtDatos.Columns.Add("NRO_DOCTO", GetType(String))
        _dtDatos.Columns.Add("FACT_FECHA_VCTO", GetType(String))
        _dtDatos.Columns.Add("CLTE_RUT", GetType(String))
        _dtDatos.Columns.Add("DESC_CLTE", GetType(String))
        _dtDatos.Columns.Add("MONTO_DOCTO", GetType(Double))
        _dtDatos.Columns.Add("MontoAbono", GetType(Double))
    End Sub

    '--- Facturas Asociadas ---
#Region "Facturas asociadas al Abono"
    Property TablaDDatos() As DataTable
        Get
            Return _dtDatos
        End Get
        Set(ByVal value As DataTable)
            _dtDatos = value
        End Set
    End Property
#End Region

    'Get y Set
    '------------------
    Public Property FchaDes() As String
        Get
            Return _FchaDes
        End Get
        Set(ByVal value As String)
            _FchaDes = value
        End Set
    End Property
    Public Property FchaHas() As String
        Get
            Return _FchaHas
        End Get
        Set(ByVal value As String)
            _FchaHas = value
        End Set
    End Property
    Public Property RUTProv() As clsValviria.RUT
        Get
            Return _RUTProv
        End Get
        Set(ByVal value As clsValviria.RUT)
            _RUTProv = value
        End Set
    End Property
    Public Property RutPro() As String
        Get
            Return _RutPro
        End Get
        Set(ByVal value As String)
            _RutPro = value
        End Set
    End Property
    Public Property CodProv() As Integer
        Get
            Return _CodProv
        End Get
        Set(ByVal value As Integer)
            _CodProv = value
        End Set
    End Property
    Public Property Nombre_Prov() As String
        Get
            Return _NombreProv
        End Get
        Set(ByVal value As String)
            _NombreProv = value
        End Set
    End Property
    Public Property NroComprobante() As String
        Get
            Return _NroComprobante
        End Get
        Set(ByVal value As String)
            _NroComprobante = value
        End Set
    End Property
    Public Property TipoDocumento() As Integer
        Get
            Return _TipoDocumento
        End Get
        Set(ByVal value As Integer)
            _TipoDocumento = value
        End Set
    End Property
    Public Property IdTipoDoctoPago() As Integer
        Get
            Return _IdTipoDoctoPago
        End Get
        Set(ByVal value As Integer)
            _IdTipoDoctoPago = value
        End Set
    End Property
    Public Property IdBanco() As Integer
        Get
            Return _IdBanco
        End Get
        Set(ByVal value As Integer)
            _IdBanco = value
        End Set
    End Property
    Public Property FchPago() As String
        Get
            Return _FchPago
        End Get
        Set(ByVal value As String)
            _FchPago = value
        End Set
    End Property
    Public Property FchCobro() As String
        Get
            Return _FchCobro
        End Get
        Set(ByVal value As String)
            _FchCobro = value
        End Set
    End Property
    Public Property NroDoctoPago() As String
        Get
            Return _NroDoctoPago
        End Get
        Set(ByVal value As String)
            _NroDoctoPago = value
        End Set
    End Property
    Public Property MontoPago() As Double
        Get
            Return _MontoPago
        End Get
        Set(ByVal value As Double)
            _MontoPago = value
        End Set
    End Property
    Public Property TipoBusqueda() As String
        Get
            Return _TipoBusqueda
        End Get
        Set(ByVal value As String)
            _TipoBusqueda = value
        End Set
    End Property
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
    Public Property BuscarTXT() As String
        Get
            Return _BBuscarTXT
        End Get
        Set(ByVal value As String)
            _BBuscarTXT = value
        End Set
    End Property
    Public Sub BuscarMasivo()
        ' Cleared up front so a failed search cannot leave an earlier result in place, and
        ' msgError is reset to empty so an empty value means success.
        Me.dsKardexProv.Clear()
        _Error = ""
        ' Both objects are declared before the Try so the Catch block can close the connection
        ' through SistemaDAO and dispose the adapter; either may still be Nothing if the failure
        ' came early.
        Dim SistemaDAO As Conection.Conexion = Nothing
        Dim MasivoDAO As OleDb.OleDbDataAdapter = Nothing
        Try
            SistemaDAO = New Conection.Conexion
            SistemaDAO.Str_Conexion = _strConexion
            _Conn = SistemaDAO.AbrirConexion
            ' The supplier RUT is passed under the parameter name @RutClte, which is the name the
            ' procedure receives; quotes in the three text values are doubled, and an unset value
            ' is sent as an empty literal.
            MasivoDAO = New OleDb.OleDbDataAdapter("FACT_BUSCAR_KARDEX_PROV @FchaDes='" & Replace(Me._FchaDes, "'", "''") & "', @FchaHas='" & Replace(Me._FchaHas, "'", "''") & "', @RutClte='" & Replace(Me._RutPro, "'", "''") & "'", _Conn)
            ' Fill appends to existing tables, so this second Clear keeps repeated searches from
            ' stacking rows.
            Me.dsKardexProv.Clear()
            MasivoDAO.Fill(Me.dsKardexProv)
            ' Existe depends on the first result table only; a call that returns no table throws
            ' here and ends in the Catch.
            If Me.dsKardexProv.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            ' The connection is closed before the adapter and DataSet are disposed; the
            ' dsKardexProv field still refers to the filled DataSet afterwards.
            SistemaDAO.CerrarConexion(_Conn)
            MasivoDAO.Dispose()
            Me.dsKardexProv.Dispose()
        Catch ex As Exception
            ' Existe is left as it was, so it may describe an earlier search.
            _Error = ex.Message
            If SistemaDAO IsNot Nothing Then SistemaDAO.CerrarConexion(_Conn)
            If MasivoDAO IsNot Nothing Then MasivoDAO.Dispose()
        End Try
    End Sub
End Class
