' Looks up, saves, deletes and lists repair/maintenance entries. Buscar looks one entry up by
' REMA_CODE together with the search settings and copies the first row into the DTO. Grabar and
' Eliminar send the DTO serialized as XML to stored procedures through Conection.Conexion.Execute,
' and the combo fill binds a DataSet supplied by the caller to a ComboBox. strConexion must be set
' first. Lookups keep their connection in the shared _Conn field and close it in Finally, and
' Existe reports whether the last Buscar found a row.
Imports System.Windows.Forms
Public Class ReparacionMantencion
    ''' <summary>
    ''' Buscar overwrites this object's fields in place, so any holder of the DTO reference sees the
    ''' row found or the reset values.
    ''' </summary>
    Private _DTO As New dtoReparacionMantecion
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BVigencia As String = ""
    Private _BBuscarTXT As String = ""
    Private _Error As String = Nothing
    Private _Existe As Boolean = False
    Private _strConexion As String = Nothing
    Private _Conn As System.Data.OleDb.OleDbConnection = Nothing
    Public dsDataSet As New DataSet
#Region "Propiedades"
    Public Property DTO() As dtoReparacionMantecion
        Get
            Return Me._DTO
        End Get
        Set(value As dtoReparacionMantecion)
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
                Me.dsDataSet.Clear()
                Dim sSQL As String = "Courier_Buscar_Reparacion_Mantencion " _
                                        & " @REMA_CODE='" & Replace(_DTO.REMA_CODE, "'", "''") & "'" _
                                        & ", @Orden='" & Replace(Me._BOrden, "'", "''") & "', @Forma='" & Replace(Me._BForma, "'", "''") _
                                        & "', @Buscar='" & Replace(Me._BBuscarTXT, "'", "''") & "', @Vigencia='" & Replace(Me._BVigencia, "'", "''") & "'"
                Dim da As New OleDb.OleDbDataAdapter(sSQL, Me._Conn)
                da.Fill(dsDataSet)
                If dsDataSet.Tables(0).Rows.Count > 0 Then
                    Me.DTO.REMA_CODE = dsDataSet.Tables(0).Rows(0)("REMA_CODE")
                    Me.DTO.REMA_DESCRIPCION = dsDataSet.Tables(0).Rows(0)("REMA_DESCRIPCION")
                    Me.DTO.REMA_ID = dsDataSet.Tables(0).Rows(0)("REMA_ID")
                    Me.DTO.REMA_TIPO = dsDataSet.Tables(0).Rows(0)("REMA_TIPO")
                    Me.DTO.REMA_TIPO_CONTROL = dsDataSet.Tables(0).Rows(0)("REMA_TIPO_CONTROL")
                    Me.DTO.REMA_VIGENCIA = dsDataSet.Tables(0).Rows(0)("REMA_VIGENCIA")
                    Me._Existe = True
                Else
                    Me.DTO.REMA_CODE = 0
                    Me.DTO.REMA_DESCRIPCION = ""
                    Me.DTO.REMA_ID = 0
                    Me.DTO.REMA_TIPO = ""
                    Me.DTO.REMA_TIPO_CONTROL = ""
                    Me.DTO.REMA_VIGENCIA = ""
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
    ''' The DTO is serialized without any validation and sent as one quoted XML argument. Reported
    ''' or thrown errors get the same fixed prefix as in Modelos.Grabar.
    ''' </summary>
    Public Sub Grabar()
        Try
            Dim cn1 As New Conection.Conexion
            Dim xml As String = Conection.Serializar.SerializeObjeto(Me._DTO)
            cn1.Execute("Courier_Actualiza_Reparacion_Mantencion ", "'" & Replace(xml, "'", "''") & "'", Me._strConexion)
            If cn1.getError <> "" Then Throw New System.Exception(cn1.getError)
        Catch ex As Exception
            Throw New System.Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Sends the DTO without checking its ID first, and rethrows only the error message.
    ''' </summary>
    Public Sub Eliminar()
        Try
            Dim cn1 As New Conection.Conexion
            Dim xml As String = Conection.Serializar.SerializeObjeto(Me._DTO)
            cn1.Execute("Courier_Elimina_Reparacion_Mantencion", "'" & Replace(xml, "'", "''") & "'", Me._strConexion)
            If cn1.getError <> "" Then Throw New System.Exception(cn1.getError)
        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Works like the Modelos combo fill, but filters by the DTO's REMA_CODE instead of by brand
    ''' and vehicle type.
    ''' </summary>
    Public Sub Llenar_cboReparacionMantencion(ByRef cbo As ComboBox, ByRef ds As DataSet, Optional ByVal AgregaVacio As Boolean = False)
        Try
            Dim cn1 As New Conection.Conexion
            cn1.Str_Conexion = strConexion
            Me._Conn = cn1.AbrirConexion
            Try
                Me._BOrden = "A"
                Me._BForma = "A"
                Me._BBuscarTXT = ""
                cbo.DataSource = Nothing
                cbo.Items.Clear()
                ds.Clear()
                Dim sSQL As String = "Courier_Buscar_Reparacion_Mantencion " _
                                        & " @REMA_CODE='" & Replace(_DTO.REMA_CODE, "'", "''") & "'" _
                                        & ", @Orden='" & Replace(Me._BOrden, "'", "''") & "', @Forma='" & Replace(Me._BForma, "'", "''") _
                                        & "', @Buscar='" & Replace(Me._BBuscarTXT, "'", "''") & "', @Vigencia='" & Replace(Me._BVigencia, "'", "''") & "'"
                Dim da As New OleDb.OleDbDataAdapter(sSQL, Me._Conn)
                da.Fill(ds)
                ' The placeholder is appended after the fetched rows, so it is listed last.
                ' Because it is added before the count check, the combo is always bound when
                ' AgregaVacio is set.
                If AgregaVacio = True Then
                    Dim dr As DataRow = ds.Tables(0).NewRow
                    dr("REMA_DESCRIPCION") = "-- vacio --"
                    dr("REMA_ID") = 0
                    ds.Tables(0).Rows.Add(dr)
                End If
                ' Without AgregaVacio and with no rows, the combo stays unbound and empty.
                If ds.Tables(0).Rows.Count > 0 Then
                    cbo.DataSource = ds.Tables(0)
                    cbo.DisplayMember = "REMA_DESCRIPCION"
                    cbo.ValueMember = "REMA_ID"
                End If
            Catch ex As Exception
                Me._Error = "Error al llenar ComboBox." & vbNewLine & ex.Message
                Throw New System.Exception(Me._Error)
            Finally
                cn1.CerrarConexion(Me._Conn)
            End Try
        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Sub
#End Region
End Class
