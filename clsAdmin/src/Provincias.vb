Imports System.Data
Imports System.Data.OleDb
Imports Conection

''' <summary>
''' A province is identified by the pair of region and province. DescRegion and Nombre are only held
''' for callers; no query in this class reads them.
''' </summary>
Public Class Provincias
    Private _IDRegion As Int32 = 0     ' PROV_ID_REGION             NUMERIC(4)      NOT NULL,
    Private _DescRegion As String = Nothing
    Private _IDProvincia As Int32 = 0   ' PRVI_ID_PROVINCIA            NUMERIC(4)      NOT NULL,
    Private _Descripcion As String = Nothing ' PROV_DESCRIPCION      VARCHAR(30)     NOT NULL,
    Private _Nombre As String = Nothing
    Private _Capital As String = Nothing
    Private _BOrden As String = "A"     ' Orden Búsqueda de arreglo tsPerfill
    Private _BForma As String = "A"     ' Forma usada para ordenar el arreglo de búsqueda.
    Private _BVigencia As String = ""      ' Vigencia buscada en el arreglo de búsqueda (S/N/A) usada para seleccionar registros de la BD
    Private _BBuscarTXT As String = ""     ' Texto comparado con Descripcion de Provincia en la Búsqueda
    '*****************************************************************************************************
    ' Propiedades Públicas usadas para crear, deplegar y modificar Registros de Provincias
    '*****************************************************************************************************
    Private _Existe As Boolean = False   ' Indica si Provincias a buscar o actualizar ya existe
    '*****************************************************************************************************
    ' Propiedades Públicas 
    '*****************************************************************************************************
    Private _Error As String = Nothing   ' Mensaje de error
    ''' <summary>
    ''' Must be set before any database method is called. Each method builds its own Conexion from
    ''' this string.
    ''' </summary>
    Private _strConexion As String = Nothing  ' hace referencia a la cadena de conexión de la Base de Datos
    ''' <summary>
    ''' Holds the connection of the latest search and is overwritten on every call.
    ''' </summary>
    Private _Conn As OleDbConnection = Nothing  ' dato de la conexion a la basse de datos
    '*****************************************************************************************************
    Public dsDataSet As New DataSet    ' DataSet con el resultado de la Búsqueda
    '*****************************************************************************************************
    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get

        Set(ByVal Value As String)
            _strConexion = Value
        End Set
    End Property
    '*****************************************************************************************************
    Public ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get
    End Property
    '*****************************************************************************************************
    Public ReadOnly Property msgError() As String
        Get
            Return _Error
        End Get
    End Property
    '*****************************************************************************************************
    Public Property IDRegion() As Int32
        Get
            Return _IDRegion
        End Get
        Set(ByVal Value As Int32)
            _IDRegion = Value
        End Set
    End Property
    '****************************************************************************************************
    Public Property DescRegion() As String
        Get
            Return _DescRegion
        End Get
        Set(ByVal Value As String)
            _DescRegion = Value
        End Set
    End Property
    '*****************************************************************************************************
    Public Property IDProvincia() As Int32
        Get
            Return _IDProvincia
        End Get
        Set(ByVal Value As Int32)
            _IDProvincia = Value
        End Set
    End Property
    '****************************************************************************************************
    Public Property Descripcion() As String
        Get
            Return _Descripcion
        End Get
        Set(ByVal Value As String)
            _Descripcion = Value
        End Set
    End Property
    '****************************************************************************************************
    Public Property Nombre() As String
        Get
            Return _Nombre
        End Get
        Set(ByVal Value As String)
            _Nombre = Value
        End Set
    End Property
    '****************************************************************************************************
    Public Property Capital() As String
        Get
            Return _Capital
        End Get
        Set(ByVal Value As String)
            _Capital = Value
        End Set
    End Property
    '****************************************************************************************************
    Public Property Orden() As String
        Get
            Return _BOrden
        End Get
        Set(ByVal Value As String)
            _BOrden = Value
        End Set
    End Property
    '****************************************************************************************************
    Public Property Forma() As String
        Get
            Return _BForma
        End Get
        Set(ByVal Value As String)
            _BForma = Value
        End Set
    End Property
    '****************************************************************************************************
    Public Property BuscarVigencia() As String
        Get
            Return _BVigencia
        End Get
        Set(ByVal Value As String)
            _BVigencia = Value
        End Set
    End Property
    '****************************************************************************************************
    Public Property BuscarTXT() As String
        Get
            Return _BBuscarTXT
        End Get
        Set(ByVal Value As String)
            _BBuscarTXT = Value
        End Set
    End Property
    '****************************************************************************************************

    '  PROCEDIMIENTO QUE BUSCA UNA PROVINCIA EN EL MANTENEDOR DE PROVINCIAS
    '****************************************************************************************************
    Public Sub Buscar()
        ' Cleared first so that msgError describes only this call.
        _Error = ""
        ' Only the province ID is required here. IDRegion is sent as it stands, including 0.
        If _IDProvincia = 0 Then   ' SI la Provincia NO ha sido ingresado
            _Error = "Debe ingresar código de la Provincia (campo numerico de dos digitos enteros)."
        Else   ' sino por lo tanto esta OK el código del Provincia.
            If Not IsNumeric(_IDProvincia) Then  ' SI el Código del de la Provinica NO es numerico 
                _Error = "El Código de la Provincia debe ser un campo numerico de dos digitos."
            Else
                Try  'OK SI el Código de la Provincia ha sido numerico podemos buscarlo en la BD
                    Dim cn As New Conection.Conexion
                    cn.Str_Conexion = _strConexion
                    _Conn = cn.AbrirConexion()
                    ' Both IDs are Int32 and are placed straight into the text. For example,
                    ' region 13 and province 2 give "admi_Buscar_Provincias @IdRegion=13,
                    ' @IdProvincia=2".
                    Dim da As New Data.OleDb.OleDbDataAdapter("admi_Buscar_Provincias @IdRegion=" & _IDRegion & ", @IdProvincia=" & _IDProvincia, _Conn)
                    ' Fill appends to the existing table, which is why the WinForms fillers clear
                    ' dsDataSet before searching.
                    dsDataSet.Clear()
                    da.Fill(dsDataSet)
                    If dsDataSet.Tables(0).Rows.Count > 0 Then   ' si la provincia ya existe 
                        ' Only the first returned row is read.
                        _Descripcion = dsDataSet.Tables(0).Rows(0)("PROV_DESCRIPCION")
                        _Capital = dsDataSet.Tables(0).Rows(0)("PROV_CAPITAL")
                        _Existe = True
                    Else                     ' se usan valores por defecto "" o 0 según corresponda
                        ' When nothing is found, the fields are reset so that values from an
                        ' earlier search do not stay behind.
                        _Existe = False
                        _Descripcion = ""
                        _Capital = ""
                    End If
                    cn.CerrarConexion(_Conn)
                    da.Dispose()
                    ' Dispose does not empty the DataSet. Callers still read dsDataSet.Tables(0)
                    ' afterwards.
                    dsDataSet.Dispose()
                Catch ex As Exception
                    ' Errors are recorded and the connection is closed. Existe and the province
                    ' fields keep their earlier values.
                    _Error = ex.Message
                    If _Conn IsNot Nothing Then _Conn.Close()
                End Try
            End If
        End If
    End Sub
    '****************************************************************************************************
    '  PROCEDIMIENTO QUE BUSCA EL CONJUNTER DE Provincias QUE SE INDICAN
    '****************************************************************************************************
    Public Sub BuscarMasivo()
        _Error = ""
        Try
            Dim cn As New Conection.Conexion
            cn.Str_Conexion = _strConexion
            _Conn = cn.AbrirConexion()
            ' The region goes into the text and the other criteria are bound by position. The four
            ' AddWithValue calls must keep the order Buscar, Orden, Forma, Capital.
            Dim da As New Data.OleDb.OleDbDataAdapter("admi_Buscar_Provincias @IdRegion=" & _IDRegion &
                                                      ", @idProvincia=0, @Buscar=?, " &
                                                      "@Orden=?, @Forma=?, " &
                                                      "@Capital=?", _Conn)
            da.SelectCommand.Parameters.AddWithValue("@Buscar", If(_BBuscarTXT, ""))
            da.SelectCommand.Parameters.AddWithValue("@Orden", If(_BOrden, ""))
            da.SelectCommand.Parameters.AddWithValue("@Forma", If(_BForma, ""))
            ' _Capital also acts as a filter, so a capital left over from Buscar narrows the list.
            ' The ComboBox fillers reset it to "" for that reason.
            da.SelectCommand.Parameters.AddWithValue("@Capital", If(_Capital, ""))
            dsDataSet.Clear()
            da.Fill(dsDataSet)
            ' Existe here only means that at least one row matched.
            If dsDataSet.Tables(0).Rows.Count > 0 Then    ' si existe el conjunto buscado 
                _Existe = True
            Else
                _Existe = False
            End If
            cn.CerrarConexion(_Conn)
            da.Dispose()
            dsDataSet.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub   ' fin procimiento Buscar
    '*****************************************************************************************************
    Private Function Validar_Datos() As Boolean
        ' All failures are accumulated so the user sees every missing field at once. A Nothing
        ' string counts as "" in these comparisons.
        _Error = ""
        If _IDRegion = 0 Then  ' SI la Region NO ha sido seleccionada
            _Error &= "- Debe selecionar la Región" & vbCrLf
        End If
        If _IDProvincia = 0 Then  ' SI el Código de la Provincia NO ha sido ingresado
            _Error &= "- Debe ingresar el Código de la Región (numerico de dos dgitos enteros distinto de cero)." & vbCrLf
        End If
        If _Descripcion = "" Then  ' SI la Descripcion de la Provincia NO ha sido ingresada
            _Error &= "- Debe ingresar la Descripción de la Provincia" & vbCrLf
        End If
        If _Capital = "" Then  ' SI la Capital de la Provincia NO ha sido ingresada
            _Error &= "- Debe ingresar la Capital de la Provincia" & vbCrLf
        End If
        If _Error = "" Then
            Return (True)
        End If
        Return (False)
    End Function  ' fin funcion Private Validar_Datos()
    '*****************************************************************************************************
    '  PROCEDIMIENTO QUE INGRESA O ACTUALIZA UNA PROVINCIA EN EL MANTENEDOR DE PROVINCIAS
    '*****************************************************************************************************
    Public Sub Grabar()
        ' PRIMERO VALIDA QUE ESTE OK
        If Validar_Datos() Then    ' si esta todo OK
            ' When validation fails nothing is sent, and msgError keeps the validation messages.
            Try
                Dim cn As New Conection.Conexion()
                Dim cm As New Data.OleDb.OleDbCommand
                cn.Str_Conexion = _strConexion
                cm.Connection = cn.AbrirConexion()
                ' A failed connection is reported through cn.getError instead of an exception.
                If cn.Conexion_Exitosa Then   ' si la conexion es exitosa
                    Try
                        ' OleDb matches stored procedure parameters by position. The Add calls
                        ' must follow the procedure's order: region, province, description,
                        ' capital, result.
                        cm.CommandType = Data.CommandType.StoredProcedure
                        cm.CommandText = "admi_Actualiza_Provincia"
                        cm.Parameters.Add("@id_Region", Data.OleDb.OleDbType.Integer, 4).Value = _IDRegion
                        cm.Parameters.Add("@id_Provincia", Data.OleDb.OleDbType.Integer, 4).Value = _IDProvincia
                        cm.Parameters.Add("@DESCRIPCION", Data.OleDb.OleDbType.VarChar, 30).Value = _Descripcion
                        cm.Parameters.Add("@Capital", Data.OleDb.OleDbType.VarChar, 30).Value = _Capital
                        ' The procedure reports its own outcome here, up to 255 characters.
                        cm.Parameters.Add("@STR_ERROR", Data.OleDb.OleDbType.VarChar, 255).Direction = ParameterDirection.Output
                        cm.ExecuteNonQuery()
                        If cm.Parameters("@STR_ERROR").Value <> "OK" Then
                            _Error = cm.Parameters("@STR_ERROR").Value
                        End If
                    Catch ex As Exception
                        _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema." & vbCrLf & ex.Message
                    Finally
                        ' The connection is closed before Dispose, which clears cm.Connection.
                        cn.CerrarConexion(cm.Connection)
                        cm.Dispose()
                    End Try
                Else   ' no es exitosa la conexico a la BD
                    _Error = cn.getError
                End If
            Catch ex As Exception
                _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
            End Try
        End If
    End Sub
    '*****************************************************************************************************
    '  PROCEDIMIENTO QUE ELIMINA UNA PROVINCIA DEL MANTENEDOR DE Provincias
    '*****************************************************************************************************
    Public Sub Eliminar()
        _Error = ""
        If _IDRegion = 0 OrElse _IDProvincia = 0 Then   ' SI no ha sido seleccionada una Provincia
            _Error = "Debe ingresar código de la Provincia (campo numerico de dos digitos enteros)."
        Else
            Dim cn As New Conection.Conexion()
            Dim cm As New Data.OleDb.OleDbCommand
            'aqui se antendera la eliminacion
            Try
                cn.Str_Conexion = _strConexion
                cm.Connection = cn.AbrirConexion()   ' conexión a la BD
                If cn.Conexion_Exitosa Then   ' si la conexion es exitosa
                    cm.CommandType = Data.CommandType.StoredProcedure
                    cm.CommandText = "admi_Elimina_Provincia"
                    ' The delete is keyed by the pair of region and province, in this order.
                    cm.Parameters.Add("@id_Region", Data.OleDb.OleDbType.Integer, 4).Value = _IDRegion
                    cm.Parameters.Add("@id_Provincia", Data.OleDb.OleDbType.Integer, 4).Value = _IDProvincia
                    cm.Parameters.Add("@STR_ERROR", Data.OleDb.OleDbType.VarChar, 255).Direction = ParameterDirection.Output
                    cm.ExecuteNonQuery()
                    ' Any text other than "OK" becomes the error message. When the result is "OK",
                    ' _Error is left as it was.
                    If cm.Parameters("@STR_ERROR").Value <> "OK" Then
                        _Error = cm.Parameters("@STR_ERROR").Value
                    End If
                Else
                    _Error = cn.getError
                End If
            Catch ex As Exception
                _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema." & vbCrLf & ex.Message
            Finally
                cn.CerrarConexion(cm.Connection)
                cm.Dispose()
            End Try
        End If
    End Sub
    '*****************************************************************************************************
    '  PROCEDIMIENTO QUE Llena ComboBox con descripciones de Provincias Ordenadas alfabéticamente
    '  sólo de una determinada REGION
    '*****************************************************************************************************
    Public Sub Llenar_cboProvincias(ByVal cbo As System.Web.UI.WebControls.DropDownList, ByVal Region As Integer)
        ' The text, name and capital filters are reset so the whole region is listed. _IDRegion
        ' stays set to Region after the call, unlike the WForms overloads, which restore it.
        Try
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""
            _Nombre = ""
            _Capital = ""
            _IDRegion = Region
            Me.BuscarMasivo()
            ' BuscarMasivo clears dsDataSet first, so rows from an earlier search of this object are
            ' not bound.
            cbo.DataSource = dsDataSet.Tables(0)
            cbo.DataTextField = "PROV_DESCRIPCION"
            cbo.DataValueField = "PROV_ID_PROVINCIA"
            cbo.DataBind()
            ' Inserted after DataBind, which replaces the existing items. Because it is inside the
            ' Try, the entry is skipped when binding fails.
            cbo.Items.Insert(0, "-- vacio --")
            cbo.Items(0).Value = 0
        Catch ex As Exception
            _Error = ex.Message
        End Try
    End Sub
    '****************************************************************************************************
    ' PROCEDIMIENTO QUE Llena ComboBox con descripciones de Proivnicas de una Región determinada
    ' Ordenadas alfabéticamente con un código de salida en campo invisible
    '****************************************************************************************************
    Public Sub Llenar_cboProvinciaWinForms(ByRef cbo As System.Windows.Forms.ComboBox, ByVal Region As Integer)
        ' Unlike the other overloads, this one does not reset DataSource. It is meant for a combo
        ' that is not data-bound, because Items.Clear throws on a bound one.
        Try
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""
            _Nombre = ""
            _Capital = ""
            _IDRegion = Region
            dsDataSet.Clear()
            Me.BuscarMasivo()
            ' With no rows, the items from the previous fill are kept.
            If dsDataSet.Tables(0).Rows.Count > 0 Then
                cbo.Items.Clear()
                Dim cont As Integer
                For cont = 0 To dsDataSet.Tables(0).Rows.Count - 1
                    ' The ID is pushed out of the visible width by 200 spaces and follows the last
                    ' "|". For example, "Norte" with ID 5 becomes "Norte", then 200 spaces, then
                    ' "|5".
                    cbo.Items.Add(dsDataSet.Tables(0).Rows(cont).Item("prov_descripcion") & _
                                  Space(200) & "|" & dsDataSet.Tables(0).Rows(cont).Item("prov_id_provincia"))
                Next
            End If
        Catch ex As Exception
            _Error = "Error al llenar ComboBox." & vbCrLf & ex.Message
        Finally
        End Try
    End Sub
    '****************************************************************************************************
    '  PROCEDIMIENTO QUE Llena ComboBox con descripciones de Provincias Ordenadas alfabéticamente
    '****************************************************************************************************
    Public Sub Llenar_cboProvinciaWForms(ByRef cbo As System.Windows.Forms.ComboBox, ByVal IDRegion As Integer)
        Try
            ' The object's region is saved and restored so that filling a combo does not change
            ' the selected region. It is held as a String and converted back to Int32 on restore.
            Dim IDRegion_Ant As String = _IDRegion
            _IDRegion = IDRegion
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""
            _Capital = ""
            ' The DataSource is removed first because a bound ComboBox throws when its Items
            ' collection is modified.
            cbo.DataSource = Nothing
            cbo.Items.Clear()
            ' The table is emptied so that Fill does not append to the previous list.
            dsDataSet.Clear()
            Me.BuscarMasivo()
            _IDRegion = IDRegion_Ant
            ' If no table was filled, Tables(0) throws, and the error is recorded as a ComboBox
            ' error.
            If dsDataSet.Tables(0).Rows.Count > 0 Then
                cbo.DataSource = dsDataSet.Tables(0)
                cbo.DisplayMember = "prov_descripcion"
                cbo.ValueMember = "prov_id_provincia"
            End If
        Catch ex As Exception
            _Error = "Error al llenar ComboBox." & vbCrLf & ex.Message
        End Try
    End Sub
    '*****************************************************************************************************
    '  PROCEDIMIENTO QUE Llena ComboBox con descripciones de Provincias Ordenadas alfabéticamente
    '****************************************************************************************************
    Public Sub Llenar_cboProvinciaWForms(ByRef cbo As System.Windows.Forms.ComboBox, ByVal IDRegion As Integer, ByRef ds As DataSet)
        ' Fills the caller's DataSet instead of dsDataSet, so the table bound to the combo belongs
        ' to the caller. ds must not be Nothing.
        Try
            Dim IDRegion_Ant As String = _IDRegion
            _IDRegion = IDRegion
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""
            _Capital = ""
            cbo.DataSource = Nothing
            cbo.Items.Clear()
            ' Emptied so that Fill does not append to the caller's earlier rows.
            ds.Clear()
            Dim cn As New Conection.Conexion
            cn.Str_Conexion = _strConexion
            _Conn = cn.AbrirConexion()
            Dim da As New Data.OleDb.OleDbDataAdapter("admi_Buscar_Provincias @IdRegion=" & _IDRegion &
                                                      ", @idProvincia=0, @Buscar=?, " &
                                                      "@Orden=?, @Forma=?, " &
                                                      "@Capital=?", _Conn)
            da.SelectCommand.Parameters.AddWithValue("@Buscar", If(_BBuscarTXT, ""))
            da.SelectCommand.Parameters.AddWithValue("@Orden", If(_BOrden, ""))
            da.SelectCommand.Parameters.AddWithValue("@Forma", If(_BForma, ""))
            da.SelectCommand.Parameters.AddWithValue("@Capital", If(_Capital, ""))
            ' Restoring the region before Fill does not change the query, because the region was
            ' already copied into the command text.
            _IDRegion = IDRegion_Ant
            da.Fill(ds)
            cn.CerrarConexion(_Conn)
            If ds.Tables(0).Rows.Count > 0 Then
                cbo.DataSource = ds.Tables(0)
                cbo.DisplayMember = "prov_descripcion"
                cbo.ValueMember = "prov_id_provincia"
            End If
        Catch ex As Exception
            _Error = "Error al llenar ComboBox." & vbCrLf & ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub
    '*****************************************************************************************************
End Class
