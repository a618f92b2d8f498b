' Looks up, lists, saves and deletes model records keyed by brand, vehicle type and code, keeping
' the current record in the DTO field and the last query result in dsDataSet. Each lookup builds a
' stored-procedure command text from DTO fields and the search settings (order, form, text and
' vigencia). It fills a DataSet through an OleDb adapter, copies the first row back into the DTO
' and sets Existe. Grabar and Eliminar instead serialize the whole DTO to XML and pass it to
' Conection.Conexion.Execute, turning any error reported by getError into an exception.
' strConexion must be set before any command method, since all of them use it.
Imports System.Windows.Forms
Public Class Modelos
    ''' <summary>
    ''' Serves as both input and output: lookups read their keys from it and overwrite its fields
    ''' with the row found, or reset them when nothing matches.
    ''' </summary>
    Private _DTO As New dtoModelos
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    ''' <summary>
    ''' Empty vigencia and search text are still sent, as the quoted empty string ''.
    ''' </summary>
    Private _BVigencia As String = ""
    Private _BBuscarTXT As String = ""
    ''' <summary>
    ''' Holds either the accumulated validation messages, which Grabar throws, or the combo-fill
    ''' error text.
    ''' </summary>
    Private _Error As String = Nothing
    ''' <summary>
    ''' Set only by the lookups: True when the last query returned at least one row.
    ''' </summary>
    Private _Existe As Boolean = False
    Private _strConexion As String = Nothing
    ''' <summary>
    ''' Shared by all lookups; each one overwrites it with the connection from AbrirConexion and
    ''' passes it to CerrarConexion in its Finally block.
    ''' </summary>
    Private _Conn As System.Data.OleDb.OleDbConnection = Nothing
    ''' <summary>
    ''' Public so callers can read the rows of the last lookup. Buscar and BuscarMasivo fill it
    ''' without clearing it first, while BuscarID and BuscarModeloVehiculosMarca clear it before
    ''' filling.
    ''' </summary>
    Public dsDataSet As New DataSet
#Region "Propiedades"
    Public Property DTO() As dtoModelos
        Get
            Return Me._DTO
        End Get
        Set(value As dtoModelos)
            Me._DTO = value
        End Set
    End Property
    Public Property strConexion() As String
        Get
            Return Me._strConexion
        End Get
        Set(value As String)
            Me._strConexion = value
        End Set
    End Property
    Public ReadOnly Property Existe() As Boolean
        Get
            Return Me._Existe
        End Get
    End Property
    Public Property Orden() As String
        Get
            Return Me._BOrden
        End Get
        Set(value As String)
            Me._BOrden = value
        End Set
    End Property
    Public Property Forma() As String
        Get
            Return Me._BForma
        End Get
        Set(value As String)
            Me._BForma = value
        End Set
    End Property
    Public Property BuscarVigencia() As String
        Get
            Return Me._BVigencia
        End Get
        Set(value As String)
            Me._BVigencia = value
        End Set
    End Property
    Public Property BuscarTXT() As String
        Get
            Return Me._BBuscarTXT
        End Get
        Set(value As String)
            Me._BBuscarTXT = value
        End Set
    End Property
#End Region
#Region "Comando"
    Public Sub Buscar()
        Try
            Dim cn1 As New Conection.Conexion
            cn1.Str_Conexion = strConexion
            Me._Conn = cn1.AbrirConexion
            Try
                If Me._DTO.IDMarca = 0 Then Throw New System.Exception("- Debe identificar el Marca del Modelo." & vbNewLine)
                If Me._DTO.IDVehiculos = 0 Then Throw New System.Exception("- Debe identificar el Típo de Vehiculos." & vbNewLine)
                If Me._DTO.Codigo = 0 Then Throw New System.Exception("- Debe ingresar el código del Modelo (numerico de dos digitos enteros entr 1 y 999 inclusive)." & vbNewLine)
                Dim sSQL As String = "Courier_Buscar_Modelos " _
                                        & " @IDMarca =" & Me._DTO.IDMarca & ", @IDVehiculos=" & Me._DTO.IDVehiculos & ", @Codigo=" & Me._DTO.Codigo
                Dim da As New OleDb.OleDbDataAdapter(sSQL, Me._Conn)
                da.Fill(dsDataSet)
                ' Only the first row is copied into the DTO, including its database ID, photo and
                ' path.
                If dsDataSet.Tables(0).Rows.Count > 0 Then
                    Me._DTO.IDMarca = dsDataSet.Tables(0).Rows(0)("MARC_ID")
                    Me._DTO.IDVehiculos = dsDataSet.Tables(0).Rows(0)("VETI_ID")
                    Me._DTO.ID = dsDataSet.Tables(0).Rows(0)("MODE_ID")
                    Me._DTO.Descripcion = dsDataSet.Tables(0).Rows(0)("MODE_DESCRIPCION")
                    Me._DTO.Vigencia = dsDataSet.Tables(0).Rows(0)("MODE_VIGENCIA")
                    Me._DTO.Foto = dsDataSet.Tables(0).Rows(0)("MODE_FOTO")
                    Me._DTO.Ruta = dsDataSet.Tables(0).Rows(0)("MODE_RUTA")
                    Me._Existe = True
                Else
                    Me._DTO.IDVehiculos = 0
                    Me._DTO.ID = 0
                    Me._DTO.Descripcion = ""
                    Me._DTO.Vigencia = "N"
                    Me._DTO.Foto = Nothing
                    Me._DTO.Ruta = ""
                    Me._Existe = False
                End If
                da.Dispose()
                Me.dsDataSet.Dispose()
            Catch ex As Exception
                Throw New System.Exception(ex.Message)
            Finally
                cn1.CerrarConexion(Me._Conn)
            End Try
        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Sub
    Public Sub BuscarMasivo()
        Try
            Dim cn1 As New Conection.Conexion
            cn1.Str_Conexion = strConexion
            Me._Conn = cn1.AbrirConexion
            Try
                Dim sSQL As String = "Courier_Buscar_Modelos " _
                                        & " @IdVehiculos=" & Me._DTO.IDVehiculos & ", @Codigo=0" _
                                        & ", @Orden='" & Replace(Me._BOrden, "'", "''") & "', @Forma='" & Replace(Me._BForma, "'", "''") _
                                        & "', @Buscar='" & Replace(Me._BBuscarTXT, "'", "''") & "', @Vigencia='" & Replace(Me._BVigencia, "'", "''") & "'"
                Dim da As New OleDb.OleDbDataAdapter(sSQL, Me._Conn)
                da.Fill(dsDataSet)
                ' The rows stay in dsDataSet for the caller; only Existe reports whether any came
                ' back.
                If dsDataSet.Tables(0).Rows.Count > 0 Then
                    Me._Existe = True
                Else
                    Me._Existe = False
                End If
                da.Dispose()
                Me.dsDataSet.Dispose()
            Catch ex As Exception
                Throw New System.Exception(ex.Message)
            Finally
                cn1.CerrarConexion(Me._Conn)
            End Try
        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Loads a model by its database ID, which must be non-zero. The result also carries the
    ''' vehicle-type and brand descriptions, and the vehicle-type ID is read from column EQUI_ID
    ''' here, not VETI_ID as in Buscar.
    ''' </summary>
    Public Sub BuscarID()
        Try
            Dim cn1 As New Conection.Conexion
            cn1.Str_Conexion = strConexion
            Me._Conn = cn1.AbrirConexion
            Try
                If Me._DTO.ID = 0 Then Throw New System.Exception("- Debe ingresar el ID del Modelo." & vbNewLine)
                Dim sSQL As String = "Courier_Buscar_Modelo_ID " _
                                        & " @ID=" & Me._DTO.ID
                ' Clearing first leaves Tables(0) holding only this query's rows, so Rows(0) is
                ' the model just requested.
                Me.dsDataSet.Clear()
                Dim da As New OleDb.OleDbDataAdapter(sSQL, Me._Conn)
                da.Fill(dsDataSet)
                If dsDataSet.Tables(0).Rows.Count > 0 Then
                    Me._DTO.ID = dsDataSet.Tables(0).Rows(0)("MODE_ID")
                    Me._DTO.IDVehiculos = dsDataSet.Tables(0).Rows(0)("EQUI_ID")
                    Me._DTO.DescripcionVehiculos = dsDataSet.Tables(0).Rows(0)("EQUI_DESCRIPCION")
                    Me._DTO.IDMarca = dsDataSet.Tables(0).Rows(0)("MARC_ID")
                    Me._DTO.DescripcionMarca = dsDataSet.Tables(0).Rows(0)("MARC_DESCRIPCION")
                    Me._DTO.Descripcion = dsDataSet.Tables(0).Rows(0)("MODE_DESCRIPCION")
                    Me._DTO.Vigencia = dsDataSet.Tables(0).Rows(0)("MODE_VIGENCIA")
                    Me._DTO.Ruta = dsDataSet.Tables(0).Rows(0)("MODE_RUTA")
                    Me._Existe = True
                Else
                    Me._DTO.IDVehiculos = 0
                    Me._DTO.IDMarca = 0
                    Me._DTO.DescripcionMarca = ""
                    Me._DTO.Descripcion = ""
                    Me._DTO.Vigencia = "N"
                    Me._Existe = False
                End If
                da.Dispose()
                Me.dsDataSet.Dispose()
            Catch ex As Exception
                Throw New System.Exception(ex.Message)
            Finally
                cn1.CerrarConexion(Me._Conn)
            End Try
        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Validates first, then serializes the DTO to XML and sends it to Courier_Actualiza_Modelos as
    ''' one quoted argument with its single quotes doubled. Errors reported by getError or thrown on
    ''' the way are rethrown behind a fixed prefix that ends in "&lt;BR&gt;". If validation fails,
    ''' all of its messages are thrown together.
    ''' </summary>
    Public Sub Grabar()
        If Validar_Datos() = True Then
            Try
                Dim cn1 As New Conection.Conexion
                Dim xml As String = Conection.Serializar.SerializeObjeto(Me._DTO)
                cn1.Execute("Courier_Actualiza_Modelos ", "'" & Replace(xml, "'", "''") & "'", Me._strConexion)
                If cn1.getError <> "" Then Throw New System.Exception(cn1.getError)
            Catch ex As Exception
                Throw New System.Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
            End Try
        Else
            Throw New System.Exception(Me._Error)
        End If
    End Sub
    ''' <summary>
    ''' Checks every required field instead of stopping at the first gap, adding one line per
    ''' problem, and returns True only when no line was added. Example: IDMarca 0 and Descripcion ""
    ''' give a two-line message.
    ''' </summary>
    Private Function Validar_Datos() As Boolean
        Me._Error = ""
        If Me._DTO.IDMarca = 0 Then Me._Error += "- Debe seleccionar el Marca del Modelo." & vbNewLine
        If Me._DTO.IDVehiculos = 0 Then Me._Error += "- Debe seleccionar el Típo Vehiculos del Modelo." & vbNewLine
        If Me._DTO.Codigo = 0 Then Me._Error += "- Debe ingresar el código del Modelo (numerico de dos dgitos enteros distinto de cero)." & vbNewLine
        If Me._DTO.Descripcion = "" Then Me._Error += "- Debe ingresar la descripción del Vehículos" & vbNewLine
        If Me._Error = "" Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Requires a non-zero ID, then sends the serialized DTO to Courier_Elimina_Modelos the same
    ''' way Grabar does, but rethrows errors without a prefix.
    ''' </summary>
    Public Sub Eliminar()
        Try
            If Me._DTO.ID = 0 Then Throw New System.Exception("- Debe ingresar el código del Modelo (numerico de dos digitos enteros entr 1 y 999 inclusive)." & vbNewLine)
            Dim cn1 As New Conection.Conexion
            Dim xml As String = Conection.Serializar.SerializeObjeto(Me._DTO)
            cn1.Execute("Courier_Elimina_Modelos", "'" & Replace(xml, "'", "''") & "'", Me._strConexion)
            If cn1.getError <> "" Then Throw New System.Exception(cn1.getError)
        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Fills a combo box with the models of the DTO's brand and vehicle type. Order, form and
    ''' search text are reset to their defaults and stay that way afterwards, while BuscarVigencia
    ''' still applies. The caller's DataSet is cleared, refilled and bound, so the caller keeps
    ''' access to the listed rows.
    ''' </summary>
    Public Sub Llenar_cboModeloWForms(ByRef cbo As ComboBox, ByRef ds As DataSet, Optional ByVal AgregaVacio As Boolean = False)
        Try
            Dim cn1 As New Conection.Conexion
            cn1.Str_Conexion = strConexion
            Me._Conn = cn1.AbrirConexion
            Try
                Me._BOrden = "A"
                Me._BForma = "A"
                Me._BBuscarTXT = ""
                ' DataSource is set to Nothing before Items.Clear because WinForms does not allow
                ' Items to be changed while a data source is bound.
                cbo.DataSource = Nothing
                cbo.Items.Clear()
                ds.Clear()
                Dim sSQL As String = "Courier_Buscar_Modelos @IDMarca =" & Me._DTO.IDMarca & _
                                        ", @IdVehiculos=" & Me._DTO.IDVehiculos & ", @Codigo=0" _
                                        & ", @Orden='" & Replace(Me._BOrden, "'", "''") & "', @Forma='" & Replace(Me._BForma, "'", "''") _
                                        & "', @Buscar='" & Replace(Me._BBuscarTXT, "'", "''") & "', @Vigencia='" & Replace(Me._BVigencia, "'", "''") & "'"
                Dim da As New OleDb.OleDbDataAdapter(sSQL, Me._Conn)
                da.Fill(ds)
                ' With AgregaVacio the table is bound even when empty, so the placeholder added
                ' next still has a list to appear in.
                If ds.Tables(0).Rows.Count > 0 OrElse AgregaVacio = True Then
                    cbo.DataSource = ds.Tables(0)
                    cbo.DisplayMember = "MODE_DESCRIPCION"
                    cbo.ValueMember = "MODE_ID"
                End If
                ' The "-- vacio --" placeholder has MODE_ID 0 and is inserted at position 0, so it
                ' is listed first.
                If AgregaVacio = True Then
                    Dim dr As DataRow = ds.Tables(0).NewRow
                    dr("MODE_DESCRIPCION") = "-- vacio --"
                    dr("MODE_ID") = 0
                    ds.Tables(0).Rows.InsertAt(dr, 0)
                End If
            Catch ex As Exception
                ' The failure is rethrown with a combo-specific message, which is also kept in
                ' _Error.
                Me._Error = "Error al llenar ComboBox." & vbNewLine & ex.Message
                Throw New System.Exception(Me._Error)
            Finally
                cn1.CerrarConexion(Me._Conn)
            End Try
        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Finds brand, vehicle type and model by code alone. On a match the DTO's Codigo is replaced
    ''' by the row's MODE_ID; on no match only Existe changes.
    ''' </summary>
    Public Sub BuscarModeloVehiculosMarca()
        Try
            Dim cn1 As New Conection.Conexion
            cn1.Str_Conexion = strConexion
            Me._Conn = cn1.AbrirConexion
            Try
                Me.dsDataSet.Clear()
                Dim sSQL As String = "Courier_Buscar_ModelosVehiculosMarcas " _
                                        & " @Codigo=" & Me._DTO.Codigo
                Dim da As New OleDb.OleDbDataAdapter(sSQL, Me._Conn)
                da.Fill(dsDataSet)
                If dsDataSet.Tables(0).Rows.Count > 0 Then
                    Me._DTO.IDMarca = dsDataSet.Tables(0).Rows(0)("MARC_ID")
                    Me._DTO.IDVehiculos = dsDataSet.Tables(0).Rows(0)("EQUI_ID")
                    Me._DTO.Codigo = dsDataSet.Tables(0).Rows(0)("MODE_ID")
                    Me._Existe = True
                Else
                    Me._Existe = False
                End If
                da.Dispose()
                Me.dsDataSet.Dispose()
            Catch ex As Exception
                Throw New System.Exception(ex.Message)
            Finally
                cn1.CerrarConexion(Me._Conn)
            End Try
        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Sub
#End Region
End Class
