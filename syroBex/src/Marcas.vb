' Maintains brand records and fills Windows Forms combo boxes with them, through stored procedures
' on an OleDb connection built from strConexion. Buscar loads one brand by Codigo into the DTO,
' and BuscarMasivo fills the public dsDataSet using the Orden, Forma, BuscarTXT and BuscarVigencia
' filters. Grabar and Eliminar send the DTO serialized as XML. The combo fillers reset the order,
' form and text filters to their defaults before querying, which also changes what a later
' BuscarMasivo uses. Every method that opens a connection itself closes it in a Finally block.
Imports System.Data.OleDb
Imports System.Windows.Forms

Public Class Marcas

    ''' <summary>
    ''' Buscar writes the found description and vigencia into this; Grabar and Eliminar serialize it
    ''' whole.
    ''' </summary>
    Private _DTO As New dtoMarcas
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BVigencia As String = ""
    Private _BBuscarTXT As String = ""

    ''' <summary>
    ''' Holds the validation messages built by Validar_Datos or the combo error text; Grabar throws
    ''' it as the exception message when validation fails.
    ''' </summary>
    Private _Error As String = Nothing
    Private _Existe As Boolean = False
    Private _strConexion As String = Nothing
    Private _Conn As OleDbConnection = Nothing

    ''' <summary>
    ''' Public so forms can read results. Buscar and BuscarMasivo fill it without clearing first,
    ''' which is why Llenar_cboMarcaWForms clears it before calling BuscarMasivo.
    ''' </summary>
    Public dsDataSet As New DataSet

    Public Property DTO() As dtoMarcas
        Get
            Return _DTO
        End Get
        Set(ByVal Value As dtoMarcas)
            _DTO = Value
        End Set
    End Property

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

    Public Property BuscarVigencia() As String
        Get
            Return _BVigencia
        End Get
        Set(ByVal Value As String)
            _BVigencia = Value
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

    Public Sub Buscar()
        Try
            Dim cnn As New Conection.Conexion
            cnn.Str_Conexion = strConexion
            _Conn = cnn.AbrirConexion
            Try
                ' In VB, = Nothing compares against the type's default value, so an unset Codigo
                ' is rejected before any query is sent. The check comes after the connection
                ' opens, so the Finally still closes it.
                If _DTO.Codigo = Nothing Then
                    Throw New Exception("- Debe ingresar el código de la Marca (numerico de dos digitos enteros entr 1 y 99 inclusive)." & vbCrLf)
                End If
                ' Codigo is concatenated unquoted, so it must render as a bare number; a code of 7
                ' gives @IdCodigo=7.
                Dim DataAdapter As New System.Data.OleDb.OleDbDataAdapter("Courier_Buscar_Marcas  @IdCodigo=" & _DTO.Codigo, _Conn)
                DataAdapter.Fill(dsDataSet)
                If dsDataSet.Tables(0).Rows.Count > 0 Then
                    ' Only the first row is copied into the DTO. With no match, the description is
                    ' blanked and Vigencia set to N, so values from an earlier search are not left
                    ' in the DTO.
                    _DTO.Descripcion = dsDataSet.Tables(0).Rows(0).Item("MARC_DESCRIPCION")
                    _DTO.Vigencia = dsDataSet.Tables(0).Rows(0).Item("MARC_VIGENCIA")
                    _Existe = True
                Else
                    _DTO.Descripcion = ""
                    _DTO.Vigencia = "N"
                    _Existe = False
                End If
                DataAdapter.Dispose()
                dsDataSet.Dispose()
            Catch ex As Exception
                Throw New Exception(ex.Message)
            Finally
                cnn.CerrarConexion(_Conn)
            End Try
        Catch exs As Exception
            Throw New Exception(exs.Message)
        End Try
    End Sub
    Public Sub BuscarMasivo()
        Try
            Dim cnn As New Conection.Conexion
            cnn.Str_Conexion = strConexion
            _Conn = cnn.AbrirConexion
            Try
                ' Each filter value has its single quotes doubled, so text such as a'b stays
                ' inside one literal. @IdCodigo is not sent here.
                Dim DataAdapter As New System.Data.OleDb.OleDbDataAdapter("Courier_Buscar_Marcas  @Orden='" & Replace(_BOrden, "'", "''") & "', @Forma='" & Replace(_BForma, "'", "''") & "', @Buscar='" & Replace(_BBuscarTXT, "'", "''") & "', @Vigencia='" & Replace(_BVigencia, "'", "''") & "'", _Conn)
                DataAdapter.Fill(dsDataSet)
                If dsDataSet.Tables(0).Rows.Count > 0 Then
                    _Existe = True
                Else
                    _Existe = False
                End If
                DataAdapter.Dispose()
                dsDataSet.Dispose()
            Catch ex As Exception
                Throw New Exception(ex.Message)
            Finally
                cnn.CerrarConexion(_Conn)
            End Try
        Catch exs As Exception
            Throw New Exception(exs.Message)
        End Try
    End Sub

    Public Sub Grabar()
        ' Validation runs before any database work; when it fails nothing is sent and the
        ' collected messages become the exception text.
        If Validar_Datos() = True Then
            Try
                Dim _Conexion As New Conection.Conexion
                Dim DtoXMl As String = Conection.Serializar.SerializeObjeto(Of dtoMarcas)(_DTO)
                _Conexion.Execute("Courier_Actualiza_Marcas", "'" & Replace(DtoXMl, "'", "''") & "'", _strConexion)
                If _Conexion.getError <> "" Then
                    Throw New Exception(_Conexion.getError)
                End If
            Catch exs As Exception
                Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & exs.Message)
            End Try
        Else
            Throw New Exception(_Error)
        End If
    End Sub

    Private Function Validar_Datos() As Boolean
        ' Reset first so messages from an earlier call do not carry over. Each failed check
        ' appends one line ending in vbCrLf, so a missing code and an empty description give two
        ' lines and a result of False.
        _Error = ""
        If _DTO.Codigo = Nothing Then _Error = _Error & "- Debe ingresar el código de la Marca (numerico de dos dgitos enteros distinto de cero)." & vbCrLf
        If _DTO.Descripcion = "" Then _Error = _Error & "- Debe ingresar la Descripción de la Marca" & vbCrLf
        If _Error = "" Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub Eliminar()
        Try
            ' Checked before serializing, so a delete without a code fails without contacting the
            ' database.
            If _DTO.Codigo = Nothing Then
                Throw New Exception("- Debe ingresar el código de la Marca (numerico de dos digitos enteros entr 1 y 99 inclusive)." & vbCrLf)
            End If
            Dim _Conexion As New Conection.Conexion
            Dim DtoXMl As String = Conection.Serializar.SerializeObjeto(Of dtoMarcas)(_DTO)
            _Conexion.Execute("Courier_Elimina_Marcas", "'" & Replace(DtoXMl, "'", "''") & "'", _strConexion)
            If _Conexion.getError <> "" Then
                Throw New Exception(_Conexion.getError)
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Binds the combo to BuscarMasivo's results. Order, form and text filters are reset, but
    ''' BuscarVigencia is kept, so the current vigencia filter still narrows the list.
    ''' </summary>
    Public Sub Llenar_cboMarcaWForms(ByRef cbo As ComboBox)
        Try
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""
            ' DataSource is detached first because Items cannot be changed while the combo is
            ' data-bound.
            cbo.DataSource = Nothing
            cbo.Items.Clear()

            ' BuscarMasivo fills without clearing, so rows from earlier calls would otherwise be
            ' appended to the bound table.
            dsDataSet.Clear()
            BuscarMasivo()
            If dsDataSet.Tables(0).Rows.Count > 0 Then
                cbo.DataSource = dsDataSet.Tables(0)
                cbo.DisplayMember = "MARC_DESCRIPCION"
                cbo.ValueMember = "MARC_ID"
            End If
        Catch ex As Exception
            Throw New Exception("Error al llenar ComboBox." & vbCrLf & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the caller's DataSet rather than dsDataSet, so the bound table belongs to the caller
    ''' and is not touched by later searches on this object.
    ''' </summary>
    Public Sub Llenar_cboMarcas(ByRef cbo As ComboBox, ByRef ds As DataSet, Optional ByVal AgregaVacio As Boolean = False)
        Try
            Dim cnn As New Conection.Conexion
            cnn.Str_Conexion = strConexion
            _Conn = cnn.AbrirConexion
            Try
                _BOrden = "A"
                _BForma = "A"
                _BBuscarTXT = ""
                cbo.DataSource = Nothing
                cbo.Items.Clear()

                ds.Clear()
                ' The filter fields were just set to constants, so only _BVigencia needs its
                ' quotes doubled; @IdCodigo=0 is sent along with the list filters.
                Dim DataAdapter As New System.Data.OleDb.OleDbDataAdapter("Courier_Buscar_Marcas  @IdCodigo=0, @Orden='" & _BOrden & "', @Forma='" & _BForma & "', @Buscar='" & _BBuscarTXT & "', @Vigencia='" & Replace(_BVigencia, "'", "''") & "'", _Conn)
                DataAdapter.Fill(ds)
                ' The placeholder row goes in at index 0 so it shows first. Only MARC_DESCRIPCION
                ' is set, so its MARC_ID is the column's default, normally DBNull.
                If AgregaVacio = True Then
                    Dim filaVacia As DataRow = ds.Tables(0).NewRow()
                    filaVacia("MARC_DESCRIPCION") = "-- vacio --"
                    ds.Tables(0).Rows.InsertAt(filaVacia, 0)
                End If
                ' When AgregaVacio is True the count is at least one, so the combo is bound even
                ' if the procedure returned no brands.
                If ds.Tables(0).Rows.Count > 0 Then
                    cbo.DataSource = ds.Tables(0)
                    cbo.DisplayMember = "MARC_DESCRIPCION"
                    cbo.ValueMember = "MARC_ID"
                End If
            Catch ex As Exception
                _Error = "Error al llenar ComboBox." & vbCrLf & ex.Message
                Throw New Exception(_Error)
            Finally
                cnn.CerrarConexion(_Conn)
            End Try
        Catch exs As Exception
            Throw New Exception(exs.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same query and placeholder logic as Llenar_cboMarcas, but binds a DataGridView combo column
    ''' instead of a ComboBox.
    ''' </summary>
    Public Sub Llenar_cboMarca_grdcbo(ByRef cbo As DataGridViewComboBoxColumn, ByRef ds As DataSet, Optional ByVal AgregaVacio As Boolean = False)
        Try
            Dim cnn As New Conection.Conexion
            cnn.Str_Conexion = strConexion
            _Conn = cnn.AbrirConexion
            Try
                _BOrden = "A"
                _BForma = "A"
                _BBuscarTXT = ""
                cbo.DataSource = Nothing
                cbo.Items.Clear()

                ds.Clear()
                Dim DataAdapter As New System.Data.OleDb.OleDbDataAdapter("Courier_Buscar_Marcas  @IdCodigo=0, @Orden='" & _BOrden & "', @Forma='" & _BForma & "', @Buscar='" & _BBuscarTXT & "', @Vigencia='" & Replace(_BVigencia, "'", "''") & "'", _Conn)
                DataAdapter.Fill(ds)
                If AgregaVacio = True Then
                    Dim filaVacia As DataRow = ds.Tables(0).NewRow()
                    filaVacia("MARC_DESCRIPCION") = "-- vacio --"
                    ds.Tables(0).Rows.InsertAt(filaVacia, 0)
                End If
                If ds.Tables(0).Rows.Count > 0 Then
                    cbo.DataSource = ds.Tables(0)
                    cbo.DisplayMember = "MARC_DESCRIPCION"
                    cbo.ValueMember = "MARC_ID"
                End If
            Catch ex As Exception
                _Error = "Error al llenar ComboBox." & vbCrLf & ex.Message
                Throw New Exception(_Error)
            Finally
                cnn.CerrarConexion(_Conn)
            End Try
        Catch exs As Exception
            Throw New Exception(exs.Message)
        End Try
    End Sub
End Class
