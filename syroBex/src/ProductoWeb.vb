' Loads and saves product and unit-of-measure records through stored procedures over OleDb, and
' fills WinForms combo boxes with lookup lists. Callers set strConexion first, then an ID
' property, and call a Buscar method. That method copies the first result row into the matching
' DTO and sets Existe; when no row comes back it leaves the DTO as it was and sets Existe to
' False. A Grabar method serializes the current DTO to XML and passes it as one quoted argument to
' an update procedure, so edits made to dtoProducto or dtoUnidadMedida after a lookup are what
' gets written. The lookup and combo methods share the _Conn field, opening it on entry and
' closing it before they return.
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports System.Xml
Imports Conection

Public Class ProductoWeb
    Private _IdProducto As String = Nothing
    Private _IDLPrecio As String = Nothing
    Private _IdUnidMedida As String = Nothing
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""
    Private _Vigencia As String = ""
    ''' <summary>
    ''' Each Buscar method and BuscarMasivoUniMed set this to whether their procedure returned at
    ''' least one row. The Llenar_cbo and Grabar methods leave it unchanged.
    ''' </summary>
    Private _Existe As Boolean = False
    ''' <summary>
    ''' Holds the text of the last combo-fill failure. The Finally blocks reuse it as the message
    ''' when closing the connection reports failure.
    ''' </summary>
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    ''' <summary>
    ''' Every lookup method overwrites this with a freshly opened connection, so calls on one
    ''' instance must not overlap.
    ''' </summary>
    Private _Conn As OleDbConnection = Nothing
    ''' <summary>
    ''' Public so callers can read the raw result rows. Buscar_Producto, Buscar_Producto_Evretix and
    ''' BuscarMasivoUniMed all fill it, and each clears the previous rows first.
    ''' </summary>
    Public dsProducto As New DataSet
    Public dsUnidMedida As New DataSet
    Private _dtDatos As New DataTable
    Private _docxml As New XmlDocument
    ''' <summary>
    ''' Starts as an empty DTO, so Grabar_Producto called before any successful lookup or assignment
    ''' sends an object with default field values.
    ''' </summary>
    Private _dtoProducto As New dtoProductosWeb
    Private _dtoUnidadMedida As New dtoUnidadMedida

    Public Property dtoUnidadMedida() As dtoUnidadMedida
        Get
            Return _dtoUnidadMedida
        End Get
        Set(ByVal value As dtoUnidadMedida)
            _dtoUnidadMedida = value
        End Set
    End Property

    Public Property dtoProducto() As dtoProductosWeb
        Get
            Return _dtoProducto
        End Get
        Set(ByVal value As dtoProductosWeb)
            _dtoProducto = value
        End Set
    End Property

    Public Property IdProducto() As String
        Get
            Return _IdProducto
        End Get
        Set(ByVal value As String)
            _IdProducto = value
        End Set
    End Property
    
    Public Property IdUnidMedida() As String
        Get
            Return _IdUnidMedida
        End Get
        Set(ByVal value As String)
            _IdUnidMedida = value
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

    Public Property IDLPrecio() As String
        Get
            Return _IDLPrecio
        End Get
        Set(ByVal value As String)
            _IDLPrecio = value
        End Set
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
    Public ReadOnly Property Existe() As Boolean
        Get
            Return Me._Existe
        End Get
    End Property

    ''' <summary>
    ''' Binds cbo to the result of Fact_Buscar_UnidMedida, run with no arguments. The combo shows
    ''' UNIM_ABREVIACION and returns UNIM_ID_UNIDAD_MEDIDA as SelectedValue. ds is filled in place,
    ''' so the caller keeps the rows the combo is bound to.
    ''' </summary>
    Sub Llenar_cboUnidadMedida(ByRef cbo As ComboBox, ByRef ds As DataSet, Optional ByVal AgregaVacio As Boolean = False)
        Dim dr As DataRow
        Try
            Dim koneccion As New Conexion
            koneccion.Str_Conexion = strConexion
            Me._Conn = koneccion.AbrirConexion
            Try
                _BOrden = "A"
                _BForma = "A"
                _BBuscarTXT = ""
                ' DataSource must be cleared before Items.Clear, because a data-bound ComboBox
                ' rejects changes to its Items collection.
                cbo.DataSource = Nothing
                cbo.Items.Clear()
                ' Clear empties the rows of every table but keeps the tables themselves, so
                ' refilling the same DataSet does not pile up old rows.
                ds.Clear()
                Dim da As New OleDbDataAdapter("Fact_Buscar_UnidMedida", _Conn)
                da.Fill(ds)
                ' The placeholder row is appended after the query rows, so it shows last in the
                ' list, and selecting it yields a SelectedValue of 0.
                If AgregaVacio = True Then
                    dr = ds.Tables(0).NewRow
                    dr("UNIM_ABREVIACION") = "-- vacio --"
                    dr("UNIM_ID_UNIDAD_MEDIDA") = 0
                    ds.Tables(0).Rows.Add(dr)
                End If

                ' With no rows at all and AgregaVacio False, the combo stays unbound and empty,
                ' since DataSource was cleared above.
                If ds.Tables(0).Rows.Count > 0 Then
                    cbo.DataSource = ds.Tables(0)
                    cbo.DisplayMember = ("UNIM_ABREVIACION")
                    cbo.ValueMember = ("UNIM_ID_UNIDAD_MEDIDA")
                End If
            Catch ex As Exception
                ' A load failure keeps its text in _Error and is rethrown with it.
                Me._Error = "Error al llenar ComboBox." & vbCrLf & ex.Message
                Throw New Exception(Me._Error)
            Finally
                ' Runs on success and failure alike. A False from CerrarConexion raises an
                ' exception whose message is the current value of _Error.
                If koneccion.CerrarConexion(Me._Conn) = False Then Throw New Exception(Me._Error)
            End Try
        Catch ex As Exception
            ' Every failure, including those already wrapped above, is rethrown as a plain
            ' Exception carrying only the message text, so callers catch Exception and read
            ' Message.
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as Llenar_cboUnidadMedida, but it runs Fact_Buscar_Unidbase. That result must
    ''' carry the UNIM_ABREVIACION and UNIM_ID_UNIDAD_MEDIDA columns for the placeholder row and the
    ''' binding to work.
    ''' </summary>
    Sub Llenar_cboUnidadbase(ByRef cbo As ComboBox, ByRef ds As DataSet, Optional ByVal AgregaVacio As Boolean = False)
        Dim dr As DataRow
        Try
            Dim koneccion As New Conexion
            koneccion.Str_Conexion = strConexion
            Me._Conn = koneccion.AbrirConexion
            Try
                _BOrden = "A"
                _BForma = "A"
                _BBuscarTXT = ""
                cbo.DataSource = Nothing
                cbo.Items.Clear()
                ds.Clear()
                Dim da As New OleDbDataAdapter("Fact_Buscar_Unidbase", _Conn)
                da.Fill(ds)
                If AgregaVacio = True Then
                    dr = ds.Tables(0).NewRow
                    dr("UNIM_ABREVIACION") = "-- vacio --"
                    dr("UNIM_ID_UNIDAD_MEDIDA") = 0
                    ds.Tables(0).Rows.Add(dr)
                End If

                If ds.Tables(0).Rows.Count > 0 Then
                    cbo.DataSource = ds.Tables(0)
                    cbo.DisplayMember = ("UNIM_ABREVIACION")
                    cbo.ValueMember = ("UNIM_ID_UNIDAD_MEDIDA")
                End If
            Catch ex As Exception
                Me._Error = "Error al llenar ComboBox." & vbCrLf & ex.Message
                Throw New Exception(Me._Error)
            Finally
                If koneccion.CerrarConexion(Me._Conn) = False Then Throw New Exception(Me._Error)
            End Try
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Same flow over Fact_Buscar_TipoImpuesto, binding TIMP_NOMBRE as display text and
    ''' TIMP_ID_CODIGO as the value; the placeholder again has value 0.
    ''' </summary>
    Sub Llenar_cboOtrosImpuestos(ByRef cbo As ComboBox, ByRef ds As DataSet, Optional ByVal AgregaVacio As Boolean = False)
        Dim dr As DataRow
        Try
            Dim koneccion As New Conexion
            koneccion.Str_Conexion = strConexion
            Me._Conn = koneccion.AbrirConexion

            Try
                _BOrden = "A"
                _BForma = "A"
                _BBuscarTXT = ""
                cbo.DataSource = Nothing
                cbo.Items.Clear()
                ds.Clear()
                Dim da As New OleDbDataAdapter("Fact_Buscar_TipoImpuesto", _Conn)
                da.Fill(ds)
                If AgregaVacio = True Then
                    dr = ds.Tables(0).NewRow
                    dr("TIMP_NOMBRE") = "-- vacio --"
                    dr("TIMP_ID_CODIGO") = 0
                    ds.Tables(0).Rows.Add(dr)
                End If

                If ds.Tables(0).Rows.Count > 0 Then
                    cbo.DataSource = ds.Tables(0)
                    cbo.DisplayMember = ("TIMP_NOMBRE")
                    cbo.ValueMember = ("TIMP_ID_CODIGO")
                End If
            Catch ex As Exception
                Me._Error = "Error al llenar ComboBox." & vbCrLf & ex.Message
                Throw New Exception(Me._Error)
            Finally
                If koneccion.CerrarConexion(Me._Conn) = False Then Throw New Exception(Me._Error)
            End Try
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Looks up one product by IdProducto via Fact_Buscar_Producto_POS and maps only the first row.
    ''' When none is returned, _dtoProducto keeps its previous contents and only Existe tells the
    ''' caller the product was not found.
    ''' </summary>
    Public Sub Buscar_Producto(Optional ByVal Vigencia As String = "")
        dsProducto.Clear()
        Try
            Dim koneccion As New Conexion
            koneccion.Str_Conexion = Me._strConexion
            Me._Conn = koneccion.AbrirConexion()
            ' Single quotes in the ID are doubled so it stays one SQL string literal: an ID of A'1
            ' is sent as @IDProducto='A''1'.
            Dim da As New OleDbDataAdapter("Fact_Buscar_Producto_POS  @IDProducto='" & Replace(_IdProducto, "'", "''") & "'", Me._Conn)
            da.Fill(dsProducto)

            If dsProducto.Tables(0).Rows.Count > 0 Then
                ' A new DTO on each hit means any field not set below holds its default, not a
                ' value from a previously loaded product.
                _dtoProducto = New dtoProductosWeb

                _dtoProducto.PROD_AFECTO_IMPTO = dsProducto.Tables(0).Rows(0)("PROD_AFECTO_IMPTO")
                _dtoProducto.PROD_CODIGO_BARRA = dsProducto.Tables(0).Rows(0)("PROD_CODIGO_BARRA")
                _dtoProducto.PROD_DESCRIPCION = dsProducto.Tables(0).Rows(0)("PROD_DESCRIPCION")
                _dtoProducto.PROD_DESCRIPCION_LARGA = dsProducto.Tables(0).Rows(0)("PROD_DESCRIPCION_LARGA")
                _dtoProducto.PROD_FACT_CONVERCION = dsProducto.Tables(0).Rows(0)("PROD_FACT_CONVERCION")
                _dtoProducto.PROD_FACT_CONVERCION_COMPRA = dsProducto.Tables(0).Rows(0)("PROD_FACT_CONVERCION_COMPRA")
                _dtoProducto.PROD_ID_CODIGO = dsProducto.Tables(0).Rows(0)("PROD_ID_CODIGO")
                _dtoProducto.PROD_ID_UNIDAD_BASE = dsProducto.Tables(0).Rows(0)("PROD_ID_UNIDAD_BASE")
                _dtoProducto.UNIM_ID_UNIDAD_MEDIDA = dsProducto.Tables(0).Rows(0)("UNIM_ID_UNIDAD_MEDIDA")
                _dtoProducto.PROD_ID_UNIDAD_COMPRA = dsProducto.Tables(0).Rows(0)("PROD_ID_UNIDAD_COMPRA")
                ' User account and timestamp are blanked rather than read, so a later
                ' Grabar_Producto sends them empty.
                _dtoProducto.PROD_USER_CUENTA = ""
                _dtoProducto.PROD_USR_FECHA = ""
                ' The result column is named ESTADO, while the DTO field is PROD_VIGENCIA.
                _dtoProducto.PROD_VIGENCIA = dsProducto.Tables(0).Rows(0)("ESTADO")
                _dtoProducto.TIMP_ID_CODIGO = dsProducto.Tables(0).Rows(0)("TIMP_ID_CODIGO")
                _Existe = True
            Else
                _Existe = False
            End If
            koneccion.CerrarConexion(_Conn)
            da.Dispose()
            dsProducto.Dispose()
        Catch ex As Exception
            ' The connection is closed directly here instead of through CerrarConexion, and the
            ' error is rethrown with only its message.
            If Me._Conn IsNot Nothing Then Me._Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Lookup through the EVRETIX procedure. It reads fewer fields than Buscar_Producto and also
    ''' reads abbreviation and classification.
    ''' </summary>
    Public Sub Buscar_Producto_Evretix(Optional ByVal Vigencia As String = "")
        dsProducto.Clear()
        Try
            Dim koneccion As New Conexion
            koneccion.Str_Conexion = Me._strConexion
            Me._Conn = koneccion.AbrirConexion()
            Dim da As New OleDbDataAdapter("EVRETIX_Buscar_Producto_POS  @IDProducto='" & Replace(_IdProducto, "'", "''") & "'", Me._Conn)
            da.Fill(dsProducto)

            If dsProducto.Tables(0).Rows.Count > 0 Then
                _dtoProducto = New dtoProductosWeb

                _dtoProducto.PROD_AFECTO_IMPTO = dsProducto.Tables(0).Rows(0)("PROD_AFECTO_IMPTO")
                _dtoProducto.PROD_CODIGO_BARRA = dsProducto.Tables(0).Rows(0)("PROD_CODIGO_BARRA")
                _dtoProducto.PROD_DESCRIPCION = dsProducto.Tables(0).Rows(0)("PROD_DESCRIPCION")
                _dtoProducto.PROD_DESCRIPCION_LARGA = dsProducto.Tables(0).Rows(0)("PROD_DESCRIPCION_LARGA")
                _dtoProducto.PROD_ID_CODIGO = dsProducto.Tables(0).Rows(0)("PROD_ID_CODIGO")
                _dtoProducto.UNIM_ID_UNIDAD_MEDIDA = dsProducto.Tables(0).Rows(0)("UNIM_ID_UNIDAD_MEDIDA")
                _dtoProducto.PROD_USER_CUENTA = ""
                _dtoProducto.PROD_USR_FECHA = ""
                _dtoProducto.PROD_VIGENCIA = dsProducto.Tables(0).Rows(0)("ESTADO")
                _dtoProducto.TIMP_ID_CODIGO = dsProducto.Tables(0).Rows(0)("TIMP_ID_CODIGO")
                _dtoProducto.PROD_ABREVIACION = dsProducto.Tables(0).Rows(0)("PROD_ABREVIACION")
                ' Only the classification is checked for DBNull; a NULL becomes Nothing instead of
                ' DBNull.Value being assigned.
                If IsDBNull(dsProducto.Tables(0).Rows(0)("PROD_CLASIFICACION")) Then
                    _dtoProducto.PROD_CLASIFICACION = Nothing
                Else
                    _dtoProducto.PROD_CLASIFICACION = dsProducto.Tables(0).Rows(0)("PROD_CLASIFICACION")
                End If
               
                _Existe = True
            Else
                _Existe = False
            End If
            koneccion.CerrarConexion(_Conn)
            da.Dispose()
            dsProducto.Dispose()
        Catch ex As Exception
            If Me._Conn IsNot Nothing Then Me._Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the current dtoProducto. It is serialized to XML, its single quotes are doubled, and
    ''' the whole text is wrapped in quotes as the one argument of Fact_Actualiza_Producto_POS.
    ''' Whatever dtoProducto holds at call time is what is sent, whether a Buscar method loaded it
    ''' or the caller assigned it.
    ''' </summary>
    Public Sub Grabar_Producto()
        Try



            Dim Kn As New Conection.Conexion
            Dim Vxml As String = Conection.Serializar.SerializeObjeto(Of dtoProductosWeb)(Me._dtoProducto)

            Kn.Execute("Fact_Actualiza_Producto_POS", "'" & Replace(Vxml, "'", "''") & "'", Me._strConexion)

            ' Execute reports failure through getError rather than by throwing, so a non-empty
            ' getError is turned into an exception here.
            If Kn.getError <> "" Then
                Throw New Exception(Kn.getError)
            End If


        Catch ex As Exception
            ' The message joins a fixed user-facing text and the underlying error, separated by an
            ' HTML line-break tag.
            Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' EVRETIX counterpart of Grabar_Producto, with the same serialization and error handling
    ''' against EVRETIX_Actualiza_Producto_POS.
    ''' </summary>
    Public Sub Grabar_Producto_Evretix()
        Try

            Dim Kn As New Conection.Conexion
            Dim Vxml As String = Conection.Serializar.SerializeObjeto(Of dtoProductosWeb)(Me._dtoProducto)

            Kn.Execute("EVRETIX_Actualiza_Producto_POS", "'" & Replace(Vxml, "'", "''") & "'", Me._strConexion)

            If Kn.getError <> "" Then
                Throw New Exception(Kn.getError)
            End If


        Catch ex As Exception
            Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Loads one unit by IdUnidMedida into dtoUnidadMedida. As with products, a miss leaves the DTO
    ''' unchanged and sets Existe to False.
    ''' </summary>
    Public Sub Buscar_UnidadMedida()
        dsUnidMedida.Clear()
        Try
            Dim koneccion As New Conexion
            koneccion.Str_Conexion = Me._strConexion
            Me._Conn = koneccion.AbrirConexion()
            Dim da As New OleDbDataAdapter("Fact_Buscar_UnidMedida_POS  @IDUnidMedida='" & Replace(_IdUnidMedida, "'", "''") & "'", Me._Conn)
            da.Fill(dsUnidMedida)
            If dsUnidMedida.Tables(0).Rows.Count > 0 Then
                _dtoUnidadMedida = New dtoUnidadMedida

                _dtoUnidadMedida.UNIM_DESCRIPCION = dsUnidMedida.Tables(0).Rows(0)("UNIM_DESCRIPCION")
                _dtoUnidadMedida.UNIM_VIGENCIA = dsUnidMedida.Tables(0).Rows(0)("ESTADO") ''EN LA TABLA SE LLAM ESTADO
                _dtoUnidadMedida.UNIM_ABREVIACION = dsUnidMedida.Tables(0).Rows(0)("UNIM_ABREVIACION")
                _dtoUnidadMedida.UNIM_UNIDAD_BASE = dsUnidMedida.Tables(0).Rows(0)("UNIM_UNIDAD_BASE")
                _Existe = True
            Else
                _Existe = False
            End If
            koneccion.CerrarConexion(_Conn)
            da.Dispose()
            dsUnidMedida.Dispose()
        Catch ex As Exception
            If Me._Conn IsNot Nothing Then Me._Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The EVRETIX variant does not read UNIM_UNIDAD_BASE, which keeps the default of a new
    ''' dtoUnidadMedida.
    ''' </summary>
    Public Sub Buscar_UnidadMedida_Evretix()
        dsUnidMedida.Clear()
        Try
            Dim koneccion As New Conexion
            koneccion.Str_Conexion = Me._strConexion
            Me._Conn = koneccion.AbrirConexion()
            Dim da As New OleDbDataAdapter("EVRETIX_Buscar_UnidMedida_POS  @IDUnidMedida='" & Replace(_IdUnidMedida, "'", "''") & "'", Me._Conn)
            da.Fill(dsUnidMedida)
            If dsUnidMedida.Tables(0).Rows.Count > 0 Then
                _dtoUnidadMedida = New dtoUnidadMedida

                _dtoUnidadMedida.UNIM_DESCRIPCION = dsUnidMedida.Tables(0).Rows(0)("UNIM_DESCRIPCION")
                _dtoUnidadMedida.UNIM_VIGENCIA = dsUnidMedida.Tables(0).Rows(0)("ESTADO") ''EN LA TABLA SE LLAM ESTADO
                _dtoUnidadMedida.UNIM_ABREVIACION = dsUnidMedida.Tables(0).Rows(0)("UNIM_ABREVIACION")
                _Existe = True
            Else
                _Existe = False
            End If
            koneccion.CerrarConexion(_Conn)
            da.Dispose()
            dsUnidMedida.Dispose()
        Catch ex As Exception
            If Me._Conn IsNot Nothing Then Me._Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Sends the current dtoUnidadMedida as quoted XML. The same getError check turns a reported
    ''' failure into an exception.
    ''' </summary>
    Public Sub Grabar_UnidadMedida()
        Try
            Dim Kn As New Conection.Conexion
            Dim Vxml As String = Conection.Serializar.SerializeObjeto(Of dtoUnidadMedida)(Me._dtoUnidadMedida)

            Kn.Execute("Fact_Actualiza_UnidMedida_POS ", "'" & Replace(Vxml, "'", "''") & "'", Me._strConexion)
          
            If Kn.getError <> "" Then
                Throw New Exception(Kn.getError)
            End If

        Catch ex As Exception
            Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
        End Try
    End Sub
    Public Sub Grabar_UnidadMedida_Evretix()
        Try
            Dim Kn As New Conection.Conexion
            Dim Vxml As String = Conection.Serializar.SerializeObjeto(Of dtoUnidadMedida)(Me._dtoUnidadMedida)

            Kn.Execute("EVRETIX_Actualiza_UnidMedida_POS ", "'" & Replace(Vxml, "'", "''") & "'", Me._strConexion)

            If Kn.getError <> "" Then
                Throw New Exception(Kn.getError)
            End If

        Catch ex As Exception
            Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
        End Try
    End Sub
    
    ''' <summary>
    ''' Lists units of measure for a search. IdUnidMedida, _Vigencia, BuscarTXT, Orden and Forma
    ''' become named arguments of Fact_Buscar_UnidMedida, the same procedure the unit combo runs
    ''' without arguments. Rows go into dsProducto, not dsUnidMedida, and no DTO is filled; only
    ''' Existe is set.
    ''' </summary>
    Sub BuscarMasivoUniMed()
        dsProducto.Clear()
        Try
            Dim koneccion As New Conexion
            koneccion.Str_Conexion = Me._strConexion
            Me._Conn = koneccion.AbrirConexion()

            ' BuscarTXT gets each single quote replaced by four, not two. A search for O'B appears
            ' as @Buscar='O''''B' in the command text, so the procedure receives O''B with the
            ' quote still escaped once. The ID, Orden and Forma have their quotes doubled once.
            Dim da As New OleDbDataAdapter("Fact_Buscar_UnidMedida @IDUnidMedida='" & Replace(_IdUnidMedida, "'", "''") & "'" & _
                                                                           ", @Vigencia='" & _Vigencia & _
                                                                           "', @Buscar='" & Replace(_BBuscarTXT, "'", "''''") & _
                                                                           "', @Orden='" & Replace(_BOrden, "'", "''") & _
                                                                           "', @Forma='" & Replace(_BForma, "'", "''") & "'", _Conn)
            dsProducto.Clear()
            da.Fill(dsProducto)

            ' Existe only reports whether any row matched; callers read the rows themselves from
            ' dsProducto.Tables(0).
            If dsProducto.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If

            koneccion.CerrarConexion(_Conn)
            da.Dispose()
            dsProducto.Dispose()
        Catch ex As Exception
            If Me._Conn IsNot Nothing Then Me._Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub
   
End Class
