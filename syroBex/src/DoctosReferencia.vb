' Loads reference document types from a stored procedure and binds them to a WinForms ComboBox or
' a DataGridViewComboBoxColumn. Both fill routines reset the search options to "A", call
' BuscarDatos with the caller's DataSet and raise any error that BuscarDatos recorded in _Error.
' BuscarDatos passes Orden and Forma as quoted procedure parameters, fills the DataSet and records
' in _Existe whether rows came back. A placeholder row with code 0 can be appended before binding.
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports Conection.Conexion

Public Class DoctosReferencia

    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""
    Public dsTipoDocto As New DataSet, dsEstados As New DataSet
    Private _Elect As String = "1"
    Private _Existe As Boolean = False
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    Private _Conn As OleDbConnection = Nothing

    Private FiltroIn As String

#Region "Propiedades Públicas"

    Public Property strConexion() As String
        Set(ByVal Value As String)
            _strConexion = Value
        End Set
        Get
            strConexion = _strConexion
        End Get
    End Property

    Public Property Orden() As String
        Set(ByVal value As String)
            _BOrden = value
        End Set
        Get
            Orden = _BOrden
        End Get
    End Property

    Public Property Forma() As String
        Set(ByVal Value As String)
            _BForma = Value
        End Set
        Get
            Forma = _BForma
        End Get
    End Property

    Public Property BuscarTXT() As String
        Set(ByVal Value As String)
            _BBuscarTXT = Value
        End Set
        Get
            BuscarTXT = _BBuscarTXT
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Errors are stored in _Error rather than thrown. The fill routines raise the stored error
    ''' instead of binding the DataSet.
    ''' </summary>
    Public Sub BuscarDatos(ByRef ds As DataSet)
        Dim strSQL As String

        dsEstados.Clear()
        ' Resetting here keeps a message left over from an earlier call from being raised by the
        ' fill routines.
        _Error = ""
        _Conn = Nothing
        Dim dp As OleDbDataAdapter = Nothing

        Try
            Dim cx As New Conection.Conexion
            cx.Str_Conexion = _strConexion
            _Conn = cx.AbrirConexion
            strSQL = "Fact_Buscar_Referencias"
            ' With both options at "A" the text becomes Fact_Buscar_Referencias @Orden='A',
            ' @Forma='A'. Quotes in the values are doubled so they cannot end the literal.
            strSQL = strSQL & " @Orden='" & Replace(_BOrden, "'", "''") & "'"
            strSQL = strSQL & ", @Forma='" & Replace(_BForma, "'", "''") & "'"
            'Adaptador con .SelectCommand
            dp = New OleDbDataAdapter(strSQL, _Conn)
            ' The caller's DataSet is emptied first so old rows are not kept alongside the new
            ' result.
            ds.Clear()
            dp.Fill(ds)

            ' If the procedure returns no result set, Tables(0) throws, and the Catch stores that
            ' message in _Error.
            If ds.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If

            cx.CerrarConexion(_Conn)
            dp.Dispose()
            ds.Dispose()
        Catch ex As Exception
            ' Failures are recorded rather than thrown, so callers must check _Error after each
            ' call.
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Dispose()
            If dp IsNot Nothing Then dp.Dispose()
        End Try
    End Sub

    Public Sub Llenar_cboRef(ByRef cbo As ComboBox, ByRef dsDoc As DataSet, Optional ByVal AgregaVacio As Boolean = False)
        Dim drw As DataRow

        dsEstados.Clear()

        Try
            ' These defaults overwrite any values set through Orden, Forma or BuscarTXT before the
            ' call.
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""
            BuscarDatos(dsDoc)
            ' Turns the recorded error into an exception, so nothing is bound after a failed
            ' query.
            If Not String.IsNullOrEmpty(_Error) Then Throw New Exception(_Error)

            ' The placeholder is added to the DataTable itself, so it becomes a bound item. For
            ' example, three fetched rows become four items, with "-- vacio --" and code 0 last.
            If AgregaVacio Then
                drw = dsDoc.Tables(0).NewRow
                drw.Item("TDRE_DESCRIPCION") = "-- vacio --"
                drw.Item("TDRE_CODIGO") = 0
                dsDoc.Tables(0).Rows.Add(drw)
            End If
            ' Binding happens only when rows exist; with an empty result and no placeholder, the
            ' combo keeps its previous DataSource.
            If dsDoc.Tables(0).Rows.Count > 0 Then
                cbo.DataSource = dsDoc.Tables(0)
                cbo.DisplayMember = "TDRE_DESCRIPCION"
                cbo.ValueMember = "TDRE_CODIGO"
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Performs the same steps as Llenar_cboRef, but binds a grid combo column so each cell offers
    ''' the same descriptions and codes.
    ''' </summary>
    Public Sub Llenar_cboRefgrd(ByRef cbo As DataGridViewComboBoxColumn, ByRef dsDoc As DataSet, Optional ByVal AgregaVacio As Boolean = False)
        Dim drw As DataRow

        dsEstados.Clear()

        Try
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""
            BuscarDatos(dsDoc)
            If Not String.IsNullOrEmpty(_Error) Then Throw New Exception(_Error)

            If AgregaVacio Then
                drw = dsDoc.Tables(0).NewRow
                drw.Item("TDRE_DESCRIPCION") = "-- vacio --"
                drw.Item("TDRE_CODIGO") = 0
                dsDoc.Tables(0).Rows.Add(drw)
            End If
            ' As above, the column's binding is left untouched when there are no rows to show.
            If dsDoc.Tables(0).Rows.Count > 0 Then
                cbo.DataSource = dsDoc.Tables(0)
                cbo.DisplayMember = "TDRE_DESCRIPCION"
                cbo.ValueMember = "TDRE_CODIGO"
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

End Class
