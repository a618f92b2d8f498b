' Looks up and saves cargo/abono records through stored procedures, and fills a Windows Forms
' ComboBox with them. Buscar sends Codigo and BuscarTXT to a search procedure and fills the public
' dsCargoAbono. It copies the first row into the dtoCargoAbono property and sets Existe. Grabar
' serializes that DTO to a string and passes it to an update procedure. Llenar_ComboBoxWin runs
' the search and binds its table to the combo. strConexion must be set before any call, because
' every method opens its connection from it.
#Region " Imports "
Imports System
Imports System.Xml
Imports System.ComponentModel
Imports System.Data
Imports System.Data.OleDb
Imports System.Windows.Forms
#End Region

Public Class CargoAbonoWeb

#Region " Variables "
    Private _Codigo As Integer = 0
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""
    Private _Vigencia As String = ""
    Private _Existe As Boolean = False
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    Private _Conn As OleDbConnection = Nothing
    Public dsCargoAbono As New DataSet
    Private _dtDatos As New DataTable
    Private _docxml As New XmlDocument
    Private _dtoCargoAbono As New dtoCargoAbono
#End Region

#Region " Propiedades "
    Public Property dtoCargoAbono() As dtoCargoAbono
        Get
            Return _dtoCargoAbono
        End Get
        Set(ByVal value As dtoCargoAbono)
            _dtoCargoAbono = value
        End Set
    End Property
    Public Property Codigo() As Integer
        Get
            Return Me._Codigo
        End Get
        Set(ByVal Value As Integer)
            Me._Codigo = Value
        End Set
    End Property
    Public Property strConexion() As String
        Get
            Return Me._strConexion
        End Get
        Set(ByVal Value As String)
            Me._strConexion = Value
        End Set
    End Property
    Public Property Orden() As String
        Get
            Return Me._BOrden
        End Get
        Set(ByVal Value As String)
            Me._BOrden = Value
        End Set
    End Property
    Public Property Forma() As String
        Get
            Return Me._BForma
        End Get
        Set(ByVal Value As String)
            Me._BForma = Value
        End Set
    End Property
    Public Property BuscarTXT() As String
        Get
            Return Me._BBuscarTXT
        End Get
        Set(ByVal Value As String)
            Me._BBuscarTXT = Value
        End Set
    End Property
    Public ReadOnly Property Existe() As Boolean
        Get
            Return Me._Existe
        End Get
    End Property
#End Region

#Region " Metodos "
    ''' <summary>
    ''' Clearing dsCargoAbono first keeps rows from an earlier search from piling up in the same
    ''' DataSet.
    ''' </summary>
    Public Sub Buscar(Optional ByVal Vigencia As String = "")
        dsCargoAbono.Clear()
        Dim Conn As Conection.Conexion = Nothing
        Dim da As OleDbDataAdapter = Nothing
        _Conn = Nothing
        Try
            Conn = New Conection.Conexion
            Conn.Str_Conexion = _strConexion

            _Conn = Conn.AbrirConexion
            ' Codigo goes in as a bare number. In BuscarTXT each single quote is doubled, so
            ' O'Neil becomes O''Neil inside the quoted literal.
            da = New OleDbDataAdapter("EVRETIX_Buscar_CARGOABONO_POS  @Codigo=" & _Codigo & ", @Descripcion='" & Replace(_BBuscarTXT, "'", "''") & "'", _Conn)
            da.Fill(dsCargoAbono)

            ' Tables(0) is read directly, so the procedure must return a result set even when
            ' nothing matches. Only the first row is copied; any other rows stay in dsCargoAbono.
            If dsCargoAbono.Tables(0).Rows.Count > 0 Then
                ' A new DTO is built on a hit so that no field from an earlier hit is left behind.
                ' When nothing matches, the old DTO is kept as it was.
                _dtoCargoAbono = New dtoCargoAbono
                _dtoCargoAbono.CABO_CODIGO = dsCargoAbono.Tables(0).Rows(0).Item("CABO_CODIGO")
                _dtoCargoAbono.CABO_DESCRIPCION = dsCargoAbono.Tables(0).Rows(0).Item("CABO_DESCRIPCION")
                _dtoCargoAbono.CABO_TIPO = dsCargoAbono.Tables(0).Rows(0).Item("CABO_TIPO")
                _dtoCargoAbono.CABO_VIGENCIA = dsCargoAbono.Tables(0).Rows(0).Item("CABO_VIGENCIA")

                _Existe = True
            Else
                _Existe = False
            End If

            dsCargoAbono.Dispose()
        Catch ex As Exception
            Throw New Exception(ex.Message)
        Finally
            ' The Finally block runs even when Fill throws. The connection is closed through the
            ' same Conexion object that opened it.
            If da IsNot Nothing Then da.Dispose()
            If Conn IsNot Nothing Then Conn.CerrarConexion(_Conn)
        End Try
    End Sub

    ''' <summary>
    ''' Conexion reports failures through getError rather than by throwing, so the error is checked
    ''' and turned into an exception. The outer message contains &lt;BR&gt; so that it shows as
    ''' HTML.
    ''' </summary>
    Public Sub Grabar()
        Try
            Dim cn As New Conection.Conexion
            Dim Cadena As String = Conection.Serializar.SerializeObjeto(Of dtoCargoAbono)(_dtoCargoAbono)
            cn.Execute("EVRETIX_Actualiza_CargosAbonos_POS", "'" & Replace(Cadena, "'", "''") & "'", _strConexion)

            If cn.getError <> "" Then
                Throw New Exception(cn.getError)
            End If
        Catch ex As Exception
            Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
        End Try
    End Sub

    Public Sub Llenar_ComboBoxWin(ByRef cbo As ComboBox, ByRef ds As DataSet, Optional ByVal AgregaVacio As Boolean = False)
        Try
            ' The search uses the current Codigo and BuscarTXT, so those filters also limit what
            ' the combo lists.
            Buscar(True)
            If AgregaVacio Then
                Dim dr As DataRow = dsCargoAbono.Tables(0).NewRow()
                ' The placeholder row has code 0 and is added to the same table that gets bound.
                ' Sorting its DefaultView orders the combo by description.
                dr("CABO_DESCRIPCION") = "-- vacio --"
                dr("CABO_CODIGO") = 0
                dsCargoAbono.Tables(0).Rows.Add(dr)
                dsCargoAbono.Tables(0).DefaultView.Sort = "CABO_DESCRIPCION ASC"
            End If

            ' When there are no rows, the combo's existing DataSource is left in place.
            If (dsCargoAbono.Tables(0).Rows.Count > 0) Then
                cbo.DataSource = dsCargoAbono.Tables(0)
                cbo.DisplayMember = "CABO_DESCRIPCION"
                cbo.ValueMember = "CABO_CODIGO"
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

#End Region

End Class
